' Adds each listed folder that exists on disk to the TRUSTEDPATHS system variable, unless an equal
' entry is already there. The comparison ignores case and trailing slashes, so C:\Tools\ matches
' an existing c:\tools. The variable is read again for every folder, so a folder listed twice is
' appended only once.
Option Compare Text
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry


Public Class clsBelvaTroTrustedPaths
    Public Shared Sub BelvaTro_AddPathToTrustedPaths(strListOfPaths As List(Of String))
        Dim strPrompt As String = "The following folders have been added to AutoCAD trusted paths:" & vbCr & vbCr
        Dim n As Integer = 0
        For Each strPath As String In strListOfPaths
            If clsFileAndFolder.DrameVioSupport_FolderExists(strPath, False, "") Then

                Dim bolExists As Boolean = False
                strPath = clsFileAndFolder.DrameVioSupport_TrailingSlashNo(strPath)

                Dim strAllTrustedPaths As String = CStr(Core.Application.GetSystemVariable("trustedpaths"))
                Dim strSplit() As String = Split(strAllTrustedPaths, ";")
                For i = LBound(strSplit) To UBound(strSplit)
                    Dim strCurrentTrustedPath As String = strSplit(i)
                    ' Entries of one character or less are skipped, which covers the blank pieces
                    ' left by doubled or leading semicolons.
                    If Len(strCurrentTrustedPath) > 1 Then
                        strCurrentTrustedPath = clsFileAndFolder.DrameVioSupport_TrailingSlashNo(strCurrentTrustedPath)
                        If strCurrentTrustedPath.ToLower.Equals(strPath.ToLower) Then
                            bolExists = True
                            Exit For
                        End If
                    End If
                Next
                If bolExists = False Then
                    n = 1 + n
                    strPrompt = strPrompt & strPath & vbCr
                    ' When TRUSTEDPATHS was empty, the new value starts with a semicolon; later
                    ' passes skip that blank piece.
                    Core.Application.SetSystemVariable("trustedpaths", strAllTrustedPaths & ";" & strPath)
                End If

            End If

        Next
    End Sub

End Class
