' The TDS side of the SQL Server stand-in: one client connection, from PRELOGIN to its last
' request, without encryption. Results go back with their column types: int, bit, datetime, and
' text of any length (nvarchar(max)).
Imports System.Globalization

Public Class Session
    Private ReadOnly stream As Stream
    Public ReadOnly Database As New Catalog()
    Private packetId As Byte
    Private ReadOnly reply As New MemoryStream()
    Private ReadOnly output As New BinaryWriter(reply)
    ''' <summary>SQL_Latin1_General_CP1_CI_AS, the server's default collation.</summary>
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Public Sub New(stream As Stream)
        Me.stream = stream
    End Sub

    Public Sub Serve()
        Do
            Dim type As Byte
            Dim message = Receive(type)
            Select Case type
                Case &H12 ' PRELOGIN: version 16, encryption not supported, no instance, no MARS
                    output.Write(New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF, 16, 0, 0, 0, 0, 0, 2, 0, 0})
                Case &H10
                    If Not Login(message) Then
                        Send()
                        Return
                    End If
                Case &H1 ' SQL batch: the text follows ALL_HEADERS
                    Dim start = BitConverter.ToInt32(message, 0)
                    Execute(Encoding.Unicode.GetString(message, start, message.Length - start), New Dictionary(Of String, Object))
                Case &H3
                    Rpc(message)
                Case &H6 ' attention
                    Done(&H20, 0, 0)
                Case Else
                    Done(0, 0, 0)
            End Select
            Send()
        Loop
    End Sub

    ''' <summary>Reads one message, packet by packet up to the one marked end of message.</summary>
    Private Function Receive(ByRef type As Byte) As Byte()
        Dim message As New MemoryStream()
        Dim header(7) As Byte
        Do
            stream.ReadExactly(header, 0, 8)
            type = header(0)
            Dim body(header(2) * 256 + header(3) - 9) As Byte
            stream.ReadExactly(body, 0, body.Length)
            message.Write(body, 0, body.Length)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    ''' <summary>Sends the tokens written so far as a tabular result, in packets of 4096 bytes at most.</summary>
    Private Sub Send()
        Dim tokens = reply.ToArray()
        Dim offset = 0
        Do
            ' Packets here never exceed 4096 bytes, and the packet size the client asks for in
            ' LOGIN7 is ignored; SQL Server instead uses the size it agreed on at login.
            Dim size = Math.Min(4088, tokens.Length - offset)
            Dim last = offset + size = tokens.Length
            stream.Write(New Byte() {4, If(last, 1, 0), (size + 8) >> 8, (size + 8) And 255, 0, 51, packetId, 0}, 0, 8)
            stream.Write(tokens, offset, size)
            packetId = (packetId + 1) And 255
            offset += size
        Loop Until offset = tokens.Length
        reply.SetLength(0)
    End Sub

    Private Function Login(message As Byte()) As Boolean
        Dim name = Text(message, 40)
        Dim password = message.Skip(BitConverter.ToUInt16(message, 44)).Take(BitConverter.ToUInt16(message, 46) * 2).
            Select(Function(b) CByte((((b Xor &HA5) << 4) Or ((b Xor &HA5) >> 4)) And 255)).ToArray()
        Dim catalogName = Text(message, 68)
        Dim known As String = Nothing
        If Not Program.Logins.TryGetValue(name, known) OrElse known <> Encoding.Unicode.GetString(password) OrElse
           (catalogName <> "" AndAlso Not Catalog.Exists(catalogName)) Then
            ' A catalog that does not exist gives only error 18456 here, while SQL Server first
            ' reports error 4060, that it cannot open the database, and then the login failure.
            [Error](18456, 14, "Login failed for user '" & name & "'.")
            Done(2, 0, 0)
            Return False
        End If
        If catalogName <> "" Then Database.Use(catalogName)
        output.Write(CByte(&HE3)) ' ENVCHANGE: the database, then the collation
        output.Write(CUShort(3 + 2 * Database.Name.Length + 12))
        output.Write(CByte(1))
        BVarChar(output, Database.Name)
        BVarChar(output, "master")
        output.Write(New Byte() {&HE3, 8, 0, 7, 5})
        output.Write(Collation)
        output.Write(CByte(0))
        ' In LOGINACK, SQL Server names itself Microsoft SQL Server, while this stub gives its own
        ' name.
        Dim product = "SQL Server stand-in"
        output.Write(CByte(&HAD))
        output.Write(CUShort(10 + 2 * product.Length))
        output.Write(New Byte() {1, &H74, 0, 0, 4})
        BVarChar(output, product)
        output.Write(New Byte() {16, 0, 0, 0})
        Done(0, 0, 0)
        Return True
    End Function

    ''' <summary>A LOGIN7 text field: its offset and length in characters stand at the given place.</summary>
    Private Shared Function Text(message As Byte(), at As Integer) As String
        Return Encoding.Unicode.GetString(message, BitConverter.ToUInt16(message, at), BitConverter.ToUInt16(message, at + 2) * 2)
    End Function

    ''' <summary>A B_VARCHAR: the length in characters in one byte, then UCS-2.</summary>
    Private Shared Sub BVarChar(w As BinaryWriter, value As String)
        w.Write(CByte(value.Length))
        w.Write(Encoding.Unicode.GetBytes(value))
    End Sub

    ''' <summary>An RPC call of sp_executesql: the statement, the parameters' declarations, then their values.</summary>
    Private Sub Rpc(message As Byte())
        ' Every RPC is run as sp_executesql, and the procedure's name or id and the option flags
        ' are skipped unread; SQL Server instead calls the procedure that the request names.
        Dim at = BitConverter.ToInt32(message, 0)
        Dim nameLength = BitConverter.ToUInt16(message, at)
        at += If(nameLength = &HFFFF, 4, 2 + nameLength * 2) + 2
        Dim names As New List(Of String)
        Dim values As New List(Of Object)
        Do While at < message.Length
            names.Add(Encoding.Unicode.GetString(message, at + 1, message(at) * 2))
            at += 2 + message(at) * 2
            values.Add(Value(message, at))
        Loop
        Dim parameters As New Dictionary(Of String, Object)
        For i = 2 To names.Count - 1
            parameters(names(i)) = values(i)
        Next
        Execute(values(0), parameters)
    End Sub

    ''' <summary>Reads a parameter's TYPE_INFO and value: numbers, and strings of any length.</summary>
    Private Shared Function Value(message As Byte(), ByRef at As Integer) As Object
        Dim type = message(at)
        Select Case type
            Case &H26, &H68, &H6D ' INTN, BITN, FLTN
                Dim length = message(at + 2)
                at += 3 + length
                If length = 0 Then Return Nothing
                If type = &H68 Then Return message(at - 1) <> 0
                If type = &H6D Then Return If(length = 4, BitConverter.ToSingle(message, at - 4), BitConverter.ToDouble(message, at - 8))
                Return If(length = 1, message(at - 1), If(length = 2, BitConverter.ToInt16(message, at - 2), If(length = 4, BitConverter.ToInt32(message, at - 4), BitConverter.ToInt64(message, at - 8))))
            Case &HE7, &HEF, &HA7, &HAF ' NVARCHAR, NCHAR, VARCHAR, CHAR: max length and collation, then the value
                Dim encoding = If(type = &HE7 OrElse type = &HEF, System.Text.Encoding.Unicode, System.Text.Encoding.Latin1)
                Dim max = BitConverter.ToUInt16(message, at + 1)
                at += 8
                Dim bytes As New MemoryStream()
                If max = &HFFFF Then ' PLP: total length, then chunks up to one of length 0
                    If BitConverter.ToUInt64(message, at) = ULong.MaxValue Then
                        at += 8
                        Return Nothing
                    End If
                    at += 8
                    Do
                        Dim chunk = BitConverter.ToInt32(message, at)
                        bytes.Write(message, at + 4, chunk)
                        at += 4 + chunk
                        If chunk = 0 Then Exit Do
                    Loop
                Else
                    Dim length = BitConverter.ToUInt16(message, at)
                    at += 2
                    If length = &HFFFF Then Return Nothing
                    bytes.Write(message, at, length)
                    at += length
                End If
                Return encoding.GetString(bytes.ToArray())
        End Select
        ' Parameters of other types, such as datetime or decimal, are refused here, though SQL
        ' Server takes them.
        Throw New NotSupportedException("Parameters of TDS type " & type & " are not supported.")
    End Function

    ''' <summary>Runs a batch and writes its result sets, its affected-row count, or its error.</summary>
    Private Sub Execute(sql As String, parameters As Dictionary(Of String, Object))
        Try
            Dim affected = -1
            Using reader = Database.Execute(sql, parameters)
                If reader IsNot Nothing Then
                    Do
                        If reader.FieldCount > 0 Then Results(reader)
                    Loop While reader.NextResult()
                    affected = reader.RecordsAffected
                End If
            End Using
            Done(If(affected >= 0, &H10, 0), 0, Math.Max(affected, 0))
        Catch ex As Exception When Not TypeOf ex Is IOException
            ' Every failure, including SQLite's own, is reported as error 50000 at severity 16,
            ' the number SQL Server uses for RAISERROR messages, instead of SQL Server's own error
            ' number for that fault.
            [Error](50000, 16, ex.Message)
            Done(2, 0, 0)
        End Try
    End Sub

    ''' <summary>COLMETADATA, a ROW for each row, and a DONE with the count.</summary>
    Private Sub Results(reader As SqliteDataReader)
        Dim kinds(reader.FieldCount - 1) As String
        For i = 0 To kinds.Length - 1
            Dim declared = ""
            Try
                declared = reader.GetDataTypeName(i).ToLowerInvariant()
            Catch ex As InvalidOperationException
            End Try
            ' Only four column types come back, so a declared bigint becomes int and float or
            ' decimal becomes text; SQL Server reports each column's own type.
            kinds(i) = If(declared.Contains("bit"), "bit", If(declared.Contains("date"), "datetime", If(declared.Contains("int"), "int", If(declared = "", "", "text"))))
        Next
        Dim rows As New List(Of Object())
        While reader.Read()
            Dim row(kinds.Length - 1) As Object
            reader.GetValues(row)
            rows.Add(row)
        End While
        output.Write(CByte(&H81))
        output.Write(CUShort(kinds.Length))
        For i = 0 To kinds.Length - 1
            ' A column of an expression is int when all its values are whole numbers, else text.
            If kinds(i) = "" Then kinds(i) = If(rows.All(Function(r) TypeOf r(i) Is Long OrElse TypeOf r(i) Is DBNull), "int", "text")
            output.Write(0UI)
            output.Write(CUShort(1))
            Select Case kinds(i)
                Case "int" : output.Write(New Byte() {&H26, 4})
                Case "bit" : output.Write(New Byte() {&H68, 1})
                Case "datetime" : output.Write(New Byte() {&H6F, 8})
                Case Else
                    output.Write(New Byte() {&HE7, &HFF, &HFF})
                    output.Write(Collation)
            End Select
            BVarChar(output, reader.GetName(i))
        Next
        For Each row In rows
            output.Write(CByte(&HD1))
            For i = 0 To kinds.Length - 1
                If TypeOf row(i) Is DBNull Then
                    If kinds(i) = "text" Then output.Write(ULong.MaxValue) Else output.Write(CByte(0))
                    Continue For
                End If
                Select Case kinds(i)
                    Case "int"
                        output.Write(CByte(4))
                        output.Write(Convert.ToInt32(row(i)))
                    Case "bit"
                        output.Write(CByte(1))
                        output.Write(CByte(If(Convert.ToInt64(row(i)) <> 0, 1, 0)))
                    Case "datetime"
                        Dim time = DateTime.Parse(Convert.ToString(row(i), CultureInfo.InvariantCulture), CultureInfo.InvariantCulture)
                        output.Write(CByte(8))
                        output.Write(CInt((time.Date - New DateTime(1900, 1, 1)).TotalDays))
                        output.Write(CInt(Math.Round(time.TimeOfDay.TotalMilliseconds * 0.3)))
                    Case Else
                        Dim bytes = Encoding.Unicode.GetBytes(Convert.ToString(row(i), CultureInfo.InvariantCulture))
                        output.Write(CULng(bytes.Length))
                        If bytes.Length > 0 Then
                            output.Write(bytes.Length)
                            output.Write(bytes)
                        End If
                        output.Write(0)
                End Select
            Next
        Next
        Done(&H11, &HC1, rows.Count)
    End Sub

    Private Sub Done(status As Integer, command As Integer, count As Long)
        output.Write(CByte(&HFD))
        output.Write(CUShort(status))
        output.Write(CUShort(command))
        output.Write(CULng(count))
    End Sub

    Private Sub [Error](number As Integer, severity As Byte, message As String)
        output.Write(CByte(&HAA))
        output.Write(CUShort(4 + 1 + 1 + 2 + message.Length * 2 + 1 + 2 * 9 + 1 + 4))
        output.Write(number)
        output.Write(CByte(1))
        output.Write(severity)
        output.Write(CUShort(message.Length))
        output.Write(Encoding.Unicode.GetBytes(message))
        BVarChar(output, "127.0.0.1")
        output.Write(CByte(0))
        output.Write(1)
    End Sub
End Class
