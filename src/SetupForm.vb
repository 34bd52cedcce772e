Public Class SetupForm

    ''' <summary>
    ''' Shared by the password, timeout and license key boxes, so editing any of them shows Apply.
    ''' Assigning the boxes in SetupForm_Load also raises these events whenever a loaded value
    ''' differs from the box's current text.
    ''' </summary>
    Private Sub txtSQLPwdBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSQLPwdBox.TextChanged, txtSqlConnTimeout.TextChanged, txtqqLicenseKey.TextChanged
        ApplyButton.Visible = True
    End Sub

    ''' <summary>
    ''' Fills every control from the MainForm fields that ApplyButton_Click writes back to, so
    ''' reopening the form shows the last applied values.
    ''' </summary>
    Private Sub SetupForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtCDRTargetBox.Text = MainForm.qqConfigCDRTarget
        txtCDRDBBox.Text = MainForm.qqConfigCDRDatabase
        txtSQLUnameBox.Text = MainForm.qqConfigCDRSqlUname
        txtSQLPwdBox.Text = MainForm.qqConfigCDRSqlPassword
        txtSqlConnTimeout.Text = CStr(MainForm.qqConfigCDRSqlTimeout)
        txtqqLicenseKey.Text = MainForm.qqLicenseKey
        comboGMTOffset.SelectedItem = MainForm.qqConfigGMTOffset
    End Sub

    ''' <summary>
    ''' Closing here keeps none of the unapplied edits, because only ApplyButton_Click writes to
    ''' MainForm or the settings.
    ''' </summary>
    Private Sub CancelCloseButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelCloseButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Apply then stays hidden until a box or the GMT offset changes. A timeout that is not a whole
    ''' number of seconds is refused before anything changes.
    ''' </summary>
    Private Sub ApplyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyButton.Click
        Dim iTimeout As Integer
        ' For example, "30" parses to 30 and goes on, while "2.5" or an empty box fails and leaves
        ' MainForm and the settings as they were.
        If Not Integer.TryParse(txtSqlConnTimeout.Text, iTimeout) Then
            MsgBox("SQL Connection Timeout must be a whole number of seconds")
            Exit Sub
        End If
        ' Once values are applied there is nothing left to cancel, so the button is relabelled
        ' Close.
        CancelCloseButton.Text = "Close"
        ApplyButton.Visible = False
        MainForm.qqConfigCDRTarget = txtCDRTargetBox.Text
        MainForm.qqConfigCDRDatabase = txtCDRDBBox.Text
        MainForm.qqConfigCDRSqlUname = txtSQLUnameBox.Text
        MainForm.qqConfigCDRSqlPassword = txtSQLPwdBox.Text
        MainForm.qqConfigCDRSqlTimeout = iTimeout
        MainForm.qqLicenseKey = txtqqLicenseKey.Text
        ' Text is read rather than SelectedItem, so whatever the combo shows is stored.
        MainForm.qqConfigGMTOffset = comboGMTOffset.Text

        ' The MainForm fields are set first, then copied into these settings keys, and Save then
        ' persists them together.
        My.Settings.Item("CDRTarget") = MainForm.qqConfigCDRTarget
        My.Settings.Item("CDRDatabase") = MainForm.qqConfigCDRDatabase
        My.Settings.Item("SqlUname") = MainForm.qqConfigCDRSqlUname
        My.Settings.Item("SqlPassword") = MainForm.qqConfigCDRSqlPassword
        My.Settings.Item("SqlConnTimeout") = MainForm.qqConfigCDRSqlTimeout
        My.Settings.Item("GMTOffset") = MainForm.qqConfigGMTOffset
        My.Settings.Item("LicenseKey") = MainForm.qqLicenseKey
        My.Settings.Save()
        ' Repaints MainForm after its configuration fields have changed.
        MainForm.Refresh()
    End Sub

    ''' <summary>
    ''' This and the handlers below do the same as the shared handler above.
    ''' </summary>
    Private Sub txtCDRTargetBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCDRTargetBox.TextChanged
        ApplyButton.Visible = True
    End Sub


    Private Sub txtCDRDBBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCDRDBBox.TextChanged
        ApplyButton.Visible = True
    End Sub

    Private Sub txtSQLUnameBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSQLUnameBox.TextChanged
        ApplyButton.Visible = True
    End Sub

    Private Sub comboGMTOffset_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboGMTOffset.SelectedIndexChanged
        ApplyButton.Visible = True
    End Sub
End Class
