Public NotInheritable Class clsEmailShell32
    ''' <summary>
    ''' Opens the user's mail program through the shell on a mailto: message. With
    ''' bolNewLineCodeToLineBreak the body's "NewLineCode" markers become line breaks.
    ''' </summary>
    Public Shared Sub DrameVioSupport_OpenEmail(ByVal strTo As String, ByVal strSubject As String, ByVal strBody As String, ByVal bolNewLineCodeToLineBreak As Boolean)
        Try
            If bolNewLineCodeToLineBreak Then
                strBody = Replace(strBody, "NewLineCode", vbCrLf)
            End If
            Dim strMailTo As String = "mailto:" & strTo & "?subject=" & Uri.EscapeDataString(strSubject) & "&body=" & Uri.EscapeDataString(strBody)
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                ' Mono's shell execute does not hand an address to the desktop's opener: call it.
                Process.Start("xdg-open", """" & strMailTo & """")
            Else
                Process.Start(strMailTo)
            End If
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, strTo, 0)
        End Try
    End Sub
End Class
