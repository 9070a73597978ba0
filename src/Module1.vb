''' <summary>
''' Holds the application's shared constants, global form and config references, and the startup
''' routine. Main loads the XML configuration into gobjConfig first, then either shows a warning and
''' ends or runs the main form's message loop.
''' </summary>
Module Module1
    Public Const webSeReportHomePage As String = "http://www.cadtools.example/sebomreports.asp"
    Public Const webXSHomePage As String = "http://www.vendor.example"
    Public Const webSEToolsOrder As String = "http://www.bomtools.example/buy.asp"

    Public Const mailSupport As String = "support@bomtools.example"
    Public Const mailSuggest As String = "info@bomtools.example"

    Public gintReportType As ReportType
    Public gintProductId As Integer
    Public gfAbout As frmAbout
    Public gfMain As frmMain
    Public gfReport As frmReport
    Public gfReportForPrint As frmReport
    Public gobjConfig As XMLConfig
    Public gColRepForms As Collection

    Public Sub Main()
        gobjConfig = New XMLConfig
        gobjConfig.LoadXML()

        ' A Repository value of 1 stops startup with a warning. A missing key falls back to "0"
        ' and startup continues. CInt throws if the stored value isn't numeric.
        If CInt(gobjConfig("Db", "Repository", "0")) = 1 Then ''Access repository
            MessageBox.Show("The Report only available for SQL server database.", " SE BOM Reports", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If Not gobjConfig Is Nothing Then gobjConfig = Nothing
        Else
            Dim fMain As New frmMain
            gfMain = fMain
            ' gfMain is assigned before Application.Run so other code can reach the main form
            ' while the loop runs. Main returns only after that form closes.
            Application.Run(fMain)
        End If

    End Sub

    ''' <summary>
    ''' False when aText holds any of the characters in aInvalidChars.
    ''' </summary>
    Public Function IsValidString(ByVal aText As String, ByVal aInvalidChars As String) As Boolean
        ' IndexOfAny returns -1 when none of the characters occur, so an empty aInvalidChars
        ' always gives True.
        Return aText.IndexOfAny(aInvalidChars.ToCharArray) < 0
    End Function

End Module
