''' <summary>
''' Reads bill-of-materials data from the BomFull SQL Server database and turns it into report
''' tables. GetTreeData runs a build procedure for a user and product and loads the per-user result
''' tables into dsTreeData, which GetQuantity, AddTreeBranch and BuildReport read afterwards, so it
''' has to run before any Build or report call. BuildAtomicDs or BuildTreeReportDs then replaces the
''' shared dsResult with a single "Parts" table, and BuildReport binds that table to a Crystal
''' report that it previews, prints or both. Each query opens its own connection through SetCnParam,
''' which builds the connection string from configuration values. A second class, clsTestDB, checks
''' that a server is reachable and reads the BomFull version.
''' </summary>
Public Class clsDB
#Region "Variables"

    ''' <summary>
    ''' Assigned only by a successful GetTreeData. The Build methods take a DataSet argument, but
    ''' their helpers GetQuantity and AddTreeBranch read this field instead, so the argument and
    ''' this field should hold the same data.
    ''' </summary>
    Public dsTreeData As DataSet
    ''' <summary>
    ''' Replaced on each Build call; BuildReport reads its "Parts" table, so it reflects whichever
    ''' Build method ran last.
    ''' </summary>
    Private dsResult As DataSet
    ''' <summary>
    ''' Running total for GetQuantity's recursive walk; BuildAtomicDs resets it to 0 before each
    ''' part so totals do not carry over between parts.
    ''' </summary>
    Private mQuantity As Integer
    Private mvarShowMessage As Boolean
#End Region

#Region "Public methods"

    ''' <summary>
    ''' Runs sp_se_GetAssembliesNames with an optional filter and returns its rows in a table named
    ''' "tblProducts".
    ''' </summary>
    Public Function GetProducts(ByVal astrFilter As String) As DataSet

        Dim scDb As SqlClient.SqlConnection = New SqlClient.SqlConnection
        SetCnParam(scDb)
        Dim com As SqlClient.SqlCommand = New SqlClient.SqlCommand("sp_se_GetAssembliesNames", scDb)
        Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(com)
        Dim ds As DataSet = New DataSet

        Dim prm As SqlClient.SqlParameter = New SqlClient.SqlParameter
        With prm
            .ParameterName = "@strFilter"
            .SqlDbType = SqlDbType.VarChar
            If astrFilter <> "" Then .Value = astrFilter
        End With
        With com
            .Parameters.Add(prm)
            .CommandType = Data.CommandType.StoredProcedure
        End With

        prm = Nothing
        prm = New SqlClient.SqlParameter
        With prm
            .ParameterName = "@RETURN_Value"
            .SqlDbType = SqlDbType.Int
            .Direction = ParameterDirection.ReturnValue
        End With
        com.Parameters.Add(prm)

        Try
            da.Fill(ds, "tblProducts")
        Catch exc As SqlClient.SqlException
            ' Exit Function leaves the return value as Nothing, so callers get Nothing rather than
            ' an empty DataSet on a SQL error; Finally still closes the connection.
            Exit Function
        Finally
            scDb.Close()
        End Try
        Return ds
    End Function

    ''' <summary>
    ''' Runs sp_se_GetAssemblyParts for one assembly name and optional filter; the rows also land in
    ''' a table named "tblProducts".
    ''' </summary>
    Public Function GetAtomicParts(ByVal astrModel As String, ByVal astrFilter As String) As DataSet
        Dim scDb As SqlClient.SqlConnection = New SqlClient.SqlConnection
        SetCnParam(scDb)

        Dim com As SqlClient.SqlCommand = New SqlClient.SqlCommand("sp_se_GetAssemblyParts", scDb)
        Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(com)
        Dim ds As DataSet = New DataSet

        Dim prm As SqlClient.SqlParameter = New SqlClient.SqlParameter
        With prm
            .ParameterName = "@strFilter"
            .SqlDbType = SqlDbType.VarChar
            ' An empty filter is sent as DBNull, so the procedure receives SQL NULL rather than an
            ' empty string.
            If astrFilter <> "" Then
                .Value = astrFilter
            Else
                .Value = DBNull.Value
            End If
            .Direction = ParameterDirection.Input
        End With
        With com
            .Parameters.Add(prm)
            .CommandType = Data.CommandType.StoredProcedure
        End With

        prm = Nothing
        prm = New SqlClient.SqlParameter
        With prm
            .ParameterName = "@strAssemblyName"
            .SqlDbType = SqlDbType.VarChar
            .Direction = ParameterDirection.Input
            .Value = astrModel
        End With
        com.Parameters.Add(prm)

        prm = Nothing
        prm = New SqlClient.SqlParameter
        With prm
            .ParameterName = "@RETURN"
            .SqlDbType = SqlDbType.Int
            .Direction = ParameterDirection.ReturnValue
        End With
        com.Parameters.Add(prm)

        Try
            da.Fill(ds, "tblProducts")
        Catch exc As SqlClient.SqlException
            ' On a SQL error the function returns Nothing after Finally closes the connection.
            Exit Function
        Finally
            scDb.Close()
        End Try
        Return ds
    End Function

    ''' <summary>
    ''' Returns Nothing when the connection cannot be opened or a SQL error occurs, and in those
    ''' cases dsTreeData keeps whatever it held before.
    ''' </summary>
    Public Function GetTreeData(ByVal aintUserID As Integer, ByVal aintProductID As Integer) As DataSet
        Dim scDb As SqlClient.SqlConnection = New SqlClient.SqlConnection
        If Not SetCnParam(scDb) Then Exit Function


        ' The three SELECTs that follow read rows keyed by UserID from result tables, so this
        ' procedure's output is read back from those tables rather than from a returned result
        ' set.
        Dim com As SqlClient.SqlCommand = New SqlClient.SqlCommand("sp_BuildTreeByFilter", scDb)
        Dim sql As String
        Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(sql, scDb)
        Dim ds As DataSet = New DataSet

        com.CommandType = CommandType.StoredProcedure

        Dim prm As SqlClient.SqlParameter = New SqlClient.SqlParameter
        With prm
            .ParameterName = "@intUserID"
            .SqlDbType = SqlDbType.Int
            .Direction = ParameterDirection.Input
            .Value = aintUserID
        End With
        com.Parameters.Add(prm)


        prm = Nothing
        prm = New SqlClient.SqlParameter
        With prm
            .ParameterName = "@intProductID"
            .SqlDbType = SqlDbType.Int
            .Direction = ParameterDirection.Input
            .Value = aintProductID
        End With
        com.Parameters.Add(prm)
        prm = Nothing

        Try
            ' The procedure must finish before the SELECTs run, since they read the rows it leaves
            ' for this user.
            com.ExecuteNonQuery()
            ds = New DataSet("TreeDataSet")
            ' The user id is joined into the text as a quoted value, e.g. user 7 gives WHERE
            ' [UserID] ='7'.
            sql = "SELECT * FROM [tblResultProducts] WHERE [UserID] ='" & aintUserID & "'"
            da = New SqlClient.SqlDataAdapter(sql, scDb)
            da.Fill(ds, "tblResultProducts")

            ' This ORDER BY and the one below set the order in which AddTreeBranch meets
            ' siblings, and so their numbers in the tree report.
            da.SelectCommand.CommandText = "SELECT * FROM [tblResultSubAssm] WHERE [UserID] = '" & aintUserID & "' ORDER BY SubAssmName"
            da.Fill(ds, "tblResultSubAssm")

            da.SelectCommand.CommandText = "SELECT * FROM [tblResultParts] WHERE [UserID] = '" & aintUserID & "' ORDER BY PartName"
            da.Fill(ds, "tblResultParts")
        Catch exc As SqlClient.SqlException
            ' Shows the full exception text to the user and returns Nothing; the connection is
            ' still closed by Finally.
            MsgBox(exc.ToString, MsgBoxStyle.Exclamation)
            Exit Function
        Finally
            scDb.Close()
        End Try
        ' Reached only when every step succeeded, so later tree and report calls see a complete
        ' set of the three result tables.
        dsTreeData = ds
        Return ds
    End Function

    ''' <summary>
    ''' Looks up ProductID by AssemblyName; a Nothing name is sent as an empty string. Returns 0 if
    ''' the connection fails to open; if no row matches, Rows(0) raises an exception, and if several
    ''' match, the first returned row wins.
    ''' </summary>
    Public Function GetProductId(ByVal aProductName As String) As Integer
        Dim cn As SqlClient.SqlConnection = New SqlClient.SqlConnection
        If Not SetCnParam(cn) Then Exit Function
        Dim da As SqlClient.SqlDataAdapter = New _
                SqlClient.SqlDataAdapter("SELECT ProductID FROM tblProducts WHERE AssemblyName = @AssemblyName", cn)
        da.SelectCommand.Parameters.AddWithValue("@AssemblyName", If(aProductName, ""))
        Dim ds As DataSet = New DataSet
        da.Fill(ds)
        ' Fill leaves an already open connection open, so it is closed here by hand.
        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If

        Dim dt As DataTable = ds.Tables(0)
        ds = Nothing
        da = Nothing

        Return CInt(dt.Rows(0).Item(0))
    End Function

    ''' <summary>
    ''' Produces one row per part with a positive quantity: parts directly on the frame keep their
    ''' own quantity, while parts inside subassemblies get the total found by GetQuantity. Returns
    ''' Nothing when the input has no tables.
    ''' </summary>
    Public Function BuildAtomicDs(ByVal adsTreeData As DataSet) As DataSet
        If adsTreeData.Tables.Count = 0 Then Exit Function

        Dim dwSrc, dwDst As DataRow
        Dim dtDst As DataTable
        Dim i, SNO As Integer
        Dim ParentId, CurrId, Quantity As Integer

        dsResult = New DataSet
        dtDst = dsResult.Tables.Add("Parts")
        With dtDst.Columns
            ' Added without a type, so this column holds the number as a string.
            .Add("SNO")
            .Add("Description", Type.GetType("System.String"))
            .Add("Quantity", Type.GetType("System.Int32", True, True))
            .Add("PartName", Type.GetType("System.String"))
            .Add("Revision", Type.GetType("System.String"))
        End With

        For i = 0 To adsTreeData.Tables("tblResultParts").Rows.Count - 1
            dwSrc = adsTreeData.Tables("tblResultParts").Rows(i)
            CurrId = CInt(dwSrc.Item("PartId"))
            Quantity = CInt(dwSrc.Item("Quantity"))

            ' Parts with zero or negative quantity are skipped and do not use up a number, e.g.
            ' quantities 2, 0, 3 get SNO 1 and 2.
            If Quantity > 0 Then
                SNO += 1
                If CInt(dwSrc.Item("ParentType")) = 0 Then
                    'Belongs to frame
                    dwDst = dtDst.NewRow
                    dwDst.Item("SNO") = SNO
                    dwDst.Item("Description") = dwSrc.Item("Description")
                    dwDst.Item("PartName") = dwSrc.Item("PartName")
                    dwDst.Item("Revision") = dwSrc.Item("Revision")
                    dwDst.Item("Quantity") = Quantity
                    dtDst.Rows.Add(dwDst)
                Else
                    'Not belongs to frame
                    ParentId = CInt(dwSrc.Item("ParentId"))
                    mQuantity = 0
                    ' Example: a part with quantity 2 in subassembly S, where S has quantity 3 and
                    ' ParentType 1 under T, and T has quantity 4 and ParentType 0, calls
                    ' GetQuantity(S, 2), which recurses as GetQuantity(T, 6), which adds 4 * 6,
                    ' giving 24.
                    GetQuantity(ParentId, Quantity, 1)

                    dwDst = dtDst.NewRow
                    dwDst.Item("SNO") = SNO
                    dwDst.Item("Description") = dwSrc.Item("Description")
                    dwDst.Item("PartName") = dwSrc.Item("PartName")
                    dwDst.Item("Revision") = dwSrc.Item("Revision")
                    ' If no path from the part reaches a frame-level row, mQuantity stays 0 and
                    ' the part is still listed with quantity 0.
                    dwDst.Item("Quantity") = mQuantity
                    dtDst.Rows.Add(dwDst)
                End If
            End If
        Next
        Return dsResult
    End Function

    ''' <summary>
    ''' Builds the numbered tree report starting from the first product row's ProductId, which
    ''' AddTreeBranch matches against ParentId to find the top-level items. Returns Nothing when the
    ''' input has no tables.
    ''' </summary>
    Public Function BuildTreeReportDs(ByVal adsTreeData As DataSet) As DataSet
        If adsTreeData.Tables.Count = 0 Then Exit Function

        dsResult = New DataSet
        Dim dt As DataTable
        dt = dsResult.Tables.Add("Parts")
        With dt.Columns
            .Add("SNO", Type.GetType("System.String"))
            .Add("Description", Type.GetType("System.String"))
            .Add("Quantity", Type.GetType("System.Int32", True, True))
            .Add("PartName", Type.GetType("System.String"))
            .Add("Revision", Type.GetType("System.String"))
        End With

        ' An empty prefix makes the top-level numbers plain "1", "2" and so on; deeper rows get
        ' "1.1", "1.2".
        AddTreeBranch(CInt(adsTreeData.Tables("tblResultProducts").Rows(0).Item("ProductId")), "")
        Return dsResult
    End Function

