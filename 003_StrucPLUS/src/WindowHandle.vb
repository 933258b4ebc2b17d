Option Explicit On
Option Strict On
Option Infer Off
Imports System.Windows.Forms

''' <summary>
''' Wraps a raw window handle so it can be passed wherever an IWin32Window owner is expected, such
''' as ShowDialog.
''' </summary>
Public Class WindowHandle

    Implements IWin32Window

    Private _Handle As IntPtr

    Public Sub New(h As IntPtr)

        _Handle = h

    End Sub

    ReadOnly Property Handle() As IntPtr Implements IWin32Window.Handle

        Get

            Return _Handle

        End Get

    End Property

End Class
