' Stand-in for Microsoft SQL Server: a plain TDS listener on 127.0.0.1 (port from the command line)
' that keeps the WELVATO database in one SQLite file (Mono.Data.Sqlite).
' It speaks TDS far enough for SqlClient (Mono's included): pre-login without encryption, LOGIN7 with
' a SQL login or Integrated Security (SPNEGO/NTLM: it answers with an NTLM challenge and checks no
' password), SQL batch, RPC, bulk load, attention. Each SQL batch, and each sp_executesql RPC with its
' parameters bound by name (nvarchar, varchar, int, bigint, bit, float, datetime), runs on the SQLite
' database: its result sets go back as columns and rows (text as nvarchar, int/bigint, bit, float,
' datetime, NULL) with the DONE row count. A leading USE [WELVATO] is dropped, and T-SQL's
' IF [NOT] EXISTS (select ...) BEGIN ... END [ELSE BEGIN ... END] runs the block that the EXISTS picks.
' The T-SQL of the suite's statements on WELVATO tables runs too: getdate, isnull, scope_identity, datediff, convert,
' a bit compared with 'TRUE', + on strings, [WELVATO].[dbo]. names, DELETE without FROM, a SELECT's
' TOP n (as LIMIT n); a decimal parameter, and a date sent as text in this machine's format, are
' bound as such (a batch that DECLAREs variables is still outside).
' Anything SQLite can't run (other T-SQL, system views, msdb, DMVs, other procedures), and bulk
' load, gets a successful empty answer (DONE, no rows); a broken constraint (NOT NULL, key) gets
' SQL Server's error (515, 2627) with SQLite's message.
' A column is typed by its declared type where SQLite gives one (varchar(n) as nvarchar(4000)), else
' by its values. SqlClient's SET FMTONLY and SET NO_BROWSETABLE come out of the batch: FMTONLY ON
' answers with the columns only; NO_BROWSETABLE ON adds TABNAME and COLINFO (each column's table and
' whether it is in the primary key), so SqlCommandBuilder can make its commands. SET SHOWPLAN_ALL
' ON/OFF holds for the connection: while on, statements are not run and the answer is their plan
' (SQLite's EXPLAIN QUERY PLAN as StmtText, StmtId, NodeId, Parent). SET PARSEONLY ON/OFF holds the
' same way: while on, statements are not run; the batch is parsed as T-SQL (ScriptDom's TSql160Parser)
' and the answer is its first syntax error as SQL Server's error 102 (message, line), else DONE alone.
' The database is the file given second on the command line, or WELVATO-<port>.db beside the exe; a
' database without tables first gets WELVATO.sql (the WELVATO tables and the rows the program's own
' table creation inserts).
' Start: mono SqlServerStandIn.exe <port> [database file]
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Microsoft.SqlServer.TransactSql.ScriptDom
Imports Mono.Data.Sqlite

