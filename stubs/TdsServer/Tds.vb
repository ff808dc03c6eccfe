' Test stand-in for SQL Server: TDS packets, tokens and the per-connection session.
' Used only to test the program against a database; not part of the product.
Imports System.Net.Sockets
Imports System.Text
Imports Microsoft.Data.Sqlite

Public Class SqlErr
    Inherits Exception
    Public Num As Integer
    Sub New(n As Integer, m As String)
        MyBase.New(m) : Num = n
    End Sub
End Class

' A parameter: sent in an RPC request (Value) or declared by a procedure (Value = default).
Public Class Prm
    Public Name As String, Out, Def As Boolean, Code As Char = "s"c, Value As Object
End Class

' Builds a token stream (little-endian).
Public Class Buf
    Public S As New IO.MemoryStream, Last As Integer = -1
    Public Shared E As Byte() = {}

    Sub B(ParamArray v As Byte())
        S.Write(v, 0, v.Length)
    End Sub
    Sub U16(v As Integer)
        B(CByte(v And 255), CByte((v >> 8) And 255))
    End Sub
    Sub I32(v As Integer)
        B(BitConverter.GetBytes(v))
    End Sub
    Sub I64(v As Long)
        B(BitConverter.GetBytes(v))
    End Sub
    Sub BStr(s As String)
        B(CByte(s.Length)) : B(Encoding.Unicode.GetBytes(s))
    End Sub
    Sub Tok(t As Byte, body As Buf)
        B(t) : U16(CInt(body.S.Length)) : B(body.S.ToArray())
    End Sub
    Sub Done(tok As Byte, st As Integer, cmd As Integer, n As Long)
        Last = CInt(S.Length) + 1 : B(tok) : U16(st) : U16(cmd) : I64(n)
    End Sub
    Sub Env(typ As Byte, nv As Byte(), ov As Byte())
        Dim t As New Buf
        t.B(typ, CByte(nv.Length)) : t.B(nv) : t.B(CByte(ov.Length)) : t.B(ov)
        Tok(&HE3, t)
    End Sub
    Sub EnvS(typ As Byte, nv As String, ov As String)
        Dim t As New Buf
        t.B(typ) : t.BStr(nv) : t.BStr(ov)
        Tok(&HE3, t)
    End Sub
    Sub Err(num As Integer, cls As Byte, msg As String)
        Dim t As New Buf
        If msg.Length > 4000 Then msg = msg.Substring(0, 4000)
        t.I32(num) : t.B(1, cls) : t.U16(msg.Length) : t.B(Encoding.Unicode.GetBytes(msg))
        t.BStr("TdsServer") : t.BStr("") : t.I32(1)
        Tok(&HAA, t)
    End Sub
    Sub ErrEx(ex As Exception)
        Dim n = 50000
        If TypeOf ex Is SqlErr Then
            n = CType(ex, SqlErr).Num
        Else
            ' Error numbers are guessed from fragments of the SQLite message text, with 50000 for
            ' anything not matched. The text sent on is SQLite's own wording with only the "SQLite
            ' Error N: '...'" wrapper removed, so it differs from SQL Server's messages for the
            ' same error numbers.
            For Each k In {"no such table|208", "no such column|207", "UNIQUE|2627", "NOT NULL|515", "syntax error|102"}
                If ex.Message.Contains(k.Split("|"c)(0)) Then n = CInt(k.Split("|"c)(1)) : Exit For
            Next
        End If
        Err(n, 16, Text.RegularExpressions.Regex.Replace(ex.Message, "^SQLite Error \d+: '(.*)'\.$", "$1"))
    End Sub

    ' Type codes: i int, l bigint, b bit, f float, d datetime, g uniqueidentifier, s nvarchar(4000), m nvarchar(max)
    Sub TypeInfo(c As Char)
        Select Case c
            Case "i"c : B(&H26, 4)
            Case "l"c : B(&H26, 8)
            Case "b"c : B(&H68, 1)
            Case "f"c : B(&H6D, 8)
            Case "d"c : B(&H6F, 8)
            Case "g"c : B(&H24, 16)
            Case Else : B(&HE7) : U16(If(c = "m"c, &HFFFF, 8000)) : B(9, 4, &HD0, 0, &H34)
        End Select
    End Sub
    ' Writes a value already converted by Engine.Conv (Nothing = NULL).
    Sub Value(c As Char, v As Object)
        If c = "s"c OrElse c = "m"c Then
            If v Is Nothing Then
                If c = "s"c Then U16(&HFFFF) Else I64(-1)
                Return
            End If
            Dim s = Encoding.Unicode.GetBytes(CStr(v))
            If c = "s"c Then
                U16(s.Length) : B(s)
            Else
                I64(s.Length)
                If s.Length > 0 Then I32(s.Length) : B(s)
                I32(0)
            End If
        ElseIf v Is Nothing Then
            B(0)
        Else
            Select Case c
                Case "i"c : B(4) : I32(v)
                Case "l"c : B(8) : I64(v)
                Case "b"c : B(1, If(v, 1, 0))
                Case "f"c : B(8) : B(BitConverter.GetBytes(CDbl(v)))
                Case "g"c : B(16) : B(CType(v, Guid).ToByteArray())
                Case "d"c
                    Dim t As DateTime = v, days = (t.Date - New DateTime(1900, 1, 1)).Days
                    Dim ticks = CInt(Math.Round(t.TimeOfDay.Ticks * 300.0 / TimeSpan.TicksPerSecond))
                    If ticks >= 25920000 Then days += 1 : ticks = 0
                    B(8) : I32(days) : I32(ticks)
            End Select
        End If
    End Sub
    Sub RetVal(ord As Integer, name As String, c As Char, v As Object)
        If c = "s"c AndAlso v IsNot Nothing AndAlso CStr(v).Length > 4000 Then c = "m"c
        B(&HAC) : U16(ord) : BStr(name) : B(1) : I32(0) : U16(1) : TypeInfo(c) : Value(c, v)
    End Sub