#End Region
#Region "Private methods"

    ''' <summary>
    ''' Walks upward from a subassembly towards the frame, multiplying the quantities along the way,
    ''' and adds the product of each complete path to mQuantity.
    ''' </summary>
    Private Sub GetQuantity(ByVal aintParentId As Integer, ByVal aintQuantity As Integer, ByVal aLevel As Integer)
        Dim iQuantity As Integer
        Dim i As Integer

        For i = 0 To dsTreeData.Tables("tblResultSubAssm").Rows.Count - 1
            If CInt(dsTreeData.Tables("tblResultSubAssm").Rows(i).Item("SubAssmId")) = aintParentId Then
                ' Each matching row adds its own path, so a subassembly listed under several
                ' parents sums all of its paths. A ParentType below 0 adds nothing. There is no
                ' depth limit here, unlike AddTreeBranch.
                If CInt(dsTreeData.Tables("tblResultSubAssm").Rows(i).Item("ParentType")) = 0 Then
                    iQuantity = CInt(dsTreeData.Tables("tblResultSubAssm").Rows(i).Item("Quantity"))
                    ' aintQuantity already holds the product of all quantities below this level,
                    ' e.g. 6 here with a frame-level quantity of 4 adds 24.
                    mQuantity += iQuantity * aintQuantity
                ElseIf CInt(dsTreeData.Tables("tblResultSubAssm").Rows(i).Item("ParentType")) > 0 Then
                    iQuantity = CInt(dsTreeData.Tables("tblResultSubAssm").Rows(i).Item("Quantity"))
                    GetQuantity(CInt(dsTreeData.Tables("tblResultSubAssm").Rows(i).Item("ParentId")), aintQuantity * iQuantity, aLevel + 1)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds rows depth-first: each subassembly under the current id is written and then immediately
    ''' followed by its whole subtree, and only after that come the parts directly under the current
    ''' id.
    ''' </summary>
    Private Sub AddTreeBranch(ByVal aintCurrSubAssmId As Integer, ByVal aSNO As String, Optional ByVal aLevel As Integer = 1)
        ' Levels deeper than 30 are silently left out of the report, so a cycle in ParentId links
        ' cannot recurse forever.
        If aLevel > 30 Then Exit Sub  '' Prevention for endless loop

        ' SNO is local to each call, so numbering restarts at 1 for every parent and is shared by
        ' its subassemblies and parts, e.g. two subassemblies numbered 1 and 2 followed by a part
        ' numbered 3.
        Dim i, SNO As Integer
        Dim S As String
        Dim dw, dwSrc As DataRow

        For i = 0 To dsTreeData.Tables("tblResultSubAssm").Rows.Count - 1
            dwSrc = dsTreeData.Tables("tblResultSubAssm").Rows(i)
            If CInt(dwSrc.Item("ParentId")) = aintCurrSubAssmId Then
                dw = dsResult.Tables("Parts").NewRow

                SNO += 1
                S = aSNO & "." & SNO.ToString
                ' At the top level the prefix is empty, so "" & "." & "1" gives ".1", and the
                ' leading dot is removed to give "1"; with prefix "1" the result is "1.2".
                If Left(S, 1) = "." Then S = Mid(S, 2)

                dw.Item("SNO") = S
                dw.Item("Description") = dwSrc.Item("Description")
                dw.Item("PartName") = dwSrc.Item("SubAssmName")
                dw.Item("Revision") = dwSrc.Item("Revision")
                ' This is the quantity per parent as stored, not multiplied along the path as in
                ' BuildAtomicDs.
                dw.Item("Quantity") = dwSrc.Item("Quantity")

                dsResult.Tables("Parts").Rows.Add(dw)


                'dwSrc.Item("ParentId")        dwSrc.Item("ParentType") 
                '                              0 - frame 
                '                              1 - subassm 

                AddTreeBranch(CInt(dwSrc.Item("SubAssmId")), S, aLevel + 1)
            End If
        Next

        'Then add parts
        For i = 0 To dsTreeData.Tables("tblResultParts").Rows.Count - 1
            dwSrc = dsTreeData.Tables("tblResultParts").Rows(i)
            ' Parts are matched on the same ParentId as subassemblies, so they number on after the
            ' subassembly count at this level.
            If CInt(dwSrc.Item("ParentId")) = aintCurrSubAssmId Then
                dw = dsResult.Tables("Parts").NewRow

                SNO += 1
                S = aSNO & "." & SNO.ToString
                If Left(S, 1) = "." Then S = Mid(S, 2)

                dw.Item("SNO") = S
                dw.Item("Description") = dwSrc.Item("Description")
                dw.Item("PartName") = dwSrc.Item("PartName")
                dw.Item("Revision") = dwSrc.Item("Revision")
                dw.Item("Quantity") = dwSrc.Item("Quantity")

                dsResult.Tables("Parts").Rows.Add(dw)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Uses dsResult from the last Build call. gintReportType must match the Build method that
    ''' filled it, and dsTreeData must hold at least one product row.
    ''' </summary>
    Public Sub BuildReport(ByVal aPreview As Boolean, ByVal aPrint As Boolean)
        Dim paramFields As New CrystalDecisions.Shared.ParameterFields()
        Dim paramField As New CrystalDecisions.Shared.ParameterField()
        Dim paramDisplay As New CrystalDecisions.Shared.ParameterDiscreteValue()


        ' Both parameter values come from the first product row: the assembly name plus a suffix
        ' chosen by report type, and the LastUpdated value.
        paramField.ParameterFieldName = "ProductName"
        If gintReportType = ReportType.AtomicParts Then
            paramDisplay.Value = dsTreeData.Tables("tblResultProducts").Rows(0).Item("AssemblyName").ToString & " Atomic Parts"
        Else
            paramDisplay.Value = dsTreeData.Tables("tblResultProducts").Rows(0).Item("AssemblyName").ToString & " Expanded Tree"
        End If
        paramField.CurrentValues.Add(paramDisplay)
        paramFields.Add(paramField)

        paramField = New CrystalDecisions.Shared.ParameterField()
        paramField.ParameterFieldName = "LastModified"
        paramDisplay = New CrystalDecisions.Shared.ParameterDiscreteValue()
        paramDisplay.Value = "Last modified: " & dsTreeData.Tables("tblResultProducts").Rows(0).Item("LastUpdated").ToString
        paramField.CurrentValues.Add(paramDisplay)
        paramFields.Add(paramField)

        Dim frm As New SE_Bom_Reports.frmReport
        frm.rvwRpt.ParameterFieldInfo = paramFields

        ' The report class is chosen by gintReportType, and both classes read the same "Parts"
        ' table from dsResult.
        If gintReportType = ReportType.AtomicParts Then
            frm.Text = "Atomic Parts Report"
            Dim prt As New AtomicRpt
            prt.SetDataSource(dsResult.Tables("Parts"))
            frm.rvwRpt.ReportSource = prt
        Else
            frm.Text = "Expanded Tree Reports"
            Dim AsmRep As New AsmReport
            AsmRep.SetDataSource(dsResult.Tables("Parts"))

            frm.rvwRpt.ReportSource = AsmRep
            frm.rvwRpt.Zoom(1)
        End If
        If aPreview = True Then
            ' Configuration defaults are "True" for separate windows and "4" for the maximum
            ' number of open report forms; with separate windows off, only one form is allowed.
            Dim MultipleReports As Boolean = CBool(gobjConfig.Value("Other", "REPORTINNEWWINDOWS", "True"))
            Dim formsQuantity As Integer
            If MultipleReports = True Then
                formsQuantity = CInt(gobjConfig.Value("Other", "MAXCOUNTFRMREPORT", "4"))
            Else : formsQuantity = 1
            End If

            If IsNothing(gColRepForms) Then gColRepForms = New Collection

            Dim frmRep As Form
            ' Closes the oldest form in the 1-based collection until one slot is free, e.g. with a
            ' limit of 4 and 4 forms open, one is closed. The loop ends only if closing a form
            ' removes it from gColRepForms.
            Do While (gColRepForms.Count + 1) > formsQuantity
                frmRep = CType(gColRepForms(1), Form)
                frmRep.Close()
                If Not frmRep Is Nothing Then frmRep = Nothing
            Loop
            ' Keyed by the window handle text, so each open form has its own unique key in the
            ' collection.
            gColRepForms.Add(frm, frm.Handle.ToString)
            frm.Show()
            frm.rvwRpt.ShowLastPage()
            frm.rvwRpt.ShowFirstPage()
        End If
        If aPrint = True Then
            ' For printing, the form is shown and then hidden before PrintReport is called, and it
            ' is closed once printing returns.
            gfReportForPrint = frm
            frm = Nothing 'For safety only
            gfReportForPrint.Show()
            gfReportForPrint.Hide()
            gfReportForPrint.rvwRpt.PrintReport()
            gfReportForPrint.Close()
            If Not gfReportForPrint Is Nothing Then gfReportForPrint = Nothing
        End If
    End Sub
#End Region

#Region " Database settings "

    ''' <summary>
    ''' Builds the connection string from the DB section of the configuration, always targeting the
    ''' BomFull database, and opens the connection passed in. Returns False and writes a status bar
    ''' message on a SqlException; other exceptions propagate to the caller.
    ''' </summary>
    Private Function SetCnParam(ByRef aCn As SqlClient.SqlConnection) As Boolean

        Dim cnStr As String
        Dim vPassword As String
        Dim vServer As String = gobjConfig.Value("DB", "DBServer")
        Dim vTC As String
        Dim vUserID As String = gobjConfig.Value("DB", "UID")
        vPassword = gobjConfig.Value("DB", "Password")

        ' When Trusted_Connection is true, Integrated Security is added to the string, and with it
        ' Windows login is used in place of the given user id and password.
        If CBool(gobjConfig.Value("DB", "Trusted_Connection")) Then
            vTC = ";Integrated Security=true"
        Else : vTC = ""
        End If
        cnStr = "Server=" & vServer & vTC & "; Database=BomFull; User Id=" & vUserID & "; Password=" & vPassword & ";"

        aCn.ConnectionString = cnStr
        Try
            aCn.Open()
        Catch exc As SqlClient.SqlException
            gfMain.stbar.Panels(0).Text = "Connecting to SQL server is unsuccess."
            Return False
        End Try
        ' Returns True only when the connection is actually open; otherwise the function falls
        ' through and returns the default False.
        If aCn.State = ConnectionState.Open Then
            Return True
        End If
    End Function

  
