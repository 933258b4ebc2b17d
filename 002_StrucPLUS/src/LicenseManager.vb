' Runs a license dialog where the user picks a license type (standalone, network, online or
' entitlement), enters access codes or a network folder, and either authorises, continues in trial
' mode, or asks for or gives up a license by email. The license type and folder live in the shared
' glCommonLicense object, so the tab handlers, DrameVioSupport_License_LicenseManager_Mode, the
' authorise buttons and the email builders all read and write the same values.
' DrameVioSupport_License_LicenseManager_Mode is the single place that enables controls and sets
' the status text. It is re-run after load, on tab changes and on each edit of the code and folder
' boxes. DrameVioSupport_License_LicenseManager_SaveSettings writes the text boxes to the license
' file before each authorise attempt, before each email and again when the form closes. Both
' authorise buttons share one attempt counter in the current user's registry.
Option Strict Off
Option Explicit On

''' <summary>
''' Closes with DialogResult OK after a successful authorise, Ignore for trial mode, and Cancel for
''' the cancel button or once the authorise attempt limit is reached, so the caller can tell the
''' three outcomes apart.
''' </summary>
Friend Class LicenseManager
    ''' <summary>
    ''' Number of licenses the user asks for, written into the request email. Only the network
    ''' branch of the request link assigns it here. Otherwise it keeps its last value, which is 0 on
    ''' a new form.
    ''' </summary>
    Public NetworkOrOnlineNoOfRequestedLicenses As Integer
    'Date: 09/08/2014
    'Description: Manage the storage of license information and authorisation

    Private Sub uxStandaloneLicenseAuthorise_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles uxStandaloneLicenseAuthorise.Click
        Dim intCount As Integer
        Try
            ' Saves first so the typed access code is stored in the license file even when the key
            ' check below fails or throws.
            Call DrameVioSupport_License_LicenseManager_SaveSettings()

            ' Refreshes the user and company names into the shared license globals from the
            ' current user's registry before the key check runs.
            glCommonLicense.strPublicLicenseUserName = CStr(clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, "Software\CAD International\Common\License", "UserName", Nothing))
            glCommonLicense.strPublicLicenseUserCompanyName = CStr(clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, "Software\CAD International\Common\License", "CompanyName", Nothing))

            ' If the lookup yields Nothing, CInt turns it into 0, so the first press stores 1. The
            ' network authorise button reads and writes the same value, so presses on both buttons
            ' count toward one total.
            intCount = CInt(clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, "Software\CAD International\Common\License", "AuthoriseCommandButton_Count", Nothing))
            intCount = intCount + 1
            Call clsRegistry.DrameVioSupport_RegistrySetDWORDvalue(Microsoft.Win32.Registry.CurrentUser, "Software\CAD International\Common\License", "AuthoriseCommandButton_Count", intCount)
            ' Worked example: a stored count of 8 becomes 9, and the key is checked. A stored
            ' count of 9 becomes 10, and the form closes with Cancel without checking the key.
            ' Nothing in this class lowers the count.
            If intCount < 10 Then
                ' The form closes as OK only when the check succeeds. On failure it stays open so
                ' the user can correct the code.
                If (clsLicenseStandalone.DrameVioSupport_License_StandaloneCheckLicenseKey(uxStandAloneAccessCode.Text, True)) Then
                    Call Me.Close()
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            Else
                Call Me.Close()
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            End If
        Catch exError As Exception
            Call clsError.DrameVioSupport_Exception(exError, "", 0)
        End Try
    End Sub

    Private Sub uxCancelClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles uxCancelClose.Click
        ' Cancel tells the caller no license was set up, while the trial button below returns
        ' Ignore instead.
        Call Me.Close()
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub uxTrialMode_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles uxTrialMode.Click
        Call Me.Close()
        Me.DialogResult = System.Windows.Forms.DialogResult.Ignore
    End Sub

    Private Sub uxLicenseTypeTabControl_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles uxLicenseTypeTabControl.SelectedIndexChanged
        If Visible = True Then 'Must be visible else this function sets up form and resets license type to standalone (during load if uxLicenseTypeTabControl.SelectedIndexChanged is run - it will automatically set the license type to standalone).
            Try
                ' The standalone, online and entitlement tabs call
                ' DrameVioSupport_License_NetworkRemoveLicenseFileIfLastApp, but the network tab
                ' does not, so choosing network leaves any network license file in place. The
                ' entitlement branch removes the file before refreshing the controls, while the
                ' others refresh first.
                If uxLicenseTypeTabControl.SelectedTab Is uxStandaloneTabPage Then
                    glCommonLicense.strPublicLicenseType = "Standalone"
                    Call DrameVioSupport_License_LicenseManager_Mode(False)

                    Call clsLicenseNetwork.DrameVioSupport_License_NetworkRemoveLicenseFileIfLastApp()
                ElseIf uxLicenseTypeTabControl.SelectedTab Is uxNetworkTabPage Then
                    glCommonLicense.strPublicLicenseType = "Network"
                    Call DrameVioSupport_License_LicenseManager_Mode(False)
                ElseIf uxLicenseTypeTabControl.SelectedTab Is uxOnlineTabPage Then
                    glCommonLicense.strPublicLicenseType = "Online"
                    Call DrameVioSupport_License_LicenseManager_Mode(False)

                    Call clsLicenseNetwork.DrameVioSupport_License_NetworkRemoveLicenseFileIfLastApp()
                ElseIf uxLicenseTypeTabControl.SelectedTab Is uxAutodeskAppStoreEntitlementTabPage Then
                    'Autodesk Entitlement License.
                    glCommonLicense.strPublicLicenseType = "AutodeskAppStoreEntitlement"
                    Call clsLicenseNetwork.DrameVioSupport_License_NetworkRemoveLicenseFileIfLastApp()
                    Call DrameVioSupport_License_LicenseManager_Mode(False)
                End If
            Catch exError As Exception
                Call clsError.DrameVioSupport_Exception(exError, "", 0)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Runs on every close path, including after authorise, trial and cancel, so the current text
    ''' boxes and form size are always written back.
    ''' </summary>
    Private Sub LicenseManager_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Call DrameVioSupport_License_LicenseManager_SaveSettings()
        Call clsForms.DrameVioSupport_SaveFormSize(Me, False)
    End Sub
    Private Sub LicenseManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' clsError.intDebugPosition marks how far the load got. The outer Catch passes it on,
            ' so an error report shows the stage that failed.
            clsError.intDebugPosition = 1
            ' Runs before any glCommonLicense field is read below.
            Call clsLicense.DrameVioSupport_License_GetLicenseType()

            Call clsForms.DrameVioSupport_SetFormSize(Me, False)
            Text = "StrucPLUS(tm) 21.1.0 License Manager"

            ' The status label shows this text only until
            ' DrameVioSupport_License_LicenseManager_Mode clears it and writes the license status.
            uxErrorLabel.Text = "Copyright© 2016 Vendor Software. All Rights Reserved."

            Try
                ' Loads the icon as an embedded resource next to this form's type. Its own Try
                ' means a missing icon is reported but does not stop the rest of the setup.
                Me.Icon = New System.Drawing.Icon(Me.[GetType](), "strucplus-v21-icon-standard.ico")
            Catch exError As Exception
                Call clsError.DrameVioSupport_Exception(exError, "", 0)
            End Try

            clsError.intDebugPosition = 2
            uxNetworkLicenseFolder.Text = glCommonLicense.strPublicNetworkLicenseFolder
            ' A folder that cannot be found is shown in red, but it is still loaded so the user
            ' can see and correct it.
            If clsFileAndFolder.DrameVioSupport_FolderExists(glCommonLicense.strPublicNetworkLicenseFolder, False, "") = False Then
                uxNetworkLicenseFolder.ForeColor = Color.Red
            End If
            ' Assigning these text boxes raises their TextChanged handlers, which call
            ' DrameVioSupport_License_LicenseManager_Mode, so the controls are refreshed several
            ' times during load.
            uxNetworkAccessCode.Text = glCommonLicense.strPublicNetworkAccessCode

            uxStandAloneAccessCode.Text = glCommonLicense.strPublicStandaloneAccessCode

            uxOnlineSerialNo.Text = glCommonLicense.strPublicOnlineSerialNo

            ' An unrecognised license type leaves the tab control on its default tab. If
            ' strPublicLicenseType is Nothing, Equals throws, and the outer Catch reports it with
            ' position 2.
            If glCommonLicense.strPublicLicenseType.Equals("Standalone") Then
                ' The form is not yet visible, so the SelectedIndexChanged handler ignores this
                ' change and the stored license type is not overwritten.
                uxLicenseTypeTabControl.SelectedTab = uxStandaloneTabPage
            ElseIf glCommonLicense.strPublicLicenseType.Equals("Network") Then
                uxLicenseTypeTabControl.SelectedTab = uxNetworkTabPage
            ElseIf glCommonLicense.strPublicLicenseType.Equals("Online") Then
                uxLicenseTypeTabControl.SelectedTab = uxOnlineTabPage
            ElseIf glCommonLicense.strPublicLicenseType.Equals("AutodeskAppStoreEntitlement") Then
                uxLicenseTypeTabControl.SelectedTab = uxAutodeskAppStoreEntitlementTabPage
            End If

            clsError.intDebugPosition = 4
            ' The doubled ampersand shows as a single ampersand, because a label treats a lone one
            ' as a mnemonic prefix.
            uxImportantLabel.Text = "*****    IMPORTANT    *****" & vbNewLine & "A valid license is required to access the full funtionality && commands of StrucPLUS."
            uxSupportAddressLabel.Text = "Vendor Software" & vbNewLine & "Phone International +612 5550 0100" & vbNewLine & "Phone Australia (02) 5550 0100" & vbNewLine & "Email: info@vendor.example"
            ux1Link1.Text = "1. Purchase License (http://www.vendor.example/brand.php?id=SP)"
            ux2Link2.Text = "2. Generate license request email."
            ux3Link3.Text = "3. Remove license and generate notify email."

            ' Index 3 is removed before index 2 so that index 2 still refers to the same page.
            ' Removing 2 first would shift the later page down into index 2.
            uxLicenseTypeTabControl.TabPages.RemoveAt(3)
            uxLicenseTypeTabControl.TabPages.RemoveAt(2)

            clsError.intDebugPosition = 5
            ' A final refresh after all fields and tab removals, so the enabled states and status
            ' text match the loaded license type.
            Call DrameVioSupport_License_LicenseManager_Mode(False)
            clsError.intDebugPosition = 6
        Catch exError As Exception
            Call clsError.DrameVioSupport_Exception(exError, "", clsError.intDebugPosition)
        End Try

    End Sub

    ''' <summary>
    ''' Sets which controls are enabled and what the status label says for the current
    ''' glCommonLicense.strPublicLicenseType. It reads only the text boxes and the license helpers
    ''' and writes no settings, which is why it can run on every keystroke. The bolShowMessage
    ''' argument is not read in the shown body. A type that matches none of the four strings changes
    ''' nothing except clearing the status label.
    ''' </summary>
    Private Sub DrameVioSupport_License_LicenseManager_Mode(ByVal bolShowMessage As Boolean)
        Dim LicenceType As Integer

        Try
            ' Cleared first so a message from a previous type or state does not linger when the
            ' branch taken sets no text.
            uxErrorLabel.Text = ""

            If glCommonLicense.strPublicLicenseType.Equals("Standalone") Then
                uxStandAloneAccessCode.Enabled = True
                uxStandAloneAccessCodeLabel.Enabled = True
                uxNetworkAccessCode.Enabled = False
                uxNetworkAccessCodeLabel.Enabled = False
                uxNetworkLicenseFolderLabel.Enabled = False
                uxNetworkLicenseFolder.Enabled = False
                uxNetworkLicenseAuthorise.Enabled = False
                uxNetworkLicenseFolderBrowse.Enabled = False
                uxNetworkLicenseFolderExplore.Enabled = False
                uxOnlineSerialNo.Enabled = False
                uxOnlineLicenseActivate.Enabled = False
                uxOnlineLicenseDeactivate.Enabled = False

                ' With no access code entered, authorise is disabled and the dialog offers trial
                ' mode instead.
                If uxStandAloneAccessCode.Text = "" Then
                    uxStandaloneLicenseAuthorise.Enabled = False

                    ' Trial mode is enabled only when the day-count check returns True. The
                    ' comment below notes that False also covers a day count that cannot be
                    ' determined.
                    If (clsLicense.DrameVioSupport_License_NumberOfDays("", False, LicenceType, Nothing)) Then
                        uxTrialMode.Enabled = True
                    Else ' if false (or cant truthfully determine number of days left
                        uxTrialMode.Enabled = False
                    End If
                    ' Whatever value LicenceType holds after the call is shown as the days left.
                    ' For example, 12 gives "Trial mode. You have 12 days remaining.", 0 gives "0
                    ' days", and -1 gives the expired message.
                    If LicenceType < 0 Then
                        uxErrorLabel.Text = "Trial expired. Please enter a valid access code and press authorise."
                        uxErrorLabel.ForeColor = Color.Red
                    Else
                        uxErrorLabel.Text = "Trial mode. You have " & CStr(LicenceType) & " days remaining."
                        uxErrorLabel.ForeColor = Color.Blue
                    End If
                Else
                    uxTrialMode.Enabled = False
                    uxStandaloneLicenseAuthorise.Enabled = True
                    ' Once a code is present, this check chooses between the green licensed
                    ' message and a prompt to press authorise.
                    If clsLicense.DrameVioSupport_License_CheckLicense("LicenseManager", "DrameVioSupport_License_LicenseManager_Mode", False, True, Nothing, Nothing) Then
                        uxErrorLabel.Text = "This machine is licensed."
                        uxErrorLabel.ForeColor = Color.Green
                    Else
                        uxErrorLabel.Text = "Press authorise to validate your access code."
                        uxErrorLabel.ForeColor = Color.Red
                    End If
                End If
            ElseIf glCommonLicense.strPublicLicenseType.Equals("Network") Then
                uxStandAloneAccessCode.Enabled = False
                uxStandAloneAccessCodeLabel.Enabled = False
                uxNetworkAccessCode.Enabled = True
                uxNetworkAccessCodeLabel.Enabled = True
                uxNetworkLicenseFolderLabel.Enabled = True
                uxNetworkLicenseFolderExplore.Enabled = True
                uxNetworkLicenseFolder.Enabled = True
                uxNetworkLicenseFolderBrowse.Enabled = True
                uxOnlineSerialNo.Enabled = False
                uxStandaloneLicenseAuthorise.Enabled = False
                uxTrialMode.Enabled = False

                ' Authorise needs both a network code and a folder. For example, a code with an
                ' empty folder leaves it disabled. The checks that follow can disable it again.
                If (uxNetworkAccessCode.Text = "") Or (uxNetworkLicenseFolder.Text = "") Then
                    uxNetworkLicenseAuthorise.Enabled = False
                Else
                    uxNetworkLicenseAuthorise.Enabled = True
                End If

                ' Only paths starting with two backslashes are accepted. For example,
                ' "\\server\licenses" continues to the existence check, while "C:\licenses" gets
                ' the UNC error, a red folder and disabled explore and authorise buttons.
                If Strings.Left(uxNetworkLicenseFolder.Text, 2) = "\\" Then
                    Call clsForms.DrameVioSupport_FormTextBoxGetAndSave(Nothing, uxNetworkLicenseFolder, "", "")

                    ' A UNC path that cannot be reached disables explore and authorise and
                    ' suggests falling back to standalone trial mode.
                    If clsFileAndFolder.DrameVioSupport_FolderExists(uxNetworkLicenseFolder.Text, False, "") = False Then
                        uxNetworkLicenseFolderExplore.Enabled = False
                        uxNetworkLicenseFolder.ForeColor = Color.Red
                        uxNetworkLicenseAuthorise.Enabled = False
                        uxErrorLabel.Text = "The network license folder does not exist. Unable to create network license. Please restore network path and/or run in Standalone License (Trial mode)..."
                        uxErrorLabel.ForeColor = Color.Red
                    Else
                        uxNetworkLicenseFolder.ForeColor = Color.Black
                    End If
                Else
                    uxErrorLabel.Text = "The network license folder is unable to be converted to a fully qualified unc path...Please select a shared network path..."
                    uxErrorLabel.ForeColor = Color.Red
                    uxNetworkLicenseFolder.ForeColor = Color.Red
                    uxNetworkLicenseFolderExplore.Enabled = False
                    uxNetworkLicenseAuthorise.Enabled = False
                End If
            ElseIf glCommonLicense.strPublicLicenseType.Equals("Online") Then
                uxTrialMode.Enabled = False
                uxStandAloneAccessCode.Enabled = False
                uxStandAloneAccessCodeLabel.Enabled = False
                uxNetworkAccessCode.Enabled = False
                uxNetworkAccessCodeLabel.Enabled = False
                uxNetworkLicenseFolderLabel.Enabled = False
                uxNetworkLicenseFolder.Enabled = False
                uxNetworkLicenseAuthorise.Enabled = False
                uxNetworkLicenseFolderBrowse.Enabled = False
                uxNetworkLicenseFolderExplore.Enabled = False
                uxOnlineSerialNo.Enabled = True
                uxStandaloneLicenseAuthorise.Enabled = False

                If uxOnlineSerialNo.Text = "" Then
                    uxOnlineLicenseActivate.Enabled = False
                    uxOnlineLicenseDeactivate.Enabled = False
                    uxOnlineLicenseReport.Enabled = False
                    uxErrorLabel.Text = "Enter your Online Serial Number."
                    uxErrorLabel.ForeColor = Color.Red
                Else
                    uxOnlineLicenseActivate.Enabled = True
                    uxOnlineLicenseDeactivate.Enabled = True
                    uxOnlineLicenseReport.Enabled = True
                    uxErrorLabel.Text = ""
                End If

                ' This license check runs after the serial-number check and overrides its activate
                ' and deactivate states. A licensed machine can only deactivate, and an unlicensed
                ' one can only activate, even with an empty serial number.
                If clsLicense.DrameVioSupport_License_CheckLicense("LicenseManager", "DrameVioSupport_License_LicenseManager_Mode", False, True, Nothing, Nothing) Then
                    uxOnlineLicenseDeactivate.Enabled = True
                    uxOnlineLicenseActivate.Enabled = False
                    uxErrorLabel.Text = "This machine '" & clsSystemInfo.DrameVioSupport_GetWindowsComputerName() & "' is licensed."
                    uxErrorLabel.ForeColor = Color.Green
                Else
                    uxOnlineLicenseDeactivate.Enabled = False
                    uxOnlineLicenseActivate.Enabled = True
                    uxErrorLabel.Text = "This machine '" & clsSystemInfo.DrameVioSupport_GetWindowsComputerName() & "' is not licensed."
                    uxErrorLabel.ForeColor = Color.Red
                End If
            ElseIf glCommonLicense.strPublicLicenseType.Equals("AutodeskAppStoreEntitlement") Then
                ' The entitlement type only disables the other types' inputs and sets no status
                ' text of its own.
                uxTrialMode.Enabled = False
                uxStandAloneAccessCode.Enabled = False
                uxStandAloneAccessCodeLabel.Enabled = False
                uxNetworkAccessCode.Enabled = False
                uxNetworkAccessCodeLabel.Enabled = False
                uxNetworkLicenseFolderLabel.Enabled = False
                uxNetworkLicenseFolder.Enabled = False
                uxNetworkLicenseAuthorise.Enabled = False
                uxNetworkLicenseFolderBrowse.Enabled = False
                uxNetworkLicenseFolderExplore.Enabled = False
                uxOnlineSerialNo.Enabled = False
                uxStandaloneLicenseAuthorise.Enabled = False
            End If
            clsError.intDebugPosition = 8
        Catch exError As Exception
            Call clsError.DrameVioSupport_Exception(exError, "", clsError.intDebugPosition)
        End Try
    End Sub

    ''' <summary>
    ''' Writes each text box and the license type under the "License Information" section of
    ''' glCommonLicense.strPublicLicenseFile. Each write goes through
    ''' clsSetting.DrameVioSupport_AddToTXT. Errors are reported rather than thrown, so callers
    ''' carry on after a failed save.
    ''' </summary>
    Public Sub DrameVioSupport_License_LicenseManager_SaveSettings(Optional ByVal OnlineAccessCode As String = Nothing)
        Try
            Call clsSetting.DrameVioSupport_AddToTXT(glCommonLicense.strPublicLicenseFile, "License Information", "LicenseType", glCommonLicense.strPublicLicenseType)

            Call clsSetting.DrameVioSupport_AddToTXT(glCommonLicense.strPublicLicenseFile, "License Information", "StandAloneAccessCode", uxStandAloneAccessCode.Text)

            Call clsSetting.DrameVioSupport_AddToTXT(glCommonLicense.strPublicLicenseFile, "License Information", "NetworkAccessCode", uxNetworkAccessCode.Text)
            Call clsSetting.DrameVioSupport_AddToTXT(glCommonLicense.strPublicLicenseFile, "License Information", "NetworkLicenseFolder", uxNetworkLicenseFolder.Text)

            Call clsSetting.DrameVioSupport_AddToTXT(glCommonLicense.strPublicLicenseFile, "License Information", "OnlineSerialNo", uxOnlineSerialNo.Text)

            ' When an online access code is passed in, LicenseType is written again as "Online",
            ' after the general write above, so "Online" is the later of the two values.
            If Not (OnlineAccessCode Is Nothing) Then
                Call clsSetting.DrameVioSupport_AddToTXT(glCommonLicense.strPublicLicenseFile, "License Information", "LicenseType", "Online")
                Call clsSetting.DrameVioSupport_AddToTXT(glCommonLicense.strPublicLicenseFile, "License Information", "OnlineAccessCode", OnlineAccessCode)
            End If
        Catch exError As Exception
            Call clsError.DrameVioSupport_Exception(exError, "", 0)
        End Try
    End Sub

    Private Sub uxNetworkLicenseFolderBrowse_Click(sender As Object, e As EventArgs) Handles uxNetworkLicenseFolderBrowse.Click
        Dim objFolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog

        Try
            ' The global is set from the text box before the dialog opens, so after a cancel it
            ' matches the text box.
            glCommonLicense.strPublicNetworkLicenseFolder = uxNetworkLicenseFolder.Text 'First select same folder or parent of so that if they click "cancel", then will not break network.

            objFolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog

            With objFolderBrowserDialog
                ' Rooting the dialog at the desktop lets the user browse both local drives and
                ' network locations.
                .RootFolder = System.Environment.SpecialFolder.Desktop
                .SelectedPath = glCommonLicense.strPublicNetworkLicenseFolder
                .Description = "IMPORTANT. The network license folder should have read/write access by everyone within the current pool of licenses. Please select a shared folder on a server that is unlikely to change name..."
                If (.ShowDialog() = DialogResult.OK) Then
                    glCommonLicense.strPublicNetworkLicenseFolder = .SelectedPath

                    ' A chosen path that is not already UNC, such as a mapped drive letter, is
                    ' passed through clsFileAndFolder.DrameVioSupport_UNCPath before it is shown.
                    ' Setting the text raises TextChanged, which re-validates the folder through
                    ' DrameVioSupport_License_LicenseManager_Mode.
                    If Not (Strings.Left(glCommonLicense.strPublicNetworkLicenseFolder, 2) = "\\") Then
                        glCommonLicense.strPublicNetworkLicenseFolder = clsFileAndFolder.DrameVioSupport_UNCPath(glCommonLicense.strPublicNetworkLicenseFolder)
                        uxNetworkLicenseFolder.Text = glCommonLicense.strPublicNetworkLicenseFolder
                    Else
                        uxNetworkLicenseFolder.Text = glCommonLicense.strPublicNetworkLicenseFolder
                    End If
                End If
            End With
        Catch exError As Exception
            Call clsError.DrameVioSupport_Exception(exError, "", 0)
        End Try
    End Sub
    ''' <summary>
    ''' Re-validating on each change keeps the authorise button and the red or black folder colour
    ''' in step with what is typed.
    ''' </summary>
    Private Sub uxNetworkLicenseFolder_TextChanged(sender As Object, e As EventArgs) Handles uxNetworkLicenseFolder.TextChanged
        Call DrameVioSupport_License_LicenseManager_Mode(False)
    End Sub
    Private Sub uxStandAloneAccessCode_TextChanged(sender As Object, e As EventArgs) Handles uxStandAloneAccessCode.TextChanged
        Call DrameVioSupport_License_LicenseManager_Mode(False)
    End Sub
    Private Sub uxNetworkAccessCode_TextChanged(sender As Object, e As EventArgs) Handles uxNetworkAccessCode.TextChanged
        Call DrameVioSupport_License_LicenseManager_Mode(False)
    End Sub
    Private Sub uxExplore_Click(sender As Object, e As EventArgs) Handles uxNetworkLicenseFolderExplore.Click
        ' The folder has its double quotes stripped and is then wrapped in one pair. For example,
        ' \\srv\my licenses becomes one argument to explorer.exe even though it contains a space.
        Dim intCount As Integer

        ' Launch Windows Explorer.
        intCount = Shell("explorer.exe """ & uxNetworkLicenseFolder.Text.Replace("""", "") & """", vbNormalFocus)
    End Sub
    ''' <summary>
    ''' Opens the purchase page in the default browser through the shell.
    ''' </summary>
    Private Sub ux1Link1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles ux1Link1.LinkClicked
        System.Diagnostics.Process.Start("http://www.vendor.example/brand.php?id=SP")
    End Sub

    Private Sub ux2Link2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles ux2Link2.LinkClicked
        Try
            ' The user details dialog appears only when the run-once check for this key returns
            ' True, so the details are asked for before the request email is built.
            If (clsSetting.DrameVioSupport_RunOnce(Nothing, "UserLicenseDetails", "FirstTimeRun")) Then
                Dim UserLicenseDetails As New UserLicenseDetails

                Call UserLicenseDetails.ShowDialog(Me)
            End If

            ' A network request needs an existing license folder. Without one, the user is warned
            ' and no settings are saved and no email is built.
            If glCommonLicense.strPublicLicenseType.Equals("Network") Then
                If clsFileAndFolder.DrameVioSupport_FolderExists(uxNetworkLicenseFolder.Text, False, "") = False Then
                    Call clsMessaging.DrameVioSupport_MsgBox("IMPORTANT. You must set the location for network license. The network license folder should have read/write access by everyone within the current pool of licenses. Please select a shared folder on a server that is unlikely to change name...")
                    Exit Sub
                Else 'Get number of licenses required
                    ' Asks for the license count with 10 as the default. The value is stored in
                    ' the field that DrameVioSupport_EmailAccessCodeRequest writes into the email.
                    NetworkOrOnlineNoOfRequestedLicenses = InputBoxIntegerHelper.DrameVioSupport_InputBoxWithCancelInteger(Me, "Number of network licenses", "You have selected a network license, please indicate the number of network licenses required.", 10, False)
                End If
            End If

            ' Saving before building the email keeps the license file in step with the codes and
            ' folder quoted in the email.
            Call DrameVioSupport_License_LicenseManager_SaveSettings()

            Call DrameVioSupport_EmailAccessCodeRequest()
        Catch exError As Exception
            Call clsError.DrameVioSupport_Exception(exError, "", 0)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the dialog to standalone with empty access codes and folder, saves that state and
    ''' then opens a removal notice email. Setting SelectedTab while the form is visible raises the
    ''' tab handler, which also runs the network file removal. Each cleared text box re-runs
    ''' DrameVioSupport_License_LicenseManager_Mode.
    ''' </summary>
    Private Sub ux3Link3_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles ux3Link3.LinkClicked
        Try
            uxLicenseTypeTabControl.SelectedTab = uxStandaloneTabPage
            glCommonLicense.strPublicLicenseType = "Standalone"
            uxStandAloneAccessCode.Text = ""
            uxNetworkLicenseFolder.Text = ""
            uxNetworkAccessCode.Text = ""

            Call DrameVioSupport_License_LicenseManager_SaveSettings()

            Call DorleRex_EmailRemoveLicense()
        Catch exError As Exception
            Call clsError.DrameVioSupport_Exception(exError, "", 0)
        End Try
    End Sub

    Private Sub uxNetworkLicenseAuthorise_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles uxNetworkLicenseAuthorise.Click
        ' Follows the same steps as the standalone authorise button: save, refresh names from the
        ' registry, increment the shared attempt counter, and check the key only while the count
        ' is below 10.
        Dim strLicenseAccessCode As String
        Dim strNetworkLicenseFolder As String
        Dim intCount As Integer
        Try
            Call DrameVioSupport_License_LicenseManager_SaveSettings()

            glCommonLicense.strPublicLicenseUserName = CStr(clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, "Software\CAD International\Common\License", "UserName", Nothing))
            glCommonLicense.strPublicLicenseUserCompanyName = CStr(clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, "Software\CAD International\Common\License", "CompanyName", Nothing))

            intCount = CInt(clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, "Software\CAD International\Common\License", "AuthoriseCommandButton_Count", Nothing))
            intCount = intCount + 1
            Call clsRegistry.DrameVioSupport_RegistrySetDWORDvalue(Microsoft.Win32.Registry.CurrentUser, "Software\CAD International\Common\License", "AuthoriseCommandButton_Count", intCount)
            If intCount < 10 Then
                strLicenseAccessCode = uxNetworkAccessCode.Text
                strNetworkLicenseFolder = uxNetworkLicenseFolder.Text
                ' On success, the shared globals hold the network license figures shown in the
                ' message below.
                If (clsLicenseNetwork.DrameVioSupport_License_NetworkCheckLicenseKey(strLicenseAccessCode, strNetworkLicenseFolder, False, True)) Then
                    ' In VB, subtraction binds tighter than the & operator, so the remaining count
                    ' is computed before it is joined in. For example, a total of 10 with 3 active
                    ' shows "Remaining licenses: 7".
                    Call clsMessaging.DrameVioSupport_MsgBox("...Thank you for licensing StrucPLUS..." & vbCr & vbCr & "Active licenses: " & CStr(glCommonLicense.intPublicNetworkLicensesNowActiveCount) & vbCr & "Total licenses: " & glCommonLicense.intPublicNetworkTotalNoOfLicenses & vbCr & "Remaining licenses: " & glCommonLicense.intPublicNetworkTotalNoOfLicenses - glCommonLicense.intPublicNetworkLicensesNowActiveCount & vbCr & "Expiry: " & glCommonLicense.strPublicLicenseExpiry)
                    Call Me.Close()
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            Else
                Call Me.Close()
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            End If
        Catch exError As Exception
            Call clsError.DrameVioSupport_Exception(exError, "", 0)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a license request email from the current user's registry details, the first-install
    ''' value and the current license type, then hands it to
    ''' clsEmailShell32.DrameVioSupport_OpenEmail. Each field is separated by the literal marker
    ''' NewLineCode rather than real line breaks. The extra fields depend on the type: access code
    ''' and machine details for standalone, folder and count for network, serial and count for
    ''' online. Other types get only the common fields.
    ''' </summary>
    Sub DrameVioSupport_EmailAccessCodeRequest()
        Dim strSubject As String
        Dim strBody As String
        Dim strMessageBoxText As String

        Dim strLicenseUserAddressLine1 As String
        Dim strLicenseUserAddressLine2 As String
        Dim strLicenseUserCity As String
        Dim strLicenseUserState As String
        Dim strLicenseUserPostCode As String
        Dim strLicenseUserPhone As String
        Dim strLicenseUserMobile As String
        Dim strFirstInstalledStrucPLUS As String
        Try
            clsError.intDebugPosition = 1

            glCommonLicense.strPublicLicenseUserName = CStr(clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, "Software\CAD International\Common\License", "UserName", Nothing))
            glCommonLicense.strPublicLicenseUserCompanyName = CStr(clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, "Software\CAD International\Common\License", "CompanyName", Nothing))
            glCommonLicense.strPublicLicenseUserEmail = CStr(clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, "Software\CAD International\Common\License", "UserEmail", Nothing))

            strLicenseUserAddressLine1 = CStr(clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, "Software\CAD International\Common\License", "AddressLine1", Nothing))
            strLicenseUserAddressLine2 = CStr(clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, "Software\CAD International\Common\License", "AddressLine2", Nothing))
            strLicenseUserCity = CStr(clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, "Software\CAD International\Common\License", "City", Nothing))
            strLicenseUserState = CStr(clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, "Software\CAD International\Common\License", "State", Nothing))
            strLicenseUserPostCode = CStr(clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, "Software\CAD International\Common\License", "PostCode", Nothing))
            strLicenseUserPhone = CStr(clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, "Software\CAD International\Common\License", "Phone", Nothing))
            strLicenseUserMobile = CStr(clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, "Software\CAD International\Common\License", "Mobile", Nothing))

            ' Returns "" if the registry read throws, so the body still builds.
            strFirstInstalledStrucPLUS = DrameVioSupport_FirstInstalled()

            clsError.intDebugPosition = 2
            'Build email.
            clsError.intDebugPosition = 4
            ' The company part is added only when a company name is stored. For example, user "J"
            ' with no company gives a subject ending in "Access Code Request - J", and with
            ' company "K" it ends "- J - K".
            If glCommonLicense.strPublicLicenseUserCompanyName = "" Then
                strSubject = "StrucPLUS " & glCommonLicense.strPublicLicenseType & " Access Code Request - " & glCommonLicense.strPublicLicenseUserName
            Else
                strSubject = "StrucPLUS " & glCommonLicense.strPublicLicenseType & " Access Code Request - " & glCommonLicense.strPublicLicenseUserName & " - " & glCommonLicense.strPublicLicenseUserCompanyName
            End If

            clsError.intDebugPosition = 5
            strMessageBoxText = ""

            clsError.intDebugPosition = 7
            Dim strNetworkLicenseFolder As String = clsFileAndFolder.DrameVioSupport_UNCPath(glCommonLicense.strPublicNetworkLicenseFolder)

            clsError.intDebugPosition = 8
            'NewLineCode is changed to NewLineCode, sometimes there is an issue with strings starting with dash '-'.
            strBody = "Please send me a " & glCommonLicense.strPublicLicenseType.ToLower & " access code for StrucPLUS. I understand that one access code is provided per license purchased. Once payment is received your access code will be normally sent within 24 hours. NewLineCodeAdditional access codes or license transfers may incur a fee..." _
                & "NewLineCodeCompany Name: " & glCommonLicense.strPublicLicenseUserCompanyName _
                & "NewLineCodeUser Name: " & glCommonLicense.strPublicLicenseUserName _
                & "NewLineCodeUser Email: " & glCommonLicense.strPublicLicenseUserEmail _
                & "NewLineCodeAddress 1: " & strLicenseUserAddressLine1 _
                & "NewLineCodeAddress 2: " & strLicenseUserAddressLine2 _
                & "NewLineCodeCity: " & strLicenseUserCity & ", State: " & strLicenseUserState & ", Post Code: " & strLicenseUserPostCode _
                & "NewLineCodePhone: " & strLicenseUserPhone & ", Mobile: " & strLicenseUserMobile _
                & "NewLineCodeRelease Year: 2021" _
                & "NewLineCodeFirst Installed: " & strFirstInstalledStrucPLUS _
                & "NewLineCodeProduct Version: 21.1.0"
            If glCommonLicense.strPublicLicenseType.Equals("Standalone") Then
                ' Standalone requests add the computer name and the serial of drive C: so the code
                ' can be tied to that machine. strMessageBoxText is appended here and is always
                ' empty at this point.
                strBody = strBody _
                    & "NewLineCodeStandalone Access Code: " & uxStandAloneAccessCode.Text _
                    & "NewLineCodeComputer Details: Computer Name: " & clsSystemInfo.DrameVioSupport_NameOfComputer() & ", Drive Serial: " & clsSystemInfo.DrameVioSupport_GetHardDriveSerialNumber("C:") & "NewLineCode" & strMessageBoxText
            ElseIf glCommonLicense.strPublicLicenseType.Equals("Network") Then
                strBody = strBody _
                    & "NewLineCodeNetwork Access Code: " & uxNetworkAccessCode.Text _
                    & "NewLineCodeNetwork License Folder: '" & uxNetworkLicenseFolder.Text & "'" _
                    & "NewLineCodeRequested Licenses: " & NetworkOrOnlineNoOfRequestedLicenses.ToString & "NewLineCode"
            ElseIf glCommonLicense.strPublicLicenseType.Equals("Online") Then
                strBody = strBody _
                    & "NewLineCodeOnline Serial No: " & uxOnlineSerialNo.Text _
                    & "NewLineCodeRequested Licenses: " & NetworkOrOnlineNoOfRequestedLicenses.ToString & "NewLineCode"
            End If

            clsError.intDebugPosition = 9
            Call clsEmailShell32.DrameVioSupport_OpenEmail("info@vendor.example", strSubject, strBody, True)

            clsError.intDebugPosition = 10
        Catch exError As Exception
            Call clsError.DrameVioSupport_Exception(exError, "", clsError.intDebugPosition)
        End Try
    End Sub

    ''' <summary>
    ''' Shared so it can be called without a form instance. It returns the stored first-install
    ''' value, or "" when the read throws and the error has been reported.
    ''' </summary>
    Public Shared Function DrameVioSupport_FirstInstalled() As String
        Dim strFirstInstalledStrucPLUS As String

        Try
            clsError.intDebugPosition = 1

            strFirstInstalledStrucPLUS = CStr(clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, "Software\CAD International\Common\License", "FirstInstalledStrucPLUS", Nothing))

            Return strFirstInstalledStrucPLUS
        Catch exError As Exception
            Call clsError.DrameVioSupport_Exception(exError, "", clsError.intDebugPosition)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Shared and built only from the registry and glCommonLicense, so it does not depend on this
    ''' form's controls. Like the request email, it opens a prefilled email for the user to send
    ''' rather than sending it directly.
    ''' </summary>
    Public Shared Sub DorleRex_EmailRemoveLicense()
        'Build email.

        Dim strNetworkLicenseFolder As String
        Dim strSubject As String
        Dim strBody As String

        Dim strFirstInstalledStrucPLUS As String
        Try
            clsError.intDebugPosition = 1

            glCommonLicense.strPublicLicenseUserName = CStr(clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, "Software\CAD International\Common\License", "UserName", Nothing))
            glCommonLicense.strPublicLicenseUserCompanyName = CStr(clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, "Software\CAD International\Common\License", "CompanyName", Nothing))
            glCommonLicense.strPublicLicenseUserEmail = CStr(clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, "Software\CAD International\Common\License", "UserEmail", Nothing))

            strFirstInstalledStrucPLUS = DrameVioSupport_FirstInstalled()

            clsError.intDebugPosition = 2
            ' The company suffix follows the same rule as the request subject: it is left out when
            ' the company name is empty.
            If glCommonLicense.strPublicLicenseUserCompanyName = "" Then
                strSubject = "StrucPLUS Remove License Notify - " & glCommonLicense.strPublicLicenseUserName
            Else
                strSubject = "StrucPLUS Remove License Notify - " & glCommonLicense.strPublicLicenseUserName & " - " & glCommonLicense.strPublicLicenseUserCompanyName
            End If

            clsError.intDebugPosition = 3
            strNetworkLicenseFolder = clsFileAndFolder.DrameVioSupport_UNCPath(glCommonLicense.strPublicNetworkLicenseFolder)

            clsError.intDebugPosition = 4
            ' The removal notice carries the same identity fields as the request plus the computer
            ' name and drive C: serial, so the released machine can be identified.
            strBody = "StrucPLUS license has been removed." _
                & "NewLineCodeCompany Name: " & glCommonLicense.strPublicLicenseUserCompanyName _
                & "NewLineCodeUser Name: " & glCommonLicense.strPublicLicenseUserName _
                & "NewLineCodeUser Email: " & glCommonLicense.strPublicLicenseUserEmail _
                & "NewLineCodeRelease Year: 2021" _
                & "NewLineCodeFirst Installed: " & strFirstInstalledStrucPLUS _
                & "NewLineCodeProduct Version: 21.1.0" _
                & "NewLineCodeComputer Details: Computer Name: " & clsSystemInfo.DrameVioSupport_NameOfComputer() & ", Drive Serial: " & clsSystemInfo.DrameVioSupport_GetHardDriveSerialNumber("C:") & "NewLineCode"

            clsError.intDebugPosition = 5
            Call clsEmailShell32.DrameVioSupport_OpenEmail("info@vendor.example", strSubject, strBody, True)

            clsError.intDebugPosition = 6
        Catch exError As Exception
            Call clsError.DrameVioSupport_Exception(exError, "", clsError.intDebugPosition)
        End Try
    End Sub

End Class
