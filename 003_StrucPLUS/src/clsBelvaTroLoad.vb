' Loads extra modules into the drawing session. AutoLISP files are loaded by queuing a LOAD
' expression on a document's command line, and ARX modules directly through the dynamic linker.
' For LISP, a compiled .fas in the given folder is preferred over a .lsp of the same base name,
' and a missing file is reported on the command line rather than raised. Exceptions in both
' routines go to clsError instead of to the caller.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry


Public NotInheritable Class clsBelvaTroLoad
    REM § Load commands and programs

    '§ Load commands, give the folder and name
    Public Shared Sub BelvaTroLoadLisp(ByVal acDoc As Autodesk.AutoCAD.ApplicationServices.Document, ByVal strLispFileName As String, ByVal strFolder As String)
        Try

            '§ Get base file name ignoring extension
            Dim strFile_Name As String = clsFileAndFolder.DrameVioSupport_FileNameBaseOnly(strLispFileName)

            '§ Construct full name for compiled version (e.g. .FAS)
            Dim strFullFileNameFasRaw As String = clsFileAndFolder.DrameVioSupport_TrailingSlash(strFolder) & strFile_Name & ".fas"
            Dim strLispFileFullName As String = Nothing
            ' The .fas is checked first, so when both Tools.fas and Tools.lsp are present only
            ' Tools.fas is loaded.
            If clsFileAndFolder.DrameVioSupport_FileExists(strFullFileNameFasRaw, False) Then
                strLispFileFullName = strFullFileNameFasRaw
            Else

                '§ Construct full name for LSP version
                Dim strFullFileNameLspRaw As String = clsFileAndFolder.DrameVioSupport_TrailingSlash(strFolder) & strFile_Name & ".lsp"
                If clsFileAndFolder.DrameVioSupport_FileExists(strFullFileNameLspRaw, False) Then
                    strLispFileFullName = strFullFileNameLspRaw
                End If
            End If

            '§ LOAD command goes here
            If Not IsNothing(strLispFileFullName) Then
                ' AutoLISP treats a backslash in a string as an escape, so C:\Lib\a.fas must be
                ' sent as C:\\Lib\\a.fas.
                Dim strLispFileFullNameEscaped As String = Replace(strLispFileFullName, "\", "\\", , , CompareMethod.Text)
                Dim strCommand As String = "(load " & Chr(34) & strLispFileFullNameEscaped & Chr(34) & ")" & vbCr
                ' The expression is queued rather than run at once, so the file loads after the
                ' current command returns; the trailing carriage return submits it.
                acDoc.SendStringToExecute(strCommand, True, False, False)
            Else
                clsBelvaTroMessaging.BelvaTro_Prompt("..Cannot load lisp file from dll " & Chr(39) & strLispFileName & Chr(39) & " Module may be missing...Folder " & Chr(39) & strFolder & Chr(39) & "...")
            End If
        Catch ex As System.Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
    End Sub
    

    Public Shared Sub BelvaTroLoadArx(acDoc As Autodesk.AutoCAD.ApplicationServices.Document, strArxFullFileName As String)
        Try
            clsBelvaTroMessaging.BelvaTro_Prompt("Loading " & strArxFullFileName)
            SystemObjects.DynamicLinker.LoadModule(strArxFullFileName, False, False)
        Catch ex As System.Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
    End Sub

    

End Class
