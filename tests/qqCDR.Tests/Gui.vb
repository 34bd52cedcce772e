''' <summary>
''' Joins the tests to the program as a user runs it: one main window (the program's own default
''' instance) against the SQL Server stand-in, buttons pressed, message boxes read and closed.
''' </summary>
Friend Module Gui

    Friend Const StandInPort As Integer = 14333

    ' The sample calls lie on the days before the stand-in's day, counted in UTC.
    Friend ReadOnly StandInDay As Date = Date.UtcNow.Date

    Private form As MainForm

    ' Starts the SQL Server stand-in and opens the main window, once for the whole run.
    Friend Function Main() As MainForm
        SyncLock GetType(Gui)
            If form Is Nothing Then
                Dim server As New SqlServerStandIn.TdsServer(IPAddress.Loopback, StandInPort, "cdr", "cdr", "CDR", _
                    Path.Combine(Path.GetDirectoryName(GetType(Gui).Assembly.Location), "CallDetailRecord.sql"))
                server.Start()
                form = Global.qqCDR.My.MyProject.Forms.MainForm
                form.Show()
            End If
            Return form
        End SyncLock
    End Function

    ' The connection that Setup would give for the stand-in, at GMT.
    Friend Sub UseStandIn(Optional ByVal password As String = "cdr")
        With Main()
            .qqConfigCDRTarget = "localhost," & StandInPort
            .qqConfigCDRDatabase = "CDR"
            .qqConfigCDRSqlUname = "cdr"
            .qqConfigCDRSqlPassword = password
            .qqConfigCDRSqlTimeout = 5
            .qqConfigGMTOffset = "(GMT) Greenwich Mean Time"
        End With
    End Sub

    ' Runs the action and closes each message box it shows; returns their texts in order.
    Friend Function Answer(ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim done As Boolean = False
        Dim watcher As New Thread(Sub()
                                      Dim closed As New HashSet(Of Form)
                                      While Not Volatile.Read(done)
                                          Try
                                              For Each box As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                                  If box.GetType().Name = "MessageBoxForm" AndAlso box.IsHandleCreated AndAlso Not closed.Contains(box) Then
                                                      box.BeginInvoke(New MethodInvoker(AddressOf box.Close))
                                                      closed.Add(box)
                                                      SyncLock texts
                                                          texts.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                                                      End SyncLock
                                                  End If
                                              Next
                                          Catch ex As InvalidOperationException
                                              ' The list of open forms changed under us; look again.
                                          End Try
                                          Thread.Sleep(20)
                                      End While
                                  End Sub)
        watcher.Start()
        Try
            action()
        Finally
            Volatile.Write(done, True)
            watcher.Join()
        End Try
        Return texts
    End Function

    ' Fills in the search as a user does and presses Query CDR.
    Friend Function Query(ByVal callType As String, ByVal matching As String, ByVal search As String, _
                          ByVal fromDay As Date, ByVal toDay As Date) As List(Of String)
        With Main()
            .txtCallType.SelectedItem = callType
            .txtCallMatchingType.SelectedItem = matching
            .txtNumberLookup.Text = search
            .StartDateCalendar.SetDate(fromDay)
            .EndDateCalendar.SetDate(toDay)
            Return Answer(AddressOf .btnQueryCDR.PerformClick)
        End With
    End Function

    ' The GlobalCallIDs of the rows in the grid's table, sorted.
    Friend Function Ids() As List(Of Long)
        Return Main().DT.Rows.Cast(Of DataRow)().Select(Function(row) CLng(row("GlobalCallID"))).OrderBy(Function(id) id).ToList()
    End Function

    Friend Function Opened(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Single()
    End Function

End Module

''' <summary>
''' Every test class joins this collection, so the tests run one at a time, and at the end the
''' windows are disposed while the display is still there: finalized later, at the runner's exit,
''' Mono's controls throw.
''' </summary>
<CollectionDefinition("GUI")>
Public Class GuiCollection
    Implements ICollectionFixture(Of GuiCollection)
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each window As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            window.Dispose()
        Next
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

End Class
