''' <summary>
''' Checks the main window's start-up and its About box, in the xUnit "GUI" collection so these
''' tests run one after another with the other classes in it. A newly shown MainForm is compared
''' against the saved settings, the licence flag and its default choices; the About box is opened
''' from the menu and closed with OK.
''' </summary>
<Collection("GUI")>
Public Class MainFormTests

    <Fact>
    Public Sub TheStartLoadsTheSettingsAndRunsAsTheDemo()
        Gui.Main()
        Using form As New MainForm
            ' The checks come after Show, since they test what the form set up when it was shown.
            form.Show()
            Dim settings As Global.qqCDR.My.MySettings = Global.qqCDR.My.MySettings.Default
            Assert.Equal(settings.CDRTarget, form.qqConfigCDRTarget)
            Assert.Equal(settings.CDRDatabase, form.qqConfigCDRDatabase)
            Assert.Equal(settings.SqlUname, form.qqConfigCDRSqlUname)
            Assert.Equal(settings.SqlPassword, form.qqConfigCDRSqlPassword)
            Assert.Equal(settings.SqlConnTimeout, form.qqConfigCDRSqlTimeout)
            Assert.Equal(settings.GMTOffset, form.qqConfigGMTOffset)
            Assert.Equal(settings.LicenseKey, form.qqLicenseKey)

            ' The licence stand-in refuses, so the program runs as the demo.
            Assert.False(bIsLicensed)
            Assert.True(form.lblDemoNag.Visible)

            Assert.Equal("Calling Party", form.txtCallType.SelectedItem)
            Assert.Equal("Partial", form.txtCallMatchingType.SelectedItem)
            ' Today has no time part, so CStr gives just the short date in the current culture.
            Assert.Equal(CStr(Date.Today), form.SelectedStartDateLabel.Text)
            Assert.Equal(CStr(Date.Today), form.SelectedEndDateLabel.Text)
        End Using
    End Sub

    <Fact>
    Public Sub HelpAboutOpensTheAboutBoxAndOkClosesIt()
        Gui.Main().AboutToolStripMenuItem.PerformClick()
        Dim about As AboutBox1 = Opened(Of AboutBox1)()
        ' My.Application.Info describes the entry assembly: qqCDR.exe for a user, the runner here.
        Dim info As ApplicationServices.AssemblyInfo = Global.qqCDR.My.MyProject.Application.Info
        Assert.Equal(info.ProductName, about.LabelProductName.Text)
        Assert.Equal("Version " & info.Version.ToString(), about.LabelVersion.Text)

        about.OKButton.PerformClick()
        ' OK must close the box, leaving no AboutBox1 among the open forms.
        Assert.Empty(Application.OpenForms.OfType(Of AboutBox1)())
    End Sub

End Class
