' Stand-in for Microsoft SQL Server, which is not to be had here. Usage:
'   SqlServerStub.exe port user password [script.sql ...]
' It runs the scripts (T-SQL batches split by GO lines), then serves them over TDS on 127.0.0.1.
Module Program
    Sub Main(ByVal args As String())
        Dim engine As New TSqlEngine
        For Each script As String In args.Skip(3)
            engine.RunScript(IO.File.ReadAllText(script))
        Next
        Dim server As New TdsServer(engine, CInt(args(0)), args(1), args(2))
        server.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & server.Port)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
