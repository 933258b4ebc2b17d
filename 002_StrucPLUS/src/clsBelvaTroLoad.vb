''' <summary>
''' Loads add-on code into the host CAD application. Lisp is loaded by finding a compiled .fas file,
''' or else a .lsp file, with the same base name in the given folder, then sending a load expression
''' to the active document's command line. ARX modules go through the runtime dynamic linker
''' instead. A missing Lisp file is reported as a command-line prompt, and exceptions go to the
''' shared error handler.
''' </summary>
Public NotInheritable Class clsBelvaTroLoad
    Public Shared Sub BelvaTroLoadLisp(acDoc As Bricscad.ApplicationServices.Document, strLispFileName As String, strFolder As String)
        Try
            ' Any extension on the given name is dropped, so "tool.lsp" still looks for tool.fas
            ' first.
            Dim strLispFileNameOnly As String = clsFileAndFolder.DrameVioSupport_FileNameBaseOnly(strLispFileName)

            Dim strLispFileFASFullName As String = clsFileAndFolder.DrameVioSupport_TrailingSlash(strFolder) & strLispFileNameOnly & ".fas"
            Dim strLispFileFullName As String = Nothing
            ' The .fas file wins when both files exist; .lsp is tried only if no .fas is found.
            If clsFileAndFolder.DrameVioSupport_FileExists(strLispFileFASFullName, False) = True Then
                strLispFileFullName = strLispFileFASFullName

            Else
                Dim strLispFileLSPFullName As String = clsFileAndFolder.DrameVioSupport_TrailingSlash(strFolder) & strLispFileNameOnly & ".lsp"
                If clsFileAndFolder.DrameVioSupport_FileExists(strLispFileLSPFullName, False) = True Then
                    strLispFileFullName = strLispFileLSPFullName
                End If
            End If

            If strLispFileFullName IsNot Nothing Then
                Dim objApp As BricscadApp.AcadApplication = CType(Bricscad.ApplicationServices.Application.AcadApplication, BricscadApp.AcadApplication)
                ' A backslash is an escape character inside a Lisp string, so C:\a\b.fas becomes
                ' C:\\a\\b.fas.
                strLispFileFullName = Replace(strLispFileFullName, "\", "\\")
                ' The trailing carriage return acts as Enter, so the expression runs.
                Dim strLoadCommand As String = "(load " & Chr(34) & strLispFileFullName & Chr(34) & ")" & vbCr
                objApp.ActiveDocument.SendCommand(strLoadCommand)

            Else
                clsBelvaTroMessaging.BelvaTro_Prompt("..Cannot load lisp file from dll '" & strLispFileName & "' Module may be missing...Folder '" & strFolder & "'...")
            End If
            Exit Sub
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
    End Sub
    Public Shared Sub BelvaTroLoadArx(acDoc As Bricscad.ApplicationServices.Document, strArxFullFileName As String)
        Try
            clsBelvaTroMessaging.BelvaTro_Prompt("Loading " & strArxFullFileName)
            Teigha.Runtime.SystemObjects.DynamicLinker.LoadModule(strArxFullFileName, False, False)
            Exit Sub
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
    End Sub

End Class
