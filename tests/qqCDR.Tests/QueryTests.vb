''' <summary>
''' Runs call searches through Query against the database UseStandIn sets up, and checks the
''' returned messages and the main form's grid. Each test sets bIsLicensed itself, since the
''' licensed and demo paths differ. The cases cover result columns and values, which number each
''' call type compares, exact against partial matching, whole-day date ranges, the five-row demo
''' limit and failed connections.
''' </summary>
<Collection("GUI")>
Public Class QueryTests

    ''' <summary>
    ''' Ranges are offsets from StandInDay, so the expected rows do not depend on the date the tests
    ''' run.
    ''' </summary>
    Private ReadOnly day As Date = StandInDay

    <Fact>
    Public Sub QueryCdrShowsTheMatchingCallsInTheGrid()
        UseStandIn()
        bIsLicensed = True
        Assert.Equal({"SQL Query Complete"}, Query("Calling Party", "Exact", "5550122", day.AddDays(-4), day))

        Dim dt As DataTable = Gui.Main().DT
        Assert.Same(dt, Gui.Main().GridCDR.DataSource)
        Assert.Equal({"GlobalCallID", "Caller", "Date", "Time", "DivertedToNumber", "CalledNumber", "Duration"}, _
                     dt.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName))
        Assert.Equal(2, dt.Rows.Count)
        ' Ids come back as Long, the date as MM/dd/yyyy, the time with milliseconds after a colon,
        ' and the duration spelled out in minutes and seconds.
        Assert.Equal(New Object() {6L, "5550122", day.AddDays(-2).ToString("MM\/dd\/yyyy"), "23:30:00:000", "3005", "3005", "0 minutes 45 seconds"}, _
                     dt.Rows(0).ItemArray)
        Assert.Equal(New Object() {10L, "5550122", day.AddDays(-1).ToString("MM\/dd\/yyyy"), "18:05:00:000", "4001", "2001", "0 minutes 5 seconds"}, _
                     dt.Rows(1).ItemArray)
        ' The progress bar must be back at zero once the query ends.
        Assert.Equal(0, Gui.Main().ToolStripProgressBar1.Value)
    End Sub

    <Fact>
    Public Sub CallTypeAndMatchingPickTheColumnAndHowItCompares()
        UseStandIn()
        bIsLicensed = True
        ' Each case holds call type, matching, number and the ids expected, in order.
        Dim cases As New List(Of Tuple(Of String, String, String, Long()))
        cases.Add(Tuple.Create("Calling Party", "Exact", "5550122", New Long() {6, 10}))
        ' Exact needs the whole number: 0122 finds nothing here, yet as a partial match it finds
        ' ids 6 and 10.
        cases.Add(Tuple.Create("Calling Party", "Exact", "0122", New Long() {}))
        cases.Add(Tuple.Create("Calling Party", "Partial", "0122", New Long() {6, 10}))
        cases.Add(Tuple.Create("Called Party", "Exact", "3005", New Long() {6, 7, 12}))
        cases.Add(Tuple.Create("Called Party", "Partial", "300", New Long() {6, 7, 12}))
        cases.Add(Tuple.Create("Final Called Party", "Exact", "3005", New Long() {6, 12}))
        ' Final Called Party compares DivertedToNumber: id 10 has CalledNumber 2001 but
        ' DivertedToNumber 4001, so a partial 400 finds it.
        cases.Add(Tuple.Create("Final Called Party", "Partial", "400", New Long() {3, 7, 10, 13}))
        For Each c As Tuple(Of String, String, String, Long()) In cases
            Assert.Equal({"SQL Query Complete"}, Query(c.Item1, c.Item2, c.Item3, day.AddDays(-4), day))
            Assert.Equal(c.Item4, Ids())
        Next
    End Sub

    <Fact>
    Public Sub TheDateRangeTakesTheStartAndEndDaysWhole()
        UseStandIn()
        bIsLicensed = True
        Assert.Equal({"SQL Query Complete"}, Query("Calling Party", "Partial", "555", day.AddDays(-3), day.AddDays(-1)))
        ' Id 10 lies on the end day at 18:05 and is still listed, so the end day counts to its
        ' close, not only its midnight.
        Assert.Equal(New Long() {2, 3, 4, 5, 6, 7, 8, 9, 10}, Ids())
    End Sub

    <Fact>
    Public Sub TheDemoSaysSoAndTakesFiveRows()
        UseStandIn()
        bIsLicensed = False
        For Each matching As String In {"Partial", "Exact"}
            ' Unlicensed, the demo notice comes before the completion message and only five rows
            ' are kept, for either matching.
            Assert.Equal({"Demo version limited to 5 records", "SQL Query Complete"}, _
                         Query("Calling Party", matching, If(matching = "Exact", "5550100", "555"), day.AddDays(-4), day))
            Assert.Equal(5, Gui.Main().DT.Rows.Count)
        Next
    End Sub

    <Fact>
    Public Sub AFailedQueryShowsTheSqlExceptionMessage()
        UseStandIn(password:="wrong")
        bIsLicensed = True
        Dim messages As List(Of String) = Query("Calling Party", "Exact", "5550122", day.AddDays(-4), day)
        ' A login failure returns only the server's message and leaves no rows.
        Assert.Contains("Login failed for user 'cdr'.", Assert.Single(messages))
        Assert.Equal(0, Gui.Main().DT.Rows.Count)

        ' Nothing listens on port 1 of this machine.
        UseStandIn()
        ' The target uses the host,port form; with nothing on port 1 the connect fails, so the
        ' test only requires that the single message is not the success text.
        Gui.Main().qqConfigCDRTarget = "localhost,1"
        messages = Query("Calling Party", "Exact", "5550122", day.AddDays(-4), day)
        Assert.NotEqual("SQL Query Complete", Assert.Single(messages))
        Assert.Equal(0, Gui.Main().DT.Rows.Count)
        Assert.Equal(0, Gui.Main().ToolStripProgressBar1.Value)
    End Sub

End Class
