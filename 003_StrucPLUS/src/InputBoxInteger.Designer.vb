<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InputBoxInteger
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.uxInteger = New System.Windows.Forms.NumericUpDown()
        Me.uxCancel = New System.Windows.Forms.Button()
        Me.uxOK = New System.Windows.Forms.Button()
        Me.uxWarning = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.uxLabel = New System.Windows.Forms.RichTextBox()
        CType(Me.uxInteger, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxInteger
        '
        Me.uxInteger.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxInteger.Location = New System.Drawing.Point(3, 51)
        Me.uxInteger.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.uxInteger.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.uxInteger.Name = "uxInteger"
        Me.uxInteger.Size = New System.Drawing.Size(85, 22)
        Me.uxInteger.TabIndex = 0
        Me.uxInteger.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'uxCancel
        '
        Me.uxCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.uxCancel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxCancel.Location = New System.Drawing.Point(298, 51)
        Me.uxCancel.Name = "uxCancel"
        Me.uxCancel.Size = New System.Drawing.Size(89, 22)
        Me.uxCancel.TabIndex = 9
        Me.uxCancel.Text = "Close"
        Me.uxCancel.UseVisualStyleBackColor = True
        '
        'uxOK
        '
        Me.uxOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.uxOK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxOK.Location = New System.Drawing.Point(185, 51)
        Me.uxOK.Name = "uxOK"
        Me.uxOK.Size = New System.Drawing.Size(85, 22)
        Me.uxOK.TabIndex = 8
        Me.uxOK.Text = "OK"
        Me.uxOK.UseVisualStyleBackColor = True
        '
        'uxWarning
        '
        Me.uxWarning.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.uxWarning.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.uxWarning, 4)
        Me.uxWarning.Location = New System.Drawing.Point(3, 76)
        Me.uxWarning.Name = "uxWarning"
        Me.uxWarning.Padding = New System.Windows.Forms.Padding(10)
        Me.uxWarning.Size = New System.Drawing.Size(145, 20)
        Me.uxWarning.TabIndex = 12
        Me.uxWarning.Text = "Warning Set with code"
        Me.uxWarning.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 23.52941!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 23.52941!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 23.52941!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.882353!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 23.52941!))
        Me.TableLayoutPanel1.Controls.Add(Me.uxInteger, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.uxWarning, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.uxCancel, 4, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.uxOK, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.uxLabel, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(390, 96)
        Me.TableLayoutPanel1.TabIndex = 13
        '
        'uxLabel
        '
        Me.uxLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxLabel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TableLayoutPanel1.SetColumnSpan(Me.uxLabel, 5)
        Me.uxLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxLabel.Location = New System.Drawing.Point(3, 3)
        Me.uxLabel.Name = "uxLabel"
        Me.TableLayoutPanel1.SetRowSpan(Me.uxLabel, 2)
        Me.uxLabel.Size = New System.Drawing.Size(384, 42)
        Me.uxLabel.TabIndex = 13
        Me.uxLabel.Text = ""
        '
        'InputBoxInteger
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(390, 96)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.KeyPreview = True
        Me.Name = "InputBoxInteger"
        Me.Text = "Form1"
        CType(Me.uxInteger, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents uxCancel As System.Windows.Forms.Button
    Private WithEvents uxOK As System.Windows.Forms.Button
    Friend WithEvents uxInteger As System.Windows.Forms.NumericUpDown
    Friend WithEvents uxWarning As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents uxLabel As System.Windows.Forms.RichTextBox

End Class
