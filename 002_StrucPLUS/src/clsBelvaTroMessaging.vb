''' <summary>
''' Writes text to the active drawing's command line, with or without a leading line break, and can
''' also show the same text in a message box. Nothing is written when no drawing is active. Only
''' Teigha runtime exceptions are caught here.
''' </summary>
Public NotInheritable Class clsBelvaTroMessaging
    Public Shared Sub BelvaTro_Prompt(ByVal strPrompt As String)
        Try
            Dim objDoc As Bricscad.ApplicationServices.Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
            ' With no active document, for example when no drawing is open, the message is
            ' silently skipped.
            If objDoc Is Nothing = False Then
                objDoc.Editor.WriteMessage(vbCrLf & strPrompt)
            End If
            Exit Sub
        Catch ex As Teigha.Runtime.Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
    End Sub
    Public Shared Sub BelvaTro_Prompt_NoCrLf(ByVal strPrompt As String)
        Try
            Dim objDoc As Bricscad.ApplicationServices.Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
            If objDoc Is Nothing = False Then
                objDoc.Editor.WriteMessage(strPrompt)
            End If
            Exit Sub
        Catch ex As Teigha.Runtime.Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
    End Sub
    Public Shared Sub BelvaTro_MsgBox_Prompt(ByVal strPrompt As String)
        clsBelvaTroMessaging.BelvaTro_Prompt(strPrompt)
        ' The command line gets the text first, so it stays in the history after the box is
        ' dismissed.
        clsMessaging.DrameVioSupport_MsgBox(strPrompt)
    End Sub
End Class
