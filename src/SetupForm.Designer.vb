<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetupForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CancelCloseButton = New System.Windows.Forms.Button
        Me.txtCDRTargetBox = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtCDRDBBox = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtSQLUnameBox = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtSQLPwdBox = New System.Windows.Forms.TextBox
        Me.ApplyButton = New System.Windows.Forms.Button
        Me.lblSqlConnTimeout = New System.Windows.Forms.Label
        Me.txtSqlConnTimeout = New System.Windows.Forms.TextBox
        Me.lblqqLicenseKey = New System.Windows.Forms.Label
        Me.txtqqLicenseKey = New System.Windows.Forms.TextBox
        Me.lblGMTOffset = New System.Windows.Forms.Label
        Me.comboGMTOffset = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'CancelCloseButton
        '
        Me.CancelCloseButton.Location = New System.Drawing.Point(258, 324)
        Me.CancelCloseButton.Name = "CancelCloseButton"
        Me.CancelCloseButton.Size = New System.Drawing.Size(75, 23)
        Me.CancelCloseButton.TabIndex = 0
        Me.CancelCloseButton.Text = "Cancel"
        Me.CancelCloseButton.UseVisualStyleBackColor = True
        '
        'txtCDRTargetBox
        '
        Me.txtCDRTargetBox.Location = New System.Drawing.Point(28, 44)
        Me.txtCDRTargetBox.Name = "txtCDRTargetBox"
        Me.txtCDRTargetBox.Size = New System.Drawing.Size(200, 20)
        Me.txtCDRTargetBox.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(25, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(203, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "CDR Target (Normally the CCM Publisher)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(25, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(169, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Database Name (Normally ""CDR"")"
        '
        'txtCDRDBBox
        '
        Me.txtCDRDBBox.Location = New System.Drawing.Point(28, 83)
        Me.txtCDRDBBox.Name = "txtCDRDBBox"
        Me.txtCDRDBBox.Size = New System.Drawing.Size(200, 20)
        Me.txtCDRDBBox.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(25, 106)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "SQL Username"
        '
        'txtSQLUnameBox
        '
        Me.txtSQLUnameBox.Location = New System.Drawing.Point(28, 122)
        Me.txtSQLUnameBox.Name = "txtSQLUnameBox"
        Me.txtSQLUnameBox.Size = New System.Drawing.Size(200, 20)
        Me.txtSQLUnameBox.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(25, 145)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "SQL Password"
        '
        'txtSQLPwdBox
        '
        Me.txtSQLPwdBox.Location = New System.Drawing.Point(28, 161)
        Me.txtSQLPwdBox.Name = "txtSQLPwdBox"
        Me.txtSQLPwdBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSQLPwdBox.Size = New System.Drawing.Size(200, 20)
        Me.txtSQLPwdBox.TabIndex = 7
        '
        'ApplyButton
        '
        Me.ApplyButton.Location = New System.Drawing.Point(177, 324)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.Size = New System.Drawing.Size(75, 23)
        Me.ApplyButton.TabIndex = 9
        Me.ApplyButton.Text = "Apply"
        Me.ApplyButton.UseVisualStyleBackColor = True
        '
        'lblSqlConnTimeout
        '
        Me.lblSqlConnTimeout.AutoSize = True
        Me.lblSqlConnTimeout.Location = New System.Drawing.Point(25, 184)
        Me.lblSqlConnTimeout.Name = "lblSqlConnTimeout"
        Me.lblSqlConnTimeout.Size = New System.Drawing.Size(177, 13)
        Me.lblSqlConnTimeout.TabIndex = 11
        Me.lblSqlConnTimeout.Text = "SQL Connection Timeout (Seconds)"
        '
        'txtSqlConnTimeout
        '
        Me.txtSqlConnTimeout.Location = New System.Drawing.Point(28, 200)
        Me.txtSqlConnTimeout.Multiline = True
        Me.txtSqlConnTimeout.Name = "txtSqlConnTimeout"
        Me.txtSqlConnTimeout.Size = New System.Drawing.Size(200, 20)
        Me.txtSqlConnTimeout.TabIndex = 10
        '
        'lblqqLicenseKey
        '
        Me.lblqqLicenseKey.AutoSize = True
        Me.lblqqLicenseKey.Location = New System.Drawing.Point(25, 265)
        Me.lblqqLicenseKey.Name = "lblqqLicenseKey"
        Me.lblqqLicenseKey.Size = New System.Drawing.Size(65, 13)
        Me.lblqqLicenseKey.TabIndex = 13
        Me.lblqqLicenseKey.Text = "License Key"
        '
        'txtqqLicenseKey
        '
        Me.txtqqLicenseKey.Location = New System.Drawing.Point(28, 281)
        Me.txtqqLicenseKey.Multiline = True
        Me.txtqqLicenseKey.Name = "txtqqLicenseKey"
        Me.txtqqLicenseKey.Size = New System.Drawing.Size(302, 20)
        Me.txtqqLicenseKey.TabIndex = 12
        '
        'lblGMTOffset
        '
        Me.lblGMTOffset.AutoSize = True
        Me.lblGMTOffset.Location = New System.Drawing.Point(25, 224)
        Me.lblGMTOffset.Name = "lblGMTOffset"
        Me.lblGMTOffset.Size = New System.Drawing.Size(62, 13)
        Me.lblGMTOffset.TabIndex = 16
        Me.lblGMTOffset.Text = "GMT Offset"
        '
        'comboGMTOffset
        '
        Me.comboGMTOffset.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboGMTOffset.FormattingEnabled = True
        Me.comboGMTOffset.Items.AddRange(New Object() {"(GMT-12:00) International Date Line West", "(GMT-11:00)", "(GMT-10:00)", "(GMT-09:00)", "(GMT-08:00)", "(GMT-07:00)", "(GMT-06:00)", "(GMT-05:00)", "(GMT-04:00)", "(GMT-03:00)", "(GMT-02:00)", "(GMT-01:00)", "(GMT) Greenwich Mean Time", "(GMT+01:00)", "(GMT+02:00)", "(GMT+03:00)", "(GMT+04:00)", "(GMT+05:00)", "(GMT+06:00)", "(GMT+07:00)", "(GMT+08:00)", "(GMT+09:00)", "(GMT+10:00)", "(GMT+11:00)", "(GMT+12:00)", "(GMT+13:00)"})
        Me.comboGMTOffset.Location = New System.Drawing.Point(28, 240)
        Me.comboGMTOffset.Name = "comboGMTOffset"
        Me.comboGMTOffset.Size = New System.Drawing.Size(200, 21)
        Me.comboGMTOffset.TabIndex = 18
        '
        'SetupForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(342, 367)
        Me.Controls.Add(Me.comboGMTOffset)
        Me.Controls.Add(Me.lblGMTOffset)
        Me.Controls.Add(Me.lblqqLicenseKey)
        Me.Controls.Add(Me.txtqqLicenseKey)
        Me.Controls.Add(Me.lblSqlConnTimeout)
        Me.Controls.Add(Me.txtSqlConnTimeout)
        Me.Controls.Add(Me.ApplyButton)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtSQLPwdBox)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtSQLUnameBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtCDRDBBox)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtCDRTargetBox)
        Me.Controls.Add(Me.CancelCloseButton)
        Me.Name = "SetupForm"
        Me.Text = "qqCDR Configuration"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CancelCloseButton As System.Windows.Forms.Button
    Friend WithEvents txtCDRTargetBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtCDRDBBox As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSQLUnameBox As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSQLPwdBox As System.Windows.Forms.TextBox
    Friend WithEvents ApplyButton As System.Windows.Forms.Button
    Friend WithEvents lblSqlConnTimeout As System.Windows.Forms.Label
    Friend WithEvents txtSqlConnTimeout As System.Windows.Forms.TextBox
    Friend WithEvents lblqqLicenseKey As System.Windows.Forms.Label
    Friend WithEvents txtqqLicenseKey As System.Windows.Forms.TextBox
    Friend WithEvents lblGMTOffset As System.Windows.Forms.Label
    Friend WithEvents comboGMTOffset As System.Windows.Forms.ComboBox
End Class
