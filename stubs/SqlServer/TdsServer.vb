' Part of the SQL Server stand-in (see Program.vb): the TDS 7.4 protocol as SqlClient speaks it,
' on 127.0.0.1 only. Prelogin answers that encryption is not supported; the login is checked
' against one SQL user and password; SQL batches and RPCs (a procedure by name, or
' sp_executesql) run through TSqlEngine; their rows come back as int, bigint, bit, float,
' datetime or nvarchar columns, and failures as error tokens that SqlClient raises as
' SqlException.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class TdsServer
    Private Const DoneMore As UShort = &H1, DoneError As UShort = &H2, DoneCount As UShort = &H10, DoneAttention As UShort = &H20
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private ReadOnly engine As TSqlEngine
    Private ReadOnly listener As TcpListener
    Private ReadOnly user As String
    Private ReadOnly password As String

    Public Sub New(ByVal engine As TSqlEngine, ByVal port As Integer, ByVal user As String, ByVal password As String)
        Me.engine = engine
        Me.user = user
        Me.password = password
        ' Only the loopback address is bound, so clients on other machines cannot connect, unlike
        ' SQL Server, which can listen on network addresses.
        listener = New TcpListener(IPAddress.Loopback, port)
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return CType(listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public Sub Start()
        listener.Start()
        Dim accepting As New Thread(Sub()
                                        Do
                                            Dim client As TcpClient = listener.AcceptTcpClient()
                                            Dim serving As New Thread(Sub() Serve(client)) With {.IsBackground = True}
                                            serving.Start()
                                        Loop
                                    End Sub) With {.IsBackground = True}
        accepting.Start()
    End Sub

    Private Sub Serve(ByVal client As TcpClient)
        Using client
            Dim stream As NetworkStream = client.GetStream()
            Dim packetSize As Integer = 4096
            Try
                Do
                    Dim type As Byte
                    Dim message As Byte() = ReadMessage(stream, type)
                    If message Is Nothing Then Exit Do
                    Dim reply As New MemoryStream
                    Dim w As New BinaryWriter(reply, Encoding.Unicode)
                    Dim loggedIn As Boolean = True
                    Select Case type
                        Case &H12
                            w.Write(New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF, 14, 0, 0, 0, 0, 0, 2, 0, 0})
                        Case &H10
                            loggedIn = Login(message, w, packetSize)
                        Case &H1
                            Run(w, False, Function() engine.ExecuteBatch(Encoding.Unicode.GetString(message, BitConverter.ToInt32(message, 0), message.Length - BitConverter.ToInt32(message, 0)), New Dictionary(Of String, Object)))
                        Case &H3
                            Run(w, True, Function() Rpc(message))
                        Case &H6
                            WriteDone(w, &HFD, DoneAttention, 0)
                        Case Else
                            ' Any other message type, including ones SQL Server serves, gets an
                            ' error here instead of being handled.
                            WriteError(w, 40000, 16, "The stand-in does not take TDS messages of type " & type & ".")
                            WriteDone(w, &HFD, DoneError, 0)
                    End Select
                    Send(stream, reply.ToArray, packetSize)
                    If Not loggedIn Then Exit Do
                Loop
            Catch ex As IOException
            End Try
        End Using
    End Sub

    Private Shared Function ReadMessage(ByVal stream As Stream, ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Dim header(7) As Byte
        Do
            If Not ReadFully(stream, header, 8) Then Return Nothing
            type = header(0)
            Dim body(header(2) * 256 + header(3) - 9) As Byte
            If Not ReadFully(stream, body, body.Length) Then Return Nothing
            message.Write(body, 0, body.Length)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray
    End Function

    Private Shared Function ReadFully(ByVal stream As Stream, ByVal buffer As Byte(), ByVal count As Integer) As Boolean
        Dim done As Integer = 0
        While done < count
            Dim n As Integer = stream.Read(buffer, done, count - done)
            If n = 0 Then Return False
            done += n
        End While
        Return True
    End Function

    ''' <summary>Sends a reply in packets no larger than the size agreed at login.</summary>
    Private Shared Sub Send(ByVal stream As Stream, ByVal data As Byte(), ByVal packetSize As Integer)
        Dim offset As Integer = 0
        Dim packetId As Byte = 1
        Do
            Dim length As Integer = Math.Min(packetSize - 8, data.Length - offset)
            Dim last As Boolean = offset + length = data.Length
            Dim packet(length + 7) As Byte
            packet(0) = 4
            packet(1) = CByte(If(last, 1, 0))
            packet(2) = CByte((length + 8) >> 8)
            packet(3) = CByte((length + 8) And &HFF)
            packet(6) = packetId
            Buffer.BlockCopy(data, offset, packet, 8, length)
            stream.Write(packet, 0, packet.Length)
            offset += length
            packetId = CByte((packetId + 1) And &HFF)
            If last Then Exit Do
        Loop
    End Sub

    Private Function Login(ByVal message As Byte(), ByVal w As BinaryWriter, ByRef packetSize As Integer) As Boolean
        Dim field As Func(Of Integer, Byte()) = Function(at) message.Skip(BitConverter.ToUInt16(message, at)).Take(2 * BitConverter.ToUInt16(message, at + 2)).ToArray
        Dim userName As String = Encoding.Unicode.GetString(field(40))
        ' The client scrambles each password byte: nibbles swapped, then XOR A5.
        Dim scrambled As Byte() = field(44)
        For i As Integer = 0 To scrambled.Length - 1
            Dim b As Integer = scrambled(i) Xor &HA5
            scrambled(i) = CByte(((b << 4) Or (b >> 4)) And &HFF)
        Next
        Dim database As String = Encoding.Unicode.GetString(field(68))
        If database = "" Then database = "master"
        ' There is one login only. Both the user name and the password are compared
        ' case-sensitively, whereas SQL Server matches login names under its server collation,
        ' which is case-insensitive by default.
        If userName <> user OrElse Encoding.Unicode.GetString(scrambled) <> password Then
            WriteError(w, 18456, 14, "Login failed for user '" & userName & "'.")
            WriteDone(w, &HFD, DoneError, 0)
            Return False
        End If
        If Not engine.DatabaseExists(database) Then
            WriteError(w, 4060, 11, "Cannot open database """ & database & """ requested by the login. The login failed.")
            WriteDone(w, &HFD, DoneError, 0)
            Return False
        End If
        packetSize = Math.Max(512, Math.Min(32767, BitConverter.ToInt32(message, 8)))
        WriteEnvChange(w, 1, database, "master")
        WriteEnvChange(w, 4, packetSize.ToString, "4096")
        ' The collation change: SQL_Latin1_General_CP1_CI_AS.
        w.Write(New Byte() {&HE3, 8, 0, 7, 5})
        w.Write(Collation)
        w.Write(CByte(0))
        Dim program As String = "Microsoft SQL Server"
        w.Write(CByte(&HAD))
        w.Write(CUShort(10 + 2 * program.Length))
        w.Write(New Byte() {1, &H74, 0, 0, 4})
        WriteBVarChar(w, program)
        w.Write(New Byte() {11, 0, 0, 0})
        WriteDone(w, &HFD, 0, 0)
        Return True
    End Function

    ''' <summary>Reads an RPC request: the procedure's name or id, then each argument.</summary>
    Private Function Rpc(ByVal message As Byte()) As List(Of StatementResult)
        Dim pos As Integer = BitConverter.ToInt32(message, 0)
        Dim nameLength As Integer = BitConverter.ToUInt16(message, pos)
        Dim name As String = "sp_executesql"
        If nameLength = &HFFFF Then
            ' Only sp_executesql can be called by number. SQL Server also accepts other system
            ' procedures by number.
            If BitConverter.ToUInt16(message, pos + 2) <> 10 Then Throw New TSqlException(2812, "Only sp_executesql is known by number.")
            pos += 4
        Else
            name = Encoding.Unicode.GetString(message, pos + 2, 2 * nameLength)
            pos += 2 + 2 * nameLength
        End If
        pos += 2
        Dim args As New List(Of KeyValuePair(Of String, Object))
        While pos < message.Length
            Dim argName As String = Encoding.Unicode.GetString(message, pos + 1, 2 * message(pos))
            pos += 1 + 2 * message(pos)
            Dim isDefault As Boolean = (message(pos) And 2) = 2
            Dim value As Object = ReadValue(message, pos + 1, pos)
            ' An argument sent as DEFAULT is left out, so the procedure's own default applies.
            If Not isDefault Then args.Add(New KeyValuePair(Of String, Object)(argName, value))
        End While
        Return engine.ExecuteProcedure(name, args)
    End Function

    ''' <summary>Reads a TYPE_INFO and its value from start; pos ends past the value.</summary>
    Private Shared Function ReadValue(ByVal message As Byte(), ByVal start As Integer, ByRef pos As Integer) As Object
        Dim type As Byte = message(start)
        Select Case type
            Case &H26, &H68, &H6D
                Dim length As Integer = message(start + 2)
                pos = start + 3 + length
                If length = 0 Then Return DBNull.Value
                If type = &H68 Then Return message(start + 3) <> 0
                If type = &H6D Then Return If(length = 4, CDbl(BitConverter.ToSingle(message, start + 3)), BitConverter.ToDouble(message, start + 3))
                Return If(length = 8, BitConverter.ToInt64(message, start + 3), If(length = 4, BitConverter.ToInt32(message, start + 3), CLng(If(length = 2, BitConverter.ToInt16(message, start + 3), message(start + 3)))))
            Case &HA7, &HAF, &HE7, &HEF
                Dim text As Encoding = If(type >= &HE7, Encoding.Unicode, Encoding.GetEncoding(28591))
                pos = start + 8
                If BitConverter.ToUInt16(message, start + 1) <> &HFFFF Then
                    Dim length As Integer = BitConverter.ToUInt16(message, pos)
                    pos += 2
                    If length = &HFFFF Then Return DBNull.Value
                    pos += length
                    Return text.GetString(message, pos - length, length)
                End If
                ' varchar(max) and nvarchar(max) come in chunks after their total length.
                If BitConverter.ToInt64(message, pos) = -1 Then
                    pos += 8
                    Return DBNull.Value
                End If
                Dim data As New MemoryStream
                pos += 8
                Do
                    Dim chunk As Integer = BitConverter.ToInt32(message, pos)
                    data.Write(message, pos + 4, chunk)
                    pos += 4 + chunk
                    If chunk = 0 Then Exit Do
                Loop
                Return text.GetString(data.ToArray)
        End Select
        ' Parameters of any other type, such as datetime or decimal, are refused here, whereas SQL
        ' Server accepts them.
        Throw New TSqlException(8016, "The stand-in does not take parameters of TDS type " & type & ".")
    End Function

    ''' <summary>
    ''' Writes each statement's rows and count, then (for an RPC) the return status 0, or the error
    ''' that stopped the request.
    ''' </summary>
    Private Shared Sub Run(ByVal w As BinaryWriter, ByVal isRpc As Boolean, ByVal execute As Func(Of List(Of StatementResult)))
        Dim results As List(Of StatementResult)
        Try
            results = execute()
        Catch ex As Exception
            ' Every failure is reported with severity 16. Exceptions other than TSqlException,
            ' such as SQLite errors, all get number 50000, so SqlClient sees different error
            ' numbers than SQL Server would give.
            WriteError(w, If(TypeOf ex Is TSqlException, CType(ex, TSqlException).Number, 50000), 16, ex.Message)
            WriteDone(w, If(isRpc, &HFE, &HFD), DoneError, 0)
            Return
        End Try
        For i As Integer = 0 To results.Count - 1
            If results(i).Table IsNot Nothing Then WriteTable(w, results(i).Table)
            Dim more As UShort = If(isRpc OrElse i < results.Count - 1, DoneMore, 0US)
            WriteDone(w, If(isRpc, &HFF, &HFD), DoneCount Or more, results(i).Count)
        Next
        If isRpc Then
            w.Write(CByte(&H79))
            ' The return status is always 0, since procedures here run no RETURN statement of
            ' their own.
            w.Write(0)
            WriteDone(w, &HFE, 0, 0)
        ElseIf results.Count = 0 Then
            WriteDone(w, &HFD, 0, 0)
        End If
    End Sub

    Private Shared Sub WriteTable(ByVal w As BinaryWriter, ByVal table As DataTable)
        w.Write(CByte(&H81))
        w.Write(CUShort(table.Columns.Count))
        For Each column As DataColumn In table.Columns
            w.Write(0UI)
            w.Write(CUShort(1))
            Select Case Type.GetTypeCode(column.DataType)
                Case TypeCode.Int32 : w.Write(New Byte() {&H26, 4})
                Case TypeCode.Int64 : w.Write(New Byte() {&H26, 8})
                Case TypeCode.Boolean : w.Write(New Byte() {&H68, 1})
                Case TypeCode.Double : w.Write(New Byte() {&H6D, 8})
                Case TypeCode.DateTime : w.Write(New Byte() {&H6F, 8})
                Case Else
                    w.Write(CByte(&HE7))
                    ' Every text column is described with the same 8000-byte maximum length,
                    ' whatever size it was declared with, so column metadata differs from SQL
                    ' Server's.
                    w.Write(CUShort(8000))
                    w.Write(Collation)
            End Select
            WriteBVarChar(w, column.ColumnName)
        Next
        For Each row As DataRow In table.Rows
            w.Write(CByte(&HD1))
            For i As Integer = 0 To table.Columns.Count - 1
                Dim value As Object = row(i)
                Dim code As TypeCode = Type.GetTypeCode(table.Columns(i).DataType)
                If code = TypeCode.String Then
                    If IsDBNull(value) Then
                        w.Write(&HFFFFUS)
                    Else
                        w.Write(CUShort(2 * CStr(value).Length))
                        w.Write(CStr(value).ToCharArray)
                    End If
                ElseIf IsDBNull(value) Then
                    w.Write(CByte(0))
                Else
                    Select Case code
                        Case TypeCode.Int32 : w.Write(CByte(4)) : w.Write(CInt(value))
                        Case TypeCode.Int64 : w.Write(CByte(8)) : w.Write(CLng(value))
                        Case TypeCode.Boolean : w.Write(CByte(1)) : w.Write(CBool(value))
                        Case TypeCode.Double : w.Write(CByte(8)) : w.Write(CDbl(value))
                        Case TypeCode.DateTime
                            ' Days since 1900-01-01, then three-hundredths of a second since midnight.
                            Dim d As DateTime = CDate(value)
                            w.Write(CByte(8))
                            w.Write(CInt((d.Date - New DateTime(1900, 1, 1)).TotalDays))
                            w.Write(CUInt(Math.Round((d - d.Date).TotalMilliseconds * 0.3)))
                    End Select
                End If
            Next
        Next
    End Sub

    Private Shared Sub WriteDone(ByVal w As BinaryWriter, ByVal token As Byte, ByVal status As UShort, ByVal count As Long)
        w.Write(token)
        w.Write(status)
        w.Write(CUShort(0))
        w.Write(count)
    End Sub

    Private Shared Sub WriteError(ByVal w As BinaryWriter, ByVal number As Integer, ByVal severity As Byte, ByVal text As String)
        ' Every error names its server as "localhost", whatever name the client connected with.
        Dim server As String = "localhost"
        w.Write(CByte(&HAA))
        w.Write(CUShort(4 + 1 + 1 + 2 + 2 * text.Length + 1 + 2 * server.Length + 1 + 4))
        w.Write(number)
        w.Write(CByte(1))
        w.Write(severity)
        w.Write(CUShort(text.Length))
        w.Write(text.ToCharArray)
        WriteBVarChar(w, server)
        WriteBVarChar(w, "")
        w.Write(1)
    End Sub

    Private Shared Sub WriteEnvChange(ByVal w As BinaryWriter, ByVal type As Byte, ByVal newValue As String, ByVal oldValue As String)
        w.Write(CByte(&HE3))
        w.Write(CUShort(3 + 2 * (newValue.Length + oldValue.Length)))
        w.Write(type)
        WriteBVarChar(w, newValue)
        WriteBVarChar(w, oldValue)
    End Sub

    Private Shared Sub WriteBVarChar(ByVal w As BinaryWriter, ByVal text As String)
        w.Write(CByte(text.Length))
        w.Write(text.ToCharArray)
    End Sub
End Class
