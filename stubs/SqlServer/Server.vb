' Stand-in for Microsoft SQL Server, which can't be had on this machine. It listens on 127.0.0.1
' (port 1433 unless a third argument names another) and speaks as much of the TDS protocol
' (MS-TDS) as the cheque programs' SqlClient uses: login without encryption, SQL batches and
' sp_executesql calls with int, float and nvarchar parameters, answered with column metadata, rows
' and row counts. Each statement runs on a SQLite database file through Microsoft.Data.Sqlite;
' only "SELECT TOP (n)", which SQLite lacks, is rewritten. A new database file gets the schema.
' Start: dotnet SqlServer.dll <schema .sql file> <database file> [port]
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

Module Server
    Private DatabasePath As String
    ' Latin1_General_CI_AS, sent as the session's collation and with every nvarchar column.
    Private ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private Const IntN As Byte = &H26, FloatN As Byte = &H6D, NVarChar As Byte = &HE7
    Private Const Done As Byte = &HFD, DoneProc As Byte = &HFE, DoneInProc As Byte = &HFF

    Sub Main(args As String())
        DatabasePath = args(1)
        If Not File.Exists(DatabasePath) Then
            Using db = OpenDatabase(), cmd = db.CreateCommand()
                cmd.CommandText = File.ReadAllText(args(0))
                cmd.ExecuteNonQuery()
            End Using
        End If
        Dim listener As New TcpListener(IPAddress.Loopback, If(args.Length > 2, CInt(args(2)), 1433))
        listener.Start()
        Console.WriteLine("Listening on " & listener.LocalEndpoint.ToString())
        Do
            Dim client = listener.AcceptTcpClient()
            Dim worker As New Threading.Thread(Sub() Serve(client)) With {.IsBackground = True}
            worker.Start()
        Loop
    End Sub

    Private Function OpenDatabase() As SqliteConnection
        Dim db As New SqliteConnection("Data Source=" & DatabasePath)
        db.Open()
        Return db
    End Function

    ''' <summary>One client connection: each request message is answered by one reply message.</summary>
    Private Sub Serve(client As TcpClient)
        Try
            Using connection = client, stream = client.GetStream(), db = OpenDatabase()
                Dim type As Byte
                Dim message = ReadMessage(stream, type)
                Do While message IsNot Nothing
                    Dim reply As New BinaryWriter(New MemoryStream())
                    Select Case type
                        Case &H12 ' PRELOGIN: version 11.0, encryption not supported, no MARS
                            reply.Write(New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF,
                                                    11, 0, 0, 0, 0, 0, 2, 0, 0})
                        Case &H10 ' LOGIN7: any user is let in
                            WriteLoginAck(reply)
                        Case &H1, &H3 ' SQL batch, RPC
                            Dim status = 0
                            Try
                                Dim parameters As New List(Of KeyValuePair(Of String, Object))
                                Dim sql = If(type = &H1, ReadBatch(message), ReadExecuteSql(message, parameters))
                                Execute(reply, db, sql, parameters, If(type = &H1, Done, DoneInProc))
                            Catch ex As Exception When TypeOf ex IsNot IOException
                                WriteError(reply, ex.Message)
                                status = 2
                            End Try
                            WriteDone(reply, If(type = &H1, Done, DoneProc), status, 0, 0)
                        Case Else
                            WriteError(reply, "Message type 0x" & Hex(type) & " is not served.")
                            WriteDone(reply, Done, 2, 0, 0)
                    End Select
                    WriteMessage(stream, CType(reply.BaseStream, MemoryStream).ToArray())
                    message = ReadMessage(stream, type)
                Loop
            End Using
        Catch ex As IOException
            ' The client went away.
        End Try
    End Sub

    ''' <summary>Reads the packets of one message up to the one marked end of message.</summary>
    Private Function ReadMessage(stream As Stream, ByRef type As Byte) As Byte()
        Dim body As New MemoryStream()
        Do
            Dim header = ReadExact(stream, 8)
            If header Is Nothing Then Return Nothing
            type = header(0)
            Dim data = ReadExact(stream, header(2) * 256 + header(3) - 8)
            If data Is Nothing Then Return Nothing
            body.Write(data, 0, data.Length)
            If (header(1) And 1) = 1 Then Return body.ToArray()
        Loop
    End Function

    Private Function ReadExact(stream As Stream, count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim got = 0
        Do While got < count
            Dim n = stream.Read(buffer, got, count - got)
            If n = 0 Then Return Nothing
            got += n
        Loop
        Return buffer
    End Function

    ''' <summary>Sends a reply (type 4, tabular result) in packets of at most 4096 bytes.</summary>
    Private Sub WriteMessage(stream As Stream, data As Byte())
        Dim offset = 0
        Dim number = 1
        Do
            Dim chunk = Math.Min(4096 - 8, data.Length - offset)
            Dim last = offset + chunk = data.Length
            Dim packet(chunk + 7) As Byte
            packet(0) = 4
            packet(1) = If(last, 1, 0)
            packet(2) = (chunk + 8) \ 256
            packet(3) = (chunk + 8) Mod 256
            packet(6) = number Mod 256
            Array.Copy(data, offset, packet, 8, chunk)
            stream.Write(packet, 0, packet.Length)
            offset += chunk
            number += 1
            If last Then Exit Do
        Loop
    End Sub

    Private Sub WriteLoginAck(w As BinaryWriter)
        w.Write(CByte(&HE3)) ' ENVCHANGE: collation
        w.Write(CUShort(8)) : w.Write(CByte(7)) : w.Write(CByte(5)) : w.Write(Collation) : w.Write(CByte(0))
        Dim name = Encoding.Unicode.GetBytes("SQLite")
        w.Write(CByte(&HAD)) ' LOGINACK: T-SQL, TDS 7.4
        w.Write(CUShort(1 + 4 + 1 + name.Length + 4))
        w.Write(CByte(1)) : w.Write(New Byte() {&H74, 0, 0, 4})
        w.Write(CByte(name.Length \ 2)) : w.Write(name)
        w.Write(New Byte() {11, 0, 0, 0})
        WriteDone(w, Done, 0, 0, 0)
    End Sub

    Private Function ReadBatch(message As Byte()) As String
        Dim headers = BitConverter.ToInt32(message, 0)
        Return Encoding.Unicode.GetString(message, headers, message.Length - headers)
    End Function

    ''' <summary>
    ''' Reads an sp_executesql call: its first value is the statement, its second the parameters'
    ''' declarations (not needed by SQLite), and the rest the named values.
    ''' </summary>
    Private Function ReadExecuteSql(message As Byte(), parameters As List(Of KeyValuePair(Of String, Object))) As String
        Dim r As New BinaryReader(New MemoryStream(message))
        r.ReadBytes(r.ReadInt32() - 4) ' ALL_HEADERS
        If r.ReadUInt16() <> &HFFFF OrElse r.ReadUInt16() <> 10 Then Throw New NotSupportedException("Only sp_executesql is served.")
        r.ReadUInt16() ' option flags
        Dim values As New List(Of KeyValuePair(Of String, Object))
        Do While r.BaseStream.Position < r.BaseStream.Length
            Dim name = Encoding.Unicode.GetString(r.ReadBytes(2 * r.ReadByte()))
            r.ReadByte() ' status flags
            values.Add(New KeyValuePair(Of String, Object)(name, ReadValue(r)))
        Loop
        parameters.AddRange(values.Skip(2))
        Return CStr(values(0).Value)
    End Function

    Private Function ReadValue(r As BinaryReader) As Object
        Dim type = r.ReadByte()
        Select Case type
            Case IntN
                r.ReadByte()
                Select Case r.ReadByte()
                    Case 0 : Return DBNull.Value
                    Case 1 : Return CLng(r.ReadByte())
                    Case 2 : Return CLng(r.ReadInt16())
                    Case 4 : Return CLng(r.ReadInt32())
                    Case Else : Return r.ReadInt64()
                End Select
            Case FloatN
                r.ReadByte()
                Select Case r.ReadByte()
                    Case 0 : Return DBNull.Value
                    Case 4 : Return CDbl(r.ReadSingle())
                    Case Else : Return r.ReadDouble()
                End Select
            Case NVarChar
                Dim maxLength = r.ReadUInt16()
                r.ReadBytes(5) ' collation
                If maxLength <> &HFFFF Then
                    Dim length = r.ReadUInt16()
                    If length = &HFFFF Then Return DBNull.Value
                    Return Encoding.Unicode.GetString(r.ReadBytes(length))
                End If
                ' nvarchar(max): a total length, then chunks up to one of length 0
                If r.ReadUInt64() = UInt64.MaxValue Then Return DBNull.Value
                Dim text As New MemoryStream()
                Dim chunk = r.ReadInt32()
                Do While chunk > 0
                    text.Write(r.ReadBytes(chunk), 0, chunk)
                    chunk = r.ReadInt32()
                Loop
                Return Encoding.Unicode.GetString(text.ToArray())
            Case Else
                Throw New NotSupportedException("Parameter type 0x" & Hex(type) & " is not served.")
        End Select
    End Function

    ''' <summary>
    ''' Runs the statements and writes each result set, or the count of rows changed, followed by
    ''' a done token; the caller ends the reply.
    ''' </summary>
    Private Sub Execute(w As BinaryWriter, db As SqliteConnection, sql As String, parameters As List(Of KeyValuePair(Of String, Object)), doneToken As Byte)
        Using cmd = db.CreateCommand()
            cmd.CommandText = Regex.Replace(sql, "^\s*SELECT\s+TOP\s*\(?\s*(\d+)\s*\)?(.*?);?\s*$", "SELECT$2 LIMIT $1",
                                            RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            For Each p In parameters
                cmd.Parameters.AddWithValue(p.Key, p.Value)
            Next
            Using reader = cmd.ExecuteReader()
                Dim resultSets = 0
                Do
                    If reader.FieldCount > 0 Then
                        WriteDone(w, doneToken, &H11, &HC1, WriteRows(w, reader))
                        resultSets += 1
                    End If
                Loop While reader.NextResult()
                If resultSets = 0 Then WriteDone(w, doneToken, &H11, 0, Math.Max(reader.RecordsAffected, 0))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Writes the column metadata and rows, and returns the row count. A column takes the type of
    ''' its first value that isn't null: whole numbers are int (bigint if one doesn't fit), other
    ''' numbers float, and the rest nvarchar.
    ''' </summary>
    Private Function WriteRows(w As BinaryWriter, reader As SqliteDataReader) As Integer
        Dim rows As New List(Of Object())
        Do While reader.Read()
            Dim row(reader.FieldCount - 1) As Object
            reader.GetValues(row)
            rows.Add(row)
        Loop
        Dim types(reader.FieldCount - 1) As Byte
        Dim sizes(reader.FieldCount - 1) As Byte
        w.Write(CByte(&H81)) ' COLMETADATA
        w.Write(CUShort(reader.FieldCount))
        For i = 0 To reader.FieldCount - 1
            Dim column = i
            Dim values = rows.Select(Function(row) row(column)).Where(Function(v) Not IsDBNull(v)).ToList()
            If values.Count > 0 AndAlso TypeOf values(0) Is Long Then
                types(i) = IntN
                sizes(i) = If(values.All(Function(v) CLng(v) >= Integer.MinValue AndAlso CLng(v) <= Integer.MaxValue), 4, 8)
            ElseIf values.Count > 0 AndAlso TypeOf values(0) Is Double Then
                types(i) = FloatN
                sizes(i) = 8
            Else
                types(i) = NVarChar
            End If
            w.Write(0UI) ' user type
            w.Write(CUShort(1)) ' nullable
            w.Write(types(i))
            If types(i) = NVarChar Then
                w.Write(CUShort(8000)) : w.Write(Collation)
            Else
                w.Write(sizes(i))
            End If
            Dim name = reader.GetName(i)
            w.Write(CByte(name.Length)) : w.Write(Encoding.Unicode.GetBytes(name))
        Next
        For Each row In rows
            w.Write(CByte(&HD1)) ' ROW
            For i = 0 To row.Length - 1
                If types(i) = NVarChar Then
                    If IsDBNull(row(i)) Then
                        w.Write(UShort.MaxValue)
                    Else
                        Dim text = Encoding.Unicode.GetBytes(CStr(row(i)))
                        w.Write(CUShort(text.Length)) : w.Write(text)
                    End If
                ElseIf IsDBNull(row(i)) Then
                    w.Write(CByte(0))
                Else
                    w.Write(sizes(i))
                    If types(i) = FloatN Then
                        w.Write(CDbl(row(i)))
                    ElseIf sizes(i) = 4 Then
                        w.Write(CInt(row(i)))
                    Else
                        w.Write(CLng(row(i)))
                    End If
                End If
            Next
        Next
        Return rows.Count
    End Function

    Private Sub WriteDone(w As BinaryWriter, token As Byte, status As UShort, command As UShort, count As Long)
        w.Write(token) : w.Write(status) : w.Write(command) : w.Write(count)
    End Sub

    ''' <summary>An ERROR token (severity 16), which SqlClient raises as a SqlException.</summary>
    Private Sub WriteError(w As BinaryWriter, message As String)
        Dim text = Encoding.Unicode.GetBytes(message)
        w.Write(CByte(&HAA))
        w.Write(CUShort(4 + 1 + 1 + 2 + text.Length + 1 + 1 + 4))
        w.Write(50000) : w.Write(CByte(1)) : w.Write(CByte(16))
        w.Write(CUShort(message.Length)) : w.Write(text)
        w.Write(CByte(0)) : w.Write(CByte(0)) : w.Write(0)
    End Sub

End Module
