''' <summary>
''' Wraps a raw window handle, set once by the constructor, so it can be passed wherever an
''' IWin32Window is required.
''' </summary>
Public Class WindowHandle
    Implements System.Windows.Forms.IWin32Window

    Private _Handle As IntPtr
    Public ReadOnly Property Handle() As System.IntPtr Implements System.Windows.Forms.IWin32Window.Handle
        Get
            Handle = _Handle
        End Get
    End Property

    Public Sub New(ByVal h As IntPtr)
        _Handle = h
    End Sub

End Class
