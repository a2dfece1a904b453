' Stand-in for SQL Server: speaks just enough TDS 7.4 for Mono's SqlClient (PRELOGIN without TLS, LOGIN7,
' SQL batch, RPC sp_executesql, ATTENTION) and runs the T-SQL on SQLite after a few textual translations.
' Usage: dotnet SqlServerStandIn.dll --port N --data FILE --schema SCRIPT
' (or SQLSTANDIN_PORT / SQLSTANDIN_DATA / SQLSTANDIN_SCHEMA). FILE is attached as schema "dbo"; when it does
' not exist it is created by running SCRIPT (batches separated by lines holding only GO).

Module Program
    ' SQL_Latin1_General_CP1_CI_AS
    ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    ReadOnly Epoch As New DateTime(1900, 1, 1)
    Const DateFormat As String = "yyyy-MM-dd HH:mm:ss"
    ' String literals, [names] and comments: the translations below never look inside them.
    Const Opaque As String = "'(?:[^']|'')*'|\[[^\]]*\]|--[^\n]*|/\*[\s\S]*?\*/"
    Const Lead As String = "^(?:\s|--[^\n]*|/\*[\s\S]*?\*/)*"
    Dim DataFile As String

    ' How a result column is sent back.
    Enum Kind
        Int4
        Int8
        Bit
        Float
        DateTime
        [Decimal]
        NVarChar
        NVarCharMax
    End Enum

    Function Setting(args As String(), name As String) As String
        Dim i = Array.IndexOf(args, "--" & name)
        If i >= 0 AndAlso i + 1 < args.Length Then Return args(i + 1)
        Return Environment.GetEnvironmentVariable("SQLSTANDIN_" & name.ToUpperInvariant())
    End Function

    Function Main(args As String()) As Integer
        Dim port = Integer.Parse(If(Setting(args, "port"), "1433"))
        DataFile = Path.GetFullPath(If(Setting(args, "data"), "standin.db"))
        If Not File.Exists(DataFile) Then
            Dim schema = Setting(args, "schema")
            Dim failure As String = Nothing
            Using db = OpenDatabase()
                Dim w As New BinaryWriter(New MemoryStream())
                For Each batch In Regex.Split(If(schema Is Nothing, "", File.ReadAllText(schema)), "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                    failure = RunSql(db, batch, Nothing, w, &HFD)
                    If failure IsNot Nothing Then Exit For
                Next
            End Using
            If failure IsNot Nothing Then
                File.Delete(DataFile)
                Console.Error.WriteLine("schema script failed: " & failure)
                Return 1
            End If
        End If
        Using db = OpenDatabase()
            Using cmd = db.CreateCommand()
                cmd.CommandText = "PRAGMA dbo.journal_mode=WAL"
                cmd.ExecuteNonQuery()
            End Using
        End Using
        ' This binds only the loopback address, so only this machine can connect, unlike SQL
        ' Server, which can accept remote clients.
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1:" & port)
        Do
            Dim client = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Serve(client)) With {.IsBackground = True}
            t.Start()
        Loop
    End Function

    Function OpenDatabase() As SqliteConnection
        Dim db As New SqliteConnection("Data Source=:memory:;Pooling=False")
        db.Open()
        Using cmd = db.CreateCommand()
            cmd.CommandText = "ATTACH DATABASE @f AS dbo; PRAGMA busy_timeout=10000"
            cmd.Parameters.AddWithValue("@f", DataFile)
            cmd.ExecuteNonQuery()
        End Using
        Return db
    End Function

    ' ---- TDS transport ----

    Function ReadExactly(s As Stream, n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Dim got = 0
        While got < n
            Dim k = s.Read(b, got, n - got)
            If k = 0 Then Return Nothing
            got += k
        End While
        Return b
    End Function

    ' One message (one or more packets up to end-of-message); Nothing when the client has gone.
    Function ReadMessage(s As Stream, ByRef type As Byte) As Byte()
        Dim body As New MemoryStream()
        Do
            Dim h = ReadExactly(s, 8)
            If h Is Nothing Then Return Nothing
            type = h(0)
            Dim part = ReadExactly(s, (CInt(h(2)) << 8 Or h(3)) - 8)
            If part Is Nothing Then Return Nothing
            body.Write(part, 0, part.Length)
            If (h(1) And 1) <> 0 Then Return body.ToArray()  ' other status bits (RESETCONNECTION) need nothing here
        Loop
    End Function

    Sub Send(s As Stream, payload As Byte(), packetSize As Integer)
        Dim offset = 0, id = 1
        Do
            Dim n = Math.Min(packetSize - 8, payload.Length - offset)
            Dim last = offset + n >= payload.Length
            Dim len = n + 8
            s.Write({4, CByte(If(last, 1, 0)), CByte(len >> 8), CByte(len And &HFF), 0, 51, CByte(id And &HFF), 0}, 0, 8)
            s.Write(payload, offset, n)
            offset += n
            id += 1
            If last Then Exit Do
        Loop
        s.Flush()
    End Sub

    Sub Serve(client As TcpClient)
        Try
            Using c = client, s = client.GetStream(), db = OpenDatabase()
                Dim packetSize = 4096
                Do
                    Dim type As Byte
                    Dim body = ReadMessage(s, type)
                    If body Is Nothing Then Exit Do
                    Dim ms As New MemoryStream()
                    Dim w As New BinaryWriter(ms)
                    Select Case type
                        Case 18 ' PRELOGIN: VERSION and ENCRYPTION = not supported
                            w.Write(New Byte() {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, &HFF, 11, 0, 0, 0, 0, 0, 2})
                        Case 16 ' LOGIN7: any user and password
                            Dim asked = BitConverter.ToInt32(body, 8)
                            If asked >= 512 AndAlso asked <= 32767 Then packetSize = asked
                            Dim database = Encoding.Unicode.GetString(body, BitConverter.ToUInt16(body, 68), BitConverter.ToUInt16(body, 70) * 2)
                            If database = "" Then database = "master"
                            Const prog As String = "SqlServerStandIn"
                            w.Write(CByte(&HAD))
                            w.Write(CUShort(1 + 4 + 1 + prog.Length * 2 + 4))
                            w.Write(New Byte() {1, &H74, 0, 0, 4})
                            BVarChar(w, prog)
                            w.Write(New Byte() {11, 0, 0, 0})
                            EnvChange(w, 1, StrBytes(database), StrBytes("master"))
                            EnvChange(w, 7, {5, 9, 4, &HD0, 0, &H34}, {0})
                            EnvChange(w, 4, StrBytes(packetSize.ToString()), StrBytes("4096"))
                            Done(w, &HFD, 0, 0, 0)
                        Case 1 ' SQL batch: ALL_HEADERS, then the text
                            Dim skip = BitConverter.ToInt32(body, 0)
                            RunSql(db, Encoding.Unicode.GetString(body, skip, body.Length - skip), Nothing, w, &HFD)
                        Case 3 ' RPC
                            Rpc(db, body, w)
                        Case 6 ' ATTENTION: nothing is running any more, acknowledge it
                            Done(w, &HFD, &H20, 0, 0)
                        Case Else
                            ErrorToken(w, "request type " & type & " is not supported by the SQL Server stand-in")
                            Done(w, &HFD, 2, 0, 0)
                    End Select
                    Send(s, ms.ToArray(), packetSize)
                Loop
            End Using
        Catch ex As Exception
            ' the client went away, or sent what this stand-in cannot read: drop the connection
        End Try
    End Sub

    ' ---- tokens ----

    Function StrBytes(v As String) As Byte()
        Return {CByte(v.Length)}.Concat(Encoding.Unicode.GetBytes(v)).ToArray()
    End Function

    Sub BVarChar(w As BinaryWriter, v As String)
        w.Write(StrBytes(v))
    End Sub

    Sub EnvChange(w As BinaryWriter, type As Byte, newValue As Byte(), oldValue As Byte())
        w.Write(CByte(&HE3))
        w.Write(CUShort(1 + newValue.Length + oldValue.Length))
        w.Write(type)
        w.Write(newValue)
        w.Write(oldValue)
    End Sub

    ' DONE (FD), DONEPROC (FE) or DONEINPROC (FF); status 1 = more, 2 = error, &H10 = count is valid, &H20 = attention.
    Sub Done(w As BinaryWriter, token As Byte, status As Integer, curCmd As Integer, count As Long)
        w.Write(token)
        w.Write(CUShort(status))
        w.Write(CUShort(curCmd))
        w.Write(count)
    End Sub

    Sub ErrorToken(w As BinaryWriter, message As String)
        Dim server = Environment.MachineName
        w.Write(CByte(&HAA))
        w.Write(CUShort(4 + 1 + 1 + 2 + message.Length * 2 + 1 + server.Length * 2 + 1 + 4))
        w.Write(50000)
        w.Write(New Byte() {1, 16})
        w.Write(CUShort(message.Length))
        w.Write(Encoding.Unicode.GetBytes(message))
        BVarChar(w, server)
        BVarChar(w, "")
        w.Write(1)
    End Sub

    ' ---- running T-SQL ----

    Function Outside(sql As String, pattern As String, replacement As Func(Of Match, String)) As String
        Return Regex.Replace(sql, "(" & Opaque & ")|" & pattern, Function(m) If(m.Groups(1).Success, m.Value, replacement(m)), RegexOptions.IgnoreCase)
    End Function

    ' The T-SQL that SQLite lacks, rewritten; each rule skips literals, [names] and comments.
    Function Translate(sql As String) As String
        sql = Outside(sql, "\bN(?=')", Function(m) "")
        ' Both become last_insert_rowid(), which SQLite keeps per connection. It gives 0 when
        ' nothing was inserted, whereas SCOPE_IDENTITY gives NULL.
        sql = Outside(sql, "@@IDENTITY\b|\bSCOPE_IDENTITY\s*\(\s*\)", Function(m) "last_insert_rowid()")
        ' GETDATE becomes SQLite text in local time with whole seconds, whereas SQL Server returns
        ' a datetime value with fractions of a second.
        sql = Outside(sql, "\bGETDATE\s*\(\s*\)", Function(m) "datetime('now','localtime')")
        sql = Outside(sql, "\bISNULL\s*\(", Function(m) "IFNULL(")
        ' "SET FMTONLY OFF" / "SET NO_BROWSETABLE OFF", which SqlClient appends without a ";", do nothing here
        sql = Outside(sql, "\bSET\s+\w+\s+(ON|OFF)\b", Function(m) "")
        ' nvarchar(max) -> nvarchar (SQLite takes only numbers as a type's size)
        sql = Outside(sql, "\s*\(\s*max\s*\)", Function(m) "")
        ' "int IDENTITY(1,1) NOT NULL PRIMARY KEY" -> "INTEGER PRIMARY KEY AUTOINCREMENT NOT NULL"
        sql = Outside(sql, "\b\w+\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)(?<rest>[^,()]*)",
            Function(m) "INTEGER PRIMARY KEY AUTOINCREMENT" & Regex.Replace(m.Groups("rest").Value, "\bPRIMARY\s+KEY(\s+(NON)?CLUSTERED)?", "", RegexOptions.IgnoreCase))
        ' a table created without a schema goes into the data file too
        sql = Outside(sql, "\bCREATE\s+TABLE\s+(?!\[?dbo\]?\.)", Function(m) m.Value & "[dbo].")
        ' SELECT [DISTINCT] TOP n ... -> SELECT [DISTINCT] ... LIMIT n, at the end of that (sub)query
        Do
            Dim top As Match = Nothing
            ' Only a literal count is rewritten. TOP (@n) reaches SQLite unchanged and fails
            ' there, though SQL Server accepts it.
            For Each m As Match In Regex.Matches(sql, "(" & Opaque & ")|\bSELECT(\s+DISTINCT)?\s+TOP\s*(\(\s*)?(\d+)(\s*\))?", RegexOptions.IgnoreCase)
                If Not m.Groups(1).Success Then top = m : Exit For
            Next
            If top Is Nothing Then Exit Do
            Dim after = top.Index + top.Length, endAt = sql.Length, depth = 0
            Dim p = New Regex(Opaque & "|[()]").Match(sql, after)
            While p.Success
                If p.Value = "(" Then
                    depth += 1
                ElseIf p.Value = ")" Then
                    depth -= 1
                    If depth < 0 Then endAt = p.Index : Exit While
                End If
                p = p.NextMatch()
            End While
            sql = sql.Substring(0, top.Index) & "SELECT" & top.Groups(2).Value & sql.Substring(after, endAt - after) &
                vbLf & "LIMIT " & top.Groups(4).Value & sql.Substring(endAt)
        Loop
        Return sql
    End Function

    ' Runs each statement of sql (split at ";"), writing its results and a DONE token (doneToken) for each.
    ' Stops at the first failure: writes ERROR and a DONE with the error flag, and returns the message.
    ' DONE (FD) marks the last one final; DONEINPROC (FF) always says more, DONEPROC follows.
    Function RunSql(db As SqliteConnection, sql As String, params As List(Of SqliteParameter), w As BinaryWriter, doneToken As Byte) As String
        Dim statements As New List(Of String)
        Dim start = 0
        For Each m As Match In Regex.Matches(sql, Opaque & "|;")
            If m.Value = ";" Then statements.Add(sql.Substring(start, m.Index - start)) : start = m.Index + 1
        Next
        statements.Add(sql.Substring(start))
        statements = statements.Where(Function(st) Not Regex.IsMatch(st, Lead & "$")).ToList()
        If statements.Count = 0 AndAlso doneToken = &HFD Then Done(w, &HFD, 0, 0, 0)
        For i = 0 To statements.Count - 1
            Dim statement = Translate(statements(i))
            Dim more = If(doneToken = &HFD AndAlso i = statements.Count - 1, 0, 1)
            Dim verb = Regex.Match(statement, Lead & "(\w+)").Groups(1).Value.ToUpperInvariant()
            ' Skipping SET includes SET NOCOUNT ON, so row counts still come back in DONE. SQL
            ' Server with NOCOUNT ON leaves the count out.
            If verb = "SET" OrElse verb = "" Then Done(w, doneToken, more, 0, 0) : Continue For ' SET NOCOUNT, TEXTSIZE ...: nothing to do
            Try
                Using cmd = db.CreateCommand()
                    cmd.CommandText = statement
                    If params IsNot Nothing Then
                        For Each p In params
                            cmd.Parameters.Add(New SqliteParameter(p.ParameterName, p.Value))
                        Next
                    End If
                    Using r = cmd.ExecuteReader()
                        If r.FieldCount > 0 Then
                            Done(w, doneToken, more Or &H10, &HC1, WriteResult(db, statement, r, w))
                        Else
                            Dim curCmd = Array.IndexOf({"INSERT", "DELETE", "UPDATE"}, verb)
                            Done(w, doneToken, more Or If(curCmd >= 0, &H10, 0), If(curCmd >= 0, &HC3 + curCmd, 0), Math.Max(r.RecordsAffected, 0))
                        End If
                    End Using
                End Using
            Catch ex As Exception
                ErrorToken(w, ex.Message)
                Done(w, doneToken, 2 Or If(doneToken = &HFD, 0, 1), 0, 0)
                Return ex.Message
            End Try
        Next
        Return Nothing
    End Function

    ' COLMETADATA and ROW tokens for one result set; returns the row count.
    Function WriteResult(db As SqliteConnection, statement As String, r As SqliteDataReader, w As BinaryWriter) As Long
        Dim n = r.FieldCount
        ' the declared types with their sizes ("decimal(18,2)"), which the reader's GetDataTypeName leaves out
        Dim declared(n - 1) As String
        Dim stmt As SQLitePCL.sqlite3_stmt = Nothing
        If SQLitePCL.raw.sqlite3_prepare_v2(db.Handle, statement, stmt) = 0 Then
            For i = 0 To n - 1
                declared(i) = SQLitePCL.raw.sqlite3_column_decltype(stmt, i).utf8_to_string()
            Next
        End If
        stmt?.Dispose()
        Dim rows As New List(Of Object())
        While r.Read()
            Dim row(n - 1) As Object
            r.GetValues(row)
            rows.Add(row)
        End While
        Dim kinds(n - 1) As Kind, precision(n - 1) As Byte, scale(n - 1) As Byte
        For i = 0 To n - 1
            Dim col = i
            Dim values = rows.Select(Function(row) row(col)).Where(Function(v) v IsNot DBNull.Value).ToList()
            Dim m = Regex.Match(If(declared(i), "").ToLowerInvariant(), "^\s*(\w+)\s*(?:\(\s*(\d+)\s*(?:,\s*(\d+)\s*)?\))?")
            Dim type = m.Groups(1).Value
            precision(i) = 18
            Select Case type
                Case "int", "integer", "smallint", "tinyint" : kinds(i) = Kind.Int4
                Case "bigint" : kinds(i) = Kind.Int8
                Case "bit" : kinds(i) = Kind.Bit
                ' date and datetime2 columns are sent as the older datetime type, not as their own
                ' types as SQL Server would send them.
                Case "datetime", "smalldatetime", "date", "datetime2" : kinds(i) = Kind.DateTime
                Case "float", "real", "double" : kinds(i) = Kind.Float
                Case "decimal", "numeric", "money", "smallmoney"
                    kinds(i) = Kind.Decimal
                    ' Money columns come back as decimal(19,4) rather than as the money type that
                    ' SQL Server would report.
                    If type.EndsWith("money") Then scale(i) = 4 : precision(i) = 19
                    If m.Groups(2).Success Then precision(i) = CByte(Math.Min(38, CInt(m.Groups(2).Value)))
                    If m.Groups(3).Success Then scale(i) = CByte(m.Groups(3).Value)
                Case "text", "ntext" : kinds(i) = Kind.NVarCharMax
                Case "nvarchar", "varchar" : kinds(i) = If(m.Groups(2).Success, Kind.NVarChar, Kind.NVarCharMax)
                Case ""  ' an expression: from its value
                    Dim first = values.FirstOrDefault()
                    If TypeOf first Is Long Then
                        kinds(i) = If(values.All(Function(v) CLng(v) >= Integer.MinValue AndAlso CLng(v) <= Integer.MaxValue), Kind.Int4, Kind.Int8)
                    ElseIf TypeOf first Is Double Then
                        kinds(i) = Kind.Float
                    Else
                        kinds(i) = Kind.NVarChar
                    End If
                Case Else : kinds(i) = Kind.NVarChar
            End Select
            If kinds(i) = Kind.NVarChar AndAlso values.Any(Function(v) Convert.ToString(v).Length > 4000) Then kinds(i) = Kind.NVarCharMax
        Next
        ' COLMETADATA
        w.Write(CByte(&H81))
        w.Write(CUShort(n))
        For i = 0 To n - 1
            w.Write(0) ' user type
            ' Every column is flagged nullable, and every short string column is sent as nvarchar
            ' of 8000 bytes whatever its declared size. SQL Server reports each column's own
            ' nullability and length.
            w.Write(CUShort(1)) ' nullable
            Select Case kinds(i)
                Case Kind.Int4 : w.Write(New Byte() {&H26, 4})
                Case Kind.Int8 : w.Write(New Byte() {&H26, 8})
                Case Kind.Bit : w.Write(New Byte() {&H68, 1})
                Case Kind.Float : w.Write(New Byte() {&H6D, 8})
                Case Kind.DateTime : w.Write(New Byte() {&H6F, 8})
                Case Kind.Decimal : w.Write(New Byte() {&H6A, 17, precision(i), scale(i)})
                Case Kind.NVarChar : w.Write(CByte(&HE7)) : w.Write(CUShort(8000)) : w.Write(Collation)
                Case Kind.NVarCharMax : w.Write(CByte(&HE7)) : w.Write(UShort.MaxValue) : w.Write(Collation)
            End Select
            Dim name = r.GetName(i)
            BVarChar(w, If(name.Length > 128, name.Substring(0, 128), name))
        Next
        For Each row In rows
            w.Write(CByte(&HD1))
            For i = 0 To n - 1
                w.Write(ValueBytes(kinds(i), scale(i), row(i)))
            Next
        Next
        Return rows.Count
    End Function

    ' One value of a ROW, with its length prefix; a value that does not convert to the column's type is sent as NULL.
    Function ValueBytes(k As Kind, scale As Byte, v As Object) As Byte()
        Dim ms As New MemoryStream()
        Dim w As New BinaryWriter(ms)
        Try
            If v Is DBNull.Value Then Throw New InvalidCastException()
            Select Case k
                Case Kind.Int4 : w.Write(CByte(4)) : w.Write(Convert.ToInt32(v))
                Case Kind.Int8 : w.Write(CByte(8)) : w.Write(Convert.ToInt64(v))
                Case Kind.Bit : w.Write(CByte(1)) : w.Write(Convert.ToDouble(v, Globalization.CultureInfo.InvariantCulture) <> 0)
                Case Kind.Float : w.Write(CByte(8)) : w.Write(Convert.ToDouble(v, Globalization.CultureInfo.InvariantCulture))
                Case Kind.DateTime
                    Dim d = DateTime.Parse(CStr(v), Globalization.CultureInfo.InvariantCulture)
                    w.Write(CByte(8))
                    w.Write((d.Date - Epoch).Days)
                    w.Write(CUInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3)))
                Case Kind.Decimal
                    Dim d = Convert.ToDecimal(v, Globalization.CultureInfo.InvariantCulture)
                    Dim bits = Decimal.GetBits(Decimal.Round(Math.Abs(d) * CDec(Math.Pow(10, scale)), MidpointRounding.AwayFromZero))
                    w.Write(CByte(17))
                    w.Write(CByte(If(d < 0, 0, 1)))
                    w.Write(bits(0)) : w.Write(bits(1)) : w.Write(bits(2)) : w.Write(0)
                Case Kind.NVarChar
                    Dim b = Encoding.Unicode.GetBytes(Convert.ToString(v, Globalization.CultureInfo.InvariantCulture))
                    w.Write(CUShort(b.Length)) : w.Write(b)
                Case Kind.NVarCharMax ' PLP: total length, one chunk, terminator
                    Dim b = Encoding.Unicode.GetBytes(Convert.ToString(v, Globalization.CultureInfo.InvariantCulture))
                    w.Write(CULng(b.Length))
                    If b.Length > 0 Then w.Write(b.Length) : w.Write(b)
                    w.Write(0)
            End Select
        Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException
            ms.SetLength(0)
            Select Case k
                Case Kind.NVarChar : w.Write(UShort.MaxValue)
                Case Kind.NVarCharMax : w.Write(ULong.MaxValue)
                Case Else : w.Write(CByte(0))
            End Select
        End Try
        Return ms.ToArray()
    End Function

    ' ---- RPC ----

    Sub Rpc(db As SqliteConnection, body As Byte(), w As BinaryWriter)
        Dim r As New BinaryReader(New MemoryStream(body))
        r.ReadBytes(r.ReadInt32() - 4) ' ALL_HEADERS
        Dim nameLength = r.ReadUInt16()
        Dim proc = If(nameLength = &HFFFF, "#" & r.ReadUInt16(), Encoding.Unicode.GetString(r.ReadBytes(nameLength * 2)))
        r.ReadUInt16() ' option flags
        Dim values As New List(Of SqliteParameter)
        Try
            While r.BaseStream.Position < body.Length
                Dim name = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
                r.ReadByte() ' status flags
                values.Add(New SqliteParameter(name, ReadValue(r)))
            End While
            ' Only sp_executesql is accepted, by name or as procedure ID 10. SQL Server runs any
            ' stored procedure named here.
            If Not (proc = "#10" OrElse proc.ToLowerInvariant().EndsWith("sp_executesql")) Then Throw New NotSupportedException("procedure " & proc & " is not supported by the SQL Server stand-in")
        Catch ex As NotSupportedException
            ErrorToken(w, ex.Message)
            Done(w, &HFE, 2, 0, 0)
            Return
        End Try
        If RunSql(db, CStr(values(0).Value), values.Skip(2).ToList(), w, &HFF) Is Nothing Then
            ' The return status is always 0 and output parameters are never sent back, unlike in
            ' SQL Server.
            w.Write(CByte(&H79)) : w.Write(0) ' RETURNSTATUS
            Done(w, &HFE, 0, 0, 0)
        Else
            Done(w, &HFE, 2, 0, 0)
        End If
    End Sub

    ' One RPC parameter: TYPE_INFO, then the value; dates become 'yyyy-MM-dd HH:mm:ss' text.
    Function ReadValue(r As BinaryReader) As Object
        Dim type = r.ReadByte()
        Select Case type
            Case &H26, &H68, &H6D, &H6F, &H6E, &H24 ' INTN BITN FLTN DATETIMEN MONEYN GUID
                r.ReadByte()
                Dim n = r.ReadByte()
                If n = 0 Then Return DBNull.Value
                Dim b = r.ReadBytes(n)
                Select Case type
                    Case &H26 : Return If(n = 1, CLng(b(0)), If(n = 2, BitConverter.ToInt16(b, 0), If(n = 4, BitConverter.ToInt32(b, 0), BitConverter.ToInt64(b, 0))))
                    Case &H68 : Return If(b(0) <> 0, 1L, 0L)
                    Case &H6D : Return If(n = 4, CDbl(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
                    Case &H6F
                        Dim d = If(n = 4, Epoch.AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2)),
                                          Epoch.AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(b, 4) / 0.3)))
                        ' This format drops fractions of a second from datetime parameters,
                        ' whereas SQL Server keeps them to about 1/300 s.
                        Return d.ToString(DateFormat, Globalization.CultureInfo.InvariantCulture)
                    Case &H6E : Return If(n = 4, BitConverter.ToInt32(b, 0), (CLng(BitConverter.ToInt32(b, 0)) << 32) Or BitConverter.ToUInt32(b, 4)) / 10000.0
                    Case Else : Return New Guid(b).ToString()
                End Select
            Case &H6A, &H6C ' DECIMALN NUMERICN
                r.ReadByte()
                r.ReadByte()
                Dim scale = r.ReadByte()
                Dim n = r.ReadByte()
                If n = 0 Then Return DBNull.Value
                Dim sign = r.ReadByte()
                ' Decimal parameters go through Double, so digits beyond about 15 significant ones
                ' are lost. SQL Server keeps the exact value.
                Dim magnitude = CDbl(New BigInteger(r.ReadBytes(n - 1).Concat({CByte(0)}).ToArray())) / Math.Pow(10, scale)
                Return If(sign = 0, -magnitude, magnitude)
            Case &HE7, &HEF, &HA7, &HAF ' NVARCHAR NCHAR VARCHAR CHAR
                Dim maxLength = r.ReadUInt16()
                r.ReadBytes(5) ' collation
                Dim b As Byte()
                If maxLength = &HFFFF Then ' PLP chunks
                    If r.ReadUInt64() = ULong.MaxValue Then Return DBNull.Value
                    Dim all As New MemoryStream()
                    Do
                        Dim chunk = r.ReadInt32()
                        If chunk = 0 Then Exit Do
                        all.Write(r.ReadBytes(chunk))
                    Loop
                    b = all.ToArray()
                Else
                    Dim n = r.ReadUInt16()
                    If n = &HFFFF Then Return DBNull.Value
                    b = r.ReadBytes(n)
                End If
                Return If(type = &HE7 OrElse type = &HEF, Encoding.Unicode, Encoding.Latin1).GetString(b)
            Case &H63, &H23 ' NTEXT TEXT
                r.ReadInt32()
                r.ReadBytes(5) ' collation
                Dim n = r.ReadInt32()
                If n = -1 Then Return DBNull.Value
                Return If(type = &H63, Encoding.Unicode, Encoding.Latin1).GetString(r.ReadBytes(n))
        End Select
        Throw New NotSupportedException("parameter type 0x" & type.ToString("X2") & " is not supported by the SQL Server stand-in")
    End Function
End Module
