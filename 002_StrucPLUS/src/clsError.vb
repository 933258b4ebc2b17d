''' <summary>
''' Tells the user of an exception in a message box. It never throws, and never reports through
''' clsMessaging, whose own Catch calls back here.
''' </summary>
Public NotInheritable Class clsError
    ''' <summary>
    ''' The step reached in the running function, passed on to DrameVioSupport_Exception.
    ''' </summary>
    Public Shared intDebugPosition As Integer

    Public Shared Sub DrameVioSupport_Exception(ByVal ex As System.Exception, Optional ByVal strMessage As String = "", Optional ByVal intPosition As Integer = 0)
        Try
            Dim strPrompt As String = "Error: " & ex.Message
            If strMessage <> "" Then
                strPrompt &= vbCr & strMessage
            End If
            strPrompt &= vbCr & "Position: " & CStr(intPosition)
            If ex.TargetSite IsNot Nothing Then
                strPrompt &= vbCr & "Raised in: " & ex.TargetSite.DeclaringType.Name & "." & ex.TargetSite.Name
            End If
            MsgBox(strPrompt, MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.SystemModal, "StrucPLUS(tm) 21.1.0 Error")
        Catch
        End Try
    End Sub
End Class
