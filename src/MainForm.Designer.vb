<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.GridCDR = New System.Windows.Forms.DataGridView()
        Me.txtNumberLookup = New System.Windows.Forms.TextBox()
        Me.btnQueryCDR = New System.Windows.Forms.Button()
        Me.txtCallType = New System.Windows.Forms.ComboBox()
        Me.txtCallMatchingType = New System.Windows.Forms.ComboBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.StartDateCalendar = New System.Windows.Forms.MonthCalendar()
        Me.EndDateCalendar = New System.Windows.Forms.MonthCalendar()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StartDateLabel = New System.Windows.Forms.Label()
        Me.EndDateLabel = New System.Windows.Forms.Label()
        Me.SelectedStartDateLabel = New System.Windows.Forms.Label()
        Me.SelectedEndDateLabel = New System.Windows.Forms.Label()
        Me.CallTypeLabel = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SearchStringLabel = New System.Windows.Forms.Label()
        Me.lblDemoNag = New System.Windows.Forms.Label()
        CType(Me.GridCDR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GridCDR
        '
        Me.GridCDR.AllowUserToAddRows = False
        Me.GridCDR.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.GridCDR.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.GridCDR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridCDR.Location = New System.Drawing.Point(12, 256)
        Me.GridCDR.Name = "GridCDR"
        Me.GridCDR.Size = New System.Drawing.Size(909, 234)
        Me.GridCDR.TabIndex = 0
        '
        'txtNumberLookup
        '
        Me.txtNumberLookup.Location = New System.Drawing.Point(602, 135)
        Me.txtNumberLookup.Name = "txtNumberLookup"
        Me.txtNumberLookup.Size = New System.Drawing.Size(213, 20)
        Me.txtNumberLookup.TabIndex = 3
        '
        'btnQueryCDR
        '
        Me.btnQueryCDR.Location = New System.Drawing.Point(796, 187)
        Me.btnQueryCDR.Name = "btnQueryCDR"
        Me.btnQueryCDR.Size = New System.Drawing.Size(75, 23)
        Me.btnQueryCDR.TabIndex = 4
        Me.btnQueryCDR.Text = "Query CDR"
        Me.btnQueryCDR.UseVisualStyleBackColor = True
        '
        'txtCallType
        '
        Me.txtCallType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtCallType.FormattingEnabled = True
        Me.txtCallType.Items.AddRange(New Object() {"Calling Party", "Called Party", "Final Called Party"})
        Me.txtCallType.Location = New System.Drawing.Point(602, 171)
        Me.txtCallType.Name = "txtCallType"
        Me.txtCallType.Size = New System.Drawing.Size(121, 21)
        Me.txtCallType.TabIndex = 5
        '
        'txtCallMatchingType
        '
        Me.txtCallMatchingType.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.txtCallMatchingType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtCallMatchingType.FormattingEnabled = True
        Me.txtCallMatchingType.Items.AddRange(New Object() {"Exact", "Partial"})
        Me.txtCallMatchingType.Location = New System.Drawing.Point(602, 205)
        Me.txtCallMatchingType.Name = "txtCallMatchingType"
        Me.txtCallMatchingType.Size = New System.Drawing.Size(121, 21)
        Me.txtCallMatchingType.TabIndex = 6
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 502)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(933, 22)
        Me.StatusStrip1.TabIndex = 7
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        '
        'StartDateCalendar
        '
        Me.StartDateCalendar.Location = New System.Drawing.Point(18, 68)
        Me.StartDateCalendar.MaxSelectionCount = 1
        Me.StartDateCalendar.Name = "StartDateCalendar"
        Me.StartDateCalendar.TabIndex = 8
        '
        'EndDateCalendar
        '
        Me.EndDateCalendar.Location = New System.Drawing.Point(214, 68)
        Me.EndDateCalendar.MaxSelectionCount = 1
        Me.EndDateCalendar.Name = "EndDateCalendar"
        Me.EndDateCalendar.TabIndex = 9
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(933, 24)
        Me.MenuStrip1.TabIndex = 10
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportToolStripMenuItem, Me.SetupToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(106, 22)
        Me.ExportToolStripMenuItem.Text = "Export"
        '
        'SetupToolStripMenuItem
        '
        Me.SetupToolStripMenuItem.Name = "SetupToolStripMenuItem"
        Me.SetupToolStripMenuItem.Size = New System.Drawing.Size(106, 22)
        Me.SetupToolStripMenuItem.Text = "Setup"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(106, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'StartDateLabel
        '
        Me.StartDateLabel.AutoSize = True
        Me.StartDateLabel.Location = New System.Drawing.Point(15, 46)
        Me.StartDateLabel.Name = "StartDateLabel"
        Me.StartDateLabel.Size = New System.Drawing.Size(55, 13)
        Me.StartDateLabel.TabIndex = 11
        Me.StartDateLabel.Text = "Start Date"
        '
        'EndDateLabel
        '
        Me.EndDateLabel.AutoSize = True
        Me.EndDateLabel.Location = New System.Drawing.Point(211, 46)
        Me.EndDateLabel.Name = "EndDateLabel"
        Me.EndDateLabel.Size = New System.Drawing.Size(52, 13)
        Me.EndDateLabel.TabIndex = 12
        Me.EndDateLabel.Text = "End Date"
        '
        'SelectedStartDateLabel
        '
        Me.SelectedStartDateLabel.AutoSize = True
        Me.SelectedStartDateLabel.Location = New System.Drawing.Point(141, 46)
        Me.SelectedStartDateLabel.Name = "SelectedStartDateLabel"
        Me.SelectedStartDateLabel.Size = New System.Drawing.Size(0, 13)
        Me.SelectedStartDateLabel.TabIndex = 13
        Me.SelectedStartDateLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'SelectedEndDateLabel
        '
        Me.SelectedEndDateLabel.AutoSize = True
        Me.SelectedEndDateLabel.Location = New System.Drawing.Point(337, 46)
        Me.SelectedEndDateLabel.Name = "SelectedEndDateLabel"
        Me.SelectedEndDateLabel.Size = New System.Drawing.Size(0, 13)
        Me.SelectedEndDateLabel.TabIndex = 14
        '
        'CallTypeLabel
        '
        Me.CallTypeLabel.AutoSize = True
        Me.CallTypeLabel.Location = New System.Drawing.Point(541, 175)
        Me.CallTypeLabel.Name = "CallTypeLabel"
        Me.CallTypeLabel.Size = New System.Drawing.Size(51, 13)
        Me.CallTypeLabel.TabIndex = 15
        Me.CallTypeLabel.Text = "Call Type"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(542, 208)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Matching"
        '
        'SearchStringLabel
        '
        Me.SearchStringLabel.AutoSize = True
        Me.SearchStringLabel.Location = New System.Drawing.Point(522, 138)
        Me.SearchStringLabel.Name = "SearchStringLabel"
        Me.SearchStringLabel.Size = New System.Drawing.Size(71, 13)
        Me.SearchStringLabel.TabIndex = 17
        Me.SearchStringLabel.Text = "Search String"
        '
        'lblDemoNag
        '
        Me.lblDemoNag.AutoSize = True
        Me.lblDemoNag.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDemoNag.ForeColor = System.Drawing.Color.Blue
        Me.lblDemoNag.Location = New System.Drawing.Point(485, 68)
        Me.lblDemoNag.Name = "lblDemoNag"
        Me.lblDemoNag.Size = New System.Drawing.Size(386, 37)
        Me.lblDemoNag.TabIndex = 18
        Me.lblDemoNag.Text = "D E M O   V E R S I O N"
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(933, 524)
        Me.Controls.Add(Me.lblDemoNag)
        Me.Controls.Add(Me.SearchStringLabel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CallTypeLabel)
        Me.Controls.Add(Me.SelectedEndDateLabel)
        Me.Controls.Add(Me.SelectedStartDateLabel)
        Me.Controls.Add(Me.EndDateLabel)
        Me.Controls.Add(Me.StartDateLabel)
        Me.Controls.Add(Me.EndDateCalendar)
        Me.Controls.Add(Me.StartDateCalendar)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.txtCallMatchingType)
        Me.Controls.Add(Me.txtCallType)
        Me.Controls.Add(Me.btnQueryCDR)
        Me.Controls.Add(Me.txtNumberLookup)
        Me.Controls.Add(Me.GridCDR)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "MainForm"
        Me.Text = "qqCDR"
        CType(Me.GridCDR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GridCDR As System.Windows.Forms.DataGridView
    Friend WithEvents txtNumberLookup As System.Windows.Forms.TextBox
    Friend WithEvents btnQueryCDR As System.Windows.Forms.Button
    Friend WithEvents txtCallType As System.Windows.Forms.ComboBox
    Friend WithEvents txtCallMatchingType As System.Windows.Forms.ComboBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents StartDateCalendar As System.Windows.Forms.MonthCalendar
    Friend WithEvents EndDateCalendar As System.Windows.Forms.MonthCalendar
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents StartDateLabel As System.Windows.Forms.Label
    Friend WithEvents EndDateLabel As System.Windows.Forms.Label
    Friend WithEvents SelectedStartDateLabel As System.Windows.Forms.Label
    Friend WithEvents SelectedEndDateLabel As System.Windows.Forms.Label
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CallTypeLabel As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SearchStringLabel As System.Windows.Forms.Label
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblDemoNag As System.Windows.Forms.Label

End Class
