''' <summary>
''' Lets a raw window handle be passed where Windows Forms expects an IWin32Window, such as a dialog
''' owner.
''' </summary>
Public Class WindowHandle
    Implements System.Windows.Forms.IWin32Window

    ''' <summary>
    ''' Create a new window handle wrapper.
    ''' </summary>
    ''' <param name="h">Window handle</param>
	Public Sub New(ByVal h As IntPtr)
		_Handle = h
	End Sub

    ''' <summary>
    ''' The window handle.
    ''' </summary>
	Public ReadOnly Property Handle() As System.IntPtr Implements System.Windows.Forms.IWin32Window.Handle
		Get
			Return _Handle
		End Get
	End Property

	Private _Handle As IntPtr
End Class
