' A small replacement for the COM class "Scripting.FileSystemObject" of Windows, which is not on
' this machine: CreateObject finds it by its ProgId. Only GetDrive(...).SerialNumber, which the
' licence code reads.

<ProgId("Scripting.FileSystemObject")>
Public Class FileSystemObject
    ''' <summary>Any drive spec names this machine's root volume.</summary>
    Public Function GetDrive(ByVal driveSpec As String) As Drive
        Return New Drive()
    End Function
End Class

Public Class Drive
    ''' <summary>The root volume's file system id folded to 32 bits, signed as Windows gives it.</summary>
    Public ReadOnly Property SerialNumber As Integer
        Get
            Dim objStat As Mono.Unix.Native.Statvfs = Nothing
            If Mono.Unix.Native.Syscall.statvfs("/", objStat) <> 0 Then
                Throw New System.IO.IOException("The root volume cannot be read.")
            End If
            Return BitConverter.ToInt32(BitConverter.GetBytes(objStat.f_fsid Xor (objStat.f_fsid >> 32)), 0)
        End Get
    End Property
End Class