Module SqlServerStandIn
    Dim Db As SqliteConnection
    ' Per connection (each has its own thread): SET SHOWPLAN_ALL, SET PARSEONLY, and browse mode for this batch.
    <ThreadStatic> Dim ShowPlan, ParseOnly, Browse As Boolean

    Sub Main(args As String())
        Dim dbFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WELVATO-" & args(0) & ".db")
        If args.Length > 1 Then dbFile = args(1)
        Db = New SqliteConnection("Data Source=" & dbFile)
        Db.Open()
        Dim cmd As New SqliteCommand("select count(*) from sqlite_master", Db)
        If CLng(cmd.ExecuteScalar()) = 0 Then
            cmd.CommandText = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WELVATO.sql"))
            cmd.ExecuteNonQuery()
        End If
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("SqlServerStandIn listening on 127.0.0.1," & args(0))
        Do
            Dim t As New Thread(AddressOf Serve)
            t.IsBackground = True
            t.Start(listener.AcceptTcpClient())
        Loop
    End Sub

    ' One connection: read each message, answer it, until the client closes.
    Sub Serve(client As Object)
        Try
            Using c As TcpClient = client
                Dim s As NetworkStream = c.GetStream()
                Dim type As Byte
                Dim login As Byte() = Nothing
                Dim msg As Byte() = ReadMessage(s, type)
                Do While msg IsNot Nothing
                    Select Case type
                        Case &H12 ' pre-login
                            Send(s, PreLogin())
                        Case &H10 ' LOGIN7: SSPI data at offset/length 78/80 asks for the NTLM challenge first
                            login = msg
                            If BitConverter.ToUInt16(msg, 80) > 0 Then
                                Send(s, Token(&HED, Challenge(msg)))
                            Else
                                Send(s, LoginAck(login))
                            End If
                        Case &H11 ' SSPI message (NTLM AUTHENTICATE): accepted as it is
                            Send(s, LoginAck(login))
                        Case &H6 ' attention
                            Send(s, Done(&HFD, &H20))
                        Case &H1, &H3 ' SQL batch, RPC
                            Send(s, Answer(type, msg))
                        Case Else ' bulk load, transaction manager ...
                            Send(s, Done(&HFD, 0))
                    End Select
                    msg = ReadMessage(s, type)
                Loop
            End Using
        Catch ex As Exception ' the client went away mid-message
        End Try
    End Sub

    ' A message is one or more packets (8-byte header, big-endian length); the last has status bit 1.
    Function ReadMessage(s As Stream, ByRef type As Byte) As Byte()
        Dim body As New MemoryStream()
        Dim head(7) As Byte
        Do
            If Not ReadFull(s, head, 8) Then Return Nothing
            type = head(0)
            Dim data(head(2) * 256 + head(3) - 9) As Byte
            If (head(1) And &H18) <> 0 Then ShowPlan = False : ParseOnly = False ' the pool's reset of a connection
            If Not ReadFull(s, data, data.Length) Then Return Nothing
            body.Write(data, 0, data.Length)
        Loop Until (head(1) And 1) = 1
        Return body.ToArray()
    End Function

    Function ReadFull(s As Stream, buf As Byte(), count As Integer) As Boolean
        Dim got As Integer = 0
        Do While got < count
            Dim n As Integer = s.Read(buf, got, count - got)
            If n = 0 Then Return False
            got += n
        Loop
        Return True
    End Function

    ' Sends a tabular-result message (type 4) in packets of at most 4096 bytes; the last has status 1.
    Sub Send(s As Stream, data As Byte())
        Dim at As Integer = 0
        Do
            Dim n As Integer = Math.Min(4088, data.Length - at)
            Dim pkt(n + 7) As Byte
            pkt(0) = 4 : pkt(1) = If(at + n = data.Length, 1, 0)
            pkt(2) = CByte(pkt.Length >> 8) : pkt(3) = CByte(pkt.Length And &HFF)
            pkt(6) = 1
            Array.Copy(data, at, pkt, 8, n)
            s.Write(pkt, 0, pkt.Length)
            at += n
        Loop While at < data.Length
    End Sub

    ' A batch (its text after ALL_HEADERS) or an sp_executesql RPC (procedure 10 or by name: the
    ' statement, the declarations, then the parameters) run on the database. Result sets end in
    ' DONE or, in an RPC, DONEINPROC; the answer ends in DONE or DONEPROC with the rows changed.
    Function Answer(type As Byte, msg As Byte()) As Byte()
        Dim last As Byte = If(type = 3, &HFE, &HFD)
        Try
            Dim at As Integer = BitConverter.ToInt32(msg, 0)
            If type = 1 Then Return Run(Encoding.Unicode.GetString(msg, at, msg.Length - at), New Dictionary(Of String, Object), &HFD, last)
            Dim n As Integer = BitConverter.ToUInt16(msg, at)
            Dim proc As String = "sp_executesql"
            If n = &HFFFF Then
                If BitConverter.ToUInt16(msg, at + 2) <> 10 Then proc = ""
                at += 6
            Else
                proc = Encoding.Unicode.GetString(msg, at + 2, 2 * n)
                at += 4 + 2 * n
            End If
            If Not proc.ToLower().EndsWith("sp_executesql") Then Return Done(last, 0)
            Dim names As New List(Of String), values As New List(Of Object)
            Do While at < msg.Length
                names.Add(Encoding.Unicode.GetString(msg, at + 1, 2 * msg(at)))
                at += 2 + 2 * msg(at)
                values.Add(Param(msg, at))
            Loop
            Dim params As New Dictionary(Of String, Object)
            For i As Integer = 2 To values.Count - 1
                params(names(i)) = values(i)
            Next
            Return Run(values(0), params, &HFF, last)
        Catch ex As SqliteException When ex.ErrorCode = SQLiteErrorCode.Constraint ' SQL Server's error: NULL in a NOT NULL column, or a duplicate key
            Return ErrorAnswer(If(ex.Message.Contains("NOT NULL"), 515, 2627), ex.Message, 1, last)
        Catch ex As Exception ' not SQLite's, or a parameter type not read here
            Return Done(last, 0)
        End Try
    End Function

    ' SQL Server's error (severity 16) of the given number, message and line, then a DONE with its error bit.
    Function ErrorAnswer(number As Integer, message As String, line As Integer, last As Byte) As Byte()
        Return Join(Token(&HAA, Join(BitConverter.GetBytes(number), {1, 16}, BitConverter.GetBytes(CUShort(message.Length)), Encoding.Unicode.GetBytes(message),
                                     BVarChar("SqlServerStandIn"), {0}, BitConverter.GetBytes(line))), Done(last, 2))
    End Function

    ' An RPC parameter's TYPE_INFO and value: n/var/char (PLP when its maximum is &HFFFF), then
    ' int, bit, float, datetime and decimal (a length byte before each value; 0 is NULL).
    Function Param(msg As Byte(), ByRef at As Integer) As Object
        Dim type As Byte = msg(at)
        Dim text As Encoding = If(type = &HE7 OrElse type = &HEF, Encoding.Unicode, Encoding.GetEncoding(28591))
        Dim len As Integer
        Select Case type
            Case &HE7, &HEF, &HA7, &HAF
                Dim max As Integer = BitConverter.ToUInt16(msg, at + 1)
                at += 8
                If max = &HFFFF Then
                    at += 8
                    If BitConverter.ToInt64(msg, at - 8) = -1 Then Return DBNull.Value
                    Dim m As New MemoryStream()
                    Do
                        len = BitConverter.ToInt32(msg, at)
                        m.Write(msg, at + 4, len)
                        at += 4 + len
                    Loop While len > 0
                    Return text.GetString(m.ToArray())
                End If
                len = BitConverter.ToUInt16(msg, at)
                at += 2
                If len = &HFFFF Then Return DBNull.Value
                at += len
                Return text.GetString(msg, at - len, len)
            Case &H26, &H68, &H6D, &H6F
                len = msg(at + 2)
                at += 3 + len
                Dim v As Integer = at - len
                If len = 0 Then Return DBNull.Value
                If type = &H6D AndAlso len = 8 Then Return BitConverter.ToDouble(msg, v)
                If type = &H6D Then Return BitConverter.ToSingle(msg, v)
                If type = &H6F AndAlso len = 8 Then Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(msg, v)).AddMilliseconds(BitConverter.ToUInt32(msg, v + 4) * 10 / 3).ToString("yyyy-MM-dd HH:mm:ss.fff")
                If len = 8 Then Return BitConverter.ToInt64(msg, v)
                If len = 4 Then Return BitConverter.ToInt32(msg, v)
                If len = 2 Then Return BitConverter.ToInt16(msg, v)
                If len = 1 Then Return msg(v)
            Case &H6A, &H6C ' decimal, numeric: precision, scale; the value's sign byte and magnitude
                Dim scale As Byte = msg(at + 3), b(15) As Byte
                len = msg(at + 4)
                at += 5 + len
                If len = 0 Then Return DBNull.Value
                Array.Copy(msg, at - len + 1, b, 0, len - 1)
                Return New Decimal(BitConverter.ToInt32(b, 0), BitConverter.ToInt32(b, 4), BitConverter.ToInt32(b, 8), msg(at - len) = 0, scale)
        End Select
        Throw New NotSupportedException("RPC parameter type " & type)
    End Function

    ReadOnly IfExists As New Regex("^\s*if\s+(not\s+)?exists\s*\((.*?)\)\s*begin\b(.*?)\bend\b\s*(else\s+begin\b(.*)\bend\b)?[\s;]*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)

    ' Runs the SQL on the database (after a leading USE [WELVATO]; of an IF [NOT] EXISTS, the block
    ' it picks), one connection for all clients in turn. Each result set goes back as COLMETADATA,
    ' its ROWs and a DONE of type inner with its row count.
    Function Run(sql As String, params As Dictionary(Of String, Object), inner As Byte, last As Byte) As Byte()
        Dim fmtOnly As Boolean = Regex.IsMatch(sql, "\bset\s+fmtonly\s+on\b", RegexOptions.IgnoreCase)
        Browse = Regex.IsMatch(sql, "\bset\s+no_browsetable\s+on\b", RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "\bset\s+(fmtonly|no_browsetable)\s+o(n|ff)\b\s*;?", "", RegexOptions.IgnoreCase)
        Dim plan As Match = Regex.Match(sql, "^\s*set\s+showplan_all\s+(on|off)\b\s*;?", RegexOptions.IgnoreCase)
        If plan.Success Then ShowPlan = plan.Groups(1).Value.ToLower() = "on" : sql = sql.Substring(plan.Length)
        Dim parse As Match = Regex.Match(sql, "^\s*set\s+parseonly\s+(on|off)\b\s*;?", RegexOptions.IgnoreCase)
        If parse.Success Then ParseOnly = parse.Groups(1).Value.ToLower() = "on" : sql = sql.Substring(parse.Length)
        If ParseOnly Then
            Dim errors As IList(Of ParseError) = Nothing
            Call New TSql160Parser(True).Parse(New StringReader(sql), errors)
            Return If(errors.Count = 0, Done(last, &H10), ErrorAnswer(102, errors(0).Message, errors(0).Line, last))
        End If
        sql = Regex.Replace(sql, "^\s*use\s+\[?welvato\]?\s*;?", "", RegexOptions.IgnoreCase)
        Dim out As New MemoryStream()
        SyncLock Db
            Dim m As Match = IfExists.Match(sql)
            If m.Success Then
                Using r As SqliteDataReader = Command(m.Groups(2).Value, params).ExecuteReader()
                    sql = If(r.Read() Xor m.Groups(1).Success, m.Groups(3).Value, m.Groups(5).Value)
                End Using
            End If
            If sql.Trim() = "" Then Return Done(last, &H10)
            If ShowPlan Then sql = Explain(sql, params)
            Using r As SqliteDataReader = Command(sql, params).ExecuteReader(If(fmtOnly, Data.CommandBehavior.SchemaOnly, Data.CommandBehavior.Default))
                Do
                    If r.FieldCount > 0 Then WriteRows(out, r, inner)
                Loop While r.NextResult()
                out.Write(Done(last, &H10, Math.Max(r.RecordsAffected, 0)), 0, 13)
            End Using
        End SyncLock
        Return out.ToArray()
    End Function

    ' SHOWPLAN_ALL's answer instead of running the statements: a row for each statement and, under
    ' it, one for each row of SQLite's EXPLAIN QUERY PLAN (its id and parent, counted from 2 and 1).
    Function Explain(sql As String, ByRef params As Dictionary(Of String, Object)) As String
        Dim rows As New List(Of String), shown As New Dictionary(Of String, Object), n As Integer = 0
        For Each stmt As String In sql.Split(";"c).Where(Function(t) t.Trim() <> "")
            n += 1
            shown("@s" & shown.Count) = stmt.Trim()
            rows.Add("select @s" & shown.Count - 1 & " as StmtText, " & n & " as StmtId, 1 as NodeId, 0 as Parent")
            Using r As SqliteDataReader = Command("explain query plan " & stmt, params).ExecuteReader()
                Do While r.Read()
                    shown("@s" & shown.Count) = "  |--" & r.GetString(3)
                    rows.Add("select @s" & shown.Count - 1 & ", " & n & ", " & r.GetInt64(0) + 1 & ", " & r.GetInt64(1) + 1)
                Loop
            End Using
        Next
        params = shown
        Return String.Join(" union all ", rows)
    End Function

    ' T-SQL of the suite's statements that SQLite can't parse, rewritten: a comparison with 'TRUE' or
    ' 'FALSE' as 1 or 0, + beside a string as ||, isnull as ifnull, scope_identity as last_insert_rowid, datediff's unit and convert's type
    ' as text, [WELVATO].[dbo]. and dbo. dropped from names, DELETE without FROM given it, a SELECT's
    ' TOP n or TOP (n) as LIMIT n at the statement's end. A text parameter that reads as a date
    ' (this machine's format, ISO) is bound as the date in ISO form.
    Function Command(sql As String, params As Dictionary(Of String, Object)) As SqliteCommand
        sql = Regex.Replace(sql, "(?<==\s*)'(true|false)'", Function(m) If(m.Length = 6, "1", "0"), RegexOptions.IgnoreCase)
        sql = Regex.Replace(Regex.Replace(sql, "(?<='\s*)\+|\+(?=\s*')", "||"), "\bisnull\s*\(", "ifnull(", RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "\bscope_identity\s*\(", "last_insert_rowid(", RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "\b(datediff|convert)\s*\(\s*(\w+(\s*\(\w+\))?)\s*,", "$1('$2',", RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "(\[?\bwelvato\]?\.)?\[?\bdbo\]?\.", "", RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "\b(select\s+(distinct\s+)?)top\s*(\(\s*(\d+)\s*\)|(\d+))([^;]*?)\s*(;|$)", "$1$6 limit $4$5$7", RegexOptions.IgnoreCase)
        Command = New SqliteCommand(Regex.Replace(sql, "\bdelete\s+(?!from\b)", "delete from ", RegexOptions.IgnoreCase), Db)
        For Each p As KeyValuePair(Of String, Object) In params
            Dim d As DateTime, v As Object = p.Value
            If TypeOf v Is String AndAlso Regex.IsMatch(v, "^\d+[-/.]\d+[-/.]\d+") AndAlso DateTime.TryParse(v, d) Then v = d.ToString("yyyy-MM-dd HH:mm:ss.fff")
            Command.Parameters.AddWithValue(p.Key, v)
        Next
    End Function

    ' T-SQL's getdate, datediff (in milliseconds, the suite's unit) and convert (style 1 of a date as
    ' mm/dd/yy; otherwise the value) as SQLite functions; dates are text in ISO form.
    <SqliteFunction(Name:="getdate", Arguments:=0, FuncType:=FunctionType.Scalar)>
    Class GetDate : Inherits SqliteFunction
        Public Overrides Function Invoke(a As Object()) As Object
            Return Now.ToString("yyyy-MM-dd HH:mm:ss.fff")
        End Function
    End Class

    <SqliteFunction(Name:="datediff", Arguments:=3, FuncType:=FunctionType.Scalar)>
    Class DateDiff : Inherits SqliteFunction
        Public Overrides Function Invoke(a As Object()) As Object
            Return CLng((ToDate(a(2)) - ToDate(a(1))).TotalMilliseconds)
        End Function
    End Class

    <SqliteFunction(Name:="convert", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Class ConvertTo : Inherits SqliteFunction
        Public Overrides Function Invoke(a As Object()) As Object
            If a.Length > 2 AndAlso a(2).ToString() = "1" Then Return ToDate(a(1)).ToString("MM/dd/yy")
            Return a(1)
        End Function
    End Class

    ' A time alone is on day 0 (as SQL Server's time on 1900-01-01); '' is day 0 at midnight.
    Function ToDate(v As Object) As DateTime
        DateTime.TryParse(v.ToString(), Nothing, Globalization.DateTimeStyles.NoCurrentDateDefault, ToDate)
    End Function

    ' COLMETADATA, a ROW per row and DONE (more, count). Each column's type is its first non-NULL
    ' value's: Boolean as bit, Int32/Int16 as int, Int64 as bigint, Double/Decimal as float,
    ' DateTime as datetime, the rest as nvarchar(max) text; or its declared type's. Columns are
    ' marked updatable; in browse mode TABNAME and COLINFO follow COLMETADATA.
    Sub WriteRows(out As MemoryStream, r As SqliteDataReader, inner As Byte)
        Dim rows As New List(Of Object())
        Do While r.Read()
            Dim row(r.FieldCount - 1) As Object
            r.GetValues(row)
            For i As Integer = 0 To row.Length - 1
                If TypeOf row(i) Is Boolean AndAlso Not row(i) Then row(i) = Bit(r, i)
            Next
            rows.Add(row)
        Loop
        Dim kinds(r.FieldCount - 1) As Byte
        out.Write({&H81, CByte(r.FieldCount), 0}, 0, 3)
        For i As Integer = 0 To r.FieldCount - 1
            kinds(i) = &HE7
            For Each row As Object() In rows
                If Not IsDBNull(row(i)) Then
                    If TypeOf row(i) Is Boolean Then kinds(i) = 1
                    If TypeOf row(i) Is Int32 OrElse TypeOf row(i) Is Int16 Then kinds(i) = 4
                    If TypeOf row(i) Is Int64 Then kinds(i) = 8
                    If TypeOf row(i) Is Double OrElse TypeOf row(i) Is Decimal Then kinds(i) = &H6D
                    If TypeOf row(i) Is DateTime Then kinds(i) = &H6F
                    Exit For
                End If
            Next
            kinds(i) = Declared(r.GetDataTypeName(i), kinds(i))
            Dim info As Byte() = {&HE7, &HFF, &HFF, 9, 4, &HD0, 0, &H34}
            If kinds(i) = 1 Then info = {&H68, 1}
            If kinds(i) = 4 OrElse kinds(i) = 8 Then info = {&H26, kinds(i)}
            If kinds(i) = &H6D OrElse kinds(i) = &H6F Then info = {kinds(i), 8}
            If kinds(i) = &HEF Then info = {&HE7, &H40, &H1F, 9, 4, &HD0, 0, &H34}
            Dim col As Byte() = Join({0, 0, 0, 0, 9, 0}, info, BVarChar(r.GetName(i)))
            out.Write(col, 0, col.Length)
        Next
        If Browse Then WriteBrowse(out, r)
        For Each row As Object() In rows
            out.WriteByte(&HD1)
            For i As Integer = 0 To row.Length - 1
                Dim v As Byte() = Value(kinds(i), row(i))
                out.Write(v, 0, v.Length)
            Next
        Next
        out.Write(Done(inner, &H11, rows.Count), 0, 13)
    End Sub

    ' The type of a column's declared type (SQLite keeps it as written), else the one its values gave.
    ' A length gives &HEF, nvarchar(4000): SqlCommandBuilder takes no (max) column as a key.
    Function Declared(name As String, kind As Byte) As Byte
        If Regex.IsMatch(name, "char\s*\(\s*\d", RegexOptions.IgnoreCase) Then Return &HEF
        Select Case Regex.Replace(name.ToLower(), "\W.*", "")
            Case "bit" : Return 1
            Case "int", "integer" : Return 4
            Case "bigint" : Return 8
            Case "float", "real", "numeric", "decimal" : Return &H6D
            Case "datetime", "date" : Return &H6F
            Case "varchar", "nvarchar", "text" : Return &HE7
        End Select
        Return kind
    End Function

    ' Browse mode (SqlClient's KeyInfo): TABNAME with each base table (one part), then COLINFO with
    ' each column's number, table number (0: none) and status: key 8, expression 4, other name 32.
    Sub WriteBrowse(out As MemoryStream, r As SqliteDataReader)
        Dim tables As New List(Of String), names As New MemoryStream(), cols As New MemoryStream()
        For Each c As Data.DataRow In r.GetSchemaTable().Rows
            Dim table As String = c("BaseTableName").ToString(), name As String = c("BaseColumnName").ToString()
            If table <> "" AndAlso Not tables.Contains(table) Then
                tables.Add(table)
                names.Write(Join({1}, BitConverter.GetBytes(CUShort(table.Length)), Encoding.Unicode.GetBytes(table)), 0, 3 + 2 * table.Length)
            End If
            Dim status As Byte = If(table = "", 4, 0) Or If(c("IsKey"), 8, 0) Or If(name <> "" AndAlso name <> c("ColumnName"), &H20, 0)
            Dim info As Byte() = Join({CByte(c("ColumnOrdinal") + 1), CByte(tables.IndexOf(table) + 1), status}, If((status And &H20) <> 0, BVarChar(name), {}))
            cols.Write(info, 0, info.Length)
        Next
        Dim tokens As Byte() = Join(Token(&HA4, names.ToArray()), Token(&HA5, cols.ToArray()))
        out.Write(tokens, 0, tokens.Length)
    End Sub

    ' A value in a ROW: NULL as length 0 (8 bytes of &HFF in PLP, &HFFFF in nvarchar(4000)), PLP text
    ' as its length, one chunk and the terminator, nvarchar(4000) as its length; datetime as days since 1900 and 1/300 seconds.
    Function Value(kind As Byte, v As Object) As Byte()
        If kind = &HE7 AndAlso IsDBNull(v) Then Return BitConverter.GetBytes(-1L)
        If kind = &HEF AndAlso IsDBNull(v) Then Return {&HFF, &HFF}
        If IsDBNull(v) Then Return {0}
        Select Case kind
            Case 1
                Return {1, If(CBool(v), 1, 0)}
            Case 4
                Return Join({4}, BitConverter.GetBytes(CInt(v)))
            Case 8
                Return Join({8}, BitConverter.GetBytes(CLng(v)))
            Case &H6D
                Return Join({8}, BitConverter.GetBytes(CDbl(v)))
            Case &H6F
                Dim d As DateTime = v
                Return Join({8}, BitConverter.GetBytes((d.Date - New DateTime(1900, 1, 1)).Days), BitConverter.GetBytes(CUInt(d.TimeOfDay.TotalMilliseconds * 3 / 10)))
        End Select
        Dim b As Byte() = Encoding.Unicode.GetBytes(v.ToString())
        If kind = &HEF Then Return Join(BitConverter.GetBytes(CUShort(b.Length)), b)
        If b.Length = 0 Then Return New Byte(11) {}
        Return Join(BitConverter.GetBytes(CLng(b.Length)), BitConverter.GetBytes(b.Length), b, New Byte(3) {})
    End Function

    ' Mono reads text in a bit column (what SQL Server converts to bit, e.g. 'True') as False: such a
    ' value is read as its text; one stored as 0 is False.
    Function Bit(r As SqliteDataReader, i As Integer) As Boolean
        Try
            Return CBool(r.GetString(i))
        Catch ex As InvalidCastException
            Return False
        End Try
    End Function

    ' Pre-login answer: version 16.0.1000, encryption not supported, instance ok, no thread id, no MARS.
    Function PreLogin() As Byte()
        Return {0, 0, 26, 0, 6, 1, 0, 32, 0, 1, 2, 0, 33, 0, 1, 3, 0, 34, 0, 0, 4, 0, 34, 0, 1, &HFF,
                16, 0, 3, &HE8, 0, 0, 2, 0, 0}
    End Function

    ' A token with a 2-byte length before its data (ENVCHANGE, LOGINACK, SSPI).
    Function Token(type As Byte, data As Byte()) As Byte()
        Dim m As New MemoryStream()
        m.WriteByte(type)
        m.Write(BitConverter.GetBytes(CUShort(data.Length)), 0, 2)
        m.Write(data, 0, data.Length)
        Return m.ToArray()
    End Function

    ' DONE (&HFD), DONEPROC (&HFE) or DONEINPROC (&HFF): status, current command, row count.
    Function Done(type As Byte, status As Integer, Optional count As Long = 0) As Byte()
        Return Join({type, CByte(status), 0, 0, 0}, BitConverter.GetBytes(count))
    End Function

    ' B_VARCHAR: length in characters, then UTF-16.
    Function BVarChar(text As String) As Byte()
        Dim b As Byte() = Encoding.Unicode.GetBytes(text)
        Dim r(b.Length) As Byte
        r(0) = CByte(text.Length)
        Array.Copy(b, 0, r, 1, b.Length)
        Return r
    End Function

    Function Join(ParamArray parts As Byte()()) As Byte()
        Dim m As New MemoryStream()
        For Each p As Byte() In parts
            m.Write(p, 0, p.Length)
        Next
        Return m.ToArray()
    End Function

    ' LOGIN7 answer: the database and packet size the client asked for, a collation, LOGINACK (TDS 7.4), DONE.
    Function LoginAck(login As Byte()) As Byte()
        Dim database As String = Encoding.Unicode.GetString(login, BitConverter.ToUInt16(login, 68), 2 * BitConverter.ToUInt16(login, 70))
        If database = "" Then database = "master"
        Dim packetSize As String = BitConverter.ToInt32(login, 8).ToString()
        Return Join(Token(&HE3, Join({1}, BVarChar(database), {0})),
                    Token(&HE3, {7, 5, 9, 4, &HD0, 0, &H34, 0}),
                    Token(&HE3, Join({4}, BVarChar(packetSize), BVarChar("4096"))),
                    Token(&HAD, Join({1, &H74, 0, 0, 4}, BVarChar("SqlServerStandIn"), {16, 0, 3, &HE8})),
                    Done(&HFD, 0))
    End Function

    ' The SSPI answer to the client's SPNEGO/NTLM NEGOTIATE: an NTLM CHALLENGE inside a SPNEGO negTokenResp
    ' (accept-incomplete, mechanism NTLM). It grants the flags the client asked for (Unicode, not OEM/LM key).
    Function Challenge(login As Byte()) As Byte()
        Dim sspi As String = Encoding.GetEncoding(28591).GetString(login, BitConverter.ToUInt16(login, 78), BitConverter.ToUInt16(login, 80))
        Dim at As Integer = sspi.IndexOf("NTLMSSP" & Chr(0))
        Dim flags As UInteger = &HE2888235UI
        If at >= 0 Then flags = BitConverter.ToUInt32(login, BitConverter.ToUInt16(login, 78) + at + 12)
        flags = (flags And Not &H82UI) Or &H810001UI
        Dim domain As Byte() = Encoding.Unicode.GetBytes("WORKGROUP")
        Dim info As Byte() = Join({2, 0, CByte(domain.Length), 0}, domain, {1, 0, 14, 0}, Encoding.Unicode.GetBytes("STANDIN"), {0, 0, 0, 0})
        Dim nonce(7) As Byte
        Dim rnd As New Random()
        rnd.NextBytes(nonce)
        Dim ntlm As Byte() = Join(Encoding.ASCII.GetBytes("NTLMSSP" & Chr(0)), {2, 0, 0, 0},
                                  Field(domain.Length, 56), BitConverter.GetBytes(flags), nonce, New Byte(7) {},
                                  Field(info.Length, 56 + domain.Length), {6, 1, &HB1, &H1D, 0, 0, 0, 15}, domain, info)
        Return Der(&HA1, Der(&H30, Join(Der(&HA0, {&HA, 1, 1}),
                                        Der(&HA1, {6, 10, &H2B, 6, 1, 4, 1, &H82, &H37, 2, 2, 10}),
                                        Der(&HA2, Der(4, ntlm)))))
    End Function

    ' NTLM payload field: length, maximum length, offset.
    Function Field(length As Integer, offset As Integer) As Byte()
        Return Join(BitConverter.GetBytes(CUShort(length)), BitConverter.GetBytes(CUShort(length)), BitConverter.GetBytes(offset))
    End Function

    ' DER: tag, length (short form, or long form up to 255), content.
    Function Der(tag As Byte, content As Byte()) As Byte()
        Dim len As Byte()
        If content.Length < 128 Then
            len = {CByte(content.Length)}
        Else
            len = {&H81, CByte(content.Length)}
        End If
        Return Join({tag}, len, content)
    End Function

End Module
