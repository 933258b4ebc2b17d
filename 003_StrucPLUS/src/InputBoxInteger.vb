' A modal integer prompt whose OK and Cancel buttons and the Escape key only close the form,
' leaving the caller to read the numeric control and the dialog result. Validation runs once on
' load and again after every key release in the numeric control, switching OK on or off and
' setting the warning text. The form size is restored through clsForms on load and saved back on
' every close.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Public Class InputBoxInteger
    ''' <summary>
    ''' Set before showing; when False, values below 1 disable OK; when True, the warning is cleared.
    ''' </summary>
    Public bolPublicAllowZero As Boolean
#Region " Buttons "
    Private Sub uxOK_Click(sender As Object, e As EventArgs) Handles uxOK.Click
        Me.Close()
    End Sub

    Private Sub uxCancel_Click(sender As Object, e As EventArgs) Handles uxCancel.Click
        Me.Close()
    End Sub
    Private Sub uxInteger_KeyUp(sender As Object, e As KeyEventArgs) Handles uxInteger.KeyUp
        InputBoxInteger_mode()
    End Sub
#End Region
#Region " Routines "
    ''' <summary>
    ''' Runs on load and after each key release. When zero is not allowed, a value of 0 disables OK
    ''' and shows the warning, and a value of 1 or more enables OK again.
    ''' </summary>
    Private Sub InputBoxInteger_mode()
        If bolPublicAllowZero = False Then
            If uxInteger.Value < 1 Then
                uxOK.Enabled = False
                uxWarning.Text = "Value must be greater than zero..."
            Else : uxOK.Enabled = True
                uxWarning.Text = ""
            End If
        Else : uxWarning.Text = ""
        End If
    End Sub
#End Region

#Region " Form "

    Private Sub InputBoxInteger_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub InputBoxInteger_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        clsForms.DrameVioSupport_SaveFormSize(Me, False)
    End Sub

    Private Sub InputBoxInteger_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        clsForms.DrameVioSupport_SetFormSize(Me, False)
        InputBoxInteger_mode()
    End Sub
#End Region

End Class
