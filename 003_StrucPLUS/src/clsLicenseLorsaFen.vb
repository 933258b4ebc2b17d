' Checks whether a command may run under the current license and returns the result as a Boolean.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Geometry
Public Class clsLicenseLorsaFen

#Region "Functions"

    Public Shared Function DorleRex(strCommand As String, Optional objForm As IWin32Window = Nothing, Optional bolShowMessage As Boolean = False, Optional objTestingListBox As System.Windows.Forms.ListBox = Nothing) As Boolean
        Try
            ' The globals and then the license type are loaded ahead of the check itself. An
            ' exception in any step is reported and yields False.
            Call glCompany.DorleRex_SetGlobals()

            Call clsLicense.DrameVioSupport_License_GetLicenseType()

            Select Case clsLicense.DrameVioSupport_License_CheckLicense(strCommand, "DorleRex", bolShowMessage, False, objForm, objTestingListBox)
                Case True
                    Return True
                Case Else
                    Return False
            End Select

        Catch ex As System.Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
        Return False
    End Function

#End Region

End Class
