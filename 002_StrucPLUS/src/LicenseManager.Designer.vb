<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class LicenseManager
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If components IsNot Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.uxTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.uxLicenseTypeTabControl = New System.Windows.Forms.TabControl()
        Me.uxStandaloneTabPage = New System.Windows.Forms.TabPage()
        Me.uxStandaloneLicenseTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.uxStandAloneAccessCode = New System.Windows.Forms.TextBox()
        Me.uxStandAloneAccessCodeLabel = New System.Windows.Forms.Label()
        Me.uxTrialMode = New System.Windows.Forms.Button()
        Me.uxStandaloneLicenseAuthorise = New System.Windows.Forms.Button()
        Me.uxNetworkTabPage = New System.Windows.Forms.TabPage()
        Me.uxNetworkLicenseTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.uxNetworkLicenseAuthorise = New System.Windows.Forms.Button()
        Me.uxNetworkAccessCode = New System.Windows.Forms.TextBox()
        Me.uxNetworkAccessCodeLabel = New System.Windows.Forms.Label()
        Me.uxNetworkLicenseFolderExplore = New System.Windows.Forms.Button()
        Me.uxNetworkLicenseFolder = New System.Windows.Forms.TextBox()
        Me.uxNetworkLicenseFolderBrowse = New System.Windows.Forms.Button()
        Me.uxNetworkLicenseFolderLabel = New System.Windows.Forms.Label()
        Me.uxOnlineTabPage = New System.Windows.Forms.TabPage()
        Me.uxOnlineLicenseTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.uxOnlineLicenseReport = New System.Windows.Forms.Button()
        Me.uxOnlineLicenseDeactivate = New System.Windows.Forms.Button()
        Me.uxOnlineLicenseActivate = New System.Windows.Forms.Button()
        Me.uxOnlineSerialNo = New System.Windows.Forms.TextBox()
        Me.uxOnlineSerialNumberLabel = New System.Windows.Forms.Label()
        Me.uxAutodeskAppStoreEntitlementTabPage = New System.Windows.Forms.TabPage()
        Me.uxExhangeAppTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.uxCheckAutodeskAppStoreSubscription = New System.Windows.Forms.Button()
        Me.uxVisitAutodeskAutodeskAppStoreOnline = New System.Windows.Forms.Button()
        Me.uxTableLayoutPanelLicenseLinks = New System.Windows.Forms.TableLayoutPanel()
        Me.uxToLicenseLabel = New System.Windows.Forms.Label()
        Me.ux3Link3 = New System.Windows.Forms.LinkLabel()
        Me.ux1Link1 = New System.Windows.Forms.LinkLabel()
        Me.ux2Link2 = New System.Windows.Forms.LinkLabel()
        Me.uxErrorLabel = New System.Windows.Forms.Label()
        Me.uxCancelClose = New System.Windows.Forms.Button()
        Me.uxSupportAddressFrame = New System.Windows.Forms.GroupBox()
        Me.uxSupportAddressLabel = New System.Windows.Forms.Label()
        Me.uxImportantLabel = New System.Windows.Forms.Label()
        Me.uxTableLayoutPanel.SuspendLayout()
        Me.uxLicenseTypeTabControl.SuspendLayout()
        Me.uxStandaloneTabPage.SuspendLayout()
        Me.uxStandaloneLicenseTableLayoutPanel.SuspendLayout()
        Me.uxNetworkTabPage.SuspendLayout()
        Me.uxNetworkLicenseTableLayoutPanel.SuspendLayout()
        Me.uxOnlineTabPage.SuspendLayout()
        Me.uxOnlineLicenseTableLayoutPanel.SuspendLayout()
        Me.uxAutodeskAppStoreEntitlementTabPage.SuspendLayout()
        Me.uxExhangeAppTableLayoutPanel.SuspendLayout()
        Me.uxTableLayoutPanelLicenseLinks.SuspendLayout()
        Me.uxSupportAddressFrame.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxTableLayoutPanel
        '
        Me.uxTableLayoutPanel.ColumnCount = 6
        Me.uxTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.uxTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.uxTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.uxTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.uxTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.uxTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.uxTableLayoutPanel.Controls.Add(Me.uxLicenseTypeTabControl, 0, 2)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxTableLayoutPanelLicenseLinks, 0, 3)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxErrorLabel, 0, 8)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxCancelClose, 4, 7)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxSupportAddressFrame, 0, 1)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxImportantLabel, 0, 0)
        Me.uxTableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxTableLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.uxTableLayoutPanel.Name = "uxTableLayoutPanel"
        Me.uxTableLayoutPanel.RowCount = 9
        Me.uxTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.uxTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.uxTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.uxTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.uxTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.uxTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.uxTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.uxTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.uxTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.uxTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.uxTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.uxTableLayoutPanel.Size = New System.Drawing.Size(640, 656)
        Me.uxTableLayoutPanel.TabIndex = 33
        '
        'uxLicenseTypeTabControl
        '
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxLicenseTypeTabControl, 6)
        Me.uxLicenseTypeTabControl.Controls.Add(Me.uxStandaloneTabPage)
        Me.uxLicenseTypeTabControl.Controls.Add(Me.uxNetworkTabPage)
        Me.uxLicenseTypeTabControl.Controls.Add(Me.uxOnlineTabPage)
        Me.uxLicenseTypeTabControl.Controls.Add(Me.uxAutodeskAppStoreEntitlementTabPage)
        Me.uxLicenseTypeTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxLicenseTypeTabControl.Location = New System.Drawing.Point(3, 153)
        Me.uxLicenseTypeTabControl.Name = "uxLicenseTypeTabControl"
        Me.uxLicenseTypeTabControl.SelectedIndex = 0
        Me.uxLicenseTypeTabControl.Size = New System.Drawing.Size(634, 350)
        Me.uxLicenseTypeTabControl.TabIndex = 34
        '
        'uxStandaloneTabPage
        '
        Me.uxStandaloneTabPage.Controls.Add(Me.uxStandaloneLicenseTableLayoutPanel)
        Me.uxStandaloneTabPage.Location = New System.Drawing.Point(4, 22)
        Me.uxStandaloneTabPage.Name = "uxStandaloneTabPage"
        Me.uxStandaloneTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.uxStandaloneTabPage.Size = New System.Drawing.Size(626, 324)
        Me.uxStandaloneTabPage.TabIndex = 0
        Me.uxStandaloneTabPage.Text = "Standalone License (Trial mode)"
        Me.uxStandaloneTabPage.UseVisualStyleBackColor = True
        '
        'uxStandaloneLicenseTableLayoutPanel
        '
        Me.uxStandaloneLicenseTableLayoutPanel.ColumnCount = 2
        Me.uxStandaloneLicenseTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.uxStandaloneLicenseTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.uxStandaloneLicenseTableLayoutPanel.Controls.Add(Me.uxStandAloneAccessCode, 0, 2)
        Me.uxStandaloneLicenseTableLayoutPanel.Controls.Add(Me.uxStandAloneAccessCodeLabel, 0, 1)
        Me.uxStandaloneLicenseTableLayoutPanel.Controls.Add(Me.uxTrialMode, 1, 3)
        Me.uxStandaloneLicenseTableLayoutPanel.Controls.Add(Me.uxStandaloneLicenseAuthorise, 0, 3)
        Me.uxStandaloneLicenseTableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxStandaloneLicenseTableLayoutPanel.Location = New System.Drawing.Point(3, 3)
        Me.uxStandaloneLicenseTableLayoutPanel.Name = "uxStandaloneLicenseTableLayoutPanel"
        Me.uxStandaloneLicenseTableLayoutPanel.RowCount = 5
        Me.uxStandaloneLicenseTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.uxStandaloneLicenseTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.uxStandaloneLicenseTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.uxStandaloneLicenseTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.uxStandaloneLicenseTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.uxStandaloneLicenseTableLayoutPanel.Size = New System.Drawing.Size(620, 318)
        Me.uxStandaloneLicenseTableLayoutPanel.TabIndex = 0
        '
        'uxStandAloneAccessCode
        '
        Me.uxStandAloneAccessCode.AcceptsReturn = True
        Me.uxStandAloneAccessCode.BackColor = System.Drawing.SystemColors.Window
        Me.uxStandaloneLicenseTableLayoutPanel.SetColumnSpan(Me.uxStandAloneAccessCode, 2)
        Me.uxStandAloneAccessCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxStandAloneAccessCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxStandAloneAccessCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxStandAloneAccessCode.Location = New System.Drawing.Point(3, 23)
        Me.uxStandAloneAccessCode.MaxLength = 0
        Me.uxStandAloneAccessCode.Multiline = True
        Me.uxStandAloneAccessCode.Name = "uxStandAloneAccessCode"
        Me.uxStandAloneAccessCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxStandAloneAccessCode.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.uxStandAloneAccessCode.Size = New System.Drawing.Size(614, 74)
        Me.uxStandAloneAccessCode.TabIndex = 34
        '
        'uxStandAloneAccessCodeLabel
        '
        Me.uxStandaloneLicenseTableLayoutPanel.SetColumnSpan(Me.uxStandAloneAccessCodeLabel, 2)
        Me.uxStandAloneAccessCodeLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxStandAloneAccessCodeLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxStandAloneAccessCodeLabel.ForeColor = System.Drawing.SystemColors.MenuText
        Me.uxStandAloneAccessCodeLabel.Location = New System.Drawing.Point(3, 0)
        Me.uxStandAloneAccessCodeLabel.Name = "uxStandAloneAccessCodeLabel"
        Me.uxStandAloneAccessCodeLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxStandAloneAccessCodeLabel.Size = New System.Drawing.Size(614, 20)
        Me.uxStandAloneAccessCodeLabel.TabIndex = 33
        Me.uxStandAloneAccessCodeLabel.Text = "Paste standalone access code here:"
        '
        'uxTrialMode
        '
        Me.uxTrialMode.BackColor = System.Drawing.SystemColors.Control
        Me.uxTrialMode.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxTrialMode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxTrialMode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTrialMode.Location = New System.Drawing.Point(313, 103)
        Me.uxTrialMode.Name = "uxTrialMode"
        Me.uxTrialMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxTrialMode.Size = New System.Drawing.Size(304, 34)
        Me.uxTrialMode.TabIndex = 37
        Me.uxTrialMode.Text = "Trial mode"
        Me.uxTrialMode.UseVisualStyleBackColor = False
        '
        'uxStandaloneLicenseAuthorise
        '
        Me.uxStandaloneLicenseAuthorise.BackColor = System.Drawing.SystemColors.Control
        Me.uxStandaloneLicenseAuthorise.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxStandaloneLicenseAuthorise.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxStandaloneLicenseAuthorise.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxStandaloneLicenseAuthorise.Location = New System.Drawing.Point(3, 103)
        Me.uxStandaloneLicenseAuthorise.Name = "uxStandaloneLicenseAuthorise"
        Me.uxStandaloneLicenseAuthorise.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxStandaloneLicenseAuthorise.Size = New System.Drawing.Size(304, 34)
        Me.uxStandaloneLicenseAuthorise.TabIndex = 38
        Me.uxStandaloneLicenseAuthorise.Text = "Authorise"
        Me.uxStandaloneLicenseAuthorise.UseVisualStyleBackColor = False
        '
        'uxNetworkTabPage
        '
        Me.uxNetworkTabPage.Controls.Add(Me.uxNetworkLicenseTableLayoutPanel)
        Me.uxNetworkTabPage.Location = New System.Drawing.Point(4, 22)
        Me.uxNetworkTabPage.Name = "uxNetworkTabPage"
        Me.uxNetworkTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.uxNetworkTabPage.Size = New System.Drawing.Size(626, 324)
        Me.uxNetworkTabPage.TabIndex = 1
        Me.uxNetworkTabPage.Text = "Network License"
        Me.uxNetworkTabPage.UseVisualStyleBackColor = True
        '
        'uxNetworkLicenseTableLayoutPanel
        '
        Me.uxNetworkLicenseTableLayoutPanel.ColumnCount = 3
        Me.uxNetworkLicenseTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.uxNetworkLicenseTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.uxNetworkLicenseTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.uxNetworkLicenseTableLayoutPanel.Controls.Add(Me.uxNetworkLicenseAuthorise, 0, 7)
        Me.uxNetworkLicenseTableLayoutPanel.Controls.Add(Me.uxNetworkAccessCode, 0, 6)
        Me.uxNetworkLicenseTableLayoutPanel.Controls.Add(Me.uxNetworkAccessCodeLabel, 0, 5)
        Me.uxNetworkLicenseTableLayoutPanel.Controls.Add(Me.uxNetworkLicenseFolderExplore, 1, 3)
        Me.uxNetworkLicenseTableLayoutPanel.Controls.Add(Me.uxNetworkLicenseFolder, 0, 4)
        Me.uxNetworkLicenseTableLayoutPanel.Controls.Add(Me.uxNetworkLicenseFolderBrowse, 2, 3)
        Me.uxNetworkLicenseTableLayoutPanel.Controls.Add(Me.uxNetworkLicenseFolderLabel, 0, 2)
        Me.uxNetworkLicenseTableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxNetworkLicenseTableLayoutPanel.Location = New System.Drawing.Point(3, 3)
        Me.uxNetworkLicenseTableLayoutPanel.Name = "uxNetworkLicenseTableLayoutPanel"
        Me.uxNetworkLicenseTableLayoutPanel.RowCount = 7
        Me.uxNetworkLicenseTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.uxNetworkLicenseTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.uxNetworkLicenseTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.uxNetworkLicenseTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.uxNetworkLicenseTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.uxNetworkLicenseTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.uxNetworkLicenseTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.uxNetworkLicenseTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.uxNetworkLicenseTableLayoutPanel.Size = New System.Drawing.Size(620, 318)
        Me.uxNetworkLicenseTableLayoutPanel.TabIndex = 0
        '
        'uxNetworkLicenseAuthorise
        '
        Me.uxNetworkLicenseAuthorise.BackColor = System.Drawing.SystemColors.Control
        Me.uxNetworkLicenseTableLayoutPanel.SetColumnSpan(Me.uxNetworkLicenseAuthorise, 3)
        Me.uxNetworkLicenseAuthorise.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxNetworkLicenseAuthorise.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxNetworkLicenseAuthorise.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxNetworkLicenseAuthorise.Location = New System.Drawing.Point(3, 281)
        Me.uxNetworkLicenseAuthorise.Name = "uxNetworkLicenseAuthorise"
        Me.uxNetworkLicenseAuthorise.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxNetworkLicenseAuthorise.Size = New System.Drawing.Size(614, 34)
        Me.uxNetworkLicenseAuthorise.TabIndex = 42
        Me.uxNetworkLicenseAuthorise.Text = "Authorise"
        Me.uxNetworkLicenseAuthorise.UseVisualStyleBackColor = False
        '
        'uxNetworkAccessCode
        '
        Me.uxNetworkAccessCode.AcceptsReturn = True
        Me.uxNetworkAccessCode.BackColor = System.Drawing.SystemColors.Window
        Me.uxNetworkLicenseTableLayoutPanel.SetColumnSpan(Me.uxNetworkAccessCode, 3)
        Me.uxNetworkAccessCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxNetworkAccessCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxNetworkAccessCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxNetworkAccessCode.Location = New System.Drawing.Point(3, 174)
        Me.uxNetworkAccessCode.MaxLength = 0
        Me.uxNetworkAccessCode.Multiline = True
        Me.uxNetworkAccessCode.Name = "uxNetworkAccessCode"
        Me.uxNetworkAccessCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxNetworkAccessCode.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.uxNetworkAccessCode.Size = New System.Drawing.Size(614, 101)
        Me.uxNetworkAccessCode.TabIndex = 33
        '
        'uxNetworkAccessCodeLabel
        '
        Me.uxNetworkLicenseTableLayoutPanel.SetColumnSpan(Me.uxNetworkAccessCodeLabel, 3)
        Me.uxNetworkAccessCodeLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxNetworkAccessCodeLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxNetworkAccessCodeLabel.ForeColor = System.Drawing.SystemColors.MenuText
        Me.uxNetworkAccessCodeLabel.Location = New System.Drawing.Point(3, 154)
        Me.uxNetworkAccessCodeLabel.Name = "uxNetworkAccessCodeLabel"
        Me.uxNetworkAccessCodeLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxNetworkAccessCodeLabel.Size = New System.Drawing.Size(614, 17)
        Me.uxNetworkAccessCodeLabel.TabIndex = 32
        Me.uxNetworkAccessCodeLabel.Text = "Paste network access code here:"
        '
        'uxNetworkLicenseFolderExplore
        '
        Me.uxNetworkLicenseFolderExplore.Location = New System.Drawing.Point(387, 20)
        Me.uxNetworkLicenseFolderExplore.Name = "uxNetworkLicenseFolderExplore"
        Me.uxNetworkLicenseFolderExplore.Size = New System.Drawing.Size(112, 24)
        Me.uxNetworkLicenseFolderExplore.TabIndex = 41
        Me.uxNetworkLicenseFolderExplore.Text = "Explore"
        Me.uxNetworkLicenseFolderExplore.UseVisualStyleBackColor = True
        '
        'uxNetworkLicenseFolder
        '
        Me.uxNetworkLicenseFolder.AcceptsReturn = True
        Me.uxNetworkLicenseFolder.BackColor = System.Drawing.SystemColors.Control
        Me.uxNetworkLicenseTableLayoutPanel.SetColumnSpan(Me.uxNetworkLicenseFolder, 3)
        Me.uxNetworkLicenseFolder.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxNetworkLicenseFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxNetworkLicenseFolder.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxNetworkLicenseFolder.Location = New System.Drawing.Point(3, 50)
        Me.uxNetworkLicenseFolder.MaxLength = 0
        Me.uxNetworkLicenseFolder.Multiline = True
        Me.uxNetworkLicenseFolder.Name = "uxNetworkLicenseFolder"
        Me.uxNetworkLicenseFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxNetworkLicenseFolder.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.uxNetworkLicenseFolder.Size = New System.Drawing.Size(614, 101)
        Me.uxNetworkLicenseFolder.TabIndex = 35
        '
        'uxNetworkLicenseFolderBrowse
        '
        Me.uxNetworkLicenseFolderBrowse.Location = New System.Drawing.Point(505, 20)
        Me.uxNetworkLicenseFolderBrowse.Name = "uxNetworkLicenseFolderBrowse"
        Me.uxNetworkLicenseFolderBrowse.Size = New System.Drawing.Size(112, 24)
        Me.uxNetworkLicenseFolderBrowse.TabIndex = 36
        Me.uxNetworkLicenseFolderBrowse.Text = "Browse"
        Me.uxNetworkLicenseFolderBrowse.UseVisualStyleBackColor = True
        '
        'uxNetworkLicenseFolderLabel
        '
        Me.uxNetworkLicenseTableLayoutPanel.SetColumnSpan(Me.uxNetworkLicenseFolderLabel, 3)
        Me.uxNetworkLicenseFolderLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxNetworkLicenseFolderLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxNetworkLicenseFolderLabel.ForeColor = System.Drawing.SystemColors.MenuText
        Me.uxNetworkLicenseFolderLabel.Location = New System.Drawing.Point(3, 0)
        Me.uxNetworkLicenseFolderLabel.Name = "uxNetworkLicenseFolderLabel"
        Me.uxNetworkLicenseFolderLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxNetworkLicenseFolderLabel.Size = New System.Drawing.Size(614, 17)
        Me.uxNetworkLicenseFolderLabel.TabIndex = 34
        Me.uxNetworkLicenseFolderLabel.Text = "Network License Folder:"
        '
        'uxOnlineTabPage
        '
        Me.uxOnlineTabPage.Controls.Add(Me.uxOnlineLicenseTableLayoutPanel)
        Me.uxOnlineTabPage.Location = New System.Drawing.Point(4, 22)
        Me.uxOnlineTabPage.Name = "uxOnlineTabPage"
        Me.uxOnlineTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.uxOnlineTabPage.Size = New System.Drawing.Size(626, 324)
        Me.uxOnlineTabPage.TabIndex = 2
        Me.uxOnlineTabPage.Text = "Online License"
        Me.uxOnlineTabPage.UseVisualStyleBackColor = True
        '
        'uxOnlineLicenseTableLayoutPanel
        '
        Me.uxOnlineLicenseTableLayoutPanel.ColumnCount = 2
        Me.uxOnlineLicenseTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.uxOnlineLicenseTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.uxOnlineLicenseTableLayoutPanel.Controls.Add(Me.uxOnlineLicenseReport, 0, 5)
        Me.uxOnlineLicenseTableLayoutPanel.Controls.Add(Me.uxOnlineLicenseDeactivate, 2, 3)
        Me.uxOnlineLicenseTableLayoutPanel.Controls.Add(Me.uxOnlineLicenseActivate, 0, 3)
        Me.uxOnlineLicenseTableLayoutPanel.Controls.Add(Me.uxOnlineSerialNo, 0, 2)
        Me.uxOnlineLicenseTableLayoutPanel.Controls.Add(Me.uxOnlineSerialNumberLabel, 0, 1)
        Me.uxOnlineLicenseTableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxOnlineLicenseTableLayoutPanel.Location = New System.Drawing.Point(3, 3)
        Me.uxOnlineLicenseTableLayoutPanel.Name = "uxOnlineLicenseTableLayoutPanel"
        Me.uxOnlineLicenseTableLayoutPanel.RowCount = 6
        Me.uxOnlineLicenseTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.uxOnlineLicenseTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.uxOnlineLicenseTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.uxOnlineLicenseTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.uxOnlineLicenseTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.uxOnlineLicenseTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.uxOnlineLicenseTableLayoutPanel.Size = New System.Drawing.Size(620, 318)
        Me.uxOnlineLicenseTableLayoutPanel.TabIndex = 0
        '
        'uxOnlineLicenseReport
        '
        Me.uxOnlineLicenseReport.BackColor = System.Drawing.SystemColors.Control
        Me.uxOnlineLicenseReport.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxOnlineLicenseReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxOnlineLicenseReport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxOnlineLicenseReport.Location = New System.Drawing.Point(3, 281)
        Me.uxOnlineLicenseReport.Name = "uxOnlineLicenseReport"
        Me.uxOnlineLicenseReport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxOnlineLicenseReport.Size = New System.Drawing.Size(304, 34)
        Me.uxOnlineLicenseReport.TabIndex = 41
        Me.uxOnlineLicenseReport.Text = "License Report"
        Me.uxOnlineLicenseReport.UseVisualStyleBackColor = False
        '
        'uxOnlineLicenseDeactivate
        '
        Me.uxOnlineLicenseDeactivate.BackColor = System.Drawing.SystemColors.Control
        Me.uxOnlineLicenseDeactivate.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxOnlineLicenseDeactivate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxOnlineLicenseDeactivate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxOnlineLicenseDeactivate.Location = New System.Drawing.Point(313, 51)
        Me.uxOnlineLicenseDeactivate.Name = "uxOnlineLicenseDeactivate"
        Me.uxOnlineLicenseDeactivate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxOnlineLicenseDeactivate.Size = New System.Drawing.Size(304, 34)
        Me.uxOnlineLicenseDeactivate.TabIndex = 40
        Me.uxOnlineLicenseDeactivate.Text = "Deactivate Online"
        Me.uxOnlineLicenseDeactivate.UseVisualStyleBackColor = False
        '
        'uxOnlineLicenseActivate
        '
        Me.uxOnlineLicenseActivate.BackColor = System.Drawing.SystemColors.Control
        Me.uxOnlineLicenseActivate.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxOnlineLicenseActivate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxOnlineLicenseActivate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxOnlineLicenseActivate.Location = New System.Drawing.Point(3, 51)
        Me.uxOnlineLicenseActivate.Name = "uxOnlineLicenseActivate"
        Me.uxOnlineLicenseActivate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxOnlineLicenseActivate.Size = New System.Drawing.Size(304, 34)
        Me.uxOnlineLicenseActivate.TabIndex = 39
        Me.uxOnlineLicenseActivate.Text = "Activate Online"
        Me.uxOnlineLicenseActivate.UseVisualStyleBackColor = False
        '
        'uxOnlineSerialNo
        '
        Me.uxOnlineSerialNo.AcceptsReturn = True
        Me.uxOnlineSerialNo.BackColor = System.Drawing.SystemColors.Window
        Me.uxOnlineLicenseTableLayoutPanel.SetColumnSpan(Me.uxOnlineSerialNo, 2)
        Me.uxOnlineSerialNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxOnlineSerialNo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxOnlineSerialNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxOnlineSerialNo.Location = New System.Drawing.Point(3, 23)
        Me.uxOnlineSerialNo.MaxLength = 0
        Me.uxOnlineSerialNo.Name = "uxOnlineSerialNo"
        Me.uxOnlineSerialNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxOnlineSerialNo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.uxOnlineSerialNo.Size = New System.Drawing.Size(614, 22)
        Me.uxOnlineSerialNo.TabIndex = 37
        '
        'uxOnlineSerialNumberLabel
        '
        Me.uxOnlineLicenseTableLayoutPanel.SetColumnSpan(Me.uxOnlineSerialNumberLabel, 2)
        Me.uxOnlineSerialNumberLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxOnlineSerialNumberLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxOnlineSerialNumberLabel.ForeColor = System.Drawing.SystemColors.MenuText
        Me.uxOnlineSerialNumberLabel.Location = New System.Drawing.Point(3, 0)
        Me.uxOnlineSerialNumberLabel.Name = "uxOnlineSerialNumberLabel"
        Me.uxOnlineSerialNumberLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxOnlineSerialNumberLabel.Size = New System.Drawing.Size(614, 20)
        Me.uxOnlineSerialNumberLabel.TabIndex = 36
        Me.uxOnlineSerialNumberLabel.Text = "Online Serial Number"
        '
        'uxAutodeskAppStoreEntitlementTabPage
        '
        Me.uxAutodeskAppStoreEntitlementTabPage.Controls.Add(Me.uxExhangeAppTableLayoutPanel)
        Me.uxAutodeskAppStoreEntitlementTabPage.Location = New System.Drawing.Point(4, 22)
        Me.uxAutodeskAppStoreEntitlementTabPage.Name = "uxAutodeskAppStoreEntitlementTabPage"
        Me.uxAutodeskAppStoreEntitlementTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.uxAutodeskAppStoreEntitlementTabPage.Size = New System.Drawing.Size(626, 324)
        Me.uxAutodeskAppStoreEntitlementTabPage.TabIndex = 3
        Me.uxAutodeskAppStoreEntitlementTabPage.Text = "Autodesk App Store Subscription"
        Me.uxAutodeskAppStoreEntitlementTabPage.UseVisualStyleBackColor = True
        '
        'uxExhangeAppTableLayoutPanel
        '
        Me.uxExhangeAppTableLayoutPanel.ColumnCount = 1
        Me.uxExhangeAppTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.uxExhangeAppTableLayoutPanel.Controls.Add(Me.uxCheckAutodeskAppStoreSubscription, 0, 4)
        Me.uxExhangeAppTableLayoutPanel.Controls.Add(Me.uxVisitAutodeskAutodeskAppStoreOnline, 0, 3)
        Me.uxExhangeAppTableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxExhangeAppTableLayoutPanel.Location = New System.Drawing.Point(3, 3)
        Me.uxExhangeAppTableLayoutPanel.Name = "uxExhangeAppTableLayoutPanel"
        Me.uxExhangeAppTableLayoutPanel.RowCount = 6
        Me.uxExhangeAppTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.uxExhangeAppTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.uxExhangeAppTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.uxExhangeAppTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.uxExhangeAppTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.uxExhangeAppTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.uxExhangeAppTableLayoutPanel.Size = New System.Drawing.Size(620, 318)
        Me.uxExhangeAppTableLayoutPanel.TabIndex = 1
        '
        'uxCheckAutodeskAppStoreSubscription
        '
        Me.uxCheckAutodeskAppStoreSubscription.BackColor = System.Drawing.SystemColors.Control
        Me.uxCheckAutodeskAppStoreSubscription.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCheckAutodeskAppStoreSubscription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxCheckAutodeskAppStoreSubscription.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCheckAutodeskAppStoreSubscription.Location = New System.Drawing.Point(3, 43)
        Me.uxCheckAutodeskAppStoreSubscription.Name = "uxCheckAutodeskAppStoreSubscription"
        Me.uxCheckAutodeskAppStoreSubscription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxCheckAutodeskAppStoreSubscription.Size = New System.Drawing.Size(614, 34)
        Me.uxCheckAutodeskAppStoreSubscription.TabIndex = 40
        Me.uxCheckAutodeskAppStoreSubscription.Text = "Check Autodesk App Store Subscription"
        Me.uxCheckAutodeskAppStoreSubscription.UseVisualStyleBackColor = False
        '
        'uxVisitAutodeskAutodeskAppStoreOnline
        '
        Me.uxVisitAutodeskAutodeskAppStoreOnline.BackColor = System.Drawing.SystemColors.Control
        Me.uxVisitAutodeskAutodeskAppStoreOnline.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxVisitAutodeskAutodeskAppStoreOnline.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxVisitAutodeskAutodeskAppStoreOnline.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxVisitAutodeskAutodeskAppStoreOnline.Location = New System.Drawing.Point(3, 3)
        Me.uxVisitAutodeskAutodeskAppStoreOnline.Name = "uxVisitAutodeskAutodeskAppStoreOnline"
        Me.uxVisitAutodeskAutodeskAppStoreOnline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxVisitAutodeskAutodeskAppStoreOnline.Size = New System.Drawing.Size(614, 34)
        Me.uxVisitAutodeskAutodeskAppStoreOnline.TabIndex = 39
        Me.uxVisitAutodeskAutodeskAppStoreOnline.Text = "Visit Autodesk Autodesk App Store Online"
        Me.uxVisitAutodeskAutodeskAppStoreOnline.UseVisualStyleBackColor = False
        '
        'uxTableLayoutPanelLicenseLinks
        '
        Me.uxTableLayoutPanelLicenseLinks.ColumnCount = 1
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxTableLayoutPanelLicenseLinks, 6)
        Me.uxTableLayoutPanelLicenseLinks.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.uxTableLayoutPanelLicenseLinks.Controls.Add(Me.uxToLicenseLabel, 0, 0)
        Me.uxTableLayoutPanelLicenseLinks.Controls.Add(Me.ux3Link3, 0, 3)
        Me.uxTableLayoutPanelLicenseLinks.Controls.Add(Me.ux1Link1, 0, 1)
        Me.uxTableLayoutPanelLicenseLinks.Controls.Add(Me.ux2Link2, 0, 2)
        Me.uxTableLayoutPanelLicenseLinks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxTableLayoutPanelLicenseLinks.Location = New System.Drawing.Point(3, 509)
        Me.uxTableLayoutPanelLicenseLinks.Name = "uxTableLayoutPanelLicenseLinks"
        Me.uxTableLayoutPanelLicenseLinks.RowCount = 4
        Me.uxTableLayoutPanel.SetRowSpan(Me.uxTableLayoutPanelLicenseLinks, 4)
        Me.uxTableLayoutPanelLicenseLinks.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.uxTableLayoutPanelLicenseLinks.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.uxTableLayoutPanelLicenseLinks.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.uxTableLayoutPanelLicenseLinks.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.uxTableLayoutPanelLicenseLinks.Size = New System.Drawing.Size(634, 74)
        Me.uxTableLayoutPanelLicenseLinks.TabIndex = 46
        '
        'uxToLicenseLabel
        '
        Me.uxTableLayoutPanelLicenseLinks.SetColumnSpan(Me.uxToLicenseLabel, 6)
        Me.uxToLicenseLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxToLicenseLabel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.uxToLicenseLabel.ForeColor = System.Drawing.SystemColors.MenuText
        Me.uxToLicenseLabel.Location = New System.Drawing.Point(3, 1)
        Me.uxToLicenseLabel.Name = "uxToLicenseLabel"
        Me.uxToLicenseLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxToLicenseLabel.Size = New System.Drawing.Size(628, 17)
        Me.uxToLicenseLabel.TabIndex = 47
        Me.uxToLicenseLabel.Text = "To License:"
        '
        'ux3Link3
        '
        Me.ux3Link3.AutoSize = True
        Me.ux3Link3.Location = New System.Drawing.Point(3, 54)
        Me.ux3Link3.Name = "ux3Link3"
        Me.ux3Link3.Size = New System.Drawing.Size(256, 13)
        Me.ux3Link3.TabIndex = 45
        Me.ux3Link3.TabStop = True
        Me.ux3Link3.Text = "3GenerateLicenseRequestEmailOrRemoveLicense"
        '
        'ux1Link1
        '
        Me.ux1Link1.AutoSize = True
        Me.ux1Link1.Location = New System.Drawing.Point(3, 18)
        Me.ux1Link1.Name = "ux1Link1"
        Me.ux1Link1.Size = New System.Drawing.Size(84, 13)
        Me.ux1Link1.TabIndex = 43
        Me.ux1Link1.TabStop = True
        Me.ux1Link1.Text = "1ReviewPricing"
        '
        'ux2Link2
        '
        Me.ux2Link2.AutoSize = True
        Me.ux2Link2.Location = New System.Drawing.Point(3, 36)
        Me.ux2Link2.Name = "ux2Link2"
        Me.ux2Link2.Size = New System.Drawing.Size(220, 13)
        Me.ux2Link2.TabIndex = 42
        Me.ux2Link2.TabStop = True
        Me.ux2Link2.Text = "2PurchaseLicenseOrGenerateLicenseEmail"
        '
        'uxErrorLabel
        '
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxErrorLabel, 6)
        Me.uxErrorLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxErrorLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxErrorLabel.ForeColor = System.Drawing.Color.Red
        Me.uxErrorLabel.Location = New System.Drawing.Point(3, 626)
        Me.uxErrorLabel.Name = "uxErrorLabel"
        Me.uxErrorLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxErrorLabel.Size = New System.Drawing.Size(634, 30)
        Me.uxErrorLabel.TabIndex = 39
        Me.uxErrorLabel.Text = "Set with code"
        '
        'uxCancelClose
        '
        Me.uxCancelClose.BackColor = System.Drawing.SystemColors.Control
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxCancelClose, 2)
        Me.uxCancelClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCancelClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.uxCancelClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxCancelClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCancelClose.Location = New System.Drawing.Point(427, 589)
        Me.uxCancelClose.Name = "uxCancelClose"
        Me.uxCancelClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxCancelClose.Size = New System.Drawing.Size(210, 34)
        Me.uxCancelClose.TabIndex = 36
        Me.uxCancelClose.Text = "Cancel/Close"
        Me.uxCancelClose.UseVisualStyleBackColor = False
        '
        'uxSupportAddressFrame
        '
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxSupportAddressFrame, 6)
        Me.uxSupportAddressFrame.Controls.Add(Me.uxSupportAddressLabel)
        Me.uxSupportAddressFrame.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxSupportAddressFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSupportAddressFrame.Location = New System.Drawing.Point(3, 43)
        Me.uxSupportAddressFrame.Name = "uxSupportAddressFrame"
        Me.uxSupportAddressFrame.Padding = New System.Windows.Forms.Padding(10)
        Me.uxSupportAddressFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxSupportAddressFrame.Size = New System.Drawing.Size(634, 104)
        Me.uxSupportAddressFrame.TabIndex = 3
        Me.uxSupportAddressFrame.TabStop = False
        Me.uxSupportAddressFrame.Text = "For support and licenses please contact:"
        '
        'uxSupportAddressLabel
        '
        Me.uxSupportAddressLabel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uxSupportAddressLabel.AutoSize = True
        Me.uxSupportAddressLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxSupportAddressLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSupportAddressLabel.Location = New System.Drawing.Point(10, 25)
        Me.uxSupportAddressLabel.Name = "uxSupportAddressLabel"
        Me.uxSupportAddressLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxSupportAddressLabel.Size = New System.Drawing.Size(77, 13)
        Me.uxSupportAddressLabel.TabIndex = 3
        Me.uxSupportAddressLabel.Text = "Set with code"
        '
        'uxImportantLabel
        '
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxImportantLabel, 6)
        Me.uxImportantLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxImportantLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxImportantLabel.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.uxImportantLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxImportantLabel.Location = New System.Drawing.Point(3, 0)
        Me.uxImportantLabel.Name = "uxImportantLabel"
        Me.uxImportantLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxImportantLabel.Size = New System.Drawing.Size(634, 40)
        Me.uxImportantLabel.TabIndex = 2
        Me.uxImportantLabel.Text = "Set with code"
        Me.uxImportantLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LicenseManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 656)
        Me.Controls.Add(Me.uxTableLayoutPanel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LicenseManager"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Set with code"
        Me.uxTableLayoutPanel.ResumeLayout(False)
        Me.uxLicenseTypeTabControl.ResumeLayout(False)
        Me.uxStandaloneTabPage.ResumeLayout(False)
        Me.uxStandaloneLicenseTableLayoutPanel.ResumeLayout(False)
        Me.uxStandaloneLicenseTableLayoutPanel.PerformLayout()
        Me.uxNetworkTabPage.ResumeLayout(False)
        Me.uxNetworkLicenseTableLayoutPanel.ResumeLayout(False)
        Me.uxNetworkLicenseTableLayoutPanel.PerformLayout()
        Me.uxOnlineTabPage.ResumeLayout(False)
        Me.uxOnlineLicenseTableLayoutPanel.ResumeLayout(False)
        Me.uxOnlineLicenseTableLayoutPanel.PerformLayout()
        Me.uxAutodeskAppStoreEntitlementTabPage.ResumeLayout(False)
        Me.uxExhangeAppTableLayoutPanel.ResumeLayout(False)
        Me.uxTableLayoutPanelLicenseLinks.ResumeLayout(False)
        Me.uxTableLayoutPanelLicenseLinks.PerformLayout()
        Me.uxSupportAddressFrame.ResumeLayout(False)
        Me.uxSupportAddressFrame.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents uxTableLayoutPanel As TableLayoutPanel
    Public WithEvents uxErrorLabel As Label
    Public WithEvents uxTrialMode As Button
    Public WithEvents uxCancelClose As Button
    Public WithEvents uxStandaloneLicenseAuthorise As Button
    Public WithEvents uxNetworkAccessCodeLabel As Label
    Public WithEvents uxNetworkLicenseFolder As TextBox
    Friend WithEvents uxNetworkLicenseFolderBrowse As Button
    Public WithEvents uxNetworkLicenseFolderLabel As Label
    Public WithEvents uxStandAloneAccessCodeLabel As Label
    Public WithEvents uxStandAloneAccessCode As TextBox
    Public WithEvents uxSupportAddressFrame As GroupBox
    Public WithEvents uxSupportAddressLabel As Label
    Public WithEvents uxImportantLabel As Label
    Public WithEvents uxNetworkAccessCode As TextBox
    Friend WithEvents uxNetworkLicenseFolderExplore As Button
    Friend WithEvents ux2Link2 As LinkLabel
    Friend WithEvents ux1Link1 As LinkLabel
    Friend WithEvents ux3Link3 As LinkLabel
    Friend WithEvents uxTableLayoutPanelLicenseLinks As TableLayoutPanel
    Public WithEvents uxToLicenseLabel As Label
    Friend WithEvents uxLicenseTypeTabControl As TabControl
    Friend WithEvents uxStandaloneTabPage As TabPage
    Friend WithEvents uxStandaloneLicenseTableLayoutPanel As TableLayoutPanel
    Friend WithEvents uxNetworkTabPage As TabPage
    Friend WithEvents uxNetworkLicenseTableLayoutPanel As TableLayoutPanel
    Friend WithEvents uxOnlineTabPage As TabPage
    Friend WithEvents uxOnlineLicenseTableLayoutPanel As TableLayoutPanel
    Public WithEvents uxOnlineLicenseActivate As Button
    Public WithEvents uxOnlineSerialNo As TextBox
    Public WithEvents uxOnlineSerialNumberLabel As Label
    Public WithEvents uxOnlineLicenseDeactivate As Button
    Public WithEvents uxNetworkLicenseAuthorise As Button
    Friend WithEvents uxAutodeskAppStoreEntitlementTabPage As TabPage
    Friend WithEvents uxExhangeAppTableLayoutPanel As TableLayoutPanel
    Public WithEvents uxVisitAutodeskAutodeskAppStoreOnline As Button
    Public WithEvents uxCheckAutodeskAppStoreSubscription As Button
    Public WithEvents uxOnlineLicenseReport As Button
End Class
