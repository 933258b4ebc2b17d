''' <summary>
''' Wraps the VB MsgBox and InputBox dialogs so each prompt, question and timing report carries a
''' fixed title. Any exception goes to clsError.DrameVioSupport_Exception instead of escaping. The
''' timing routine reads a start time kept on glCompany, so that value must be set before the
''' measured work begins. The Yes/No helpers turn the boolean default into the preselected button.
''' </summary>
Friend Class clsMessaging
    Public Shared Sub DrameVioSupport_EndFunction()
        Dim datePublic_FunctionFinishTime As Date = Date.Now
        ' Start minus finish gives a negative span because the start comes first; e.g. start
        ' 10:00:00.000 and finish 10:00:02.500 give -2500 ms.
        Dim TimeSpan As System.TimeSpan = glCompany.datePublic_FunctionStartTime.Subtract(datePublic_FunctionFinishTime)
        ' TIME DIFFERENCE IN MILLISECONDS.
        Dim TimeInMilliseconds As Double = TimeSpan.TotalMilliseconds()
        ' Negating and dividing by 1000 turns -2500 ms into 2.5, so positive seconds are shown.
        DrameVioSupport_MsgBox("The time taken to execute the function is: " & (-(TimeInMilliseconds)) / 1000 & " seconds")
    End Sub
    '''<summary>MsgBox with 48 character limit, set for developer at title bar...</summary>
    Public Shared Sub DrameVioSupport_MsgBox(ByVal strPrompt As String)
        Try
            ' A prompt of 48 characters or more is left as is; a 20-character prompt gains 28
            ' spaces.
            While Len(strPrompt) < 48 : strPrompt = strPrompt & " " : End While 'pad to 48 chars to change msgbox title...
            Dim intStyle As Integer = (MsgBoxStyle.SystemModal Or MsgBoxStyle.MsgBoxSetForeground) 'topmost...
            MsgBox(strPrompt, intStyle, "StrucPLUS(tm) 21.1.0 Message")
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0) : Exit Sub
        End Try
    End Sub
    '''<summary>InputBox Function</summary>
    '''<param name="strPrompt">The InputBox Prompt</param>
    '''<param name="strDefault">The InputBox Default Result</param>
    '''<returns>The Entered Input Result as String</returns>
    Public Shared Function DrameVioSupport_InputBox(ByVal strPrompt As String, Optional ByVal strDefault As String = Nothing) As String
        Try
            Dim strResultCancel As String = InputBox(strPrompt, "StrucPLUS(tm) 21.1.0 Input", strDefault)
            Return strResultCancel
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0) : GoTo ExitError
        End Try
ExitError:
        Return Nothing : End Function


    '''<summary>InputBox Function</summary>
    '''<param name="strPrompt">The InputBox Prompt</param>
    '''<param name="strDefault">The InputBox Default Result</param>
    '''<returns>The Entered Input Result as String</returns>
    Public Shared Function DrameVioSupport_InputBoxWithCancel(ByVal strPrompt As String, _
                                                    Optional ByVal strDefault As String = Nothing) As String
        ' Each checkpoint stores a step number in the shared clsError.intDebugPosition, and the
        ' catch passes the last one to the handler to show how far the call got.
        clsError.intDebugPosition = 1
        Try
            clsError.intDebugPosition = 2
            Dim strResult As String = InputBox(strPrompt, "StrucPLUS(tm) 21.1.0 Input", strDefault)
            clsError.intDebugPosition = 3
            ' With the = operator VB treats a Nothing String as empty, so this test is true both
            ' for Nothing and for an empty entry, and either returns Nothing.
            If (strResult = Nothing) Then
                clsError.intDebugPosition = 4
                Return Nothing
                ' is the input cancelled by user ? 
                ' yes, then return an empty string
            ElseIf (strResult.Length = 0) Then
                clsError.intDebugPosition = 5
                Return strResult
            End If
            clsError.intDebugPosition = 6
            Return strResult
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition) : GoTo ExitError
        End Try
ExitError:
        Return Nothing : End Function

    Public Shared Function DrameVioSupport_YesNo(ByVal strPrompt As String, ByVal bolDefault As Boolean) As Boolean
        Try
            Dim intResult As Long
            If bolDefault Then
                intResult = MsgBox(strPrompt, MsgBoxStyle.YesNo, "StrucPLUS(tm) 21.1.0 Message")
            Else 'default is no...
                intResult = MsgBox(strPrompt, (MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2), "StrucPLUS(tm) 21.1.0 Message")
            End If
            If intResult = vbYes Then Return True Else Return False
        Catch ex As Exception
            ' After the error is reported the function ends with the Boolean default False, the
            ' same as a No answer.
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try : End Function

    Public Shared Function DrameVioSupport_YesNoCancel(ByVal strPrompt As String, ByVal bolDefault As Boolean) As Integer
        Try
            If bolDefault Then
                Return MsgBox(strPrompt, MsgBoxStyle.YesNoCancel, "StrucPLUS(tm) 21.1.0 Message")
            Else 'default is no...
                Return MsgBox(strPrompt, (MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.DefaultButton2), "StrucPLUS(tm) 21.1.0 Message")
            End If
        Catch ex As Exception
            ' 0 matches no dialog button value, so callers can tell a failed prompt from an
            ' answer.
            clsError.DrameVioSupport_Exception(ex, "", 0) : Return 0
        End Try : End Function

End Class
