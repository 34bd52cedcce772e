''' <summary>
''' Drives the Setup and Export windows from their menu items and checks what they change. The setup
''' test applies values, has bad input refused, reloads the stored settings, then queries to show
''' the form uses the applied database and GMT offset. Export opens the export window, picks a
''' format and file and clicks Export; the export tests check the CSV and HTML written, the window
''' closing, and refusal when unlicensed or with no results.
''' </summary>
<Collection("GUI")>
Public Class SetupExportTests

    Private ReadOnly day As Date = StandInDay

    <Fact>
    Public Sub SetupAppliesStoresAndUsesTheSettings()
        Dim form As MainForm = Gui.Main()
        UseStandIn()
        bIsLicensed = True
        form.SetupToolStripMenuItem.PerformClick()
        Dim setup As SetupForm = Opened(Of SetupForm)()
        ' The window opens with the current target, user name and GMT offset already filled in.
        Assert.Equal("localhost," & StandInPort, setup.txtCDRTargetBox.Text)
        Assert.Equal("cdr", setup.txtSQLUnameBox.Text)
        Assert.Equal("(GMT) Greenwich Mean Time", setup.comboGMTOffset.SelectedItem)

        setup.txtCDRDBBox.Text = "Archive"
        setup.txtSqlConnTimeout.Text = ""
        ' An empty timeout is refused with a message and nothing is applied: the database stays
        ' CDR though its box says Archive, and Apply stays available.
        Assert.Equal({"SQL Connection Timeout must be a whole number of seconds"}, Answer(AddressOf setup.ApplyButton.PerformClick))
        Assert.Equal("CDR", form.qqConfigCDRDatabase)
        Assert.True(setup.ApplyButton.Visible)
        setup.txtSqlConnTimeout.Text = "7"
        setup.comboGMTOffset.SelectedItem = "(GMT-03:00)"
        Assert.True(setup.ApplyButton.Visible)
        setup.ApplyButton.PerformClick()
        Assert.Equal("Archive", form.qqConfigCDRDatabase)
        Assert.Equal(7, form.qqConfigCDRSqlTimeout)
        Assert.Equal("(GMT-03:00)", form.qqConfigGMTOffset)

        ' What Apply saved is what the next start reads back.
        Dim settings As Global.qqCDR.My.MySettings = Global.qqCDR.My.MySettings.Default
        ' Reload rereads the stored settings, so these checks see what Apply saved rather than
        ' values held in memory.
        settings.Reload()
        Assert.Equal("localhost," & StandInPort, settings.CDRTarget)
        Assert.Equal("Archive", settings.CDRDatabase)
        Assert.Equal("cdr", settings.SqlPassword)
        Assert.Equal(7, settings.SqlConnTimeout)
        Assert.Equal("(GMT-03:00)", settings.GMTOffset)
        Assert.Equal("", settings.LicenseKey)
        setup.CancelCloseButton.PerformClick()

        Assert.Contains("Cannot open database ""Archive""", _
                        Assert.Single(Query("Calling Party", "Exact", "5550122", day.AddDays(-2), day.AddDays(-2))))

        form.SetupToolStripMenuItem.PerformClick()
        setup = Opened(Of SetupForm)()
        setup.txtCDRDBBox.Text = "CDR"
        setup.ApplyButton.PerformClick()
        setup.CancelCloseButton.PerformClick()
        ' The database is set back to CDR so the next query can reach the rows.
        Assert.Equal({"SQL Query Complete"}, Query("Calling Party", "Exact", "5550122", day.AddDays(-2), day.AddDays(-2)))
        ' With -03:00 still applied, id 6, listed at 23:30:00:000 in the query tests, now shows
        ' three hours earlier at 20:30:00:000.
        Assert.Equal("20:30:00:000", Assert.Single(form.DT.Rows.Cast(Of DataRow)())("Time"))
    End Sub

    ''' <summary>
    ''' Opens the export window from the menu, sets format and target file, and returns what Answer
    ''' collects when Export is clicked.
    ''' </summary>
    Private Function Export(ByVal format As String, ByVal file As String) As List(Of String)
        Gui.Main().ExportToolStripMenuItem.PerformClick()
        Dim exporter As ExportForm = Opened(Of ExportForm)()
        exporter.HTMLorCSVComboBox.SelectedItem = format
        exporter.txtExportFile.Text = file
        Return Answer(AddressOf exporter.ExportButton.PerformClick)
    End Function

    <Fact>
    Public Sub ExportWritesTheResultsAsCsvAndHtml()
        UseStandIn()
        bIsLicensed = True
        Query("Calling Party", "Exact", "5550122", day.AddDays(-4), day)
        Dim dt As DataTable = Gui.Main().DT
        ' The caller gets <, &, quotes and a comma, so both outputs must escape it.
        dt.Rows(0)("Caller") = "<5550122 & ""co"", ltd>"
        Dim first As Object() = dt.Rows(0).ItemArray
        ' In CSV that field is expected wrapped in double quotes with each inner quote doubled.
        first(1) = """<5550122 & """"co"""", ltd>"""
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName

        Assert.Equal({"CSV written to file"}, Export("CSV", Path.Combine(folder, "calls.csv")))
        ' Every CSV line, header included, ends with a comma after its last field.
        Assert.Equal({"GlobalCallID,Caller,Date,Time,DivertedToNumber,CalledNumber,Duration,", _
                      String.Join(",", first) & ",", _
                      String.Join(",", dt.Rows(1).ItemArray) & ","}, _
                     File.ReadAllLines(Path.Combine(folder, "calls.csv")))
        ' A successful export closes the window.
        Assert.Empty(Application.OpenForms.OfType(Of ExportForm)())

        Assert.Equal({"HTML written to file"}, Export("HTML", Path.Combine(folder, "calls.html")))
        Dim html As String = File.ReadAllText(Path.Combine(folder, "calls.html"))
        Assert.StartsWith("<HTML><HEAD><TITLE></TITLE></HEAD><BODY>", html)
        Assert.Contains("<TD><b>GlobalCallID</b></TD>", html)
        ' HTML turns the same characters into entities, while the comma stays as it is.
        Assert.Contains("<TD>&lt;5550122 &amp; &quot;co&quot;, ltd&gt;</TD>", html)
        Assert.Contains("<TD>0 minutes 5 seconds</TD>", html)
        Assert.Empty(Application.OpenForms.OfType(Of ExportForm)())
    End Sub

    <Fact>
    Public Sub ExportIsRefusedUnlicensedAndWithoutResults()
        UseStandIn()
        bIsLicensed = False
        Query("Calling Party", "Exact", "5550122", day.AddDays(-4), day)
        Dim file As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        ' Unlicensed, Export is refused and no file is created; the window stays open, so it is
        ' closed here.
        Assert.Equal({"This Feature Only Available in Licensed Version"}, Export("CSV", file))
        Assert.False(IO.File.Exists(file))
        Opened(Of ExportForm)().Close()

        Gui.Main().DT = Nothing
        Gui.Main().ExportToolStripMenuItem.PerformClick()
        ' With DT set to Nothing, the window opens with Export disabled.
        Assert.False(Opened(Of ExportForm)().ExportButton.Enabled)
        Opened(Of ExportForm)().Close()
    End Sub

End Class
