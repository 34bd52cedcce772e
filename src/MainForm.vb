' Reads connection, time-offset and license settings when the form loads, then runs a call-record
' search against dbo.CallDetailRecord each time the query button is clicked. QueryCDR turns the
' chosen call type, match mode, calendar dates and configured GMT offset into one of four SQL
' texts: exact or partial match, each either full or capped at five rows depending on bIsLicensed.
' The search text and dates are passed as parameters, while the column name and offset seconds are
' joined into the text. Results fill a new DataTable that is bound read-only to the grid, and menu
' items open other forms or end the program.
Imports InteractiveStudios.QlmLicenseLib

Public Class MainForm
    Dim conCDR As SqlClient.SqlConnection
    Dim cmdCDR As SqlClient.SqlCommand
    Dim rdrCDR As SqlClient.SqlDataReader
    ''' <summary>
    ''' Holds the query text from the most recent QueryCDR call; if the match type hits no branch,
    ''' the previous text is run again.
    ''' </summary>
    Private SQLString As String
    
    Public qqConfigCDRTarget As String
    Public qqConfigCDRDatabase As String
    Public qqConfigCDRSqlUname As String
    Public qqConfigCDRSqlPassword As String
    ''' <summary>
    ''' Used in seconds for both the connection timeout and the command timeout.
    ''' </summary>
    Public qqConfigCDRSqlTimeout As Integer
    ''' <summary>
    ''' Holds the display string that QueryCDR compares against its fixed list of offset labels.
    ''' </summary>
    Public qqConfigGMTOffset As String
    Public qqLicenseKey As String
    Dim license As QlmLicense
    Public bValidKey As Boolean
    ''' <summary>
    ''' Holds the table from the last successful query; each query replaces it with a new instance.
    ''' </summary>
    Public DT As DataTable

    
    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Settings are copied into these fields once here, and QueryCDR reads the fields rather
        ' than My.Settings.
        qqConfigCDRTarget = My.Settings("CDRTarget")
        qqConfigCDRDatabase = My.Settings("CDRDatabase")
        qqConfigCDRSqlUname = My.Settings("SqlUname")
        qqConfigCDRSqlPassword = My.Settings("SqlPassword")
        qqConfigCDRSqlTimeout = My.Settings("SqlConnTimeout")
        qqConfigGMTOffset = My.Settings("GMTOffset")
        qqLicenseKey = My.Settings("LicenseKey")

        license = New QlmLicense()
                
        ' The result is kept in bValidKey, but the nag label below and the row limit in QueryCDR
        ' test bIsLicensed.
        bValidKey = ValidateLicense()
        
        txtCallType.SelectedIndex = 0
        txtCallMatchingType.SelectedIndex = 1
        ' Both labels show today's date as text until a calendar raises DateChanged.
        SelectedStartDateLabel.Text = StartDateCalendar.TodayDate
        SelectedEndDateLabel.Text = EndDateCalendar.TodayDate
        ToolStripProgressBar1.Value = 0

        If bIsLicensed = True Then
            lblDemoNag.Hide()
        ElseIf bIsLicensed = False Then
            lblDemoNag.Show()
        End If

    End Sub



    Private Sub QueryCDR(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQueryCDR.Click

        ' The bar steps through 10, 25, 75 and 100 as the query moves forward, and the Finally
        ' block sets it back to 0.
        ToolStripProgressBar1.Value = 10
        
        Dim CallType As String
        Dim GMTSeconds As Integer

        ' Query parameters
        Dim sCallType As String
        Dim sStartDate As DateTime
        Dim sEndDate As DateTime
        Dim sSearchString As String
        Dim sMatchType As String

        ' Converts the offset label to seconds to add to dateTimeOrigination, for example
        ' "(GMT-05:00)" gives -18000. A label that matches none of these leaves GMTSeconds at its
        ' default of 0, so times are shown without any shift.
        If qqConfigGMTOffset = "(GMT-12:00) International Date Line West" Then
            GMTSeconds = -43200
        ElseIf qqConfigGMTOffset = "(GMT-11:00)" Then
            GMTSeconds = -39600
        ElseIf qqConfigGMTOffset = "(GMT-10:00)" Then
            GMTSeconds = -36000
        ElseIf qqConfigGMTOffset = "(GMT-09:00)" Then
            GMTSeconds = -32400
        ElseIf qqConfigGMTOffset = "(GMT-08:00)" Then
            GMTSeconds = -28800
        ElseIf qqConfigGMTOffset = "(GMT-07:00)" Then
            GMTSeconds = -25200
        ElseIf qqConfigGMTOffset = "(GMT-06:00)" Then
            GMTSeconds = -21600
        ElseIf qqConfigGMTOffset = "(GMT-05:00)" Then
            GMTSeconds = -18000
        ElseIf qqConfigGMTOffset = "(GMT-04:00)" Then
            GMTSeconds = -14400
        ElseIf qqConfigGMTOffset = "(GMT-03:00)" Then
            GMTSeconds = -10800
        ElseIf qqConfigGMTOffset = "(GMT-02:00)" Then
            GMTSeconds = -7200
        ElseIf qqConfigGMTOffset = "(GMT-01:00)" Then
            GMTSeconds = -3600
        ElseIf qqConfigGMTOffset = "(GMT) Greenwich Mean Time" Then
            GMTSeconds = 0
        ElseIf qqConfigGMTOffset = "(GMT+01:00)" Then
            GMTSeconds = 3600
        ElseIf qqConfigGMTOffset = "(GMT+02:00)" Then
            GMTSeconds = 7200
        ElseIf qqConfigGMTOffset = "(GMT+03:00)" Then
            GMTSeconds = 10800
        ElseIf qqConfigGMTOffset = "(GMT+04:00)" Then
            GMTSeconds = 14400
        ElseIf qqConfigGMTOffset = "(GMT+05:00)" Then
            GMTSeconds = 18000
        ElseIf qqConfigGMTOffset = "(GMT+06:00)" Then
            GMTSeconds = 21600
        ElseIf qqConfigGMTOffset = "(GMT+07:00)" Then
            GMTSeconds = 25200
        ElseIf qqConfigGMTOffset = "(GMT+08:00)" Then
            GMTSeconds = 28800
        ElseIf qqConfigGMTOffset = "(GMT+09:00)" Then
            GMTSeconds = 32400
        ElseIf qqConfigGMTOffset = "(GMT+10:00)" Then
            GMTSeconds = 36000
        ElseIf qqConfigGMTOffset = "(GMT+11:00)" Then
            GMTSeconds = 39600
        ElseIf qqConfigGMTOffset = "(GMT+12:00)" Then
            GMTSeconds = 43200
        ElseIf qqConfigGMTOffset = "(GMT+13:00)" Then
            GMTSeconds = 46800

        End If

        ' Get parameters
        sStartDate = StartDateCalendar.SelectionStart
        ' Only SelectionStart is read, so a multi-day range picked in either calendar counts as
        ' its first day only.
        sEndDate = EndDateCalendar.SelectionStart
        sSearchString = txtNumberLookup.Text
        sMatchType = txtCallMatchingType.SelectedItem
        CallType = ""

        ' Get enum Type==================================================================    
        sCallType = txtCallType.SelectedItem
        ' Maps the visible choice to a column name. Because that name is joined into the SQL text,
        ' only these three fixed strings can reach it.
        If sCallType = "Called Party" Then
            CallType = "originalCalledPartyNumber"
        ElseIf sCallType = "Final Called Party" Then
            CallType = "finalCalledPartyNumber"
        ElseIf sCallType = "Calling Party" Then
            CallType = "CallingPartyNumber"
        End If
       
        'Do SQL Stuff here=================================================================
       
        If bIsLicensed = True Then
            ' "in (@SearchString)" with a single parameter works as an equality test on the whole
            ' number.
            If sMatchType = "Exact" Then
                SQLString = "select globalCallID_callID as GlobalCallID, " _
                & "CallingPartyNumber as Caller," _
                & "convert(varchar(10),dateadd(s,(dateTimeOrigination +" & GMTSeconds & "),cast('1/1/1970' as datetime)),101) as Date," _
                & "convert(varchar(25),dateadd(s,(dateTimeOrigination +" & GMTSeconds & "),cast('1/1/1970' as datetime)),114) as Time, " _
                & "FinalCalledPartyNumber as DivertedToNumber, " _
                & "OriginalCalledPartyNumber as CalledNumber , " _
                & "cast(floor(cast((cast(duration as numeric(9,3))/ 60) as numeric(9,3))) as varchar(5)) + ' minutes ' + cast(duration % 60 as varchar(5)) + ' seconds' as Duration " _
                & "from dbo.CallDetailRecord (nolock) where " & CallType & " in (@SearchString) and " _
                & "dateadd(s,(dateTimeOrigination +" & GMTSeconds & "),cast('1/1/1970' as datetime)) >= @StartDate and " _
                & "dateadd(s,(dateTimeOrigination +" & GMTSeconds & "),cast('1/1/1970' as datetime)) < dateadd(d,1,@EndDate)" _
                & "order by dateTimeOrigination"

            ElseIf sMatchType = "Partial" Then
                ' Wraps the search text in % for a substring match; any % or _ typed by the user
                ' also acts as a LIKE wildcard.
                SQLString = "select globalCallID_callID as GlobalCallID, " _
                & "CallingPartyNumber as Caller,convert(varchar(10)," _
                & "dateadd(s,(dateTimeOrigination +" & GMTSeconds & "),cast('1/1/1970' as datetime)),101) as Date," _
                & "convert(varchar(25),dateadd(s,(dateTimeOrigination +" & GMTSeconds & ")," _
                & "cast('1/1/1970' as datetime)),114) as Time, " _
                & "OriginalCalledPartyNumber as CalledNumber, " _
                & "finalCalledPartyNumber as DivertedToNumber, " _
                & "cast(floor(cast((cast(duration as numeric(9,3))/ 60) as " _
                & "numeric(9,3))) as varchar(5)) + ' minutes ' + cast(duration % 60 as varchar(5)) + ' seconds' as Duration " _
                & "from dbo.CallDetailRecord (nolock) where " & CallType & " like ('%' + @SearchString + '%') and " _
                & "dateadd(s,(dateTimeOrigination +" & GMTSeconds & "),cast('1/1/1970' as datetime)) >= @StartDate and " _
                & "dateadd(s,(dateTimeOrigination +" & GMTSeconds & "),cast('1/1/1970' as datetime)) < dateadd(d,1,@EndDate) " _
                & "order by dateTimeOrigination"
            End If

        ElseIf bIsLicensed = False Then

            If sMatchType = "Exact" Then
                ' These are the same queries limited with top 5, and because of the order by
                ' clause they return the five earliest matching calls.
                SQLString = "select top 5 globalCallID_callID as GlobalCallID, " _
                  & "CallingPartyNumber as Caller," _
                  & "convert(varchar(10),dateadd(s,(dateTimeOrigination +" & GMTSeconds & "),cast('1/1/1970' as datetime)),101) as Date," _
                  & "convert(varchar(25),dateadd(s,(dateTimeOrigination +" & GMTSeconds & "),cast('1/1/1970' as datetime)),114) as Time, " _
                  & "FinalCalledPartyNumber as DivertedToNumber, " _
                  & "OriginalCalledPartyNumber as CalledNumber , " _
                  & "cast(floor(cast((cast(duration as numeric(9,3))/ 60) as numeric(9,3))) as varchar(5)) + ' minutes ' + cast(duration % 60 as varchar(5)) + ' seconds' as Duration " _
                  & "from dbo.CallDetailRecord (nolock) where " & CallType & " in (@SearchString) and " _
                  & "dateadd(s,(dateTimeOrigination +" & GMTSeconds & "),cast('1/1/1970' as datetime)) >= @StartDate and " _
                  & "dateadd(s,(dateTimeOrigination +" & GMTSeconds & "),cast('1/1/1970' as datetime)) < dateadd(d,1,@EndDate) " _
                  & "order by dateTimeOrigination"

            ElseIf sMatchType = "Partial" Then
                SQLString = "select top 5 globalCallID_callID as GlobalCallID, " _
                & "CallingPartyNumber as Caller,convert(varchar(10)," _
                & "dateadd(s,(dateTimeOrigination +" & GMTSeconds & "),cast('1/1/1970' as datetime)),101) as Date," _
                & "convert(varchar(25),dateadd(s,(dateTimeOrigination +" & GMTSeconds & "),cast('1/1/1970' as datetime)),114) as Time, " _
                & "OriginalCalledPartyNumber as CalledNumber, " _
                & "finalCalledPartyNumber as DivertedToNumber, " _
                & "cast(floor(cast((cast(duration as numeric(9,3))/ 60) as numeric(9,3))) as varchar(5)) + ' minutes ' + cast(duration % 60 as varchar(5)) + ' seconds' as Duration " _
                & "from dbo.CallDetailRecord (nolock) where " & CallType & " like ('%' + @SearchString + '%') and " _
                & "dateadd(s,(dateTimeOrigination +" & GMTSeconds & "),cast('1/1/1970' as datetime)) >= @StartDate and " _
                & "dateadd(s,(dateTimeOrigination +" & GMTSeconds & "),cast('1/1/1970' as datetime)) < dateadd(d,1,@EndDate) " _
                & "order by dateTimeOrigination"
            End If

            ' The notice appears before the query runs, once the query text has been chosen.
            MsgBox("Demo version limited to 5 records")

        End If

        Try
            ToolStripProgressBar1.Value = 25
            ' Builds the connection string with SQL Server authentication from the fields loaded
            ' at startup.
            Me.conCDR = New SqlClient.SqlConnection(New SqlClient.SqlConnectionStringBuilder With {.DataSource = qqConfigCDRTarget, _
                .UserID = qqConfigCDRSqlUname, .Password = qqConfigCDRSqlPassword, .InitialCatalog = qqConfigCDRDatabase, _
                .ConnectTimeout = qqConfigCDRSqlTimeout}.ConnectionString)
            ' This local variable hides the cmdCDR field for the rest of the method.
            Dim cmdCDR As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conCDR)
            cmdCDR.CommandTimeout = qqConfigCDRSqlTimeout
            ' Binds the user's text as a parameter, so it is sent as a value and not as SQL text.
            cmdCDR.Parameters.AddWithValue("@SearchString", sSearchString)
            ' .Date removes the time of day, so both bounds start at midnight and work with the
            ' dateadd(d,1,...) end bound.
            cmdCDR.Parameters.AddWithValue("@StartDate", sStartDate.Date)
            cmdCDR.Parameters.AddWithValue("@EndDate", sEndDate.Date)
            Dim adpCDR As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmdCDR)
            DT = New DataTable
            ' Fill opens the closed connection itself and closes it again once the rows have been
            ' read.
            adpCDR.Fill(DT)
            GridCDR.ReadOnly = True
            GridCDR.DataSource = DT
            ' Sizes every column to fit all of its cells, header and data.
            GridCDR.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
            ToolStripProgressBar1.Value = 75
            MsgBox("SQL Query Complete", MsgBoxStyle.Information, "qqCDR")
            ToolStripProgressBar1.Value = 100

        Catch SqlE As SqlClient.SqlException
            ' Only SqlException is caught and shown. Any other exception leaves the method after
            ' the Finally block runs.
            MsgBox(SqlE.Message)
        Finally
            'Dispose Connection
            conCDR.Close()
            ToolStripProgressBar1.Value = 0
        End Try

    End Sub


    Private Sub StartDateCalendar_DateChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles StartDateCalendar.DateChanged
        ' Keeps the label in step with the calendar; QueryCDR reads the calendar itself, not this
        ' label.
        SelectedStartDateLabel.Text = StartDateCalendar.SelectionStart
    End Sub

    Private Sub EndDateCalendar_DateChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles EndDateCalendar.DateChanged
        SelectedEndDateLabel.Text = EndDateCalendar.SelectionStart
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        ' Shows the default instance of the form without blocking, so the main form stays usable.
        AboutBox1.Show()
    End Sub

    Private Sub SetupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetupToolStripMenuItem.Click
        SetupForm.Show()
    End Sub

    Private Sub ExportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToolStripMenuItem.Click
        ExportForm.Show()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        End
    End Sub
End Class
