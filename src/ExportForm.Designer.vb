<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportForm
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
    Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
    Me.txtExportFile = New System.Windows.Forms.TextBox
    Me.LabelExportFile = New System.Windows.Forms.Label
    Me.BrowseButton = New System.Windows.Forms.Button
    Me.ExportButton = New System.Windows.Forms.Button
    Me.LabelExportFormat = New System.Windows.Forms.Label
    Me.HTMLorCSVComboBox = New System.Windows.Forms.ComboBox
    Me.btnExportCancel = New System.Windows.Forms.Button
    Me.SuspendLayout()
    '
    'txtExportFile
    '
    Me.txtExportFile.Location = New System.Drawing.Point(92, 67)
    Me.txtExportFile.Name = "txtExportFile"
    Me.txtExportFile.Size = New System.Drawing.Size(174, 20)
    Me.txtExportFile.TabIndex = 0
    '
    'LabelExportFile
    '
    Me.LabelExportFile.AutoSize = True
    Me.LabelExportFile.Location = New System.Drawing.Point(25, 72)
    Me.LabelExportFile.Name = "LabelExportFile"
    Me.LabelExportFile.Size = New System.Drawing.Size(56, 13)
    Me.LabelExportFile.TabIndex = 1
    Me.LabelExportFile.Text = "Export File"
    '
    'BrowseButton
    '
    Me.BrowseButton.Location = New System.Drawing.Point(28, 106)
    Me.BrowseButton.Name = "BrowseButton"
    Me.BrowseButton.Size = New System.Drawing.Size(75, 23)
    Me.BrowseButton.TabIndex = 2
    Me.BrowseButton.Text = "Browse"
    Me.BrowseButton.UseVisualStyleBackColor = True
    '
    'ExportButton
    '
    Me.ExportButton.Location = New System.Drawing.Point(191, 106)
    Me.ExportButton.Name = "ExportButton"
    Me.ExportButton.Size = New System.Drawing.Size(75, 23)
    Me.ExportButton.TabIndex = 3
    Me.ExportButton.Text = "Export"
    Me.ExportButton.UseVisualStyleBackColor = True
    '
    'LabelExportFormat
    '
    Me.LabelExportFormat.AutoSize = True
    Me.LabelExportFormat.Location = New System.Drawing.Point(25, 32)
    Me.LabelExportFormat.Name = "LabelExportFormat"
    Me.LabelExportFormat.Size = New System.Drawing.Size(72, 13)
    Me.LabelExportFormat.TabIndex = 4
    Me.LabelExportFormat.Text = "Export Format"
    '
    'HTMLorCSVComboBox
    '
    Me.HTMLorCSVComboBox.FormattingEnabled = True
    Me.HTMLorCSVComboBox.Items.AddRange(New Object() {"HTML", "CSV"})
    Me.HTMLorCSVComboBox.Location = New System.Drawing.Point(145, 27)
    Me.HTMLorCSVComboBox.Name = "HTMLorCSVComboBox"
    Me.HTMLorCSVComboBox.Size = New System.Drawing.Size(121, 21)
    Me.HTMLorCSVComboBox.TabIndex = 5
    '
    'btnExportCancel
    '
    Me.btnExportCancel.Location = New System.Drawing.Point(191, 147)
    Me.btnExportCancel.Name = "btnExportCancel"
    Me.btnExportCancel.Size = New System.Drawing.Size(75, 23)
    Me.btnExportCancel.TabIndex = 6
    Me.btnExportCancel.Text = "Cancel"
    Me.btnExportCancel.UseVisualStyleBackColor = True
    '
    'ExportForm
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(292, 182)
    Me.Controls.Add(Me.btnExportCancel)
    Me.Controls.Add(Me.HTMLorCSVComboBox)
    Me.Controls.Add(Me.LabelExportFormat)
    Me.Controls.Add(Me.ExportButton)
    Me.Controls.Add(Me.BrowseButton)
    Me.Controls.Add(Me.LabelExportFile)
    Me.Controls.Add(Me.txtExportFile)
    Me.Name = "ExportForm"
    Me.Text = "Export Query Results"
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
  Friend WithEvents txtExportFile As System.Windows.Forms.TextBox
  Friend WithEvents LabelExportFile As System.Windows.Forms.Label
  Friend WithEvents BrowseButton As System.Windows.Forms.Button
  Friend WithEvents ExportButton As System.Windows.Forms.Button
  Friend WithEvents LabelExportFormat As System.Windows.Forms.Label
  Friend WithEvents HTMLorCSVComboBox As System.Windows.Forms.ComboBox
  Friend WithEvents btnExportCancel As System.Windows.Forms.Button
End Class
