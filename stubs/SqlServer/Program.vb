' SQL Server stand-in, used to run SolnoLor here (SQL Server itself can't run on this machine).
' A console program that listens on 127.0.0.1, speaks TDS to the program's System.Data.SqlClient (Mono)
' and hands every batch or sp_executesql call to Engine, which runs the T-SQL on SQLite.
' Command line: port data-folder db-folder   (e.g. 1433 /tmp/sqldata /work/main/db)
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' Accepts TCP connections on the loopback address only and gives each one a background thread
''' running a TdsSession, which reads TDS messages, answers prelogin and login, and passes SQL
''' batches and RPC calls to Engine. Engine's ResultSet and DoneCount output is turned into TDS
''' tokens. Login creates the session's Engine, so batches and RPC calls rely on login having come
''' first.
''' </summary>
Module Program
    Public DataDir As String, DbDir As String, SchemaDir As String

    Sub Main(args() As String)
        Dim wPort = If(args.Length > 0, CInt(args(0)), 1433)
        DataDir = Path.GetFullPath(If(args.Length > 1, args(1), "sqldata"))
        DbDir = Path.GetFullPath(If(args.Length > 2, args(2), "db"))
        SchemaDir = Path.Combine(AppContext.BaseDirectory, "schemas")
        Directory.CreateDirectory(DataDir)
        Dim wListener As New TcpListener(IPAddress.Loopback, wPort)
        wListener.Start()
        Console.Error.WriteLine($"SqlServer stand-in: 127.0.0.1:{wPort}, data {DataDir}, scripts {DbDir}")
        Do
            Dim wClient = wListener.AcceptTcpClient()
            Dim wThread As New Threading.Thread(Sub() Call New TdsSession(wClient).Run()) With {.IsBackground = True}
            wThread.Start()
        Loop
    End Sub
End Module

''' <summary>Result set produced by a statement: column names, T-SQL types and rows.</summary>
Public Class ResultSet
    Public Names As New List(Of String), Types As New List(Of String), Rows As New List(Of Object())
End Class

