Imports System.IO

''' <summary>Start, the Options and About dialogs, and the settings file.</summary>
Public Class DialogTests
    Implements IDisposable

    ''' <summary>
    ''' Configure gives every test a new temporary settings file, a new gfMain and no report
    ''' windows. xUnit builds a new instance of this class for each test, so no test sees another
    ''' test's settings.
    ''' </summary>
    Public Sub New()
        StandIn.Configure()
    End Sub

    ''' <summary>
    ''' Closes every form a test left open, so Application.OpenForms starts empty for the next test
    ''' and MessageBoxesOf only finds boxes from the current action.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        StandIn.CloseForms()
    End Sub

    <Fact>
    Public Sub StartWarnsAndEndsForAnAccessRepositoryAndFailsWithoutSettings()
        ' Main reads the settings file that sits next to the assembly defining XMLConfig, with the
        ' same base name and an .xml extension. It does not read the temporary file made by
        ' Configure.
        Dim settings As String = Path.ChangeExtension(GetType(XMLConfig).Assembly.Location, ".xml")
        ' The shipped text is kept so that the Finally block can put it back, whichever assertion
        ' fails.
        Dim shipped As String = File.ReadAllText(settings)
        Try
            ' The Replace only matches the exact shipped layout: a line feed and four spaces
            ' between the key and the value. If the layout differs, nothing changes and the first
            ' assertion fails instead.
            File.WriteAllText(settings, shipped.Replace("<key>REPOSITORY</key>" & vbLf & "    <value>0</value>", "<key>REPOSITORY</key>" & vbLf & "    <value>1</value>"))
            ' With REPOSITORY set to 1, Main shows exactly this one box and returns without
            ' throwing.
            Assert.Equal({" SE BOM Reports: The Report only available for SQL server database."}, MessageBoxesOf(AddressOf Module1.Main))
            ' On this path Main leaves gobjConfig as Nothing, replacing the object that Configure
            ' had set.
            Assert.Null(gobjConfig)
            File.Delete(settings)
            ' Assert.Throws(Of Exception) requires exactly the Exception type, not a subclass. The
            ' message must name the full path of the missing file.
            Assert.Equal("Unable to load " & settings & ".", Assert.Throws(Of Exception)(AddressOf Module1.Main).Message)
        Finally
            ' Also recreates the file removed by the Delete above.
            File.WriteAllText(settings, shipped)
        End Try
    End Sub

    <Fact>
    Public Sub SettingsKeysAreCaseBlindAndSurviveSaving()
        ' The key is written with a trailing space and different case. Configure already stored
        ' MaxCountFrmReport = 4, so this write must replace that value for the reads below to
        ' return 3.
        gobjConfig("Other", "maxCountFrmReport ") = "3"
        Assert.Equal("3", gobjConfig("Other", "MAXCOUNTFRMREPORT"))
        ' The third argument is returned when the key is missing; the next line shows the same for
        ' a missing section.
        Assert.Equal("x", gobjConfig("Other", "Missing", "x"))
        Assert.Equal("y", gobjConfig("NoSection", "Key", "y"))
        gobjConfig.SaveXML()
        ' A second XMLConfig on the same path reads back only what SaveXML wrote to disk.
        Dim reloaded As New XMLConfig(gobjConfig.XMLPath, XMLConfig.YesNoEnum.Yes)
        Assert.Equal("3", reloaded("Other", "MaxCountFrmReport"))
        ' Configure wrote 4 DB keys and 3 Other keys, so the total of 7 shows the trailing-space
        ' write replaced a key instead of adding an eighth.
        Assert.Equal(7, reloaded.KeyCount("DB") + reloaded.KeyCount("Other"))
    End Sub

    <Fact>
    Public Sub OptionsDefaultThenOkSavesTheDefaults()
        Dim options As New frmOptions
        options.Show()
        ' The form fills its fields from the settings made by Configure: the server at the Port
        ' from StandIn, and the new-window option because ReportInNewWindows is True.
        Assert.Equal("127.0.0.1," & StandIn.Port, options.txtServer.Text)
        Assert.True(options.rbOpenRpNewW.Checked)
        options.btnDefault.PerformClick()
        options.btnOk.PerformClick()
        Assert.True(options.IsDisposed)
        Dim saved As New XMLConfig(gobjConfig.XMLPath, XMLConfig.YesNoEnum.Yes)
        ' After Default and Ok, the saved file holds the default values, and Ok has closed the
        ' form.
        Assert.Equal({"(local)", "sa", "True", "False", "4"},
                     {saved("DB", "DBServer"), saved("DB", "UID"), saved("DB", "Trusted_Connection"), saved("Other", "ReportInNewWindows"), saved("Other", "MaxCountFrmReport")})
    End Sub

    <Fact>
    Public Sub OptionsRefuseEmptyMismatchedOrInvalidFieldsAndSaveNothing()
        Dim options As New frmOptions
        options.Show()
        ' The helper fills all four fields, then joins every box that Ok shows with "|". A case
        ' that shows two boxes therefore cannot equal a single expected message.
        Dim refusal As Func(Of String, String, String, String, String) =
            Function(server, user, password, confirm)
                options.txtServer.Text = server
                options.txtUserName.Text = user
                options.txtPassw.Text = password
                options.txtConfirmPassw.Text = confirm
                Return String.Join("|", MessageBoxesOf(AddressOf options.btnOk.PerformClick))
            End Function
        ' A server name of one space is refused as empty.
        Assert.Equal("Wrong server name.: The field 'SQL Server Name' is empty.", refusal(" ", "sa", "a", "a"))
        Assert.Equal("Wrong User name.: The field 'User name' is empty.", refusal("srv", "", "a", "a"))
        ' Only the caption is checked for a password mismatch.
        Assert.StartsWith("Wrong Confirmation.:", refusal("srv", "sa", "a", "b"))
        Assert.Equal("Invalid symbols.: The field 'SQL Server Name' contains invalid symbols.", refusal("srv|1", "sa", "a", "a"))
        Assert.Equal("Invalid symbols.: The field 'User Name' contains invalid symbols.", refusal("srv", "s?a", "a", "a"))
        Assert.False(options.IsDisposed)
        ' Path.GetTempFileName creates an empty file, so this passes only if no refusal wrote any
        ' settings.
        Assert.False(File.Exists(gobjConfig.XMLPath) AndAlso New FileInfo(gobjConfig.XMLPath).Length > 0)
    End Sub

    <Fact>
    Public Sub TestConnectionReportsTheVersionOrWhatIsWrong()
        ' With no scripts, this server has no BomFull database.
        Dim noDatabase As Integer = StandIn.StartServer()
        ' This server has the schema, but its version rows are deleted.
        Dim noVersion As Integer = StandIn.StartServer(StandIn.Script("BomFull.sql"), "DELETE FROM tblVersion")
        Dim options As New frmOptions
        options.Show()
        Dim test As Func(Of Integer, String, String) =
            Function(port, password)
                options.txtServer.Text = "127.0.0.1," & port
                options.txtPassw.Text = password
                options.txtConfirmPassw.Text = password
                Return MessageBoxesOf(AddressOf options.btnTest.PerformClick).Single
            End Function
        Assert.EndsWith("Current BomFull database version is 1.0.0" & vbCrLf, test(StandIn.Port, "secret"))
        Assert.Contains("Connection error.: Login failed for user 'sa'.", test(StandIn.Port, "wrong"))
        Assert.Contains("BomFull database is not found on server", test(noDatabase, "secret"))
        Assert.Contains("Current BomFull database version is not found.", test(noVersion, "secret"))
    End Sub

    <Fact>
    Public Sub AboutOpensOneBoxAtATime()
        gfMain.Show()
        gfMain.mnuAbout.PerformClick()
        Dim about As frmAbout = gfAbout
        Assert.StartsWith("Version   ", about.lblVersion.Text)
        gfMain.mnuAbout.PerformClick()
        ' A second click reuses the open box instead of making another.
        Assert.Same(about, gfAbout)
        about.Close()
        ' Closing the box clears gfAbout, so the next click can open a new one.
        Assert.Null(gfAbout)
    End Sub
End Class
