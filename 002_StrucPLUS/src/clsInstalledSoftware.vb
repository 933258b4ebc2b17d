' Two plain data holders. One is filled from a Windows uninstall registry entry and keeps the
' registry view and key path that locate it. The other describes a required program with its
' add-in subfolder. Both show DisplayName as their text.
Imports Microsoft.Win32
Public Class clsWindowsInstalledProgram
    Public Message As String
    Public Publisher As String
    Public DisplayName As String
    Public DisplayVersion As String
    Public exeFile As String
    Public InstallLocation As String
    Public UninstallString As String
    Public regularView As Microsoft.Win32.RegistryKey
    Public UninstallKey As String
    Public Overrides Function ToString() As String
        Return DisplayName
    End Function
End Class

Public Class clsInstalledProgramPrerequisite
    Public Publisher As String
    Public DisplayName As String
    Public DisplayVersion As String
    Public AddInSubFolder As String
    Public Overrides Function ToString() As String
        Return DisplayName
    End Function
End Class