''' <summary>Row count of a statement (DONE token).</summary>
Public Class DoneCount
    Public Cmd As Integer, Count As Long
    Sub New(c As Integer, n As Long)
        Cmd = c : Count = n
    End Sub
End Class

Public Class TdsSession
    Private cClient As TcpClient, cStream As NetworkStream
    Private wPacketSize As Integer = 4096
    Private cEngine As Engine

    Sub New(c As TcpClient)
        cClient = c : cStream = c.GetStream()
    End Sub

    Sub Run()
        Try
            Do
                Dim wType As Byte, wStatus As Byte
                Dim wMsg = ReadMessage(wType, wStatus)
                If wMsg Is Nothing Then Exit Do
                Select Case wType
                    Case &H12 : SendPrelogin()
                    Case &H10 : Login(wMsg)
                    Case &H1, &H3
                        If (wStatus And &H18) <> 0 Then cEngine.Reset()
                        Dim wOut As New MemoryStream
                        If wType = 1 Then Batch(wMsg, wOut) Else Rpc(wMsg, wOut)
                        Send(4, wOut.ToArray())
                    ' An attention request gets a DONE with the attention bit set, but nothing is
                    ' cancelled here, whereas SQL Server stops the running request.
                    Case &H6
                        Dim wOut As New MemoryStream : Done(wOut, &HFD, &H20, 0, 0) : Send(4, wOut.ToArray())
                    ' Transaction manager requests get a plain DONE and change no state, while SQL
                    ' Server begins, commits or rolls back the transaction and reports it with
                    ' ENVCHANGE tokens.
                    Case &HE
                        Dim wOut As New MemoryStream : Done(wOut, &HFD, 0, 0, 0) : Send(4, wOut.ToArray())
                End Select
            Loop
        Catch ex As IOException
        Catch ex As Exception
            Console.Error.WriteLine("session: " & ex.ToString())
        End Try
        cEngine?.Close()
        cClient.Close()
    End Sub

    Private Function ReadFull(b() As Byte, n As Integer) As Boolean
        Dim wPos = 0
        While wPos < n
            Dim r = cStream.Read(b, wPos, n - wPos)
            If r <= 0 Then Return False
            wPos += r
        End While
        Return True
    End Function

    Private Function ReadMessage(ByRef typ As Byte, ByRef status As Byte) As Byte()
        Dim wMs As New MemoryStream, wHdr(7) As Byte, wFirst = True
        Do
            If Not ReadFull(wHdr, 8) Then Return Nothing
            If wFirst Then typ = wHdr(0) : status = wHdr(1) : wFirst = False
            Dim wLen = wHdr(2) * 256 + wHdr(3) - 8
            Dim wBody(Math.Max(wLen, 1) - 1) As Byte
            If Not ReadFull(wBody, wLen) Then Return Nothing
            wMs.Write(wBody, 0, wLen)
            If (wHdr(1) And 1) <> 0 Then Return wMs.ToArray()
        Loop
    End Function

    Private Sub Send(typ As Byte, data() As Byte)
        Dim wMax = wPacketSize - 8, wPos = 0, wId As Byte = 1
        Do
            Dim n = Math.Min(wMax, data.Length - wPos)
            Dim wLast = (wPos + n >= data.Length)
            Dim wPkt(n + 7) As Byte
            wPkt(0) = typ : wPkt(1) = If(wLast, 1, 0) : wPkt(2) = CByte((n + 8) >> 8) : wPkt(3) = CByte((n + 8) And 255)
            wPkt(6) = wId : wId = CByte((wId + 1) Mod 256)
            Array.Copy(data, wPos, wPkt, 8, n)
            cStream.Write(wPkt, 0, wPkt.Length)
            wPos += n
            If wLast Then Exit Do
        Loop
    End Sub

    Private Sub SendPrelogin()
        ' VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS, terminator
        Dim wData As Byte()() = {New Byte() {15, 0, 7, 208, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0, 0, 0, 0}, New Byte() {0}}
        Dim wMs As New MemoryStream, wOff = wData.Length * 5 + 1
        For i = 0 To wData.Length - 1
            wMs.WriteByte(CByte(i)) : wMs.WriteByte(CByte(wOff >> 8)) : wMs.WriteByte(CByte(wOff And 255))
            wMs.WriteByte(0) : wMs.WriteByte(CByte(wData(i).Length))
            wOff += wData(i).Length
        Next
        wMs.WriteByte(&HFF)
        For Each d In wData : wMs.Write(d, 0, d.Length) : Next
        Send(4, wMs.ToArray())
    End Sub

    ''' <summary>
    ''' Only the client version, packet size and database name are read. User name and password are
    ''' never checked, so any login succeeds if the database opens, whereas SQL Server rejects bad
    ''' credentials with error 18456.
    ''' </summary>
    Private Sub Login(m() As Byte)
        Dim wVer = New Byte() {m(7), m(6), m(5), m(4)}
        Dim wPs = BitConverter.ToInt32(m, 8)
        Dim wOffDb = BitConverter.ToUInt16(m, 68), wLenDb = BitConverter.ToUInt16(m, 70)
        Dim wDb = Encoding.Unicode.GetString(m, wOffDb, wLenDb * 2)
        If wDb = "" Then wDb = "master"
        Dim wOut As New MemoryStream
        Try
            cEngine = New Engine(wDb)
        Catch ex As Exception
            Console.Error.WriteLine("login " & wDb & ": " & ex.ToString())
            ErrorToken(wOut, 4060, "Cannot open database """ & wDb & """ requested by the login. " & ex.Message)
            Done(wOut, &HFD, 2, 0, 0) : Send(4, wOut.ToArray()) : Return
        End Try
        EnvChange(wOut, 1, wDb, "master")
        EnvChange(wOut, 2, "us_english", "")
        Dim wColl As New MemoryStream : wColl.WriteByte(7) : wColl.WriteByte(5) : wColl.Write(Collation, 0, 5) : wColl.WriteByte(0)
        Token(wOut, &HE3, wColl.ToArray())
        ' LOGINACK
        Dim wAck As New MemoryStream
        wAck.WriteByte(1) : wAck.Write(wVer, 0, 4)
        BVarChar(wAck, "Microsoft SQL Server") : wAck.Write(New Byte() {15, 0, 7, 208}, 0, 4)
        Token(wOut, &HAD, wAck.ToArray())
        If (m(27) And &H10) <> 0 Then wOut.WriteByte(&HAE) : wOut.WriteByte(&HFF)
        If wPs >= 512 AndAlso wPs <= 32767 Then wPacketSize = wPs
        EnvChange(wOut, 4, wPacketSize.ToString(), "4096")
        Done(wOut, &HFD, 0, 0, 0)
        Send(4, wOut.ToArray())
    End Sub

    Public Shared ReadOnly Collation As Byte() = {9, 4, &HD0, 0, &H34}

    Private Sub Batch(m() As Byte, wOut As MemoryStream)
        Dim wSkip = If(m.Length >= 4 AndAlso BitConverter.ToInt32(m, 0) < m.Length AndAlso BitConverter.ToInt32(m, 0) >= 4, BitConverter.ToInt32(m, 0), 0)
        Dim wSql = Encoding.Unicode.GetString(m, wSkip, m.Length - wSkip)
        RunAndWrite(wOut, Function() cEngine.ExecuteBatch(wSql, Nothing), False)
    End Sub

    Private Sub Rpc(m() As Byte, wOut As MemoryStream)
        Dim r As New BinaryReader(New MemoryStream(m))
        Dim wHdr = r.ReadInt32() : r.BaseStream.Position = wHdr
        Dim wNameLen = r.ReadUInt16(), wProc As String
        If wNameLen = &HFFFF Then
            Dim wId = r.ReadUInt16() : wProc = If(wId = 10, "sp_executesql", "#" & wId)
        Else
            wProc = Encoding.Unicode.GetString(r.ReadBytes(wNameLen * 2))
        End If
        r.ReadUInt16()
        Dim lNames As New List(Of String), lValues As New List(Of Object)
        ' Each parameter's status byte is skipped, and no RETURNVALUE token is ever written.
        ' OUTPUT parameters are therefore not sent back to the client, unlike SQL Server.
        While r.BaseStream.Position < m.Length
            Dim n = r.ReadByte()
            lNames.Add(Encoding.Unicode.GetString(r.ReadBytes(n * 2)))
            r.ReadByte()
            lValues.Add(ReadTyped(r))
        End While
        If wProc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            Dim wSql = CStr(lValues(0))
            Dim wDecl = If(lValues.Count > 1 AndAlso TypeOf lValues(1) Is String, CStr(lValues(1)), "")
            Dim wPars As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            For i = 2 To lValues.Count - 1 : wPars(lNames(i)) = lValues(i) : Next
            RunAndWrite(wOut, Function() cEngine.ExecuteBatch(wSql, wPars, wDecl), True)
        Else
            Dim wPars As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            For i = 0 To lValues.Count - 1 : wPars(lNames(i)) = lValues(i) : Next
            RunAndWrite(wOut, Function() cEngine.ExecuteProcRpc(wProc, wPars), True)
        End If
    End Sub

    ''' <summary>Runs the engine call and writes its results, row counts and error as TDS tokens.</summary>
    Private Sub RunAndWrite(wOut As MemoryStream, f As Func(Of List(Of Object)), wRpc As Boolean)
        Dim wOldDb = cEngine.CurDb
        cEngine.Output = New List(Of Object)
        Dim wErr As Exception = Nothing
        Try
            f()
        Catch ex As Exception
            wErr = ex
        End Try
        If Not wOldDb.Equals(cEngine.CurDb) Then EnvChange(wOut, 1, cEngine.CurDb, wOldDb)
        Dim wDoneTok As Byte = If(wRpc, &HFF, &HFD)
        For Each o In cEngine.Output
            If TypeOf o Is ResultSet Then
                WriteResult(wOut, DirectCast(o, ResultSet))
            Else
                Dim d = DirectCast(o, DoneCount)
                Done(wOut, wDoneTok, &H11, d.Cmd, d.Count)
            End If
        Next
        If wErr IsNot Nothing Then
            Dim wMsg = wErr.Message
            Console.Error.WriteLine("error: " & If(TypeOf wErr Is SqlError, wErr.Message, wErr.ToString()) & vbLf & "  sqlite: " & Left(cEngine.LastSql, 300))
            ErrorToken(wOut, If(TypeOf wErr Is SqlError, DirectCast(wErr, SqlError).Number, 50000), wMsg)
        End If
        If wRpc Then
            wOut.WriteByte(&H79) : wOut.Write(BitConverter.GetBytes(If(wErr Is Nothing, 0, -6)), 0, 4)
            Done(wOut, &HFE, If(wErr Is Nothing, 0, 2), &HE0, 0)
        Else
            Done(wOut, &HFD, If(wErr Is Nothing, 0, 2), 0, 0)
        End If
    End Sub

    ' ---- token writers ----
    Private Shared Sub Token(o As MemoryStream, t As Byte, data() As Byte)
        o.WriteByte(t) : o.Write(BitConverter.GetBytes(CUShort(data.Length)), 0, 2) : o.Write(data, 0, data.Length)
    End Sub

    Private Shared Sub BVarChar(o As Stream, s As String)
        Dim b = Encoding.Unicode.GetBytes(s) : o.WriteByte(CByte(s.Length)) : o.Write(b, 0, b.Length)
    End Sub

    Private Shared Sub EnvChange(o As MemoryStream, typ As Byte, wNew As String, wOld As String)
        Dim m As New MemoryStream : m.WriteByte(typ) : BVarChar(m, wNew) : BVarChar(m, wOld)
        Token(o, &HE3, m.ToArray())
    End Sub

    Private Shared Sub Done(o As MemoryStream, tok As Byte, status As Integer, cmd As Integer, count As Long)
        o.WriteByte(tok) : o.Write(BitConverter.GetBytes(CUShort(status)), 0, 2)
        o.Write(BitConverter.GetBytes(CUShort(cmd)), 0, 2) : o.Write(BitConverter.GetBytes(count), 0, 8)
    End Sub

    Private Shared Sub ErrorToken(o As MemoryStream, number As Integer, msg As String)
        Dim m As New MemoryStream
        m.Write(BitConverter.GetBytes(number), 0, 4) : m.WriteByte(1) : m.WriteByte(16)
        Dim b = Encoding.Unicode.GetBytes(msg)
        m.Write(BitConverter.GetBytes(CUShort(msg.Length)), 0, 2) : m.Write(b, 0, b.Length)
        BVarChar(m, "SQLSTANDIN") : BVarChar(m, "") : m.Write(BitConverter.GetBytes(1), 0, 4)
        Token(o, &HAA, m.ToArray())
    End Sub

    Private Shared Sub WriteResult(o As MemoryStream, rs As ResultSet)
        o.WriteByte(&H81) : o.Write(BitConverter.GetBytes(CUShort(rs.Names.Count)), 0, 2)
        Dim lKind(rs.Types.Count - 1) As String, lScale(rs.Types.Count - 1) As Integer
        For i = 0 To rs.Names.Count - 1
            lKind(i) = TypeKind(rs.Types(i), lScale(i))
            ' Every column is flagged nullable with user type 0, whatever the source column's
            ' nullability, while SQL Server sends the real flags.
            o.Write(New Byte() {0, 0, 0, 0, 1, 0}, 0, 6)
            ' Column types are narrowed. All datetime-family types are sent as datetime2 with
            ' scale 3, decimal, numeric and money as decimal with precision 28, real as an 8-byte
            ' float, and anything unrecognized as nvarchar(max) with one fixed collation. SQL
            ' Server sends each declared type, length and precision, so clients here see different
            ' column types and millisecond-rounded times.
            Select Case lKind(i)
                Case "int" : o.WriteByte(&H26) : o.WriteByte(4)
                Case "bigint" : o.WriteByte(&H26) : o.WriteByte(8)
                Case "smallint" : o.WriteByte(&H26) : o.WriteByte(2)
                Case "tinyint" : o.WriteByte(&H26) : o.WriteByte(1)
                Case "bit" : o.WriteByte(&H68) : o.WriteByte(1)
                Case "decimal" : o.WriteByte(&H6A) : o.WriteByte(13) : o.WriteByte(28) : o.WriteByte(CByte(lScale(i)))
                Case "float" : o.WriteByte(&H6D) : o.WriteByte(8)
                Case "date" : o.WriteByte(&H28)
                Case "datetime" : o.WriteByte(&H2A) : o.WriteByte(3)
                Case "time" : o.WriteByte(&H29) : o.WriteByte(3)
                Case "varbinary" : o.WriteByte(&HA5) : o.WriteByte(&HFF) : o.WriteByte(&HFF)
                Case Else : o.WriteByte(&HE7) : o.WriteByte(&HFF) : o.WriteByte(&HFF) : o.Write(Collation, 0, 5)
            End Select
            BVarChar(o, If(rs.Names(i), ""))
        Next
        For Each wRow In rs.Rows
            o.WriteByte(&HD1)
            For i = 0 To wRow.Length - 1
                WriteValue(o, lKind(i), lScale(i), wRow(i))
            Next
        Next
    End Sub

    ''' <summary>Maps a T-SQL type name to the wire kind used here; scale for decimals.</summary>
    Public Shared Function TypeKind(t As String, ByRef scale As Integer) As String
        t = If(t, "").ToLowerInvariant()
        Dim wBase = t.Split("("c)(0).Trim()
        Select Case wBase
            Case "int", "integer" : Return "int"
            Case "bigint", "smallint", "tinyint", "bit", "date", "time", "float" : Return wBase
            Case "real" : Return "float"
            Case "decimal", "numeric", "money", "smallmoney"
                scale = If(wBase.Contains("money"), 4, 0)
                Dim p = t.IndexOf(","c)
                If p > 0 Then scale = CInt(t.Substring(p + 1).TrimEnd(")"c).Trim())
                Return "decimal"
            Case "datetime", "datetime2", "smalldatetime", "datetimeoffset" : Return "datetime"
            Case "varbinary", "binary", "image" : Return "varbinary"
            Case Else : Return "nvarchar"
        End Select
    End Function

    Private Shared Sub WriteValue(o As MemoryStream, kind As String, scale As Integer, v As Object)
        Dim wNull = v Is Nothing OrElse TypeOf v Is DBNull
        Select Case kind
            Case "int", "bigint", "smallint", "tinyint"
                Dim n = If(kind = "int", 4, If(kind = "bigint", 8, If(kind = "smallint", 2, 1)))
                If wNull Then o.WriteByte(0) : Return
                o.WriteByte(CByte(n)) : o.Write(BitConverter.GetBytes(CLng(v)), 0, n)
            Case "bit"
                If wNull Then o.WriteByte(0) : Return
                o.WriteByte(1) : o.WriteByte(If(CLng(v) <> 0, 1, 0))
            Case "float"
                If wNull Then o.WriteByte(0) : Return
                o.WriteByte(8) : o.Write(BitConverter.GetBytes(CDbl(v)), 0, 8)
            Case "decimal"
                If wNull Then o.WriteByte(0) : Return
                Dim d = Math.Round(CDec(v), scale, MidpointRounding.AwayFromZero)
                Dim wBits = Decimal.GetBits(Math.Truncate(Math.Abs(d) * CDec(Math.Pow(10, scale))))
                o.WriteByte(13) : o.WriteByte(If(d < 0, 0, 1))
                For k = 0 To 2 : o.Write(BitConverter.GetBytes(wBits(k)), 0, 4) : Next
            Case "date"
                If wNull Then o.WriteByte(0) : Return
                Dim d = CDate(v)
                o.WriteByte(3) : o.Write(BitConverter.GetBytes(CInt((d.Date - Date.MinValue).TotalDays)), 0, 3)
            Case "datetime"
                If wNull Then o.WriteByte(0) : Return
                Dim d = CDate(v)
                o.WriteByte(7) : o.Write(BitConverter.GetBytes(CInt(Math.Round(d.TimeOfDay.TotalMilliseconds))), 0, 4)
                o.Write(BitConverter.GetBytes(CInt((d.Date - Date.MinValue).TotalDays)), 0, 3)
            Case "time"
                If wNull Then o.WriteByte(0) : Return
                Dim t = DirectCast(v, TimeSpan)
                o.WriteByte(4) : o.Write(BitConverter.GetBytes(CInt(Math.Round(t.TotalMilliseconds))), 0, 4)
            Case Else
                If wNull Then o.Write(BitConverter.GetBytes(-1L), 0, 8) : Return
                Dim b = If(TypeOf v Is Byte(), DirectCast(v, Byte()), If(kind = "varbinary", Encoding.UTF8.GetBytes(CStr(v)), Encoding.Unicode.GetBytes(CStr(v))))
                o.Write(BitConverter.GetBytes(CLng(b.Length)), 0, 8)
                If b.Length > 0 Then o.Write(BitConverter.GetBytes(b.Length), 0, 4) : o.Write(b, 0, b.Length)
                o.Write(BitConverter.GetBytes(0), 0, 4)
        End Select
    End Sub

    ' ---- RPC parameter values ----
    Private Shared Function ReadTyped(r As BinaryReader) As Object
        Dim t = r.ReadByte()
        Select Case t
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24
                r.ReadByte()
                Dim n = r.ReadByte()
                If n = 0 Then Return Nothing
                Return Fixed(t, n, r)
            Case &H30 : Return CLng(r.ReadByte())
            Case &H34 : Return CLng(r.ReadInt16())
            Case &H38 : Return CLng(r.ReadInt32())
            Case &H7F : Return r.ReadInt64()
            Case &H32 : Return CLng(r.ReadByte())
            Case &H3E : Return r.ReadDouble()
            Case &H3B : Return CDbl(r.ReadSingle())
            Case &H3D : Return Fixed(&H6F, 8, r)
            Case &H6A, &H6C
                r.ReadByte() : r.ReadByte() : Dim wScale = r.ReadByte()
                Dim n = r.ReadByte()
                If n = 0 Then Return Nothing
                Dim wPos = r.ReadByte() = 1
                Dim b = r.ReadBytes(n - 1)
                Dim wVal As New Numerics.BigInteger(b.Concat(New Byte() {0}).ToArray())
                Dim d = CDec(wVal) / CDec(Math.Pow(10, wScale))
                Return CDbl(If(wPos, d, -d))
            Case &H28
                Dim n = r.ReadByte()
                If n = 0 Then Return Nothing
                Dim b = r.ReadBytes(3)
                Return Date.MinValue.AddDays(b(0) + b(1) * 256 + b(2) * 65536)
            Case &H29, &H2A, &H2B
                Dim wScale = r.ReadByte(), n = r.ReadByte()
                If n = 0 Then Return Nothing
                Dim wTimeLen = If(wScale <= 2, 3, If(wScale <= 4, 4, 5))
                Dim tb = r.ReadBytes(wTimeLen).Concat(New Byte(7) {}).Take(8).ToArray()
                Dim wTicks = BitConverter.ToInt64(tb, 0) * CLng(Math.Pow(10, 7 - wScale))
                If t = &H29 Then Return New TimeSpan(wTicks)
                Dim b = r.ReadBytes(3)
                If t = &H2B Then r.ReadInt16()
                Return Date.MinValue.AddDays(b(0) + b(1) * 256 + b(2) * 65536).AddTicks(wTicks)
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD
                Dim wMax = r.ReadUInt16()
                Dim wText = t <> &HA5 AndAlso t <> &HAD
                If wText Then r.ReadBytes(5)
                Dim b() As Byte
                If wMax = &HFFFF Then
                    Dim wTotal = r.ReadUInt64()
                    If wTotal = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
                    Dim ms As New MemoryStream
                    Do
                        Dim c = r.ReadInt32()
                        If c = 0 Then Exit Do
                        ms.Write(r.ReadBytes(c), 0, c)
                    Loop
                    b = ms.ToArray()
                Else
                    Dim n = r.ReadUInt16()
                    If n = &HFFFF Then Return Nothing
                    b = r.ReadBytes(n)
                End If
                If Not wText Then Return b
                Return If(t = &HE7 OrElse t = &HEF, Encoding.Unicode.GetString(b), Encoding.Latin1.GetString(b))
            Case &H63, &H23, &H22
                r.ReadInt32()
                If t <> &H22 Then r.ReadBytes(5)
                Dim n = r.ReadInt32()
                If n = -1 Then Return Nothing
                Dim b = r.ReadBytes(n)
                Return If(t = &H63, Encoding.Unicode.GetString(b), If(t = &H23, Encoding.Latin1.GetString(b), CObj(b)))
        End Select
        Throw New SqlError("Unsupported parameter type 0x" & t.ToString("X2"))
    End Function

    Private Shared Function Fixed(t As Byte, n As Integer, r As BinaryReader) As Object
        Select Case t
            Case &H26, &H68 : Return If(n = 1, CLng(r.ReadByte()), If(n = 2, CLng(r.ReadInt16()), If(n = 4, CLng(r.ReadInt32()), r.ReadInt64())))
            Case &H6D : Return If(n = 4, CDbl(r.ReadSingle()), r.ReadDouble())
            Case &H6E
                If n = 4 Then Return r.ReadInt32() / 10000.0
                Dim hi = r.ReadInt32(), lo = r.ReadUInt32()
                Return ((CLng(hi) << 32) Or lo) / 10000.0
            Case &H6F
                If n = 4 Then Return New Date(1900, 1, 1).AddDays(r.ReadUInt16()).AddMinutes(r.ReadUInt16())
                Dim d = r.ReadInt32(), tk = r.ReadUInt32()
                Return New Date(1900, 1, 1).AddDays(d).AddMilliseconds(Math.Round(tk * 10 / 3.0))
            Case Else : Return New Guid(r.ReadBytes(n)).ToString()
        End Select
    End Function
End Class

''' <summary>An error that reaches the client as SqlException (and TRY/CATCH as ERROR_MESSAGE()).</summary>
Public Class SqlError
    Inherits Exception
    Public Number As Integer = 50000
    Sub New(msg As String, Optional n As Integer = 50000)
        MyBase.New(msg) : Number = n
    End Sub
End Class
