''' <summary>
''' A dialog that shows and edits the user's license contact details, which are held in the shared
''' glCommonLicense object. On load it restores its saved size and position, then fills each text
''' box through clsForms.DrameVioSupport_FormTextBoxSet, using one registry key path for every box.
''' On OK, the save method reads every box back through
''' clsForms.DrameVioSupport_FormTextBoxGetAndSave and stores each result in glCommonLicense before
''' the dialog closes. Cancel closes without touching glCommonLicense. Every close path runs the
''' FormClosing handler, which stores the form size.
''' </summary>
Friend Class UserLicenseDetails

    Private Sub uxOK_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles uxOK.Click

        ' Saving comes before DialogResult and Close, so a caller that sees an OK result also
        ' finds the edited values already in glCommonLicense.
        DrameVioSupport_UserLicenseDetails_SaveSettings()
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub uxCancel_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles uxCancel.Click

        ' Nothing is written to glCommonLicense here, so a cancelled edit keeps the earlier
        ' values, and only the form size is saved on closing.
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    ''' <summary>
    ''' Each field passes the same key path as the Load handler, so a box is read and written under
    ''' one key. Each call's return value replaces the matching glCommonLicense string.
    ''' </summary>
    Public Sub DrameVioSupport_UserLicenseDetails_SaveSettings()

        '**********************************************************************
        '*
        '* Saves the form settings.
        '*
        '**********************************************************************
        '*
        glCommonLicense.strPublicLicenseUserName = clsForms.DrameVioSupport_FormTextBoxGetAndSave("Software\CAD International\Common\License", uxUserName, "", "")
        glCommonLicense.strPublicLicenseUserEmail = clsForms.DrameVioSupport_FormTextBoxGetAndSave("Software\CAD International\Common\License", uxUserEmail, "", "")
        glCommonLicense.strPublicLicenseUserCompanyName = clsForms.DrameVioSupport_FormTextBoxGetAndSave("Software\CAD International\Common\License", uxCompanyName, "", "")
        ' The address, phone and mobile fields are written back here, although Load fills their
        ' boxes with empty strings rather than with these glCommonLicense values.
        glCommonLicense.strPublicLicenseUserAddressLine1 = clsForms.DrameVioSupport_FormTextBoxGetAndSave("Software\CAD International\Common\License", uxAddressLine1, "", "")
        glCommonLicense.strPublicLicenseUserAddressLine2 = clsForms.DrameVioSupport_FormTextBoxGetAndSave("Software\CAD International\Common\License", uxAddressLine2, "", "")
        glCommonLicense.strPublicLicenseUserAddressCity = clsForms.DrameVioSupport_FormTextBoxGetAndSave("Software\CAD International\Common\License", uxCity, "", "")
        glCommonLicense.strPublicLicenseUserAddressState = clsForms.DrameVioSupport_FormTextBoxGetAndSave("Software\CAD International\Common\License", uxState, "", "")
        glCommonLicense.strPublicLicenseUserAddressPostCode = clsForms.DrameVioSupport_FormTextBoxGetAndSave("Software\CAD International\Common\License", uxPostCode, "", "")
        glCommonLicense.strPublicLicenseUserPhone = clsForms.DrameVioSupport_FormTextBoxGetAndSave("Software\CAD International\Common\License", uxPhone, "", "")
        glCommonLicense.strPublicLicenseUserMobile = clsForms.DrameVioSupport_FormTextBoxGetAndSave("Software\CAD International\Common\License", uxMobile, "", "")

    End Sub


    ''' <summary>
    ''' FormClosing fires for OK, Cancel and the window's close box alike, so the size is stored on
    ''' every close. The False argument matches the one passed to DrameVioSupport_SetFormSize in
    ''' Load.
    ''' </summary>
    Private Sub UserLicenseDetails_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        '****************************************************************
        '*
        '* Save the form position.
        '*
        '****************************************************************
        '*
        Call clsForms.DrameVioSupport_SaveFormSize(Me, False)

    End Sub

    Private Sub UserLicenseDetails_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '****************************************************************
        '*
        '* Position the form at the saved settings.
        '*
        '****************************************************************
        '*
        Call clsForms.DrameVioSupport_SetFormSize(Me, False)

        ' The caption is set in code each time the form loads, so it replaces any caption set at
        ' design time.
        Me.Text = "StrucPLUS(tm) 21.1.0 User license details"

        Call clsForms.DrameVioSupport_FormTextBoxSet("Software\CAD International\Common\License", uxUserName, glCommonLicense.strPublicLicenseUserName, "", "")
        Call clsForms.DrameVioSupport_FormTextBoxSet("Software\CAD International\Common\License", uxUserEmail, glCommonLicense.strPublicLicenseUserEmail, "", "")
        Call clsForms.DrameVioSupport_FormTextBoxSet("Software\CAD International\Common\License", uxCompanyName, glCommonLicense.strPublicLicenseUserCompanyName, "", "")
        ' From here on each box is passed an empty string, where the first three boxes were passed
        ' their glCommonLicense values.
        Call clsForms.DrameVioSupport_FormTextBoxSet("Software\CAD International\Common\License", uxAddressLine1, "", "", "")
        Call clsForms.DrameVioSupport_FormTextBoxSet("Software\CAD International\Common\License", uxAddressLine2, "", "", "")
        Call clsForms.DrameVioSupport_FormTextBoxSet("Software\CAD International\Common\License", uxCity, "", "", "")
        Call clsForms.DrameVioSupport_FormTextBoxSet("Software\CAD International\Common\License", uxState, "", "", "")
        Call clsForms.DrameVioSupport_FormTextBoxSet("Software\CAD International\Common\License", uxPostCode, "", "", "")
        Call clsForms.DrameVioSupport_FormTextBoxSet("Software\CAD International\Common\License", uxPhone, "", "", "")
        Call clsForms.DrameVioSupport_FormTextBoxSet("Software\CAD International\Common\License", uxMobile, "", "", "")

    End Sub

End Class
