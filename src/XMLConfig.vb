''' <summary>
''' Keeps settings in a DataSet in which each section is a DataTable with key and value columns, and
''' stores the set as an XML file. By default that file sits beside the running assembly and has the
''' assembly's name with an .xml extension. The constructors compute this path and can load the file
''' at once. The Value indexer reads and writes entries and creates a section on its first write,
''' and SaveXML writes the whole set back. Keys are stored and looked up in upper case with
''' surrounding spaces trimmed, and nothing reaches disk until SaveXML is called.
''' </summary>
Public Class XMLConfig
    Private Const XML_Suffix As String = ".xml"
    Private _XMLPath As String
    Private _AppPath As String
    Private _ExeName As String
    ''' <summary>
    ''' Holds every section; tables come from LoadXML or from the Value setter.
    ''' </summary>
    Private _ds As New DataSet

#Region "Nested classes"
    Public Enum YesNoEnum
        Yes
        No
    End Enum
#End Region

#Region "Private procedures"
    Private Sub InitializeDataset()
        ' The DataSet name becomes the XML root element, so the root element is the lowercase
        ' executable name.
        _ds.DataSetName = _ExeName.ToLower
    End Sub

    Private Sub _New(ByVal LoadXML As YesNoEnum)
        'Determine the filename and path of our xmlconfig file
        _AppPath = System.Reflection.Assembly.GetExecutingAssembly.Location
        ' Dir of a full path yields its file name part, e.g. C:\App\Tool.exe gives Tool.exe.
        _ExeName = Dir(_AppPath) ' This is the executable file name
        ' Cutting that many characters off the end leaves the folder with its trailing separator,
        ' e.g. C:\App\, so the concatenation below needs no separator of its own.
        _AppPath = IO.Path.GetFullPath(Left(_AppPath, Len(_AppPath) - Len(_ExeName)))
        ' ChangeExtension turns Tool.exe into Tool.xml, giving C:\App\Tool.xml.
        _XMLPath = IO.Path.GetFullPath(_AppPath & IO.Path.ChangeExtension(_ExeName, XML_Suffix))

        InitializeDataset()

        'If LoadXML is set to Yes then attempt to load
        If LoadXML = YesNoEnum.Yes Then Me.LoadXML()

    End Sub
#End Region

#Region "Constructors"
    Public Sub New()
        _New(YesNoEnum.No)
    End Sub
    Public Sub New(ByVal LoadXML As YesNoEnum)
        _New(LoadXML)
    End Sub
    Public Sub New(ByVal XMLPath As String, Optional ByVal LoadXML As YesNoEnum = YesNoEnum.No)
        ' Loading is deferred until the custom path is assigned; passing LoadXML to _New would
        ' read the default file instead.
        _New(YesNoEnum.No)
        Me.XMLPath = XMLPath
        If LoadXML = YesNoEnum.Yes Then Me.LoadXML()
    End Sub
#End Region

#Region "Public procedures and functions"
    Public Sub LoadXML()
        ' Clearing first makes loaded entries replace the ones in memory; InferSchema builds
        ' tables and columns from the file's elements.
        Try
            'clear datacollection
            _ds.Clear()

            'load XML
            _ds.ReadXml(_XMLPath, XmlReadMode.InferSchema)

        Catch ex As Exception
            ' Any read failure, including a missing file, surfaces as this message, with the cause
            ' as its inner exception.
            Throw New Exception("Unable to load " & _XMLPath & ".", ex)
        End Try

    End Sub

    Public Sub SaveXML()
        Try
            ' Writes all sections to the current XMLPath.
            _ds.WriteXml(_XMLPath)
        Catch ex As Exception
            Throw New Exception("Could not save to " & _XMLPath & ".")
        End Try
    End Sub

    Default Public Property Value(ByVal aSection As String, ByVal Key As String, Optional ByVal aDefaultValue As String = Nothing) As String
        Get
            Dim View As New DataView(_ds.Tables(aSection))
            Dim Loc As Integer = -1

            ' A missing section yields aDefaultValue instead of an error.
            If IsNothing(_ds.Tables(aSection)) Then Return aDefaultValue

            'sort by key
            View.Sort = "key"
            ' Find needs the key sort set above; the search term is normalised like stored keys,
            ' so " port" finds PORT.
            Loc = View.Find(Key.ToUpper.Trim)

            'if found, return it
            If Loc > -1 Then
                Return CStr(View.Item(Loc).Item("value"))
            End If

            'return defaultvalue
            Return aDefaultValue
        End Get
        Set(ByVal Value As String)

            'get existing key value
            Dim View As New DataView(_ds.Tables(aSection))
            Dim dt As DataTable, Loc As Integer

            'if section/table is not in the list
            'add it
            If IsNothing(_ds.Tables(aSection)) Then
                ' A first write to a section creates its table with string columns key and value,
                ' holding just this entry.
                dt = New DataTable(aSection)
                Dim rowvalue() As String = {Key.ToUpper.Trim, Value}
                dt.Columns.Add("key")
                dt.Columns.Add("value")
                dt.Rows.Add(rowvalue)
                _ds.Tables.Add(dt)
                Return
            End If

            Loc = -1
            'sort by key
            View.Sort = "key"
            Loc = View.Find(Key.ToUpper.Trim)

            ' An absent key appends a row; a present key has its value overwritten and its key
            ' rewritten to the same normalised text.
            If Loc = -1 Then
                Dim rowvalue() As String = {Key.ToUpper.Trim, Value}
                _ds.Tables(aSection).Rows.Add(rowvalue)
            Else
                View.Item(Loc).Item("key") = Key.ToUpper.Trim
                View.Item(Loc).Item("value") = Value
            End If
        End Set
    End Property

    Public ReadOnly Property ValueByInteger(ByVal aSection As String, ByVal Key As String, Optional ByVal aDefaultValue As Integer = 0) As Integer
        Get
            ' The default travels as text, so a missing key returns aDefaultValue, while a stored
            ' non-numeric value makes CInt throw.
            Return CInt(Value(aSection, Key, aDefaultValue.ToString))
        End Get
    End Property

    Public Function KeyCount(ByVal aSection As String) As Integer
        ' Rows that were loaded and then removed through Remove are only marked deleted, so they
        ' still count here.
        Return _ds.Tables(aSection).Rows.Count
    End Function

    Public Function SectionCount() As Integer
        Return _ds.Tables.Count
    End Function

    Public Sub Clear()
        ' Empties every section but keeps the tables, so SectionCount stays the same.
        For Each dt As DataTable In _ds.Tables
            dt.Rows.Clear()
        Next
    End Sub

    Public Property XMLPath() As String
        Get
            Return _XMLPath
        End Get
        Set(ByVal Value As String)
            _XMLPath = Value
        End Set
    End Property

    Public Sub ResetXMLPath()
        ' Rebuilds the default path from the values set in _New, discarding any assigned XMLPath.
        _XMLPath = IO.Path.GetFullPath(_AppPath & IO.Path.ChangeExtension(_ExeName, XML_Suffix))
    End Sub

    Public Sub Remove(ByVal aSection As String, ByVal Key As String)
        Dim View As New DataView(_ds.Tables(aSection))
        Dim Loc As Integer = -1

        'sort by key
        View.Sort = "key"
        Loc = View.Find(Key.ToUpper.Trim)

        ' Unlike the getter, which falls back to a default, an absent key here raises an
        ' exception.
        If Loc > -1 Then
            View.Item(Loc).Delete()
        Else
            Throw New Exception("Cannot find the specified key.")
        End If

    End Sub

    Public Function GetDataTable(ByVal aSection As String) As DataTable
        ' Returns the live table, so edits made through it change the configuration; a missing
        ' section gives Nothing.
        Return _ds.Tables(aSection)
    End Function

    Public Function SectionList() As ArrayList
        ' Names are listed in the DataSet's table order.
        Dim sl As New ArrayList(_ds.Tables.Count)

        For Each dt As DataTable In _ds.Tables
            sl.Add(dt.TableName)
        Next

        Return sl
    End Function

#End Region

End Class
