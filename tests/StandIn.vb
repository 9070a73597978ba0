Imports System.IO
Imports System.Reflection
Imports SqlServerStub

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The SQL Server stand-in, started once with the schema and the sample data, and fresh settings
''' that point at it for each test.
''' </summary>
Public Module StandIn
    Public ReadOnly Port As Integer = StartServer(Script("BomFull.sql"), Script("SampleData.sql"))

    Public Function Script(ByVal name As String) As String
        Return File.ReadAllText(Path.Combine(Path.GetDirectoryName(GetType(StandIn).Assembly.Location), name))
    End Function

    ''' <summary>Starts another stand-in on a free port after running the given T-SQL scripts.</summary>
    Public Function StartServer(ByVal ParamArray scripts As String()) As Integer
        Dim engine As New TSqlEngine
        For Each text As String In scripts
            engine.RunScript(text)
        Next
        Dim server As New TdsServer(engine, 0, "sa", "secret")
        server.Start()
        Return server.Port
    End Function

    Public Sub Configure()
        gobjConfig = New XMLConfig(Path.GetTempFileName)
        gobjConfig("DB", "DBServer") = "127.0.0.1," & Port
        gobjConfig("DB", "UID") = "sa"
        gobjConfig("DB", "Password") = "secret"
        gobjConfig("DB", "Trusted_Connection") = "False"
        gobjConfig("Other", "ReportInNewWindows") = "True"
        gobjConfig("Other", "MaxCountFrmReport") = "4"
        gobjConfig("Other", "AutoLoadProducts") = "True"
        gintReportType = ReportType.AtomicParts
        gColRepForms = Nothing
        gfMain = New frmMain
    End Sub

    Public Sub CloseForms()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            f.Close()
        Next
    End Sub

    ''' <summary>
    ''' Runs action, closing each message box it shows; returns each box's "caption: text" (Mono's
    ''' message box keeps its text in msgbox_text).
    ''' </summary>
    Public Function MessageBoxesOf(ByVal action As Action) As List(Of String)
        Dim shown As New List(Of String)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType.Name = "MessageBoxForm").ToList
                                       shown.Add(box.Text & ": " & CStr(box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                                       box.Close()
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return shown
    End Function
End Module
