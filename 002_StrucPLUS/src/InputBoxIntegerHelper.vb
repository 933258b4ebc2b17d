''' <summary>
''' Asks the user for a whole number in a modal form and returns it to the caller. The helper sets
''' the allow-zero flag, default value and label, shows the form, then reads the spinner back once
''' the dialog ends. When zero is not allowed, the form runs the positivity check on load and after
''' each key release, disabling OK and showing a warning while the value is below 1. The form
''' restores its saved size on load and saves it again on every close, whether by OK, Cancel, Escape
''' or the window's close box.
''' </summary>
Public Class InputBoxInteger
    ''' <summary>
    ''' When True, the OK button is never touched and the warning is cleared, so no positivity
    ''' check runs.
    ''' </summary>
    Public bolPublicAllowZero As Boolean
    Private Sub uxOK_Click(sender As Object, e As EventArgs) Handles uxOK.Click
        Me.Close()
    End Sub
    Private Sub uxCancel_Click(sender As Object, e As EventArgs) Handles uxCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rechecked only on key release; the designer minimum of 0 stops arrow clicks going lower.
    ''' </summary>
    Private Sub uxInteger_KeyUp(sender As Object, e As KeyEventArgs) Handles uxInteger.KeyUp
        InputBoxInteger_mode()
    End Sub
    ''' <summary>
    ''' Load calls this so the button and warning match the default before any typing. For example,
    ''' a default of 0 with zero disallowed opens with OK already disabled.
    ''' </summary>
    Private Sub InputBoxInteger_mode()
        If bolPublicAllowZero = False Then
            If uxInteger.Value < 1 Then
                uxOK.Enabled = False
                uxWarning.Text = "Value must be greater than zero..."
            Else
                uxOK.Enabled = True
                uxWarning.Text = ""
            End If
        Else
            uxWarning.Text = ""
        End If
    End Sub
    Private Sub InputBoxInteger_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
    Private Sub InputBoxInteger_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close path, so the size is stored even when the user cancels.
        clsForms.DrameVioSupport_SaveFormSize(Me, False)
    End Sub
    Private Sub InputBoxInteger_Load(sender As Object, e As EventArgs) Handles Me.Load
        clsForms.DrameVioSupport_SetFormSize(Me, False)
        InputBoxInteger_mode()
    End Sub
End Class
Public NotInheritable Class InputBoxIntegerHelper
    ''' <summary>
    ''' Returns the entered value, or 0 on cancel, on error, or when zero is disallowed and the
    ''' value is below 1. With bolAllowZero set, a returned 0 can mean either cancel or an entered
    ''' zero.
    ''' </summary>
    Public Shared Function DrameVioSupport_InputBoxWithCancelInteger(objView As System.Windows.Forms.IWin32Window, strTitle As String, strText As String, Optional intDefault As Integer = 1, Optional bolAllowZero As Boolean = False) As Integer
        Try
            Using inputbox As New InputBoxInteger With {.bolPublicAllowZero = bolAllowZero, .Text = "StrucPLUS(tm) 21.1.0 " & strTitle}
            ' The control takes 0 to 10000; a default outside that throws, ends in the catch and
            ' returns 0.
            inputbox.uxInteger.Value = intDefault
            inputbox.uxLabel.Text = strText
            Dim result As System.Windows.Forms.DialogResult
            If objView Is Nothing Then
                ' The owner window, or the form itself when there is none, is recorded before the
                ' dialog opens.
                glCompany.hostFormPublic = inputbox
                result = inputbox.ShowDialog()
            Else
                glCompany.hostFormPublic = objView
                result = inputbox.ShowDialog(objView)
            End If

            If result = Windows.Forms.DialogResult.OK Then
                If bolAllowZero = True Then
                    Return Convert.ToInt32(inputbox.uxInteger.Value)
                ElseIf inputbox.uxInteger.Value < 1 Then
                    Return 0
                Else
                    Return Convert.ToInt32(inputbox.uxInteger.Value)
                End If
            Else
                Return 0
            End If
            End Using
        Catch ex As System.Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
        ' Reached only after an exception; Nothing for an Integer is 0, so the caller sees the
        ' same result as a cancel.
        Return Nothing
    End Function
End Class
