' Test stand-in for SQL Server: runs the T-SQL subset the program uses on SQLite.
' Used only to test the program against a database; not part of the product.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

' One execution: a batch, a procedure call or sp_executesql.
Public Class Ctx
    Public Conn As SqliteConnection, B As Buf, InProc, NoCount As Boolean
    Public Vars As New Dictionary(Of String, Object)
    Sub New(c As SqliteConnection, b As Buf, p As Boolean)
        Conn = c : Me.B = b : InProc = p
    End Sub
    Sub Done(st As Integer, cmd As Integer, n As Long)
        B.Done(If(InProc, &HFF, &HFD), st Or 1, cmd, n)
    End Sub
    Sub Finish()       ' the last DONE of a batch has no DONE_MORE
        If B.Last < 0 Then Done(0, 0, 0)
        Dim g = B.S.GetBuffer()
        g(B.Last) = g(B.Last) And &HFE
    End Sub
End Class

Public Class Proc
    Public Params As New List(Of Prm), Body As List(Of String)
End Class

Public Module Engine
    Public Gate As New Object, ConnStr As String, Keep As SqliteConnection, Mem As Boolean
    Public Procs As New Dictionary(Of String, Proc)(StringComparer.OrdinalIgnoreCase)
    Public Const DF = "yyyy-MM-dd HH:mm:ss.fff"     ' storage form of datetime values
    Public Inv As CultureInfo = CultureInfo.InvariantCulture
    Const IC As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline
    ''' <summary>
    ''' SCOPE_IDENTITY becomes last_insert_rowid(), which gives the last insert on the connection,
    ''' including inserts made by triggers, unlike SQL Server's value limited to the current scope.
    ''' The plus sign becomes || only next to a string literal, so a + between two text columns or
    ''' variables stays numeric addition in SQLite instead of concatenation.
    ''' </summary>
    Dim Rules As String() = {
        "\bSCOPE_IDENTITY\s*\(\s*\)", "last_insert_rowid()",
        "\+(?=\s*\x01)|(?<=\x02\s*)\+", "||"}

    Sub Init(file As String, schema As String)
        Mem = file Is Nothing
        Dim sb As New SqliteConnectionStringBuilder With {.DataSource = If(Mem, "tdsmem" & Environment.ProcessId, file), .DefaultTimeout = 5}
        If Mem Then sb.Mode = SqliteOpenMode.Memory : sb.Cache = SqliteCacheMode.Shared
        ConnStr = sb.ToString()
        Keep = OpenConn()
        If Not Mem Then Exec(Keep, "PRAGMA journal_mode=WAL")
        Dim fresh = CLng(Cmd(Keep, "select count(*) from sqlite_master where type='table'").ExecuteScalar()) = 0
        Exec(Keep, "create table if not exists __procs(name text primary key collate nocase, body text)")
        If fresh Then
            For Each b In Regex.Split(IO.File.ReadAllText(schema), "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                Try
                    Dim x As New Ctx(Keep, New Buf, False)
                    RunBatch(x, b)
                Catch ex As Exception
                    Console.Error.WriteLine("schema: " & ex.Message)
                End Try
            Next
        Else
            Using rd = Cmd(Keep, "select body from __procs").ExecuteReader()
                While rd.Read()
                    DefineProc(Nothing, rd.GetString(0))
                End While
            End Using
        End If
    End Sub

    Function OpenConn() As SqliteConnection
        Dim c As New SqliteConnection(ConnStr)
        c.Open()
        c.CreateFunction(Of String)("getdate", Function() DateTime.Now.ToString(DF, Inv))
        If Mem Then Exec(c, "PRAGMA read_uncommitted=1")
        Return c
    End Function

    Function Cmd(conn As SqliteConnection, sql As String, Optional vars As Dictionary(Of String, Object) = Nothing) As SqliteCommand
        Dim c = conn.CreateCommand()
        c.CommandText = sql
        If vars IsNot Nothing Then
            For Each kv In vars
                c.Parameters.AddWithValue("@" & kv.Key, ToDb(kv.Value))
            Next
        End If
        Return c
    End Function

    Sub Exec(conn As SqliteConnection, sql As String, Optional vars As Dictionary(Of String, Object) = Nothing)
        Using c = Cmd(conn, sql, vars)
            c.ExecuteNonQuery()
        End Using
    End Sub

    ' .NET value -> SQLite storage form
    Function ToDb(v As Object) As Object
        Select Case True
            Case v Is Nothing : Return DBNull.Value
            Case TypeOf v Is Boolean : Return If(v, 1L, 0L)
            Case TypeOf v Is DateTime : Return CDate(v).ToString(DF, Inv)
            Case TypeOf v Is Guid, TypeOf v Is TimeSpan : Return v.ToString()
            Case TypeOf v Is Decimal, TypeOf v Is Single : Return CDbl(v)
        End Select
        Return v
    End Function

    ' SQLite value -> .NET value for type code c (Nothing = NULL)
    Function Conv(c As Char, v As Object) As Object
        If v Is Nothing OrElse IsDBNull(v) Then Return Nothing
        Try
            Select Case c
                Case "i"c : Return CInt(Convert.ToInt64(v, Inv))
                Case "l"c : Return Convert.ToInt64(v, Inv)
                Case "b"c : Return If(TypeOf v Is String, v = "1" OrElse CStr(v).ToLower() = "true", Convert.ToDouble(v) <> 0)
                Case "f"c : Return Convert.ToDouble(v, Inv)
                Case "d"c : Return If(TypeOf v Is DateTime, v, ParseDate(v.ToString()))
                Case "g"c : Return If(TypeOf v Is Byte(), New Guid(CType(v, Byte())), If(TypeOf v Is Guid, v, Guid.Parse(v.ToString())))
                Case Else : Return If(TypeOf v Is DateTime, CDate(v).ToString(DF, Inv), Convert.ToString(v, Inv))
            End Select
        Catch
            Return Nothing
        End Try
    End Function

    Function ParseDate(s As String) As Object
        Dim d As DateTime
        If DateTime.TryParseExact(s, {DF, "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-dd"}, Inv, DateTimeStyles.None, d) OrElse
           DateTime.TryParse(s, Inv, DateTimeStyles.None, d) Then Return d
        Return Nothing
    End Function

    ' Declared column/parameter type -> type code; "integer"/"Integer" mark int/bigint IDENTITY columns.
    Function DeclCode(t As String, Optional dflt As Char = Nothing) As Char
        If t Is Nothing OrElse t = "INTEGER" OrElse t = "REAL" OrElse t = "TEXT" OrElse t = "BLOB" OrElse t = "" Then Return dflt
        If t = "Integer" Then Return "l"c
        t = t.ToLowerInvariant()
        If t.Contains("bigint") Then Return "l"c
        If t.Contains("int") Then Return "i"c
        If t.StartsWith("bit") Then Return "b"c
        If t.Contains("uniqueidentifier") Then Return "g"c
        If t.Contains("date") OrElse t.Contains("time") Then Return "d"c
        If Regex.IsMatch(t, "float|real|doub|dec|num|money") Then Return "f"c
        If t.Contains("char") OrElse t.Contains("text") Then Return "s"c
        Return dflt
    End Function

    ' Type of a column without a declared type, from its values.
    Function Infer(name As String, vals As List(Of Object)) As Char
        If name.ToLower().Contains("getdate(") Then Return "d"c
        ' A column with no declared type, such as an expression, is typed here from its values
        ' rather than from the expression as SQL Server does. With no non-NULL values, All holds
        ' for the empty list and the column goes out as int.
        If vals.All(Function(o) TypeOf o Is Long) Then Return If(vals.All(Function(o) CLng(o) = CInt(Math.Max(Math.Min(CLng(o), Integer.MaxValue), Integer.MinValue))), "i"c, "l"c)
        If vals.All(Function(o) TypeOf o Is Long OrElse TypeOf o Is Double) Then Return "f"c
        If vals.All(Function(o) TypeOf o Is String AndAlso Regex.IsMatch(o, "^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d\.\d{3}$")) Then Return "d"c
        Return "s"c
    End Function

    ' Writes COLMETADATA and ROW tokens; returns the row count.
    Function WriteRows(b As Buf, rd As SqliteDataReader) As Long
        Dim n = rd.FieldCount, codes(n - 1) As Char, rows As New List(Of Object())
        For i = 0 To n - 1
            Try
                codes(i) = DeclCode(rd.GetDataTypeName(i))
            Catch
            End Try
        Next
        While rd.Read()
            Dim v(n - 1) As Object
            rd.GetValues(v) : rows.Add(v)
        End While
        b.B(&H81) : b.U16(n)
        For i = 0 To n - 1
            Dim k = i, vals = rows.Select(Function(r) r(k)).Where(Function(o) Not IsDBNull(o)).ToList()
            If codes(i) = Nothing Then codes(i) = Infer(rd.GetName(i), vals)
            If codes(i) = "s"c AndAlso vals.Any(Function(o) CStr(Conv("s"c, o)).Length > 4000) Then codes(i) = "m"c
            Dim nm = rd.GetName(i)
            b.I32(0) : b.U16(5) : b.TypeInfo(codes(i)) : b.BStr(If(nm.Length > 128, nm.Substring(0, 128), nm))
        Next
        For Each r In rows
            b.B(&HD1)
            For i = 0 To n - 1
                b.Value(codes(i), Conv(codes(i), r(i)))
            Next
        Next
        Return rows.Count
    End Function

    ' Returns s with comments blanked (in clean too), string/identifier contents and anything inside parentheses hidden.
    Function Mask(s As String, ByRef clean As String) As String
        Dim m = s.ToCharArray(), c = s.ToCharArray(), d = 0, i = 0, n = s.Length
        While i < n
            Dim ch = s(i), j = i, q = False, blank = False
            If ch = "'"c Then
                j = i + 1 : q = True
                While j < n AndAlso Not (s(j) = "'"c AndAlso (j + 1 >= n OrElse s(j + 1) <> "'"c))
                    j += If(s(j) = "'"c, 2, 1)
                End While
            ElseIf ch = "["c OrElse ch = """"c Then
                j = s.IndexOf(If(ch = "["c, "]"c, """"c), i + 1) : q = True
            ElseIf ch = "-"c AndAlso i + 1 < n AndAlso s(i + 1) = "-"c Then
                j = s.IndexOf(ChrW(10), i) - 1 : blank = True
            ElseIf ch = "/"c AndAlso i + 1 < n AndAlso s(i + 1) = "*"c Then
                j = s.IndexOf("*/", i + 2) : blank = True
                If j >= 0 Then j += 1
            ElseIf ch = ")"c Then
                d -= 1
            End If
            If j < i OrElse j >= n Then j = n - 1
            For k = i To j
                If blank AndAlso s(k) <> ChrW(10) Then
                    m(k) = " "c : c(k) = " "c
                ElseIf q OrElse d > 0 Then
                    m(k) = "_"c
                End If
            Next
            If ch = "("c Then d += 1
            i = j + 1
        End While
        clean = New String(c)
        Return New String(m)
    End Function

    Function SplitTop(s As String) As List(Of String)     ' at commas outside parentheses and strings
        Dim c As String = Nothing, m = Mask(s, c), r As New List(Of String), st = 0
        For i = 0 To m.Length - 1
            If m(i) = ","c Then r.Add(c.Substring(st, i - st).Trim()) : st = i + 1
        Next
        r.Add(c.Substring(st).Trim())
        Return r
    End Function

    ' Splits at semicolons, and at statement keywords starting a line.
    Function SplitStmts(s As String) As List(Of String)
        Dim c As String = Nothing, m = Mask(s, c), res As New List(Of String), st = 0
        Dim Add = Sub(t As String)
                      If t.Trim() <> "" Then res.Add(t.Trim())
                  End Sub
        For Each k As Match In Regex.Matches(m, ";|^[ \t]*(?=(SELECT|INSERT|UPDATE|DELETE|DECLARE|RETURN|CREATE|ALTER|DROP|TRUNCATE|SET\s+(@|\w+\s+(ON|OFF)\b))\b)", RegexOptions.IgnoreCase Or RegexOptions.Multiline)
            Dim cur = m.Substring(st, k.Index - st).Trim()
            If k.Value <> ";" Then
                If cur = "" Then Continue For
                If k.Groups(1).Value.ToUpper() = "SELECT" AndAlso (Regex.IsMatch(cur, "^(INSERT\b(?!.*\bVALUES\b)|WITH\b)", IC) OrElse Regex.IsMatch(cur, "\b(UNION|ALL|EXCEPT|INTERSECT)$", IC)) Then Continue For
            End If
            Add(c.Substring(st, k.Index - st))
            st = k.Index + If(k.Value = ";", 1, 0)
        Next
        Add(c.Substring(st))
        Return res
    End Function

    ' T-SQL statement -> SQLite statement.
    Function Translate(s As String) As String
        Dim lits As New List(Of String), sb As New Text.StringBuilder, i = 0
        While i < s.Length
            Dim ch = s(i)
            If ch = "'"c Then
                Dim j = i + 1, v As New Text.StringBuilder
                While j < s.Length AndAlso Not (s(j) = "'"c AndAlso (j + 1 >= s.Length OrElse s(j + 1) <> "'"c))
                    v.Append(s(j)) : j += If(s(j) = "'"c, 2, 1)
                End While
                If sb.Length > 0 AndAlso Char.ToUpper(sb(sb.Length - 1)) = "N"c AndAlso (sb.Length = 1 OrElse Not Char.IsLetterOrDigit(sb(sb.Length - 2))) Then sb.Length -= 1
                sb.Append(ChrW(1) & lits.Count & ChrW(2)) : lits.Add(Lit(v.ToString())) : i = j + 1
            ElseIf ch = "["c OrElse ch = """"c Then
                Dim j = s.IndexOf(If(ch = "["c, "]"c, """"c), i + 1)
                If j < 0 Then j = s.Length - 1
                sb.Append(s, i, j - i + 1) : i = j + 1
            Else
                sb.Append(ch) : i += 1
            End If
        End While
        Dim t = sb.ToString(), lim = ""
        ' Only a TOP with a literal number at the very start of the statement becomes LIMIT; TOP
        ' (@n) or a TOP inside a subquery is passed on unchanged.
        Dim m = Regex.Match(t, "^\s*SELECT\s+(DISTINCT\s+)?TOP\s*\(?\s*(\d+)\s*\)?", IC)
        If m.Success Then t = "SELECT " & m.Groups(1).Value & t.Substring(m.Length) : lim = " LIMIT " & m.Groups(2).Value
        For k = 0 To Rules.Length - 1 Step 2
            t = Regex.Replace(t, Rules(k), Rules(k + 1), IC)
        Next
        t = Regex.Replace(t, "(?<!@)@\w+", Function(x) x.Value.ToLowerInvariant())
        Return Regex.Replace(t & lim, ChrW(1) & "(\d+)" & ChrW(2), Function(x) lits(CInt(x.Groups(1).Value)))
    End Function

    Function Lit(v As String) As String    ' date literals 'MM/dd/yyyy HH:mm:ss' etc. -> storage form
        If Regex.IsMatch(v, "^(\d{1,2}/\d{1,2}/\d{4}(\s+\d{1,2}:\d\d(:\d\d(\.\d+)?)?(\s*[AP]M)?)?|\d{4}-\d\d-\d\d[ T]\d\d:\d\d(:\d\d(\.\d+)?)?)$", IC) Then
            Dim d = ParseDate(v)
            If d IsNot Nothing Then v = CDate(d).ToString(DF, Inv)
        End If
        Return "'" & v.Replace("'", "''") & "'"
    End Function

    Function CreateTable(st As String) As String
        Dim c As String = Nothing, m = Mask(st, c), a = m.IndexOf("("c), e = m.IndexOf(")"c, a), cols As New List(Of String), hasId = False
        For Each d0 In SplitTop(c.Substring(a + 1, e - a - 1))
            Dim d = Regex.Replace(d0, "\b(NON)?CLUSTERED\b|\bWITH\s*\([^)]*\)|\bON\s+\[?PRIMARY\]?|\bCOLLATE\s+\w+", "", IC).Trim()
            Dim cm = Regex.Match(d, "^(\[[^\]]+\]|""[^""]+""|\w+)\s+\[?(\w+)\]?\s*(\([^)]*\))?(.*)$", IC)
            If Not cm.Success OrElse Regex.IsMatch(d, "^(CONSTRAINT|PRIMARY|UNIQUE|FOREIGN|CHECK)\b", IC) Then
                If Not (hasId AndAlso Regex.IsMatch(d, "\bPRIMARY\s+KEY\b", IC)) Then cols.Add(d)
                Continue For
            End If
            Dim ty = cm.Groups(2).Value, sz = cm.Groups(3).Value, rest = cm.Groups(4).Value
            If sz.ToLower().Contains("max") Then sz = ""
            If Regex.IsMatch(rest, "\bIDENTITY\b", IC) Then   ' SQLite: AUTOINCREMENT needs INTEGER PRIMARY KEY; the case keeps int/bigint
                hasId = True
                ' The IDENTITY seed and increment are dropped, so numbering follows SQLite
                ' AUTOINCREMENT and starts at 1 with steps of 1, where SQL Server honours
                ' IDENTITY(seed, increment).
                rest = Regex.Replace(rest, "\bIDENTITY\s*(\(\s*\d+\s*,\s*\d+\s*\))?|\bPRIMARY\s+KEY\b", "", IC)
                cols.Add(cm.Groups(1).Value & If(ty.ToLower() = "bigint", " Integer", " integer") & " PRIMARY KEY AUTOINCREMENT " & rest)
            Else
                Dim k = DeclCode(ty)
                ' SQLite NOCASE folds only ASCII letters, so accented letters still compare by
                ' case, unlike SQL Server's case-insensitive collations.
                cols.Add(cm.Groups(1).Value & " " & ty & sz & " " & rest & If(k = "s"c OrElse k = "g"c, " COLLATE NOCASE", ""))
            End If
        Next
        Return c.Substring(0, a) & "(" & String.Join(", ", cols) & ")"
    End Function

    Function Literal(s As String) As Object
        s = s.Trim()
        Dim m = Regex.Match(s, "^N?'(.*)'$", IC), d As Double
        If s = "" OrElse s.ToUpper() = "NULL" Then Return Nothing
        If m.Success Then Return m.Groups(1).Value.Replace("''", "'")
        If Long.TryParse(s, NumberStyles.Integer, Inv, Nothing) Then Return CLng(s)
        If Double.TryParse(s, NumberStyles.Float, Inv, d) Then Return d
        Return s
    End Function

    Sub DefineProc(conn As SqliteConnection, text As String)
        Dim c As String = Nothing, m = Mask(text, c)
        Dim h = Regex.Match(c, "^\s*(?:CREATE|ALTER)(?:\s+OR\s+ALTER)?\s+PROC(?:EDURE)?\s+(?:(?:\[[^\]]*\]|\w+)\s*\.\s*)?\[?(\w+)\]?", IC)
        Dim a = If(h.Success, Regex.Match(m.Substring(h.Length), "\bAS\b", IC), Nothing)
        If a Is Nothing OrElse Not a.Success Then Throw New SqlErr(102, "Cannot parse procedure definition")
        Dim pr As New Proc, ps = c.Substring(h.Length, a.Index).Trim(), body = c.Substring(h.Length + a.Index + 2).Trim()
        If ps.StartsWith("(") AndAlso ps.EndsWith(")") Then ps = ps.Substring(1, ps.Length - 2)
        For Each p In SplitTop(ps)
            Dim pm = Regex.Match(p, "^@(\w+)\s+\[?(\w+)\]?(?:\s*\([^)]*\))?\s*(?:=\s*(.*?))?\s*(OUTPUT|OUT)?(?:\s+READONLY)?$", IC)
            If pm.Success Then pr.Params.Add(New Prm With {.Name = pm.Groups(1).Value.ToLowerInvariant(), .Code = DeclCode(pm.Groups(2).Value, "s"c), .Out = pm.Groups(4).Success, .Value = Literal(pm.Groups(3).Value)})
        Next
        Dim bm = Regex.Match(body, "^BEGIN\b(.*)\bEND\s*;?\s*$", IC)
        pr.Body = SplitStmts(If(bm.Success, bm.Groups(1).Value, body))
        Procs(h.Groups(1).Value) = pr
        If conn IsNot Nothing Then Exec(conn, "insert or replace into __procs values(@n, @b)", New Dictionary(Of String, Object) From {{"n", h.Groups(1).Value}, {"b", text}})
    End Sub

    Sub RunBatch(x As Ctx, sql As String)
        Dim c As String = Nothing
        Mask(sql, c)
        If Regex.IsMatch(c, "^\s*(CREATE|ALTER)(\s+OR\s+ALTER)?\s+PROC", IC) Then
            DefineProc(x.Conn, sql) : x.Done(0, 0, 0)
            Return
        End If
        For Each st In SplitStmts(sql)
            If Not ExecStmt(x, st) Then Exit For
        Next
    End Sub

    Function Scalar(x As Ctx, expr As String) As Object
        Using c = Cmd(x.Conn, Translate("SELECT " & expr), x.Vars)
            Dim v = c.ExecuteScalar()
            Return If(IsDBNull(v), Nothing, v)
        End Using
    End Function

    ' Runs one statement; False ends the batch or procedure (RETURN).
    Function ExecStmt(x As Ctx, st As String) As Boolean
        Dim m = Regex.Match(st, "^(?:SET|SELECT)\s+@(\w+)\s*=\s*(.*)$|^DECLARE\s+@(\w+)\s+[\w\[\]]+(?:\s*\([^)]*\))?\s*(?:=\s*(.*))?$", IC)
        If m.Success Then
            Dim e = If(m.Groups(1).Success, m.Groups(2).Value, m.Groups(4).Value)
            ' SELECT @v = col FROM t is run as SELECT col FROM t, and ExecuteScalar keeps the
            ' first row's value, where SQL Server assigns the value from the last row.
            x.Vars(If(m.Groups(1).Success, m.Groups(1).Value, m.Groups(3).Value).ToLowerInvariant()) = If(e.Trim() = "", Nothing, Scalar(x, e))
            Return True
        End If
        m = Regex.Match(st, "^SET\s+NOCOUNT\s+(ON|OFF)\b", IC)
        If m.Success Then x.NoCount = m.Groups(1).Value.ToUpper() = "ON" : Return True
        ' Any other SET option, USE and PRINT are skipped with no effect, so no PRINT message
        ' reaches the client.
        If Regex.IsMatch(st, "^(SET|USE|PRINT)\b|^(BEGIN|END)$", IC) Then Return True
        ' RETURN stops the batch or procedure, but its value is ignored.
        If Regex.IsMatch(st, "^RETURN\b", IC) Then Return False
        Dim sql = Translate(If(Regex.IsMatch(st, "^CREATE\s+TABLE\b", IC), CreateTable(st), st))
        Using c = Cmd(x.Conn, sql, x.Vars), rd = c.ExecuteReader()
            Dim cnt = If(x.NoCount, 0, &H10), k = Array.IndexOf({"INSERT", "DELETE", "UPDATE"}, Regex.Match(st, "^\w+").Value.ToUpperInvariant())
            If rd.FieldCount > 0 Then
                x.Done(cnt, &HC1, WriteRows(x.B, rd))
            ElseIf k >= 0 Then
                x.Done(cnt, &HC3 + k, rd.RecordsAffected)
            Else
                x.Done(0, 0, 0)
            End If
        End Using
        Return True
    End Function

    Function Key(n As String) As String
        Return n.TrimStart("@"c).ToLowerInvariant()
    End Function

    ' An RPC: sp_executesql (id 10) or a stored procedure by name. Writes RETURNSTATUS and RETURNVALUEs.
    Sub RunRpc(x As Ctx, name As String, pid As Integer, ps As List(Of Prm))
        Dim pr As Proc = Nothing
        name = Regex.Replace(name, "^.*\.|[\[\]]", "")
        If pid = 10 OrElse name.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            For Each p In ps.Skip(2)
                x.Vars(Key(p.Name)) = p.Value
            Next
            RunBatch(x, CStr(ps(0).Value))
        Else
            If Not Procs.TryGetValue(name, pr) Then Throw New SqlErr(2812, "Could not find stored procedure '" & name & "'.")
            For i = 0 To pr.Params.Count - 1
                Dim pp = pr.Params(i), q = ps.Find(Function(z) Key(z.Name) = pp.Name)
                If q Is Nothing AndAlso i < ps.Count AndAlso ps(i).Name = "" Then q = ps(i)
                x.Vars(pp.Name) = If(q Is Nothing OrElse q.Def, pp.Value, q.Value)
            Next
            For Each st In pr.Body
                If Not ExecStmt(x, st) Then Exit For
            Next
        End If
        ' The return status is always written as 0, whatever value a RETURN in the procedure
        ' gives, unlike SQL Server.
        x.B.B(&H79) : x.B.I32(0)
        For i = 0 To ps.Count - 1
            If Not ps(i).Out Then Continue For
            Dim k = Key(ps(i).Name), pp = pr?.Params.Find(Function(z) z.Name = k), v As Object = Nothing
            Dim cd = If(pp Is Nothing, ps(i).Code, pp.Code)
            x.Vars.TryGetValue(k, v)
            x.B.RetVal(i, ps(i).Name, cd, Conv(cd, v))
        Next
    End Sub
End Module
