' Shared helpers that turn database values and typed text into display strings or SQL literal
' fragments, tidy and abbreviate names and addresses, validate typed dates, do calendar arithmetic
' and check user permissions. Most SQL builders return a literal followed by a separator so calls
' can be concatenated into a column or value list, and they emit NULL for empty input. Address
' shortening runs FRetirarParte, then FAbreviar, then FAjustarNome, and all of them rely on FTrim
' to collapse the spaces left by their replacements. Cons_Data depends on F_Stuff, F_Udm and
' F_Data, and the permission helpers read module-level state: aTarefas, wpLogin, Master and the
' shared connection.
Partial Module Funções

    ''' <summary>
    ''' Values whose VarType is Empty, Null or a numeric or array kind are returned as they are,
    ''' with DBNull turned into 0; strings, dates and objects fall through, where numeric text
    ''' becomes a Double and anything else becomes 0.
    ''' </summary>
    Public Function LeVal(campo) As Object
        Select Case VarType(campo)
            Case VariantType.Empty, VariantType.Null,
                 VariantType.Integer, VariantType.Single, VariantType.Double,
                 VariantType.Currency, VariantType.Boolean, VariantType.Variant,
                 VariantType.Decimal, VariantType.Byte, VariantType.Long,
                 VariantType.UserDefinedType, VariantType.Array
                If IsDBNull(campo) Then LeVal = 0 Else LeVal = campo
                Exit Function
        End Select

        If IsNumeric(campo) Then
            LeVal = CDbl(campo)
        Else
            Dim val1 As String = CStr(campo)
            If IsNumeric(val1) Or val1 = "" Or Not IsNumeric(campo) Then
                LeVal = 0
            Else
                LeVal = val1
            End If
        End If

    End Function
    ''' <summary>
    ''' DBNull gives an empty string; any other value is sent a late-bound ToShortDateString call,
    ''' so it is expected to be a Date.
    ''' </summary>
    Public Function LeData(campo) As String
        LeData = If(IsDBNull(campo), "", campo.ToShortDateString)
    End Function
    Public Function LeData_Hora(campo) As String
        ' Keeps the first 16 characters of the value's default text, meant to hold the date plus
        ' hours and minutes; a shorter text throws on Substring.
        LeData_Hora = If(IsDBNull(campo), "", campo.ToString.Substring(0, 16))
    End Function
    ''' <summary>
    ''' Builds a quoted year/month/day literal, with time when IncluirHMS is set, followed by
    ''' Separador; DBNull, Nothing, an empty string, a default date or anything FDataVazia reports
    ''' empty yields "NULL" plus the separator.
    ''' </summary>
    Public Function FSqlDtHr(wDataHora As Object,
                           Optional IncluirHMS As Boolean = True,
                           Optional Separador As String = ",") As String
        'Retorna: '9999/99/99 99:99:99.mmm',
        FSqlDtHr = "NULL" & Separador
        If IsDBNull(wDataHora) Then Exit Function
        If wDataHora = Nothing Then Exit Function
        ' CStr of a Date drops the fraction of a second, so for Date input the milliseconds are
        ' appended here, padded to three digits, for CDate below to read back.
        Dim wDtHsMl As String = CStr(wDataHora)
        If TypeOf wDataHora Is Date Then
            If CDate(wDataHora).Millisecond > 0 Then
                wDtHsMl = wDtHsMl & "." & CDate(wDataHora).Millisecond.ToString.PadLeft(3, "0"c)
            End If
        End If
        If FDataVazia(wDtHsMl) Then Exit Function
        ' Only milliseconds are padded; the other parts are plain integers, so month 3, day 7 at
        ' 9:05:00 comes out as "/3/7 9:5:0.000".
        FSqlDtHr = String.Format("'{0}/{1}/{2}" &
                       CStr(IIf(IncluirHMS, " {3}:{4}:{5}.{6}'", "'")) _
                       , CDate(wDtHsMl).Year _
                       , CDate(wDtHsMl).Month _
                       , CDate(wDtHsMl).Day _
                       , CDate(wDtHsMl).Hour _
                       , CDate(wDtHsMl).Minute _
                       , CDate(wDtHsMl).Second _
                       , F_StrZero(CDate(wDtHsMl).Millisecond, 3)) & Separador
    End Function
    ''' <summary>
    ''' Format uses a fixed pattern, so the text does not follow the culture's date format;
    ''' milliseconds are added only when the argument already is a DateTime and ComMilesimos is set,
    ''' so a string argument never carries them.
    ''' </summary>
    Public Function FSqlDataHora(ByVal wDataHora As Object, Optional ByVal Separador As String = ",", Optional ByVal ComMilesimos As Boolean = True) As String
        If IsDBNull(wDataHora) Then Return "NULL" & Separador
        If wDataHora = Nothing Then Return "NULL" & Separador
        Return FSqlStr(Format(CDate(wDataHora), "yyyy-MM-dd HH:mm:ss" & If(TypeOf (wDataHora) Is DateTime And ComMilesimos, ".fff", "")), True, Separador)
    End Function

    Public Function FSqlData(ByVal wDataHora As Object, Optional ByVal Separador As String = ",") As String
        If IsDBNull(wDataHora) Then Return "NULL" & Separador
        If wDataHora = Nothing Then Return "NULL" & Separador
        ' Same NULL handling as FSqlDataHora, keeping only the yyyy-MM-dd part.
        Return FSqlStr(Format(CDate(wDataHora), "yyyy-MM-dd"), True, Separador)
    End Function
    Public Function FSqlHora(ByVal wDataHora As Object, Optional ByVal Separador As String = ",") As String
        If IsDBNull(wDataHora) Then Return "NULL" & Separador
        If wDataHora = Nothing Then Return "NULL" & Separador
        ' Time of day only; milliseconds are included only for DateTime input.
        Return FSqlStr(Format(CDate(wDataHora), "HH:mm:ss" & If(TypeOf (wDataHora) Is DateTime, ".fff", "")), True, Separador)
    End Function

    ''' <summary>
    ''' Returns an unpadded 'year/month/day' literal in single quotes with no separator, or the bare
    ''' word NULL when IsDate rejects the text.
    ''' </summary>
    Public Function SqlDataAcc(ByVal Wf_data As String) As String
        If IsDate(Wf_data) Then
            SqlDataAcc = "'" & CStr(CDate(Wf_data).Year) & "/" & CStr(CDate(Wf_data).Month) & "/" & CStr(CDate(Wf_data).Day) & "'"
        Else
            SqlDataAcc = "NULL"
        End If
    End Function
    Public Function SqlDataAcc_Hora(ByVal Wf_data As String) As String
        Dim wSql As String = ""
        Try

            If IsDate(Wf_data) Then
                ' Full date-time text gives the date plus zero-padded hours and minutes; seconds
                ' are dropped.
                wSql = "'" & CStr(CDate(Wf_data).Year) & "/" & CStr(CDate(Wf_data).Month) & "/" & CStr(CDate(Wf_data).Day) & Space(1) & Format(CDate(Wf_data).Hour, "00") & ":" & Format(CDate(Wf_data).Minute, "00") & "'"
            ElseIf IsDate(Microsoft.VisualBasic.Left(Wf_data, 10)) Then
                wSql = "'" & CStr(CDate(Microsoft.VisualBasic.Left(Wf_data, 10)).Year) & "/" & CStr(CDate(Microsoft.VisualBasic.Left(Wf_data, 10)).Month) & "/" & CStr(CDate(Microsoft.VisualBasic.Left(Wf_data, 10)).Day) & "'"
            Else
                wSql = "NULL"
            End If
        Catch ex As Exception
            ' On a conversion failure the user is warned and the function returns an empty string,
            ' not NULL.
            MsgBox("Não foi possível converter a data para o formato SQL", MsgBoxStyle.Critical, wpProjeto)
        End Try
        SqlDataAcc_Hora = wSql
    End Function
    ''' <summary>
    ''' Converts a number typed with dots for thousands and a comma for decimals into SQL numeric
    ''' text, e.g. "1.234,56" becomes "1234.56".
    ''' </summary>
    Public Function SqlValor(campo As String) As String
        Dim Param_retorno = ","
        Dim Param_substituir = "."

        Dim Valor = campo
        ' Dots must be removed before the comma becomes a dot, otherwise the new decimal point
        ' would be stripped too.
        Valor = Replace(Valor, ".", "")
        Valor = Replace(Valor, "'", "")
        ' Only the first comma is replaced; InStr's result is held in a Byte, so a comma past
        ' position 255 raises an overflow.
        Dim Posicao As Byte = InStr(1, Valor, Param_retorno)
        If Posicao > 0 Then
            Mid(Valor, Posicao, Len(Param_retorno)) = Param_substituir
        End If
        If Valor = "" Then
            SqlValor = 0
        Else
            SqlValor = Valor
        End If
    End Function

    ''' <summary>
    ''' Same conversion as SqlValor, plus a trailing comma unless ult_campo is True, so values chain
    ''' into a list; empty input returns "0" with no comma even when ult_campo is False.
    ''' </summary>
    Public Function F_SqlValor(campo As String, Optional ult_campo As Boolean = True) As String
        Dim Param_retorno = ","
        Dim Param_substituir = "."

        Dim Valor = campo
        Valor = Replace(Valor, ".", "")
        Valor = Replace(Valor, "'", "")
        Dim Posicao As Byte = InStr(1, Valor, Param_retorno)
        If Posicao > 0 Then
            Mid(Valor, Posicao, Len(Param_retorno)) = Param_substituir
        End If
        If Valor = "" Then
            F_SqlValor = 0
        Else
            F_SqlValor = Valor & IIf(ult_campo, "", ",")
        End If
    End Function
    Public Function Le(campo As String) As Object
        Le = IIf(IsDBNull(campo), "", campo)
    End Function

    Public Function FTrim(wString As String, Optional TamMaximo As Integer = 0) As String

        FTrim = wString.Trim
        ' Collapses every run of spaces to one, e.g. "  a   b " becomes "a b"; the loop repeats
        ' because one Replace pass only halves long runs.
        While FTrim.Contains("  ")
            FTrim = FTrim.Replace("  ", " ")
        End While

        ' With a maximum, the text is padded, cut to exactly TamMaximo characters and trimmed
        ' again, so "abc d" with 4 gives "abc"; zero means no limit.
        FTrim = If(TamMaximo = 0,
               FTrim,
               FTrim.PadRight(TamMaximo).Substring(0, TamMaximo).Trim)

    End Function
    ''' <summary>
    ''' Each middle term, as given and upper-cased, becomes a space wherever it occurs, and each
    ''' final term is cut once if the string ends with it at that moment; both arrays need at least
    ''' one element, and an empty first element skips its whole list.
    ''' </summary>
    Public Function FRetirarDoEndereco(wString As String,
                                     aRetirarDoMeio As String(),
                                     aRetirarDoFinal As String()) As String
        If aRetirarDoMeio(0) <> "" Then
            For x As Integer = 0 To aRetirarDoMeio.Count - 1
                If wString.Contains(aRetirarDoMeio(x)) Or
               wString.Contains(aRetirarDoMeio(x).ToUpper) Then
                    wString = wString.Replace(aRetirarDoMeio(x), " ").
                                      Replace(aRetirarDoMeio(x).ToUpper, " ")
                End If
            Next
        End If
        If aRetirarDoFinal(0) <> "" Then
            For x As Integer = 0 To aRetirarDoFinal.Count - 1
                ' Suffixes are tested in array order against the already shortened string, so one
                ' removal can expose a later suffix.
                If wString.EndsWith(aRetirarDoFinal(x)) Then
                    wString = wString.Remove(wString.Length - aRetirarDoFinal(x).Length, aRetirarDoFinal(x).Length)
                End If
            Next
        End If
        FRetirarDoEndereco = FTrim(wString, 0)
    End Function

    ''' <summary>
    ''' Title-cases each word except the listed Portuguese connectives, which stay lower-case unless
    ''' they open the text, so "MARIA DA SILVA" becomes "Maria da Silva".
    ''' </summary>
    Public Function FAjustarNome(wTexto As String, Optional ComAcentos As Boolean = True) As String
        Dim farr As String(), f10 As String
        Dim sb As New System.Text.StringBuilder
        ' Spaces around "/" and "(" make the word after them a separate word that gets
        ' capitalised; they are taken back out after the loop.
        farr = FTrim(wTexto.ToLower.Replace("/", " / ").Replace("(", " ( "), 0).Split(New Char() {" "c})
        For x As Integer = 0 To farr.Length - 1
            ' The two added spaces keep Substring(1) valid for one-letter words and separate the
            ' appended words; FTrim later reduces them to one space.
            f10 = farr(x) & "  "
            If x = 0 Or Not {"da", "de", "do", "das", "dos", "e"}.Contains(f10.Trim) Then
                f10 = f10.Chars(0).ToString.ToUpper & f10.Substring(1).ToLower
            End If
            sb.Append(f10)
        Next
        wTexto = FTrim(sb.ToString(), 0).Replace(" / ", "/").Replace(" ( ", "(")
        Return If(ComAcentos, wTexto, FSemAcentos(wTexto, 0, False))
    End Function
    Public Function FAbreviarEndereco(wEndereco As String) As String

        wEndereco = FTrim(wEndereco.ToLower.Replace(".", " "), 0).
                            Replace("sao bernardo do campo", "s b campo").
                            Replace("são bernardo do campo", "s b campo")
        ' Each call strips the first parenthesised range of one form, such as "(de 10 a 200)",
        ' before the words are abbreviated.
        wEndereco = FRetirarParte(wEndereco, "(de ", " a ", ")")
        wEndereco = FRetirarParte(wEndereco, "(do ", " a ", ")")
        wEndereco = FRetirarParte(wEndereco, "(inicio ", " ao ", ")")
        wEndereco = FRetirarParte(wEndereco, "(", " fim", ")")
        FAbreviarEndereco = FAjustarNome(FAbreviar(wEndereco), True)
    End Function
    ''' <summary>
    ''' Finds the first Inicio and, when Meio follows it before Fim, removes Fv + 1 characters from
    ''' there, reaching through Fim when Fim is one character; "rua x (de 1 a 9) y" becomes "rua x
    ''' y" after FTrim.
    ''' </summary>
    Public Function FRetirarParte(wEndereco As String,
                                  Inicio As String,
                                  Meio As String,
                                  Fim As String) As String
        Dim u As Integer = wEndereco.IndexOf(Inicio)
        If u >= 0 Then
            Dim ini As String = wEndereco.Substring(u)
            Dim Iv As Integer = ini.IndexOf(Meio)
            Dim Fv As Integer = ini.IndexOf(Fim)
            If (Iv >= 0) And (Fv >= 0) And (Iv < Fv) Then
                wEndereco = wEndereco.Remove(u, Fv + 1)
            End If
        End If
        FRetirarParte = (FTrim(wEndereco.Replace(".", " "), 0))
    End Function
    Public Function FAbreviar(wEndereco As String) As String
        ' The word at each index of vD is replaced by the entry at the same index of vP, so both
        ' lists must keep the same count and order; the parenthesised entries map to empty strings
        ' and are simply removed.
        Dim vD = "rua|avenida|alameda|estrada|travessa|largo|" &
                 "bloco|apartamento|apto|conjunto|residencial|habitacional|" &
                 "cidade|jardim|vila|parque|praça|praca|shopping|hospital|" &
                 "aeroporto|internacional|terminal|rodovia|rodoviário|rodoviario|" &
                 "doutor|doutora|professor|professora|brigadeiro|" &
                 "presidente|padre|general|coronel|capitão|capitao|" &
                 "engenheiro|ministro|conselheiro|comandante|soldado|" &
                 "chacara|comercial|industrial|junior|júnior|sao|santa|santo|" &
                 "nossa senhora|" &
                 "(aeroporto)|(escritorio do governo)|(centro)|(zona norte)|(zona sul)|(zona leste)|(zona oeste)"
        Dim vP = "r|av|al|estr|trav|lgo|" &
                 "bl|ap|ap|cj|resid|hab|" &
                 "cid|jd|v|pq|pr|pr|shop|hosp|" &
                 "aerop|int|term|rod|rod|rod|" &
                 "dr|dra|prof|profa|brig|" &
                 "presid|pe|gal|cel|cap|cap|" &
                 "eng|min|cons|comand|sd|" &
                 "chac|coml|indl|jr|jr|s|sta|sto|" &
                 "n sra|||||||"
        Dim aD = vD.Split(CChar("|"))
        Dim aP = vP.Split(CChar("|"))
        ' Padding both ends and matching " word " lets only whole words match, including the first
        ' and last, so "vila" is shortened but "vilarejo" is not.
        wEndereco = String.Format(" {0} ", wEndereco)
        For u As Integer = 0 To aD.Length - 1
            wEndereco = wEndereco.Replace(String.Format(" {0} ", aD(u)),
                                          String.Format(" {0} ", aP(u)))
        Next
        FAbreviar = FTrim(wEndereco, 0)
    End Function
    Public Function F_At(ByVal Str1 As String, ByVal Str2 As String) As Integer
        ' Returns the 1-based position of Str1 in Str2, or 0 when absent.
        If Str2.Contains(Str1) Then F_At = Str2.IndexOf(Str1) + 1 Else F_At = 0
    End Function
    Public Function F_Rat(ByVal Str1 As String, ByVal Str2 As String) As Integer  'Retorna a posição Reversa de uma string
        F_Rat = 0
        ' Scans from the end backwards and stops at the first match, giving the 1-based start of
        ' the last occurrence, or 0.
        For i As Integer = Len(Str2) To 1 Step -1
            If Mid(Str2, i, Len(Str1)) = Str1 Then
                F_Rat = i
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Completes a date typed in a masked control, writes the dd/MM/yyyy text back even when it is
    ''' invalid, and returns True only for a real date; an empty mask returns the opposite of
    ''' Wf_obrigatoria.
    ''' </summary>
    Public Function Cons_Data(ByVal Msk As Object, Optional ByVal Wf_obrigatoria As Boolean = True) As Boolean
        Dim wData As String = ""
        wData = Microsoft.VisualBasic.Left(Msk.text, 10)
        Dim wHora As String
        If Len(Msk.text) > 10 Then
            wHora = Microsoft.VisualBasic.Right(Msk.Text, 5)
            If Not IsDate(wHora) Then wHora = "  :  " Else wHora = wHora

        End If
        Dim mes As Integer, ano As Integer, dia As Integer
        Cons_Data = True
        ' Removing the mask spaces makes an empty mask read as "//".
        wData = Trim(Replace(wData, " ", ""))
        Dim Flag_Ajuste_Dia As Boolean

        If wData = "//" Then
            Cons_Data = IIf(Wf_obrigatoria, False, True)
            Exit Function
        Else
            ' A missing day becomes 01 for now and is flagged to be replaced by the month's last
            ' day.
            If Left(wData, 1) = "/" Then
                wData = "01" & wData
                Flag_Ajuste_Dia = True
            End If
            If Mid(wData, 2, 1) = "/" Then wData = "0" & wData
            ' A missing month is filled in with the current month, and a one-digit month is then
            ' padded, so "05//" becomes "05/mm/" and "05/3/" becomes "05/03/".
            If Mid(wData, 3, 2) = "//" Then wData = F_Stuff(wData, 4, 0, Trim(CStr(Month(Now))))
            If Mid(wData, 5, 1) = "/" Then wData = F_Stuff(wData, 4, 0, "0")
            If Len(wData) = 6 Then wData = wData & Trim(CStr(Year(Now)))
            If Len(wData) < 10 Then
                ano = Val(Mid(wData, 7))
                ' A short year becomes 2000 plus its value unless that passes the current year
                ' plus 25, in which case 1900 is used.
                ano = If((2000 + ano) <= (Year(Now) + 25), 2000 + ano, 1900 + ano)
                wData = Microsoft.VisualBasic.Left(wData, 6) & ano
            End If
            If Flag_Ajuste_Dia Then wData = F_Stuff(wData, 1, 2, Trim(F_Udm(CDate(wData))))
            mes = Val(Mid(wData, 4, 2))
            ' A day typed as 00 also means the last day of the month.
            If Microsoft.VisualBasic.Left(wData, 2) = "00" And mes >= 1 And mes <= 12 Then
                wData = F_Stuff(wData, 1, 2, Trim(F_Udm(CDate("01" & Microsoft.VisualBasic.Right(wData, 8)))))
            End If
            Cons_Data = False
            dia = Val(Mid(wData, 1, 2))
            ano = Val(Mid(wData, 7, 4))
            ' Accepts years from 1 to 50 past the current one, months 1 to 12 and days up to the
            ' month length from F_Udm.
            If ano >= 1 And ano <= Year(Now) + 50 Then
                If mes >= 1 And mes <= 12 Then
                    If dia >= 1 And dia <= F_Udm(F_Data(1, mes, ano)) Then
                        Cons_Data = True
                    End If
                End If
            End If
            Msk.Text = wData
        End If
    End Function

    ''' <summary>
    ''' Replaces Qt_exc characters starting at 1-based Inicio with Str2; zero inserts, so
    ''' F_Stuff("05/3/", 4, 0, "0") gives "05/03/", and the default removes the rest of the string.
    ''' </summary>
    Public Function F_Stuff(Str1 As String, Inicio As Double, Optional ByVal Qt_exc As Double = 999999999,
                      Optional ByVal Str2 As String = "") As String


        Dim s1 As String = ""
        Dim s2 As String = ""
        s1 = Microsoft.VisualBasic.Left(Str1, Inicio - 1)
        s2 = Mid(Str1, Inicio + Qt_exc)
        F_Stuff = s1 & Str2 & s2
    End Function

    Public Function F_Data(ByVal Dia As Integer, ByVal Mes As Integer, ByVal Ano As Integer) As Date
        ' CDate parses this text under the current culture, so a day-first culture is expected.
        F_Data = CDate(Format(Dia, "00") & "/" & Format(Mes, "00") & "/" & Format(Ano, "0000"))
    End Function
    Public Function F_Udm(ByVal Wf_data As Date) As Integer
        ' Holds two-digit month lengths in order; month m is read at position 2m-1, so February
        ' reads "29" in years divisible by 4 and "28" otherwise.
        Dim wudm As String = "31" + IIf(Year(Wf_data) Mod 4 = 0, "29", "28") +
                             "31303130313130313031"
        Return Val(Mid(wudm, Month(Wf_data) * 2 - 1, 2))
    End Function
    Public Function F_Pdt(ByVal Wf_data As Date) As Date
        ' DateSerial rolls month 0 back to December of the year before.
        Return DateSerial(Year(Wf_data), Month(Wf_data) - 1, 1)
    End Function
    Public Function F_Udt(ByVal Wf_data As Date) As Date
        ' Day 0 of the next month is this month's last day; the text round trip drops the time of
        ' day.
        Return CDate(Format(DateSerial(Year(Wf_data), Month(Wf_data) + 1, 0), "dd/MM/yyyy"))
    End Function
    Public Function F_Dow(ByVal Wf_data As Date) As Integer
        Dim R = New DateTime(599265216000000000)
        ' Days since a fixed reference reduced mod 7; adding 8 keeps dates before the reference
        ' non-negative, and 0 is mapped to 7, so results run 1 to 7.
        F_Dow = ((Wf_data.Date - R).Days Mod 7 + 8) Mod 7
        F_Dow = IIf(F_Dow = 0, 7, F_Dow)
    End Function

    Public Function FPermitido(wTarefa As Integer) As Boolean
        ' Each aTarefas entry is pipe-separated, with the department in its second field and the
        ' task in its third.
        Return FPermitido(JalviRenSql.Connection, aTarefas(wTarefa).Split(New Char() {"|"c})(1), wpLogin, aTarefas(wTarefa).Split(New Char() {"|"c})(2))
    End Function
    Public Sub FObjVisibleEnabled(Frm As String, ParamArray aObj As Object())
        Dim txt As String
        Dim aPar As String()
        For Each Obj In aObj
            ' The setting is keyed "form-control name"; appending "," guarantees a second field,
            ' which disables the control unless Master, and Enabled is touched only for visible
            ' controls.
            txt = FOcrSelect($"{Frm}-{Obj.Name}")
            aPar = (txt & ",").Split(","c)
            Obj.Visible = FBoolean(aPar(0))
            If Obj.Visible Then Obj.Enabled = Master Or Not FBoolean(aPar(1))
        Next
    End Sub
    Public Sub FObjVisible(aObj As Object(), Visible As Boolean)
        For Each Obj In aObj
            Obj.Visible = Visible
        Next
    End Sub
    ''' <summary>
    ''' Grants access when the login has a row for the task or for GERENCIAR, in the task's
    ''' department or in '*'; the batch returns 'true' or 'false'.
    ''' </summary>
    Public Function FPermitido(JalviRenConnection As SqlClient.SqlConnection, wDepto As String, wLogin As String, wTarefa As String) As Boolean
        FPermitido = False
        Dim vSql = "declare @Login     varchar(50)={1}{0}" &
                   "        @Tarefa    varchar(100)={2}{0}" &
                   "        @Depto     char(3),{0}" &
                   "        @Permitido varchar(5){0}" &
                   "select top 1 @Depto=PmsDepto from TB_PMS where PmsTarefa=@Tarefa{0}" &
                   "select top 1 @Permitido='true' from TB_PMS where PmsLogin=@Login and PmsTarefa in (@Tarefa, 'GERENCIAR') and PmsDepto in (@Depto, '*'){0}" &
                   "set @Permitido=IsNull(@Permitido,'false'){0}" &
                   "select @Permitido[Permitido]"
        Try
            ' The comma FSqlStr appends to each value ends its declare item, so the list continues
            ' onto @Depto.
            Dim wSql As String = String.Format(vSql, vbNewLine, FSqlStr(wLogin, True, ","), FSqlStr(wTarefa, True, ","))
            FPermitido = FSqlExecuteScalar(wSql, JalviRenSql.Connection)

        Catch ex As Exception
            ' Any failure shows the error, and End then stops the whole application.
            FMsg(Err.Number & " " & Err.Description, MessageBoxIcon.Error)
            End
        End Try
    End Function

End Module
