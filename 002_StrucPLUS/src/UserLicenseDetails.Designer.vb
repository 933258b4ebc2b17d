<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserLicenseDetails
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents SubjectLabel As System.Windows.Forms.Label
    Public WithEvents uxNameLabel As System.Windows.Forms.Label
    Public WithEvents uxUserName As System.Windows.Forms.TextBox
    Public WithEvents uxUserEmail As System.Windows.Forms.TextBox
    Public WithEvents uxEmailLabel As System.Windows.Forms.Label
    Public WithEvents uxCompanyName As System.Windows.Forms.TextBox
    Public WithEvents uxCompanyNameLabel As System.Windows.Forms.Label
    Public WithEvents uxOK As System.Windows.Forms.Button
    Public WithEvents uxCancel As System.Windows.Forms.Button
    Public WithEvents uxAddressLine1 As System.Windows.Forms.TextBox
    Public WithEvents uxAddressLine1Label As System.Windows.Forms.Label
    Public WithEvents uxAddressLine2 As System.Windows.Forms.TextBox
    Public WithEvents uxAddressLine2Label As System.Windows.Forms.Label
    Public WithEvents uxCity As System.Windows.Forms.TextBox
    Public WithEvents uxCityLabel As System.Windows.Forms.Label
    Public WithEvents uxState As System.Windows.Forms.TextBox
    Public WithEvents uxStateLabel As System.Windows.Forms.Label
    Public WithEvents uxPostCode As System.Windows.Forms.TextBox
    Public WithEvents uxPostCodeLabel As System.Windows.Forms.Label
    Public WithEvents uxPhone As System.Windows.Forms.TextBox
    Public WithEvents uxPhoneLabel As System.Windows.Forms.Label
    Public WithEvents uxMobile As System.Windows.Forms.TextBox
    Public WithEvents uxMobileLabel As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents uxRequiredFieldLabel As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SubjectLabel = New System.Windows.Forms.Label()
        Me.uxNameLabel = New System.Windows.Forms.Label()
        Me.uxUserName = New System.Windows.Forms.TextBox()
        Me.uxUserEmail = New System.Windows.Forms.TextBox()
        Me.uxEmailLabel = New System.Windows.Forms.Label()
        Me.uxCompanyName = New System.Windows.Forms.TextBox()
        Me.uxCompanyNameLabel = New System.Windows.Forms.Label()
        Me.uxOK = New System.Windows.Forms.Button()
        Me.uxCancel = New System.Windows.Forms.Button()
        Me.uxAddressLine1 = New System.Windows.Forms.TextBox()
        Me.uxAddressLine1Label = New System.Windows.Forms.Label()
        Me.uxAddressLine2 = New System.Windows.Forms.TextBox()
        Me.uxAddressLine2Label = New System.Windows.Forms.Label()
        Me.uxCity = New System.Windows.Forms.TextBox()
        Me.uxCityLabel = New System.Windows.Forms.Label()
        Me.uxState = New System.Windows.Forms.TextBox()
        Me.uxStateLabel = New System.Windows.Forms.Label()
        Me.uxPostCode = New System.Windows.Forms.TextBox()
        Me.uxPostCodeLabel = New System.Windows.Forms.Label()
        Me.uxPhone = New System.Windows.Forms.TextBox()
        Me.uxPhoneLabel = New System.Windows.Forms.Label()
        Me.uxMobile = New System.Windows.Forms.TextBox()
        Me.uxMobileLabel = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.uxRequiredFieldLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'SubjectLabel
        '
        Me.SubjectLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.SubjectLabel.ForeColor = System.Drawing.SystemColors.MenuText
        Me.SubjectLabel.Location = New System.Drawing.Point(-131, 148)
        Me.SubjectLabel.Name = "SubjectLabel"
        Me.SubjectLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SubjectLabel.Size = New System.Drawing.Size(48, 18)
        Me.SubjectLabel.TabIndex = 0
        Me.SubjectLabel.Text = "Subject:"
        '
        'uxNameLabel
        '
        Me.uxNameLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxNameLabel.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.uxNameLabel.ForeColor = System.Drawing.SystemColors.MenuText
        Me.uxNameLabel.Location = New System.Drawing.Point(9, 18)
        Me.uxNameLabel.Name = "uxNameLabel"
        Me.uxNameLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxNameLabel.Size = New System.Drawing.Size(48, 18)
        Me.uxNameLabel.TabIndex = 1
        Me.uxNameLabel.Text = "Name:"
        '
        'uxUserName
        '
        Me.uxUserName.AcceptsReturn = True
        Me.uxUserName.BackColor = System.Drawing.SystemColors.Window
        Me.uxUserName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxUserName.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.uxUserName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxUserName.Location = New System.Drawing.Point(121, 18)
        Me.uxUserName.MaxLength = 0
        Me.uxUserName.Name = "uxUserName"
        Me.uxUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxUserName.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.uxUserName.Size = New System.Drawing.Size(494, 22)
        Me.uxUserName.TabIndex = 2
        '
        'uxUserEmail
        '
        Me.uxUserEmail.AcceptsReturn = True
        Me.uxUserEmail.BackColor = System.Drawing.SystemColors.Window
        Me.uxUserEmail.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxUserEmail.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.uxUserEmail.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxUserEmail.Location = New System.Drawing.Point(121, 55)
        Me.uxUserEmail.MaxLength = 0
        Me.uxUserEmail.Name = "uxUserEmail"
        Me.uxUserEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxUserEmail.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.uxUserEmail.Size = New System.Drawing.Size(494, 22)
        Me.uxUserEmail.TabIndex = 3
        '
        'uxEmailLabel
        '
        Me.uxEmailLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxEmailLabel.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.uxEmailLabel.ForeColor = System.Drawing.SystemColors.MenuText
        Me.uxEmailLabel.Location = New System.Drawing.Point(9, 55)
        Me.uxEmailLabel.Name = "uxEmailLabel"
        Me.uxEmailLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxEmailLabel.Size = New System.Drawing.Size(48, 18)
        Me.uxEmailLabel.TabIndex = 4
        Me.uxEmailLabel.Text = "Email:"
        '
        'uxCompanyName
        '
        Me.uxCompanyName.AcceptsReturn = True
        Me.uxCompanyName.BackColor = System.Drawing.SystemColors.Window
        Me.uxCompanyName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxCompanyName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxCompanyName.Location = New System.Drawing.Point(121, 92)
        Me.uxCompanyName.MaxLength = 0
        Me.uxCompanyName.Name = "uxCompanyName"
        Me.uxCompanyName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxCompanyName.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.uxCompanyName.Size = New System.Drawing.Size(494, 22)
        Me.uxCompanyName.TabIndex = 5
        '
        'uxCompanyNameLabel
        '
        Me.uxCompanyNameLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCompanyNameLabel.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.uxCompanyNameLabel.ForeColor = System.Drawing.SystemColors.MenuText
        Me.uxCompanyNameLabel.Location = New System.Drawing.Point(9, 92)
        Me.uxCompanyNameLabel.Name = "uxCompanyNameLabel"
        Me.uxCompanyNameLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxCompanyNameLabel.Size = New System.Drawing.Size(112, 18)
        Me.uxCompanyNameLabel.TabIndex = 6
        Me.uxCompanyNameLabel.Text = "Company Name:"
        '
        'uxOK
        '
        Me.uxOK.BackColor = System.Drawing.SystemColors.Control
        Me.uxOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxOK.Location = New System.Drawing.Point(230, 370)
        Me.uxOK.Name = "uxOK"
        Me.uxOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxOK.Size = New System.Drawing.Size(78, 28)
        Me.uxOK.TabIndex = 8
        Me.uxOK.Text = "OK"
        Me.uxOK.UseVisualStyleBackColor = False
        '
        'uxCancel
        '
        Me.uxCancel.BackColor = System.Drawing.SystemColors.Control
        Me.uxCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.uxCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCancel.Location = New System.Drawing.Point(362, 370)
        Me.uxCancel.Name = "uxCancel"
        Me.uxCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxCancel.Size = New System.Drawing.Size(77, 28)
        Me.uxCancel.TabIndex = 9
        Me.uxCancel.Text = "Cancel"
        Me.uxCancel.UseVisualStyleBackColor = False
        '
        'uxAddressLine1
        '
        Me.uxAddressLine1.AcceptsReturn = True
        Me.uxAddressLine1.BackColor = System.Drawing.SystemColors.Window
        Me.uxAddressLine1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxAddressLine1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxAddressLine1.Location = New System.Drawing.Point(121, 129)
        Me.uxAddressLine1.MaxLength = 0
        Me.uxAddressLine1.Name = "uxAddressLine1"
        Me.uxAddressLine1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxAddressLine1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.uxAddressLine1.Size = New System.Drawing.Size(494, 22)
        Me.uxAddressLine1.TabIndex = 10
        '
        'uxAddressLine1Label
        '
        Me.uxAddressLine1Label.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxAddressLine1Label.ForeColor = System.Drawing.SystemColors.MenuText
        Me.uxAddressLine1Label.Location = New System.Drawing.Point(9, 129)
        Me.uxAddressLine1Label.Name = "uxAddressLine1Label"
        Me.uxAddressLine1Label.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxAddressLine1Label.Size = New System.Drawing.Size(112, 18)
        Me.uxAddressLine1Label.TabIndex = 11
        Me.uxAddressLine1Label.Text = "Address Line 1:"
        '
        'uxAddressLine2
        '
        Me.uxAddressLine2.AcceptsReturn = True
        Me.uxAddressLine2.BackColor = System.Drawing.SystemColors.Window
        Me.uxAddressLine2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxAddressLine2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxAddressLine2.Location = New System.Drawing.Point(121, 166)
        Me.uxAddressLine2.MaxLength = 0
        Me.uxAddressLine2.Name = "uxAddressLine2"
        Me.uxAddressLine2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxAddressLine2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.uxAddressLine2.Size = New System.Drawing.Size(494, 22)
        Me.uxAddressLine2.TabIndex = 12
        '
        'uxAddressLine2Label
        '
        Me.uxAddressLine2Label.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxAddressLine2Label.ForeColor = System.Drawing.SystemColors.MenuText
        Me.uxAddressLine2Label.Location = New System.Drawing.Point(9, 166)
        Me.uxAddressLine2Label.Name = "uxAddressLine2Label"
        Me.uxAddressLine2Label.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxAddressLine2Label.Size = New System.Drawing.Size(112, 18)
        Me.uxAddressLine2Label.TabIndex = 13
        Me.uxAddressLine2Label.Text = "Address Line 2:"
        '
        'uxCity
        '
        Me.uxCity.AcceptsReturn = True
        Me.uxCity.BackColor = System.Drawing.SystemColors.Window
        Me.uxCity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxCity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxCity.Location = New System.Drawing.Point(121, 203)
        Me.uxCity.MaxLength = 0
        Me.uxCity.Name = "uxCity"
        Me.uxCity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxCity.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.uxCity.Size = New System.Drawing.Size(186, 22)
        Me.uxCity.TabIndex = 14
        '
        'uxCityLabel
        '
        Me.uxCityLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCityLabel.ForeColor = System.Drawing.SystemColors.MenuText
        Me.uxCityLabel.Location = New System.Drawing.Point(9, 203)
        Me.uxCityLabel.Name = "uxCityLabel"
        Me.uxCityLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxCityLabel.Size = New System.Drawing.Size(103, 18)
        Me.uxCityLabel.TabIndex = 15
        Me.uxCityLabel.Text = "City:"
        '
        'uxState
        '
        Me.uxState.AcceptsReturn = True
        Me.uxState.BackColor = System.Drawing.SystemColors.Window
        Me.uxState.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxState.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxState.Location = New System.Drawing.Point(448, 203)
        Me.uxState.MaxLength = 0
        Me.uxState.Name = "uxState"
        Me.uxState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxState.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.uxState.Size = New System.Drawing.Size(167, 22)
        Me.uxState.TabIndex = 16
        '
        'uxStateLabel
        '
        Me.uxStateLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxStateLabel.ForeColor = System.Drawing.SystemColors.MenuText
        Me.uxStateLabel.Location = New System.Drawing.Point(336, 203)
        Me.uxStateLabel.Name = "uxStateLabel"
        Me.uxStateLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxStateLabel.Size = New System.Drawing.Size(103, 18)
        Me.uxStateLabel.TabIndex = 17
        Me.uxStateLabel.Text = "Prov/Shire/State:"
        '
        'uxPostCode
        '
        Me.uxPostCode.AcceptsReturn = True
        Me.uxPostCode.BackColor = System.Drawing.SystemColors.Window
        Me.uxPostCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxPostCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxPostCode.Location = New System.Drawing.Point(448, 240)
        Me.uxPostCode.MaxLength = 0
        Me.uxPostCode.Name = "uxPostCode"
        Me.uxPostCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxPostCode.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.uxPostCode.Size = New System.Drawing.Size(167, 22)
        Me.uxPostCode.TabIndex = 18
        '
        'uxPostCodeLabel
        '
        Me.uxPostCodeLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPostCodeLabel.ForeColor = System.Drawing.SystemColors.MenuText
        Me.uxPostCodeLabel.Location = New System.Drawing.Point(336, 240)
        Me.uxPostCodeLabel.Name = "uxPostCodeLabel"
        Me.uxPostCodeLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxPostCodeLabel.Size = New System.Drawing.Size(103, 18)
        Me.uxPostCodeLabel.TabIndex = 19
        Me.uxPostCodeLabel.Text = "Post Code:"
        '
        'uxPhone
        '
        Me.uxPhone.AcceptsReturn = True
        Me.uxPhone.BackColor = System.Drawing.SystemColors.Window
        Me.uxPhone.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxPhone.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxPhone.Location = New System.Drawing.Point(121, 277)
        Me.uxPhone.MaxLength = 0
        Me.uxPhone.Name = "uxPhone"
        Me.uxPhone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxPhone.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.uxPhone.Size = New System.Drawing.Size(186, 22)
        Me.uxPhone.TabIndex = 20
        '
        'uxPhoneLabel
        '
        Me.uxPhoneLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPhoneLabel.ForeColor = System.Drawing.SystemColors.MenuText
        Me.uxPhoneLabel.Location = New System.Drawing.Point(9, 277)
        Me.uxPhoneLabel.Name = "uxPhoneLabel"
        Me.uxPhoneLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxPhoneLabel.Size = New System.Drawing.Size(56, 18)
        Me.uxPhoneLabel.TabIndex = 21
        Me.uxPhoneLabel.Text = "Phone:"
        '
        'uxMobile
        '
        Me.uxMobile.AcceptsReturn = True
        Me.uxMobile.BackColor = System.Drawing.SystemColors.Window
        Me.uxMobile.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxMobile.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.uxMobile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxMobile.Location = New System.Drawing.Point(448, 277)
        Me.uxMobile.MaxLength = 0
        Me.uxMobile.Name = "uxMobile"
        Me.uxMobile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxMobile.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.uxMobile.Size = New System.Drawing.Size(167, 22)
        Me.uxMobile.TabIndex = 22
        '
        'uxMobileLabel
        '
        Me.uxMobileLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxMobileLabel.ForeColor = System.Drawing.SystemColors.MenuText
        Me.uxMobileLabel.Location = New System.Drawing.Point(336, 277)
        Me.uxMobileLabel.Name = "uxMobileLabel"
        Me.uxMobileLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxMobileLabel.Size = New System.Drawing.Size(47, 18)
        Me.uxMobileLabel.TabIndex = 23
        Me.uxMobileLabel.Text = "Mobile:"
        '
        'Label1
        '
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.Label1.ForeColor = System.Drawing.SystemColors.MenuText
        Me.Label1.Location = New System.Drawing.Point(625, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(19, 18)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "*"
        '
        'Label2
        '
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.Label2.ForeColor = System.Drawing.SystemColors.MenuText
        Me.Label2.Location = New System.Drawing.Point(625, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(19, 18)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "*"
        '
        'Label3
        '
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.MenuText
        Me.Label3.Location = New System.Drawing.Point(121, 314)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(9, 18)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "*"
        '
        'uxRequiredFieldLabel
        '
        Me.uxRequiredFieldLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxRequiredFieldLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxRequiredFieldLabel.Location = New System.Drawing.Point(149, 314)
        Me.uxRequiredFieldLabel.Name = "uxRequiredFieldLabel"
        Me.uxRequiredFieldLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxRequiredFieldLabel.Size = New System.Drawing.Size(364, 18)
        Me.uxRequiredFieldLabel.TabIndex = 27
        Me.uxRequiredFieldLabel.Text = "Indicates a required field"
        '
        'UserLicenseDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.uxCancel
        Me.ClientSize = New System.Drawing.Size(665, 406)
        Me.Controls.Add(Me.SubjectLabel)
        Me.Controls.Add(Me.uxNameLabel)
        Me.Controls.Add(Me.uxUserName)
        Me.Controls.Add(Me.uxUserEmail)
        Me.Controls.Add(Me.uxEmailLabel)
        Me.Controls.Add(Me.uxCompanyName)
        Me.Controls.Add(Me.uxCompanyNameLabel)
        Me.Controls.Add(Me.uxOK)
        Me.Controls.Add(Me.uxCancel)
        Me.Controls.Add(Me.uxAddressLine1)
        Me.Controls.Add(Me.uxAddressLine1Label)
        Me.Controls.Add(Me.uxAddressLine2)
        Me.Controls.Add(Me.uxAddressLine2Label)
        Me.Controls.Add(Me.uxCity)
        Me.Controls.Add(Me.uxCityLabel)
        Me.Controls.Add(Me.uxState)
        Me.Controls.Add(Me.uxStateLabel)
        Me.Controls.Add(Me.uxPostCode)
        Me.Controls.Add(Me.uxPostCodeLabel)
        Me.Controls.Add(Me.uxPhone)
        Me.Controls.Add(Me.uxPhoneLabel)
        Me.Controls.Add(Me.uxMobile)
        Me.Controls.Add(Me.uxMobileLabel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.uxRequiredFieldLabel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UserLicenseDetails"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Set with code"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
