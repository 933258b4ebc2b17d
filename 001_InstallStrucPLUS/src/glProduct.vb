''' <summary>
''' Holds shared product name and version constants plus a shared list of required installed
''' programs; the list stays empty until SetGlobals_StrucPLUS fills it with one entry.
''' </summary>
Public NotInheritable Class glProduct
    Public Shared strPublicAddonDefaultLocation As String

    Public Const strPublicConstProductName As String = "StrucPLUS"
    Public Const strPublicConstProductMajorVersion As String = "21.1"
    Public Const strPublicConstProductSubVersion As String = ".0"
    Public Const strPublicConstBricscadVersion As String = "21"
    ''' <summary>
    ''' These constants are joined at compile time, so "21.1" &amp; ".0" gives "21.1.0", and the
    ''' name-version string adds "(tm) " between name and version.
    ''' </summary>
    Public Const strPublicConstProductVersion As String = strPublicConstProductMajorVersion & strPublicConstProductSubVersion
    Public Const strPublicConstProductNameVersion As String = strPublicConstProductName & "(tm) " & strPublicConstProductVersion
    Public Const strPublicConstDialogCaption As String = strPublicConstProductNameVersion

    Public Shared PublicListOfInstalledProgramPrerequisite As New List(Of clsInstalledProgramPrerequisite)


    Public Shared Sub SetGlobals_StrucPLUS()

        Try
            ' Clearing first means repeated calls replace the single entry rather than appending
            ' duplicates.
            PublicListOfInstalledProgramPrerequisite.Clear()
            Dim objInstalledProgramPrerequisite As New clsInstalledProgramPrerequisite
            objInstalledProgramPrerequisite.Publisher = "Bricsys"
            objInstalledProgramPrerequisite.DisplayName = "BricsCAD"
            objInstalledProgramPrerequisite.DisplayVersion = "21."
            PublicListOfInstalledProgramPrerequisite.Add(objInstalledProgramPrerequisite)

        Catch ex As Exception
            ' If anything fails after the Clear, the exception goes to the shared handler and the
            ' list may be left empty.
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try

    End Sub

End Class