End Class

' Reads a request payload.
Public Class Rd
    Public D As Byte(), P As Integer
    Function B() As Integer
        P += 1 : Return D(P - 1)
    End Function
    Function U16() As Integer
        P += 2 : Return BitConverter.ToUInt16(D, P - 2)
    End Function
    Function Bytes(n As Integer) As Byte()
        Dim r(n - 1) As Byte
        Array.Copy(D, P, r, 0, n) : P += n : Return r
    End Function
    Function Str(n As Integer) As String
        Return Encoding.Unicode.GetString(Bytes(n * 2))
    End Function
    Function Var1() As Byte()      ' byte length, 0 = NULL
        Dim n = B()
        Return If(n = 0, Nothing, Bytes(n))
    End Function
    Function Plp() As Byte()
        Dim total = BitConverter.ToUInt64(D, P), ms As New IO.MemoryStream
        P += 8
        If total = UInt64.MaxValue Then Return Nothing
        Do
            Dim n = BitConverter.ToInt32(D, P)
            P += 4
            If n = 0 Then Return ms.ToArray()
            ms.Write(D, P, n) : P += n
        Loop
    End Function

    Function Param() As Prm
        Dim r As New Prm With {.Name = Str(B())}, f = B(), t = B(), tl = 0, sc = 0, v As Byte() = Nothing
        r.Out = (f And 1) <> 0 : r.Def = (f And 2) <> 0
        Select Case t
            Case &H30, &H32 : v = Bytes(1)
            Case &H34 : v = Bytes(2)
            Case &H38, &H3A, &H3B, &H7A : v = Bytes(4)
            Case &H3C, &H3D, &H3E, &H7F : v = Bytes(8)
            Case &H28 : v = Var1()
            Case &H29, &H2A, &H2B : sc = B() : v = Var1()
            Case &H6A, &H6C : B() : B() : sc = B() : v = Var1()
            Case &H24, &H26, &H68, &H6D, &H6E, &H6F : tl = B() : v = Var1()
            Case &HA5, &HA7, &HAD, &HAF, &HE7, &HEF
                Dim mx = U16()
                If t <> &HA5 AndAlso t <> &HAD Then P += 5
                If mx = &HFFFF Then
                    v = Plp()
                Else
                    Dim n = U16()
                    If n <> &HFFFF Then v = Bytes(n)
                End If
            Case &H22, &H23, &H63
                P += If(t = &H22, 4, 9)
                Dim n = BitConverter.ToInt32(D, P)
                P += 4
                If n >= 0 Then v = Bytes(n)
            Case Else : Throw New SqlErr(8016, "Unsupported parameter type 0x" & t.ToString("X2"))
        End Select
        Select Case t
            Case &H7F : r.Code = "l"c
            Case &H26 : r.Code = If(tl = 8, "l"c, "i"c)
            Case &H30, &H34, &H38 : r.Code = "i"c
            Case &H32, &H68 : r.Code = "b"c
            Case &H3B, &H3E, &H6D, &H3C, &H7A, &H6E, &H6A, &H6C : r.Code = "f"c
            Case &H3A, &H3D, &H6F, &H28, &H2A, &H2B : r.Code = "d"c
            Case &H24 : r.Code = "g"c
        End Select
        If v IsNot Nothing Then r.Value = Decode(t, v, sc)
        Return r
    End Function

    Shared Function Decode(t As Integer, b As Byte(), sc As Integer) As Object
        Select Case t
            Case &H30, &H34, &H38, &H7F, &H26
                Select Case b.Length
                    Case 1 : Return CInt(b(0))
                    Case 2 : Return CInt(BitConverter.ToInt16(b, 0))
                    Case 4 : Return BitConverter.ToInt32(b, 0)
                    Case Else : Return BitConverter.ToInt64(b, 0)
                End Select
            Case &H32, &H68 : Return b(0) <> 0
            Case &H3B, &H3E, &H6D : Return If(b.Length = 4, CDbl(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
            Case &H3C, &H7A, &H6E
                Return If(b.Length = 4, BitConverter.ToInt32(b, 0), (CLng(BitConverter.ToInt32(b, 0)) << 32) Or BitConverter.ToUInt32(b, 4)) / 10000D
            Case &H3A, &H3D, &H6F
                Dim d0 As New DateTime(1900, 1, 1)
                If b.Length = 4 Then Return d0.AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
                Return d0.AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(b, 4) * 10 / 3.0))
            Case &H24 : Return New Guid(b)
            Case &H6A, &H6C
                Dim m(15) As Byte
                Array.Copy(b, 1, m, 0, Math.Min(b.Length - 1, 12))
                Return New Decimal(BitConverter.ToInt32(m, 0), BitConverter.ToInt32(m, 4), BitConverter.ToInt32(m, 8), b(0) = 0, CByte(sc))
            Case &H28, &H29, &H2A, &H2B    ' date / time / datetime2 / datetimeoffset (offset ignored)
                Dim tl = If(t = &H28, 0, If(sc <= 2, 3, If(sc <= 4, 4, 5))), tm As Long = 0
                For i = tl - 1 To 0 Step -1
                    tm = tm * 256 + b(i)
                Next
                tm *= CLng(10 ^ (7 - sc))
                If t = &H29 Then Return New TimeSpan(tm)
                Return New DateTime(1, 1, 1).AddDays(b(tl) Or (CInt(b(tl + 1)) << 8) Or (CInt(b(tl + 2)) << 16)).AddTicks(tm)
            Case &HA5, &HAD, &H22 : Return b
            Case &HA7, &HAF, &H23 : Return Encoding.Latin1.GetString(b)
            Case Else : Return Encoding.Unicode.GetString(b)
        End Select
    End Function
