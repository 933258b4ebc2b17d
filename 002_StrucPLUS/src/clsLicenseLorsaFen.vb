''' <summary>
''' Decides whether strCommand may run: sets the product globals, has clsLicense read the licence
''' type, then returns clsLicense's check of the command under "DorleRex", or False once an
''' exception has been shown.
''' </summary>
Public Class clsLicenseLorsaFen

    Public Shared Function DorleRex(ByVal strCommand As String, Optional objForm As System.Windows.Forms.IWin32Window = Nothing, Optional ByVal bolShowMessage As Boolean = False, Optional objTestingListBox As ListBox = Nothing) As Boolean
        Try

            glCompany.DorleRex_SetGlobals()

            clsLicense.DrameVioSupport_License_GetLicenseType()

            If clsLicense.DrameVioSupport_License_CheckLicense(strCommand, "DorleRex", bolShowMessage, False, objForm, objTestingListBox) = True Then
                Return True

            Else

                Return False

            End If
        Catch ex As System.Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)

        End Try
        Return False
    End Function
End Class