#End Region
End Class

'* TEST DATABASE CLASS                                   *

#Region " Test connection to database "
''' <summary>
''' Checks a candidate server, without the saved configuration, by connecting to master, confirming
''' that BomFull exists and reading its version.
''' </summary>
Public Class clsTestDB

    ''' <summary>
    ''' Set to "Major.Minor.Revision" from tblVersion only when TestDb succeeds.
    ''' </summary>
    Private mvarUserDbVer As String
    Private mvarDevDbVer As String

    ''' <summary>
    ''' Returns True only if the server opens, BOMFull exists and tblVersion has a row. A failed
    ''' connection always shows its message. The other failure dialogs appear only with
    ''' ablnShowMessage, and the success dialog also needs ablnShowMessageIfSuccess.
    ''' </summary>
    Public Function TestDb(ByVal astrServerName As String _
                        , ByVal astrUserName As String _
                        , ByVal astrPass As String _
                        , ByVal ablnTrustedConnection As Boolean _
                        , Optional ByVal ablnShowMessage As Boolean = False _
                        , Optional ByVal ablnShowMessageIfSuccess As Boolean = False _
                        ) As Boolean

        Dim scDb As SqlClient.SqlConnection = New SqlClient.SqlConnection
        Dim objComm As SqlClient.SqlCommand
        Dim objDataRead As SqlClient.SqlDataReader

        Dim lintCount As Integer
        Dim lstrCnString As String
        Dim lstrSQL As String
        Dim lstrMajor, lstrMinor, lstrRevision As String
        Dim lstrVer As String
        Dim lstrTrustedConnection As String

        If ablnTrustedConnection = True Then
            lstrTrustedConnection = ";Integrated Security=true"
        Else : lstrTrustedConnection = ""
        End If
        ' Connects to master rather than BomFull so the server can be reached and the database's
        ' existence checked even when BomFull is not installed.
        lstrCnString = "Server=" & astrServerName & lstrTrustedConnection & "; Database=master; User Id=" & astrUserName & "; Password=" & astrPass & ";"
        scDb.ConnectionString = lstrCnString
        Try
            scDb.Open()
        Catch exc As SqlClient.SqlException
            MessageBox.Show(exc.Message _
                            , Application.ProductName & "  Connection error." _
                            , MessageBoxButtons.OK _
                            , MessageBoxIcon.Warning _
                            )
            TestDb = False
            GoTo CleanUp
        End Try
        ' The IF EXISTS form always returns one row holding 1 or 0, so ExecuteScalar always has a
        ' value to convert.
        lstrSQL = "IF EXISTS (SELECT name FROM master.dbo.sysdatabases WHERE name = N'BOMFull')  " & _
                            ControlChars.NewLine & _
                            "select 1" & _
                            ControlChars.NewLine & _
                            "else select 0"
        objComm = New SqlClient.SqlCommand(lstrSQL, scDb)
        lintCount = CType(objComm.ExecuteScalar, Integer)
        If lintCount = 0 Then
            If ablnShowMessage Then
                MessageBox.Show("Successfully connected to server." & ControlChars.NewLine & _
                                "BomFull database is not found on server " & astrServerName & ControlChars.NewLine & ControlChars.NewLine & _
                                "Please install BomFull database." & ControlChars.NewLine _
                                , Application.ProductName & " The search database on server." _
                                , MessageBoxButtons.OK _
                                , MessageBoxIcon.Warning _
                                )
            End If
            TestDb = False
            GoTo CleanUp
        End If
        ' Uses a three-part name so the same master connection can read BomFull's version table.
        lstrSQL = "SELECT Major, Minor, Revision, Modified FROM BOMFull.dbo.tblVersion"
        objComm.CommandText = lstrSQL
        objDataRead = objComm.ExecuteReader
        If objDataRead.HasRows = False Then
            If ablnShowMessage Then
                MessageBox.Show("Successfully connected to server." & ControlChars.NewLine & _
                                "BomFull database is found on server " & astrServerName & ControlChars.NewLine & _
                                "Current BomFull database version is not found." & ControlChars.NewLine _
                                , Application.ProductName & "  Check database version." _
                                , MessageBoxButtons.OK _
                                , MessageBoxIcon.Warning _
                                )
            End If
            TestDb = False
            GoTo CleanUp
        End If

        ' Only the first row is read; the query has no ORDER BY, so with several rows the server
        ' decides which one comes first.
        objDataRead.Read()

        lstrMajor = CType(objDataRead.Item("Major"), String)
        lstrMinor = CType(objDataRead.Item("Minor"), String)
        lstrRevision = CType(objDataRead.Item("Revision"), String)

        ' E.g. Major 2, Minor 1, Revision 5 give "2.1.5".
        lstrVer = lstrMajor & "." & lstrMinor & "." & lstrRevision
        mvarUserDbVer = lstrVer
        If ablnShowMessage Then
            If ablnShowMessageIfSuccess Then
                MessageBox.Show("Successfully connected to server." & ControlChars.NewLine & _
                                "BomFull database is found on server " & astrServerName & ControlChars.NewLine & _
                                "Current BomFull database version is " & lstrVer & ControlChars.NewLine _
                                , Application.ProductName & "  Check server connection." _
                                , MessageBoxButtons.OK _
                                , MessageBoxIcon.Information _
                                )
            End If
        End If

        TestDb = True
' Every path reaches this point, including the connection failure, where objComm is still Nothing
' and so only the connection is closed and disposed.
CleanUp:
        If Not objComm Is Nothing Then
            objComm.Dispose()
            objComm = Nothing
        End If
        If Not scDb Is Nothing Then
            If scDb.State <> ConnectionState.Closed Then
                scDb.Close()
            End If
            scDb.Dispose()
            scDb = Nothing
        End If
    End Function


End Class
#End Region
