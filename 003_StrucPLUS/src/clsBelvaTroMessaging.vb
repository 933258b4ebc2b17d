' Writes messages to the active drawing's command line, with or without a leading line break, and
' can pair a message with a message box. When no drawing is active, the text is dropped silently.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry


Public NotInheritable Class clsBelvaTroMessaging

    REM § Class clsBelvaTroMessaging

    Public Shared Sub BelvaTro_Prompt(strPrompt As String)
        Try
            Dim acDoc As Document = Core.Application.DocumentManager.MdiActiveDocument
            If Not IsNothing(acDoc) Then
                acDoc.Editor.WriteMessage(vbCrLf & strPrompt)
            End If
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
    End Sub

    Public Shared Sub BelvaTro_Prompt_NoCrLf(strPrompt As String)
        Try
            Dim acDoc As Document = Core.Application.DocumentManager.MdiActiveDocument
            If Not IsNothing(acDoc) Then
                acDoc.Editor.WriteMessage(strPrompt)
            End If
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
    End Sub
     Public Shared Sub BelvaTro_MsgBox_Prompt(strPrompt As String)
        ' The command-line copy is written before the message box is shown.
        BelvaTro_Prompt(strPrompt)
        clsMessaging.DrameVioSupport_MsgBox(strPrompt)
    End Sub
End Class
