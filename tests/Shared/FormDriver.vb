''' <summary>
''' Answers the dialogs that the code under test opens, as a user would: a message box is read and
''' closed; another form is handed to the test's own handler. A WinForms timer on the test's thread
''' fires inside the dialog's modal loop.
''' </summary>
Public NotInheritable Class FormDriver
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly objTimer As New Timer With {.Interval = 100}
    Private ReadOnly objHandler As Action(Of Form)
    Private ReadOnly lstHandled As New HashSet(Of Form)

    Public Sub New(Optional ByVal handler As Action(Of Form) = Nothing)
        objHandler = handler
        AddHandler objTimer.Tick, AddressOf Tick
        objTimer.Start()
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        For Each objForm As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
            If Not objForm.Visible Then Continue For
            Dim objText As FieldInfo = objForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If objText IsNot Nothing Then
                Messages.Add(CStr(objText.GetValue(objForm)))
                objForm.Close()
            ElseIf objHandler IsNot Nothing AndAlso lstHandled.Add(objForm) Then
                ' Run outside the tick, so that the dialogs the handler opens are answered too.
                objForm.BeginInvoke(Sub() objHandler(objForm))
            End If
        Next
    End Sub

    ''' <summary>The form's control (WithEvents member) of that name.</summary>
    Public Shared Function Control(Of T)(ByVal objForm As Form, ByVal strName As String) As T
        Return CType(objForm.GetType().GetProperty(strName, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(objForm), T)
    End Function

    Public Shared Sub Click(ByVal objForm As Form, ByVal strName As String)
        Control(Of Button)(objForm, strName).PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        objTimer.Dispose()
    End Sub
End Class