End Class

' One client connection.
Public Class Session
    Private C As TcpClient, Net As NetworkStream, Sq As SqliteConnection, Size As Integer = 4096, Tx As Long, InTx As Boolean

    Sub New(c As TcpClient)
        Me.C = c
    End Sub

    Sub Run()
        Try
            C.NoDelay = True : Net = C.GetStream()
            Do
                Dim typ = 0, st = 0, d = ReadMsg(typ, st), ok = True
                If d Is Nothing Then Exit Do
                Dim o As New Buf
                If typ = &H12 Then      ' PRELOGIN: VERSION, ENCRYPTION = not supported, INSTOPT, MARS off
                    o.B(0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF, 11, 0, 8, 52, 0, 0, 2, 0, 0)
                ElseIf typ = &H10 Then
                    ok = Login(d, o)
                ElseIf typ = 6 Then
                    o.Done(&HFD, &H20, 0, 0)
                ElseIf Sq Is Nothing Then
                    Exit Do
                Else
                    ' Every request from every session runs under the shared Engine.Gate lock, so
                    ' connections are served one at a time, unlike SQL Server, which runs sessions
                    ' concurrently.
                    SyncLock Engine.Gate
                        Handle(typ, st, d, o)
                    End SyncLock
                End If
                Send(o)
                If Not ok Then Exit Do
            Loop
        Catch ex As Exception
            Console.Error.WriteLine("session: " & ex.Message)
        Finally
            If Sq IsNot Nothing Then Sq.Dispose()
            C.Close()
        End Try
    End Sub

    Function ReadMsg(ByRef typ As Integer, ByRef st As Integer) As Byte()
        Dim ms As New IO.MemoryStream, h(7) As Byte
        Do
            If Not Fill(h) Then Return Nothing
            typ = h(0) : st = st Or h(1)
            Dim b(CInt(h(2)) * 256 + h(3) - 9) As Byte
            If Not Fill(b) Then Return Nothing
            ms.Write(b, 0, b.Length)
            If (h(1) And 1) <> 0 Then Return ms.ToArray()
        Loop
    End Function

    Function Fill(b As Byte()) As Boolean
        Dim o = 0
        While o < b.Length
            Dim r = Net.Read(b, o, b.Length - o)
            If r <= 0 Then Return False
            o += r
        End While
        Return True
    End Function

    Sub Send(o As Buf)
        Dim d = o.S.ToArray(), p = 0, id = 1
        Do
            Dim n = Math.Min(Size - 8, d.Length - p), last = p + n >= d.Length, pk(n + 7) As Byte
            pk(0) = 4 : pk(1) = If(last, 1, 0) : pk(2) = (n + 8) >> 8 : pk(3) = (n + 8) And 255 : pk(6) = id And 255
            Array.Copy(d, p, pk, 8, n)
            Net.Write(pk, 0, pk.Length)
            p += n : id += 1
            If last Then Exit Do
        Loop
    End Sub

    Function Login(d As Byte(), o As Buf) As Boolean
        Dim po = BitConverter.ToUInt16(d, 44), pl = BitConverter.ToUInt16(d, 46) * 2
        For i = po To po + pl - 1      ' password: XOR 0xA5, then swap nibbles
            Dim x = d(i) Xor &HA5
            d(i) = CByte(((x << 4) Or (x >> 4)) And 255)
        Next
        Dim S = Function(k As Integer) Encoding.Unicode.GetString(d, BitConverter.ToUInt16(d, k), BitConverter.ToUInt16(d, k + 2) * 2)
        Dim user = S(40), db = S(68), ps = BitConverter.ToInt32(d, 8)
        If Not user.Equals(Program.User, StringComparison.OrdinalIgnoreCase) OrElse S(44) <> Program.Password Then
            o.Err(18456, 14, "Login failed for user '" & user & "'.")
        ElseIf db <> "" AndAlso Not db.Equals(Program.Database, StringComparison.OrdinalIgnoreCase) Then
            o.Err(4060, 11, "Cannot open database """ & db & """ requested by the login. The login failed.")
        Else
            Sq = Engine.OpenConn()
            If ps < 512 OrElse ps > 32767 Then ps = 4096
            o.EnvS(1, Program.Database, "master")
            o.Env(7, {9, 4, &HD0, 0, &H34}, Buf.E)
            o.EnvS(4, ps.ToString, Size.ToString)
            Dim a As New Buf
            a.B(1, &H74, 0, 0, 4) : a.BStr("TdsServer") : a.B(11, 0, 8, 52)
            o.Tok(&HAD, a)
            o.Done(&HFD, 0, 0, 0)
            Size = ps
            Return True
        End If
        o.Done(&HFD, 2, 0, 0)
        Return False
    End Function

    Sub Handle(typ As Integer, st As Integer, d As Byte(), o As Buf)
        Try
            ' When the reset-connection status bits (0x08 or 0x10) are set, this stub only rolls
            ' back an open transaction; SQL Server also resets the session's state, such as SET
            ' options and temporary tables.
            If (st And &H18) <> 0 AndAlso InTx Then EndTx(False)    ' reset on pooled reuse
            Dim r As New Rd With {.D = d, .P = BitConverter.ToInt32(d, 0)}     ' skip ALL_HEADERS
            If typ = 1 Then
                Dim x As New Ctx(Sq, o, False)
                Engine.RunBatch(x, Encoding.Unicode.GetString(d, r.P, d.Length - r.P))
                x.Finish()
            ElseIf typ = 3 Then
                Rpc(r, o)
            ElseIf typ = &HE Then
                Dim t = r.U16()
                If t = 5 Then
                    ' A begin request is answered without reading the isolation level or
                    ' transaction name that follow the request type, so both are ignored here,
                    ' unlike SQL Server.
                    Begin(o)
                ElseIf t = 7 OrElse t = 8 Then
                    EndTx(t = 7)
                    o.Env(If(t = 7, 9, 10), Buf.E, BitConverter.GetBytes(Tx))
                    ' The transaction name is read and thrown away, so a rollback always ends the
                    ' whole transaction; SQL Server would roll back to a named savepoint.
                    ' Save-transaction requests (type 9) are rejected below, though SQL Server
                    ' accepts them.
                    r.Str(r.B())
                    If r.P < d.Length AndAlso (r.B() And 1) <> 0 Then Begin(o)
                Else
                    Throw New SqlErr(50000, "Unsupported transaction request " & t)
                End If
                o.Done(&HFD, 0, 0, 0)
            End If
        Catch ex As Exception
            o.ErrEx(ex) : o.Done(&HFD, 2, 0, 0)
        End Try
    End Sub

    Sub Begin(o As Buf)
        Engine.Exec(Sq, "BEGIN") : InTx = True : Tx += 1
        o.Env(8, BitConverter.GetBytes(Tx), Buf.E)
    End Sub

    Sub EndTx(commit As Boolean)
        If Not InTx Then Return
        InTx = False
        If commit Then
            Engine.Exec(Sq, "COMMIT")
        Else
            Try
                Engine.Exec(Sq, "ROLLBACK")
            Catch
            End Try
        End If
    End Sub

    Sub Rpc(r As Rd, o As Buf)
        While r.P < r.D.Length
            Dim nl = r.U16(), pid = 0, name = "", ps As New List(Of Prm)
            If nl = &HFFFF Then pid = r.U16() Else name = r.Str(nl)
            r.U16()
            While r.P < r.D.Length AndAlso r.D(r.P) < &H80
                ps.Add(r.Param())
            End While
            r.P += 1
            Dim more = If(r.P < r.D.Length, 1, 0)
            Try
                Engine.RunRpc(New Ctx(Sq, o, True), name, pid, ps)
                o.Done(&HFE, more, 0, 0)
            Catch ex As Exception
                o.ErrEx(ex) : o.Done(&HFE, 2 Or more, 0, 0)
            End Try
        End While
    End Sub
End Class
