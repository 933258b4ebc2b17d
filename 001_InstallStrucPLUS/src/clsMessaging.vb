''' <summary>
''' Wraps the VB MsgBox and InputBox dialogs with a fixed title; exceptions go to
''' clsError.DrameVioSupport_Exception, and the functions then fall back to Nothing or False.
''' DrameVioSupport_EndFunction reads the shared glCompany.datePublic_FunctionStartTime, which must
''' be set first, and negates start minus now, so a start 2.5 s earlier shows 2.5 seconds. Prompts
''' under 48 characters are space-padded. Because VB's = treats Nothing and an empty string as
''' equal, a cancelled or blank InputBoxWithCancel returns Nothing. In YesNoCancel's second branch,
''' OkCancel (1) plus AbortRetryIgnore (2) gives YesNoCancel (3), with No as the default.
''' </summary>
Friend Class clsMessaging
#Region "Message Variables"
#End Region
    Public Shared Sub DrameVioSupport_EndFunction()
        Dim _end_Time As DateTime = DateTime.Now
        Dim duration As TimeSpan = glCompany.datePublic_FunctionStartTime.Subtract(_end_Time)
        DrameVioSupport_MsgBox("The time taken to execute the function is: " + CStr(-duration.TotalMilliseconds / 1000) + " seconds")
    End Sub
    Public Shared Sub DrameVioSupport_MsgBox(ByVal strPrompt As String)
        Try
            ' Ensure that the popup is always the same width
            While Len(strPrompt) < 48
                strPrompt &= " "
            End While

            ' Brings the box to the foreground and makes it system-modal, so it cannot be hidden
            ' behind the CAD window.
            Dim d As Integer = vbMsgBoxSetForeground Or vbSystemModal

            MsgBox(strPrompt, d, "StrucPLUS(tm) 21.1.0 Message")
        Catch exception As Exception
            clsError.DrameVioSupport_Exception(exception)
        End Try
    End Sub
    Public Shared Function DrameVioSupport_InputBox(ByVal strPrompt As String, Optional ByVal strDefault As String = Nothing) As String
        Try
            Dim myInput As String
            myInput = InputBox(strPrompt, "StrucPLUS(tm) 21.1.0 Input", strDefault)
            Return myInput
        Catch exception As Exception
            clsError.DrameVioSupport_Exception(exception)
        End Try
        Return Nothing
    End Function
    Public Shared Function DrameVioSupport_InputBoxWithCancel(ByVal strPrompt As String, Optional ByVal strDefault As String = Nothing) As String
        clsError.intDebugPosition = 1
        Try
            Dim myInput As String
            clsError.intDebugPosition = 2
            myInput = InputBox(strPrompt, "StrucPLUS(tm) 21.1.0 Input", strDefault)
            clsError.intDebugPosition = 3
            If myInput = Nothing Then
                clsError.intDebugPosition = 4
                Return Nothing
            ElseIf myInput.Length = 0 Then
                clsError.intDebugPosition = 5
                Return myInput
            Else
                clsError.intDebugPosition = 6
                Return myInput
            End If
        Catch exception As Exception
            clsError.DrameVioSupport_Exception(exception, , clsError.intDebugPosition)
        End Try
        Return Nothing
    End Function
    Public Shared Function DrameVioSupport_YesNo(ByVal strPrompt As String, ByVal bolDefault As Boolean) As Boolean
        Try
            Dim result As Long

            If bolDefault = True Then
                result = MsgBox(strPrompt, MsgBoxStyle.YesNo, "StrucPLUS(tm) 21.1.0 Message")    ' Display MsgBox.
            Else
                result = MsgBox(strPrompt, MsgBoxStyle.YesNo + vbDefaultButton2, "StrucPLUS(tm) 21.1.0 Message")    ' Display MsgBox.
            End If
            If result = vbYes Then
                Return True
            Else
                Return False
            End If
        Catch exception As Exception
            clsError.DrameVioSupport_Exception(exception)
        End Try
        Return False
    End Function
    Public Shared Function DrameVioSupport_YesNoCancel(ByVal strPrompt As String, ByVal bolDefault As Boolean) As Integer
        Try
            Dim result As Integer

            If bolDefault = True Then
                result = MsgBox(strPrompt, MsgBoxStyle.YesNoCancel, "StrucPLUS(tm) 21.1.0 Message")    ' Display MsgBox.
            Else
                result = MsgBox(strPrompt, MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.DefaultButton2, "StrucPLUS(tm) 21.1.0 Message")    ' Display MsgBox.
            End If
            Return result
        Catch exception As Exception
            clsError.DrameVioSupport_Exception(exception)
            Return Nothing
        End Try
    End Function
End Class
