' SQL Server stand-in, used to run SolnoLor here: T-SQL's conversions and built-in functions,
' registered as SQLite user functions on each connection (names t...), plus the TSQL collation
' (case-insensitive, trailing blanks ignored) and a case-insensitive LIKE.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

''' <summary>
''' Emulates T-SQL conversions and built-ins over SQLite. Register adds the TSQL collation and the
''' scalar functions to a connection. Each function wrapper maps DBNull to Nothing and passes its
''' result through ToSqlite. Coerce, ToText and ToDate do the shared conversions under the engine's
''' DateFormat.
''' </summary>
Public Module Funcs
    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Public Const FmtDateTime = "yyyy-MM-dd HH:mm:ss.fff", FmtDate = "yyyy-MM-dd", FmtTime = "HH:mm:ss.fff"
    Private ReadOnly ReYmd As New Regex("^(\d{4})[-/.](\d{1,2})[-/.](\d{1,2})(?:[ T]+(\d{1,2}):(\d{1,2})(?::(\d{1,2})(?:[.:](\d{1,7}))?)?)?$")
    Private ReadOnly ReYmdCompact As New Regex("^(\d{4})(\d{2})(\d{2})(?: +(\d{1,2}):(\d{1,2})(?::(\d{1,2})(?:\.(\d{1,7}))?)?)?$")
    Private ReadOnly ReDmy As New Regex("^(\d{1,2})[-/.](\d{1,2})[-/.](\d{2,4})(?: +(\d{1,2}):(\d{1,2})(?::(\d{1,2})(?:\.(\d{1,7}))?)?)?$")
    Private ReadOnly ReTime As New Regex("^(\d{1,2}):(\d{1,2})(?::(\d{1,2})(?:\.(\d{1,7}))?)?$")

    ''' <summary>Rounds half away from zero on the decimal value (as SQL Server's numeric does).</summary>
    Public Function RoundAway(d As Double, n As Integer) As Double
        Try
            Return CDbl(Math.Round(CDec(d), Math.Max(0, Math.Min(n, 28)), MidpointRounding.AwayFromZero))
        Catch ex As OverflowException
            Return Math.Round(d, Math.Max(0, Math.Min(n, 15)), MidpointRounding.AwayFromZero)
        End Try
    End Function

    Public Function IsNull(v As Object) As Boolean
        Return v Is Nothing OrElse TypeOf v Is DBNull
    End Function

    Private Function MkDate(y As Integer, mo As Integer, d As Integer, m As Match, i As Integer) As Date
        If y < 100 Then y += If(y < 50, 2000, 1900)
        Dim r As New Date(y, mo, d)
        If m.Groups(i).Success Then
            r = r.AddHours(CInt(m.Groups(i).Value)).AddMinutes(CInt(m.Groups(i + 1).Value))
            If m.Groups(i + 2).Success Then r = r.AddSeconds(CInt(m.Groups(i + 2).Value))
            If m.Groups(i + 3).Success Then r = r.AddTicks(CLng(m.Groups(i + 3).Value.PadRight(7, "0"c)))
        End If
        Return r
    End Function

    ''' <summary>Reads a date/time text the way SQL Server does under the given DATEFORMAT.</summary>
    Public Function ParseDate(s As String, fmt As String) As Date?
        s = s.Trim()
        Try
            Dim m = ReYmd.Match(s)
            If m.Success Then Return MkDate(CInt(m.Groups(1).Value), CInt(m.Groups(2).Value), CInt(m.Groups(3).Value), m, 4)
            m = ReYmdCompact.Match(s)
            If m.Success Then Return MkDate(CInt(m.Groups(1).Value), CInt(m.Groups(2).Value), CInt(m.Groups(3).Value), m, 4)
            m = ReDmy.Match(s)
            If m.Success Then
                Dim a = CInt(m.Groups(1).Value), b = CInt(m.Groups(2).Value)
                If fmt = "dmy" Then Return MkDate(CInt(m.Groups(3).Value), b, a, m, 4)
                Return MkDate(CInt(m.Groups(3).Value), a, b, m, 4)
            End If
            m = ReTime.Match(s)
            If m.Success Then Return MkDate(1900, 1, 1, m, 1)
        Catch ex As ArgumentOutOfRangeException
            Return Nothing
        End Try
        Dim d As Date
        If Date.TryParse(s, Inv, DateTimeStyles.AllowWhiteSpaces, d) Then Return d
        Return Nothing
    End Function

    Public Function ToDate(v As Object, fmt As String) As Date
        If TypeOf v Is Date Then Return CDate(v)
        If TypeOf v Is Long OrElse TypeOf v Is Double Then Return New Date(1900, 1, 1).AddDays(CDbl(v))
        If TypeOf v Is String AndAlso CStr(v).Trim() = "" Then Return New Date(1900, 1, 1)
        Dim d = ParseDate(CStr(v), fmt)
        If d Is Nothing Then Throw New SqlError("Conversion failed when converting date and/or time from character string.", 241)
        Return d.Value
    End Function

    Public Function TypeBase(t As String) As String
        Return If(t, "").ToLowerInvariant().Split("("c)(0).Trim()
    End Function

    Public Function IsStringType(t As String) As Boolean
        Return TypeBase(t) Like "*char" OrElse TypeBase(t) = "text" OrElse TypeBase(t) = "ntext" OrElse TypeBase(t) = "sysname" OrElse TypeBase(t) = "uniqueidentifier"
    End Function

    Public Function IsDateType(t As String) As Boolean
        Return TypeBase(t).StartsWith("date") OrElse TypeBase(t) = "smalldatetime" OrElse TypeBase(t) = "time"
    End Function

    Public Function IsNumType(t As String) As Boolean
        Select Case TypeBase(t)
            Case "int", "integer", "bigint", "smallint", "tinyint", "bit", "decimal", "numeric", "money", "smallmoney", "float", "real" : Return True
        End Select
        Return False
    End Function

    Public Function TypeArgs(t As String) As String()
        Dim p = If(t, "").IndexOf("("c)
        If p < 0 Then Return New String() {}
        Return t.Substring(p + 1).TrimEnd(")"c).Split(","c).Select(Function(x) x.Trim()).ToArray()
    End Function

    Private Function ToDouble(v As Object) As Double
        If TypeOf v Is String Then
            Dim s = CStr(v).Trim()
            Dim d As Double
            If Double.TryParse(s, NumberStyles.Float, Inv, d) Then Return d
            Throw New SqlError("Error converting data type varchar to numeric.", 8114)
        End If
        If TypeOf v Is Date Then Return (CDate(v) - New Date(1900, 1, 1)).TotalDays
        Return Convert.ToDouble(v, Inv)
    End Function

    ''' <summary>Converts a value to a T-SQL type (CAST/CONVERT, assignment to a variable or column).</summary>
    Public Function Coerce(v As Object, t As String, fmt As String, Optional style As Integer = -1, Optional src As String = Nothing) As Object
        If IsNull(v) Then Return Nothing
        Dim b = TypeBase(t)
        Select Case b
            ' No range check is made, so values beyond int, smallint or tinyint come back as Long,
            ' where SQL Server raises an arithmetic overflow error.
            Case "int", "integer", "bigint", "smallint", "tinyint"
                If TypeOf v Is Long Then Return v
                If TypeOf v Is String Then
                    Dim s = CStr(v).Trim(), n As Long
                    If s = "" Then Return 0L
                    If Long.TryParse(s, NumberStyles.AllowLeadingSign, Inv, n) Then Return n
                    Dim d As Double
                    ' A decimal string is truncated when no string source type is given, while SQL
                    ' Server rejects CAST('1.5' AS int) with error 245.
                    If Double.TryParse(s, NumberStyles.Float, Inv, d) AndAlso (src Is Nothing OrElse Not IsStringType(src)) Then Return CLng(Math.Truncate(d))
                    Throw New SqlError($"Conversion failed when converting the varchar value '{s}' to data type {b}.", 245)
                End If
                If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
                Return CLng(Math.Truncate(ToDouble(v)))
            Case "bit"
                If TypeOf v Is String Then
                    Dim s = CStr(v).Trim().ToLowerInvariant()
                    If s = "true" Then Return 1L
                    If s = "false" Then Return 0L
                End If
                Return If(ToDouble(v) <> 0, 1L, 0L)
            Case "decimal", "numeric", "money", "smallmoney"
                Dim a = TypeArgs(t), sc = If(a.Length > 1, CInt(a(1)), If(b.Contains("money"), 4, 0))
                ' Precision is ignored and the result is a Double, so out-of-range values raise no
                ' overflow error and large values lose digits, unlike SQL Server's exact decimal.
                Return RoundAway(ToDouble(v), sc)
            ' real keeps double precision here, while SQL Server's real is a 4-byte float.
            Case "float", "real" : Return ToDouble(v)
            Case "date" : Return ToDate(v, fmt).ToString(FmtDate, Inv)
            ' Every kind is written to milliseconds, so datetime2 drops digits past the third and
            ' datetimeoffset drops its offset, which SQL Server keeps; smalldatetime is also not
            ' rounded to the minute, as SQL Server would round it.
            Case "datetime", "datetime2", "smalldatetime", "datetimeoffset" : Return ToDate(v, fmt).ToString(FmtDateTime, Inv)
            Case "time" : Return ToDate(v, fmt).ToString(FmtTime, Inv)
            Case "varbinary", "binary", "image"
                If TypeOf v Is Byte() Then Return v
                Return Text.Encoding.UTF8.GetBytes(ToText(v, -1, src))
            Case Else
                Dim s = ToText(v, style, src)
                Dim a = TypeArgs(t)
                If a.Length > 0 AndAlso a(0).ToLowerInvariant() <> "max" Then
                    Dim n = CInt(a(0))
                    ' Longer text is cut silently; SQL Server does so in CAST and CONVERT but
                    ' raises a truncation error when storing into a column.
                    If s.Length > n Then s = s.Substring(0, n)
                    If b = "char" OrElse b = "nchar" Then s = s.PadRight(n)
                ElseIf a.Length = 0 AndAlso (b = "varchar" OrElse b = "nvarchar" OrElse b = "char") AndAlso s.Length > 30 AndAlso style >= 0 Then
                    s = s.Substring(0, 30)
                End If
                Return s
        End Select
    End Function

    ''' <summary>Text form of a value (CONVERT to varchar with an optional style).</summary>
    Public Function ToText(v As Object, style As Integer, src As String) As String
        If TypeOf v Is String Then
            Dim s = CStr(v)
            If (style >= 0 OrElse IsDateType(src)) AndAlso (IsDateType(src) OrElse (s.Length >= 8 AndAlso ParseDate(s, "ymd") IsNot Nothing AndAlso (s.Contains("-"c) OrElse s.Contains(":"c)))) Then
                Dim d = ParseDate(s, "ymd")
                If d IsNot Nothing Then Return DateStyle(d.Value, style, If(TypeBase(src) = "", If(s.Length = 10, "date", If(s.Length <= 12, "time", "datetime")), TypeBase(src)))
            End If
            Return s
        End If
        If TypeOf v Is Long Then Return CLng(v).ToString(Inv)
        If TypeOf v Is Double Then
            Dim d = CDbl(v)
            Dim a = TypeArgs(src)
            If (TypeBase(src) = "decimal" OrElse TypeBase(src) = "numeric") AndAlso a.Length > 1 Then Return d.ToString("F" & a(1), Inv)
            If TypeBase(src) Like "*money" Then Return d.ToString("F2", Inv)
            ' Floats print with up to 15 decimals and never in exponent form, whereas SQL Server's
            ' default float style keeps six significant digits and can switch to scientific
            ' notation.
            Return d.ToString("0.###############", Inv)
        End If
        If TypeOf v Is Byte() Then Return Text.Encoding.UTF8.GetString(DirectCast(v, Byte()))
        If TypeOf v Is Date Then Return CDate(v).ToString(FmtDateTime, Inv)
        Return Convert.ToString(v, Inv)
    End Function

    Private Function DateStyle(d As Date, style As Integer, kind As String) As String
        Select Case style
            Case -1
                If kind = "date" Then Return d.ToString(FmtDate, Inv)
                If kind = "time" Then Return d.ToString("HH:mm:ss.fffffff", Inv)
                If kind = "datetime2" Then Return d.ToString("yyyy-MM-dd HH:mm:ss.fffffff", Inv)
                Return DateStyle(d, 0, kind)
            Case 0, 100 : Return d.ToString("MMM", Inv) & " " & d.Day.ToString().PadLeft(2) & " " & d.Year & " " & d.ToString("h:mm", Inv).PadLeft(5) & d.ToString("tt", Inv)
            Case 1 : Return d.ToString("MM/dd/yy", Inv)
            Case 101 : Return d.ToString("MM/dd/yyyy", Inv)
            Case 2 : Return d.ToString("yy.MM.dd", Inv)
            Case 102 : Return d.ToString("yyyy.MM.dd", Inv)
            Case 3 : Return d.ToString("dd/MM/yy", Inv)
            Case 103 : Return d.ToString("dd/MM/yyyy", Inv)
            Case 4 : Return d.ToString("dd.MM.yy", Inv)
            Case 104 : Return d.ToString("dd.MM.yyyy", Inv)
            Case 5 : Return d.ToString("dd-MM-yy", Inv)
            Case 105 : Return d.ToString("dd-MM-yyyy", Inv)
            Case 106 : Return d.ToString("dd MMM yyyy", Inv)
            Case 8, 108 : Return d.ToString("HH:mm:ss", Inv)
            Case 10 : Return d.ToString("MM-dd-yy", Inv)
            Case 110 : Return d.ToString("MM-dd-yyyy", Inv)
            Case 11 : Return d.ToString("yy/MM/dd", Inv)
            Case 111 : Return d.ToString("yyyy/MM/dd", Inv)
            Case 12 : Return d.ToString("yyMMdd", Inv)
            Case 112 : Return d.ToString("yyyyMMdd", Inv)
            Case 14, 114 : Return d.ToString("HH:mm:ss:fff", Inv)
            Case 20, 120 : Return d.ToString("yyyy-MM-dd HH:mm:ss", Inv)
            Case 21, 121, 25 : Return d.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv)
            Case 23 : Return d.ToString("yyyy-MM-dd", Inv)
            Case 126, 127 : Return d.ToString("yyyy-MM-ddTHH:mm:ss.fff", Inv)
            ' Styles not listed fall back to ISO text here, while SQL Server rejects unknown style
            ' numbers and supports more, such as 107 or 113.
            Case Else : Return d.ToString(FmtDateTime, Inv)
        End Select
    End Function

    ''' <summary>Value as SQLite stores it: Long, Double, String, Byte() or Nothing.</summary>
    Public Function ToSqlite(v As Object) As Object
        If IsNull(v) Then Return Nothing
        If TypeOf v Is Date Then Return CDate(v).ToString(FmtDateTime, Inv)
        If TypeOf v Is Decimal OrElse TypeOf v Is Single Then Return CDbl(v)
        If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
        If TypeOf v Is Integer OrElse TypeOf v Is Short OrElse TypeOf v Is Byte Then Return CLng(v)
        If TypeOf v Is TimeSpan Then Return New Date(1900, 1, 1).Add(DirectCast(v, TimeSpan)).ToString(FmtTime, Inv)
        Return v
    End Function

    Private Function NormPart(p As Object) As String
        Select Case CStr(p).ToLowerInvariant()
            Case "year", "yy", "yyyy" : Return "y"
            Case "quarter", "qq", "q" : Return "q"
            Case "month", "mm", "m" : Return "m"
            Case "dayofyear", "dy", "y" : Return "dy"
            Case "day", "dd", "d" : Return "d"
            Case "week", "wk", "ww" : Return "wk"
            Case "weekday", "dw", "w" : Return "dw"
            Case "hour", "hh" : Return "h"
            Case "minute", "mi", "n" : Return "mi"
            Case "second", "ss", "s" : Return "s"
            Case "millisecond", "ms" : Return "ms"
        End Select
        Return CStr(p).ToLowerInvariant()
    End Function

    Private Function DatePart(p As String, d As Date) As Long
        Select Case p
            Case "y" : Return d.Year
            Case "q" : Return (d.Month + 2) \ 3
            Case "m" : Return d.Month
            Case "dy" : Return d.DayOfYear
            Case "d" : Return d.Day
            Case "wk" : Return (d.DayOfYear + CInt(New Date(d.Year, 1, 1).DayOfWeek) - 1) \ 7 + 1
            ' Sunday is always day 1, which matches SQL Server only under DATEFIRST 7; no
            ' DATEFIRST setting is consulted.
            Case "dw" : Return CInt(d.DayOfWeek) + 1
            Case "h" : Return d.Hour
            Case "mi" : Return d.Minute
            Case "s" : Return d.Second
            Case Else : Return d.Millisecond
        End Select
    End Function

    Private Function DateDiff(p As String, a As Date, b As Date) As Long
        Select Case p
            Case "y" : Return b.Year - a.Year
            Case "q" : Return (b.Year - a.Year) * 4 + (b.Month - 1) \ 3 - (a.Month - 1) \ 3
            Case "m" : Return (b.Year - a.Year) * 12 + b.Month - a.Month
            Case "d", "dy", "dw" : Return CLng((b.Date - a.Date).TotalDays)
            Case "wk" : Return CLng(Math.Floor((b.Date.AddDays(-CInt(b.DayOfWeek)) - a.Date.AddDays(-CInt(a.DayOfWeek))).TotalDays / 7))
            Case "h" : Return CLng(Math.Floor((b - a.Date.AddHours(a.Hour)).TotalHours)) - 0
            Case "mi" : Return CLng((New Date(b.Year, b.Month, b.Day, b.Hour, b.Minute, 0) - New Date(a.Year, a.Month, a.Day, a.Hour, a.Minute, 0)).TotalMinutes)
            Case "s" : Return CLng((b.AddTicks(-(b.Ticks Mod TimeSpan.TicksPerSecond)) - a.AddTicks(-(a.Ticks Mod TimeSpan.TicksPerSecond))).TotalSeconds)
            Case Else : Return CLng((b - a).TotalMilliseconds)
        End Select
    End Function

    Private Function DateKeepKind(orig As Object, d As Date) As String
        ' Short date-only strings keep date form here, whereas SQL Server's DATEADD on a string
        ' literal returns a datetime with a time part.
        If TypeOf orig Is String AndAlso CStr(orig).Trim().Length <= 10 AndAlso d.TimeOfDay = TimeSpan.Zero Then Return d.ToString(FmtDate, Inv)
        Return d.ToString(FmtDateTime, Inv)
    End Function

    Public Function CompareText(a As String, b As String) As Integer
        Return String.Compare(a.TrimEnd(" "c), b.TrimEnd(" "c), CultureInfo.InvariantCulture, CompareOptions.IgnoreCase)
    End Function

    Private ReadOnly LikeCache As New Concurrent.ConcurrentDictionary(Of String, Regex)

    Public Function LikeMatch(pat As String, s As String, esc As String) As Boolean
        Dim r = LikeCache.GetOrAdd(pat & ChrW(0) & esc, Function(k)
                                                            Dim sb As New Text.StringBuilder("^")
                                                            Dim i = 0
                                                            While i < pat.Length
                                                                Dim c = pat(i)
                                                                If esc <> "" AndAlso c = esc(0) AndAlso i + 1 < pat.Length Then
                                                                    i += 1 : sb.Append(Regex.Escape(pat(i)))
                                                                ElseIf c = "%"c Then
                                                                    sb.Append(".*")
                                                                ElseIf c = "_"c Then
                                                                    sb.Append(".")
                                                                ElseIf c = "["c AndAlso pat.IndexOf("]"c, i) > i Then
                                                                    Dim j = pat.IndexOf("]"c, i)
                                                                    Dim inner = pat.Substring(i + 1, j - i - 1)
                                                                    If inner.StartsWith("^") Then inner = "^" & inner.Substring(1).Replace("\", "\\") Else inner = inner.Replace("\", "\\")
                                                                    sb.Append("[" & inner & "]") : i = j
                                                                Else
                                                                    sb.Append(Regex.Escape(c))
                                                                End If
                                                                i += 1
                                                            End While
                                                            Return New Regex(sb.Append("$").ToString(), RegexOptions.IgnoreCase Or RegexOptions.Singleline Or RegexOptions.CultureInvariant)
                                                        End Function)
        Return r.IsMatch(s)
    End Function

    Private Function AsText(v As Object) As String
        Return ToText(v, -1, Nothing)
    End Function

    Private Function Arg(args() As Object, i As Integer) As Object
        If i >= args.Length OrElse IsNull(args(i)) Then Return Nothing
        Return args(i)
    End Function

    ''' <summary>Registers the collation and the functions on a new connection of engine e.</summary>
    Public Sub Register(e As Engine)
        Dim c = e.Conn
        c.CreateCollation("TSQL", Function(x As String, y As String) CompareText(x, y))
        Dim F = Sub(name As String, fn As Func(Of Object(), Object))
                    c.CreateFunction(Of Object)(name, Function(args As Object())
                                                          For i = 0 To args.Length - 1
                                                              If TypeOf args(i) Is DBNull Then args(i) = Nothing
                                                          Next
                                                          Return ToSqlite(fn(args))
                                                      End Function, False)
                End Sub
        F("tconv", Function(x) Coerce(Arg(x, 1), CStr(x(0)), e.DateFormat, If(Arg(x, 2) Is Nothing, -1, CInt(x(2))), If(x.Length > 3, CStr(Arg(x, 3)), Nothing)))
        F("tplus", Function(x)
                       If x(0) Is Nothing OrElse x(1) Is Nothing Then Return Nothing
                       If TypeOf x(0) Is String AndAlso TypeOf x(1) Is String Then Return CStr(x(0)) & CStr(x(1))
                       If TypeOf x(0) Is Long AndAlso TypeOf x(1) Is Long Then Return CLng(x(0)) + CLng(x(1))
                       If TypeOf x(0) Is Byte() OrElse TypeOf x(1) Is Byte() Then Return AsText(x(0)) & AsText(x(1))
                       Return ToDouble(x(0)) + ToDouble(x(1))
                   End Function)
        F("tnow", Function(x) Date.Now.ToString(FmtDateTime, Inv))
        F("tutcnow", Function(x) Date.UtcNow.ToString(FmtDateTime, Inv))
        F("tdateadd", Function(x)
                          If Arg(x, 1) Is Nothing OrElse Arg(x, 2) Is Nothing Then Return Nothing
                          Dim d = ToDate(x(2), e.DateFormat), n = CLng(Math.Truncate(ToDouble(x(1))))
                          Select Case NormPart(x(0))
                              Case "y" : d = d.AddYears(CInt(n))
                              Case "q" : d = d.AddMonths(CInt(n) * 3)
                              Case "m" : d = d.AddMonths(CInt(n))
                              Case "d", "dy", "dw" : d = d.AddDays(n)
                              Case "wk" : d = d.AddDays(n * 7)
                              Case "h" : d = d.AddHours(n)
                              Case "mi" : d = d.AddMinutes(n)
                              Case "s" : d = d.AddSeconds(n)
                              Case Else : d = d.AddMilliseconds(n)
                          End Select
                          Return DateKeepKind(x(2), d)
                      End Function)
        F("tdatediff", Function(x) If(Arg(x, 1) Is Nothing OrElse Arg(x, 2) Is Nothing, Nothing, CObj(DateDiff(NormPart(x(0)), ToDate(x(1), e.DateFormat), ToDate(x(2), e.DateFormat)))))
        F("tdatepart", Function(x) If(Arg(x, 1) Is Nothing, Nothing, CObj(DatePart(NormPart(x(0)), ToDate(x(1), e.DateFormat)))))
        F("tdatename", Function(x)
                           If Arg(x, 1) Is Nothing Then Return Nothing
                           Dim d = ToDate(x(1), e.DateFormat), p = NormPart(x(0))
                           If p = "m" Then Return d.ToString("MMMM", Inv)
                           If p = "dw" Then Return d.ToString("dddd", Inv)
                           Return DatePart(p, d).ToString()
                       End Function)
        F("tyear", Function(x) If(Arg(x, 0) Is Nothing, Nothing, CObj(CLng(ToDate(x(0), e.DateFormat).Year))))
        F("tmonth", Function(x) If(Arg(x, 0) Is Nothing, Nothing, CObj(CLng(ToDate(x(0), e.DateFormat).Month))))
        F("tday", Function(x) If(Arg(x, 0) Is Nothing, Nothing, CObj(CLng(ToDate(x(0), e.DateFormat).Day))))
        F("teomonth", Function(x)
                          If Arg(x, 0) Is Nothing Then Return Nothing
                          Dim d = ToDate(x(0), e.DateFormat).Date.AddMonths(If(Arg(x, 1) Is Nothing, 0, CInt(x(1))))
                          Return New Date(d.Year, d.Month, Date.DaysInMonth(d.Year, d.Month)).ToString(FmtDate, Inv)
                      End Function)
        ' Only the year argument is checked for NULL; SQL Server returns NULL when any of the
        ' three parts is NULL.
        F("tdatefromparts", Function(x) If(Arg(x, 0) Is Nothing, Nothing, New Date(CInt(x(0)), CInt(x(1)), CInt(x(2))).ToString(FmtDate, Inv)))
        F("tlen", Function(x) If(Arg(x, 0) Is Nothing, Nothing, CObj(CLng(AsText(x(0)).TrimEnd(" "c).Length))))
        F("tcharindex", Function(x)
                            If Arg(x, 0) Is Nothing OrElse Arg(x, 1) Is Nothing Then Return Nothing
                            Dim st = If(Arg(x, 2) Is Nothing, 0, Math.Max(0, CInt(x(2)) - 1)), h = AsText(x(1))
                            If st > h.Length Then Return 0L
                            Return CLng(h.IndexOf(AsText(x(0)), st, StringComparison.InvariantCultureIgnoreCase) + 1)
                        End Function)
        F("tpatindex", Function(x)
                           If Arg(x, 0) Is Nothing OrElse Arg(x, 1) Is Nothing Then Return Nothing
                           Dim h = AsText(x(1))
                           For i = 0 To h.Length
                               For j = i To h.Length
                                   If LikeMatch(AsText(x(0)), h.Substring(i, j - i) & If(AsText(x(0)).EndsWith("%"), "", h.Substring(j)), "") Then Return CLng(i + 1)
                               Next
                               If Not AsText(x(0)).StartsWith("%") Then Exit For
                           Next
                           Return 0L
                       End Function)
        ' A negative count gives an empty string here and in tspace, while SQL Server's REPLICATE
        ' and SPACE return NULL.
        F("treplicate", Function(x) If(Arg(x, 0) Is Nothing OrElse Arg(x, 1) Is Nothing, Nothing, String.Concat(Enumerable.Repeat(AsText(x(0)), Math.Max(0, CInt(ToDouble(x(1))))))))
        F("tspace", Function(x) If(Arg(x, 0) Is Nothing, Nothing, New String(" "c, Math.Max(0, CInt(ToDouble(x(0)))))))
        F("treverse", Function(x) If(Arg(x, 0) Is Nothing, Nothing, StrReverse(AsText(x(0)))))
        F("tupper", Function(x) If(Arg(x, 0) Is Nothing, Nothing, AsText(x(0)).ToUpperInvariant()))
        F("tlower", Function(x) If(Arg(x, 0) Is Nothing, Nothing, AsText(x(0)).ToLowerInvariant()))
        F("tright", Function(x)
                        If Arg(x, 0) Is Nothing OrElse Arg(x, 1) Is Nothing Then Return Nothing
                        ' Negative lengths are clamped to zero here and in tleft, while SQL
                        ' Server's LEFT and RIGHT raise an invalid length error.
                        Dim s0 = AsText(x(0)), n = Math.Max(0, CInt(ToDouble(x(1))))
                        Return If(n >= s0.Length, s0, s0.Substring(s0.Length - n))
                    End Function)
        F("tleft", Function(x)
                       If Arg(x, 0) Is Nothing OrElse Arg(x, 1) Is Nothing Then Return Nothing
                       Dim s0 = AsText(x(0)), n = Math.Max(0, CInt(ToDouble(x(1))))
                       Return If(n >= s0.Length, s0, s0.Substring(0, n))
                   End Function)
        F("tsubstring", Function(x)
                            If Arg(x, 0) Is Nothing OrElse Arg(x, 1) Is Nothing OrElse Arg(x, 2) Is Nothing Then Return Nothing
                            Dim s0 = AsText(x(0)), st = CLng(ToDouble(x(1))), n = CLng(ToDouble(x(2)))
                            Dim a0 = Math.Max(1, st), b0 = Math.Min(s0.Length + 1, st + n)
                            ' A negative length gives an empty string, while SQL Server's
                            ' SUBSTRING raises an invalid length error.
                            Return If(b0 <= a0, "", s0.Substring(CInt(a0 - 1), CInt(b0 - a0)))
                        End Function)
        F("treplace", Function(x) If(Arg(x, 0) Is Nothing OrElse Arg(x, 1) Is Nothing OrElse Arg(x, 2) Is Nothing, Nothing,
                          If(AsText(x(1)) = "", AsText(x(0)), AsText(x(0)).Replace(AsText(x(1)), AsText(x(2)), StringComparison.InvariantCultureIgnoreCase))))
        F("tstuff", Function(x)
                        If Arg(x, 0) Is Nothing OrElse Arg(x, 1) Is Nothing OrElse Arg(x, 2) Is Nothing Then Return Nothing
                        Dim s0 = AsText(x(0)), st = CInt(ToDouble(x(1))) - 1, n = CInt(ToDouble(x(2)))
                        If st < 0 OrElse st > s0.Length Then Return Nothing
                        Return s0.Substring(0, st) & If(AsText(Arg(x, 3)), "") & s0.Substring(Math.Min(s0.Length, st + n))
                    End Function)
        F("tstr", Function(x)
                      If Arg(x, 0) Is Nothing Then Return Nothing
                      Dim n = If(Arg(x, 1) Is Nothing, 10, CInt(x(1))), dec = If(Arg(x, 2) Is Nothing, 0, CInt(x(2)))
                      Dim r = RoundAway(ToDouble(x(0)), Math.Min(dec, 16)).ToString("F" & dec, Inv)
                      If r.Length > n AndAlso dec > 0 Then
                          Dim intLen = r.IndexOf("."c)
                          If intLen <= n Then r = RoundAway(ToDouble(x(0)), Math.Max(0, n - intLen - 1)).ToString("F" & Math.Max(0, n - intLen - 1), Inv).TrimEnd("."c)
                      End If
                      If r.Length > n Then Return New String("*"c, n)
                      Return r.PadLeft(n)
                  End Function)
        F("tround", Function(x)
                        If Arg(x, 0) Is Nothing Then Return Nothing
                        Dim n = If(Arg(x, 1) Is Nothing, 0, CInt(x(1))), d = ToDouble(x(0)), p = Math.Pow(10, n)
                        ' RoundAway clamps the place count at zero, so a negative length returns
                        ' the value unrounded; SQL Server's ROUND(1234, -2) gives 1200.
                        If Arg(x, 2) IsNot Nothing AndAlso CLng(x(2)) <> 0 Then d = Math.Truncate(d * p) / p Else d = RoundAway(d, n)
                        If TypeOf x(0) Is Long Then Return CLng(d)
                        Return d
                    End Function)
        F("tfloor", Function(x) If(Arg(x, 0) Is Nothing, Nothing, If(TypeOf x(0) Is Long, x(0), CObj(Math.Floor(ToDouble(x(0)))))))
        F("tceiling", Function(x) If(Arg(x, 0) Is Nothing, Nothing, If(TypeOf x(0) Is Long, x(0), CObj(Math.Ceiling(ToDouble(x(0)))))))
        F("tpower", Function(x)
                        If Arg(x, 0) Is Nothing OrElse Arg(x, 1) Is Nothing Then Return Nothing
                        Dim r = Math.Pow(ToDouble(x(0)), ToDouble(x(1)))
                        Return If(TypeOf x(0) Is Long, CObj(CLng(r)), r)
                    End Function)
        F("tsqrt", Function(x) If(Arg(x, 0) Is Nothing, Nothing, CObj(Math.Sqrt(ToDouble(x(0))))))
        F("tsign", Function(x) If(Arg(x, 0) Is Nothing, Nothing, CObj(CLng(Math.Sign(ToDouble(x(0)))))))
        F("tnewid", Function(x) Guid.NewGuid().ToString().ToUpperInvariant())
        F("tconcat", Function(x) String.Concat(x.Select(Function(v) If(v Is Nothing, "", AsText(v)))))
        F("tisnumeric", Function(x)
                            Dim d As Double
                            ' Only Double.TryParse forms count, while SQL Server's ISNUMERIC also
                            ' returns 1 for text such as a lone currency sign.
                            Return If(Arg(x, 0) IsNot Nothing AndAlso Double.TryParse(AsText(x(0)), NumberStyles.Float, Inv, d), 1L, 0L)
                        End Function)
        F("tisdate", Function(x) If(Arg(x, 0) IsNot Nothing AndAlso ParseDate(AsText(x(0)), e.DateFormat) IsNot Nothing, 1L, 0L))
        F("tascii", Function(x) If(Arg(x, 0) Is Nothing OrElse AsText(x(0)) = "", Nothing, CObj(CLng(AscW(AsText(x(0))(0))))))
        ' Any UTF-16 code is accepted, while SQL Server's CHAR returns NULL outside 0 to 255.
        F("tchar", Function(x) If(Arg(x, 0) Is Nothing, Nothing, CStr(ChrW(CInt(x(0))))))
        F("tformat", Function(x)
                         If Arg(x, 0) Is Nothing Then Return Nothing
                         ' An unknown culture name throws here, while SQL Server's FORMAT returns
                         ' NULL.
                         Dim fc = New CultureInfo(If(AsText(Arg(x, 2)), "en-US"))
                         If TypeOf x(0) Is String Then Return ToDate(x(0), e.DateFormat).ToString(AsText(x(1)), fc)
                         Return ToDouble(x(0)).ToString(AsText(x(1)), fc)
                     End Function)
        F("like", Function(x) If(Arg(x, 0) Is Nothing OrElse Arg(x, 1) Is Nothing, Nothing, CObj(If(LikeMatch(AsText(x(0)), AsText(x(1)), If(AsText(Arg(x, 2)), "")), 1L, 0L))))
    End Sub
End Module
