' These commands are always loaded with AutoCAD no matter what license is present
''' <summary>
''' LISP entry points that open the licence manager and licence dialogs, owned by the CAD process
''' window.
''' </summary>
Public NotInheritable Class clsStrucPLUSLicense

    ' This code is an entry point for com or vba activex calls to the dll for license so we can allow the license manager to be called from vba by the add-on developer
    <Teigha.Runtime.LispFunction("DorleRex_dotNet")>
    Public Function DorleRex_dotNet(ByVal myLispArgs As Teigha.DatabaseServices.ResultBuffer) As Boolean

        Dim myArray As Array = myLispArgs.AsArray
        Dim myResBuf As Object
        Dim strLicenseInfo As String
        Dim myTV As Teigha.DatabaseServices.TypedValue

        ' Exactly one argument, the licence information taken as a string, is accepted; any other
        ' count prompts and returns False.
        If myArray.Length = 1 Then
            myResBuf = myArray.GetValue(0)
            myTV = myResBuf
            strLicenseInfo = myTV.Value
            ' The current process window is passed as owner, so the licence dialog stays above the
            ' CAD window.
            If clsLicenseLorsaFen.DorleRex(strLicenseInfo, clsForms.DrameVioSupport_FormGetCurrentProcessWindowHandle(), False, Nothing) = True Then
                Return True
            Else
                Return False
            End If
        Else
            Call clsBelvaTroMessaging.BelvaTro_Prompt("Incorrect number of arguments...")
            Return False
        End If

    End Function

    ' This code is an entry point for com or vba activex calls to the dll for license so we can allow the license manager to be called from vba by the add-on developer
    <Teigha.Runtime.LispFunction("AccessCode_dotNet")>
    Public Function AccessCode_dotNet(ByVal myLispArgs As Teigha.DatabaseServices.ResultBuffer) As Boolean

        ' Resetting the licence is offered from this entry point; upgrading is not.
        Dim blnAllowResetLicense As Boolean = True
        Dim blnAllowLicenseUpgrade As Boolean = False

        If clsLicense.DrameVioSupport_License_LicenseManager("AccessCode_dotNet", clsForms.DrameVioSupport_FormGetCurrentProcessWindowHandle(), blnAllowResetLicense, blnAllowLicenseUpgrade) = True Then
            Return True
        Else
            Return False
        End If

    End Function


    ' This code is an entry point for com or vba activex calls to the dll for license so we can allow the license manager to be called from vba by the add-on developer
    <Teigha.Runtime.LispFunction("UserLicenseDetails_dotNet")>
    Public Function UserLicenseDetails_dotNet(ByVal myLispArgs As Teigha.DatabaseServices.ResultBuffer) As Boolean

        Dim frmUserLicenseDetail As New UserLicenseDetails()

        ' Only OK returns True; Cancel or closing the dialog returns False.
        Select Case frmUserLicenseDetail.ShowDialog(clsForms.DrameVioSupport_FormGetCurrentProcessWindowHandle())
            Case System.Windows.Forms.DialogResult.OK
                Return True
            Case Else
                Return False
        End Select

    End Function

End Class
