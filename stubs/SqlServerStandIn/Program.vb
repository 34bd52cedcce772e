''' <summary>
''' Starts the SQL Server stand-in: SqlServerStandIn.exe [--address 127.0.0.1] [--port 1433]
''' [--user cdr] [--password cdr] [--database CDR] [--data CallDetailRecord.sql]
''' </summary>
Module Program

    Sub Main(ByVal args() As String)
        Dim options As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
            {"--address", "127.0.0.1"}, {"--port", "1433"}, {"--user", "cdr"}, {"--password", "cdr"}, {"--database", "CDR"},
            {"--data", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CallDetailRecord.sql")}}
        For i As Integer = 0 To args.Length - 2 Step 2
            options(args(i)) = args(i + 1)
        Next
        ' Data loads from the script into memory at each start; unlike SQL Server, changes never
        ' persist.
        Dim server As New TdsServer(IPAddress.Parse(options("--address")), CInt(options("--port")), options("--user"), _
                                    options("--password"), options("--database"), options("--data"))
        server.Start()
        Console.WriteLine("SQL Server stand-in listening on " & options("--address") & ":" & options("--port") & _
                          ", login " & options("--user") & ", database " & options("--database"))
        Thread.Sleep(Timeout.Infinite)
    End Sub

End Module
