' Wraps InputBoxInteger: it builds the dialog with the caller's title, prompt, default and zero
' rule, shows it modally, and turns the outcome into an Integer. OK returns the entered value, and
' any other dialog result returns Nothing, which is 0 for an Integer. Any exception is reported
' and also yields 0, so a caller cannot tell a cancel from a zero.
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Public NotInheritable Class InputBoxIntegerHelper
    Public Shared Function DrameVioSupport_InputBoxWithCancelInteger(objView As IWin32Window, strTitle As String, strText As String, Optional intDefault As Integer = 1, Optional bolAllowZero As Boolean = False) As Integer
        Try
            Using objInputBox As New InputBoxInteger With {.bolPublicAllowZero = bolAllowZero, .Text = "StrucPLUS(tm) 21.1.0 " & strTitle}

            ' intDefault must lie in 0 to 10000, the control's range; outside it the assignment
            ' throws and 0 is returned.
            objInputBox.uxInteger.Value = intDefault
            objInputBox.uxLabel.Text = strText

            Dim result As DialogResult
            ' glCompany.hostFormPublic is set before the modal call blocks: to the owner window,
            ' or to the dialog itself when no owner is given.
            If objView Is Nothing Then
                glCompany.hostFormPublic = objInputBox
                result = objInputBox.ShowDialog()
            Else
                glCompany.hostFormPublic = objView
                result = objInputBox.ShowDialog(objView)
            End If

            If result = DialogResult.OK Then
                If bolAllowZero Then
                    Return objInputBox.uxInteger.Value
                Else
                    If objInputBox.uxInteger.Value < 1 Then
                        Return 0
                    Else : Return objInputBox.uxInteger.Value
                    End If
                End If
            Else : Return Nothing
            End If
            End Using

        Catch ex As System.Exception
            ' The function then ends without a Return, so the caller receives 0.
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
    End Function
End Class
