' General helpers shared through the module: business-day tests, number and text padding, typed
' reads from data readers, web file naming, print-template expansion, SQL filter fragments built
' from date pickers, HTML display, fixed-width record parsing, Pix key and CRC checks, SHA-256
' file hashing and a ListView comparer. FDiaUtil is the core of the business-day code:
' FProximoDiaUtil and the picker helpers loop over it, and the picker helpers read their
' fixed-holiday list from Publico.aFeriadosFixos. The FExtrair functions share one ByRef record
' that each call shortens, so they must be called in field order. Several helpers build or parse
' dates and decimals as text, so they assume a culture with day-first dates and a comma decimal
' separator.
Imports System.Data.SqlClient
Imports System.ComponentModel.DataAnnotations
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Partial Module Funções
#Region "Funções Dias Uteis"

    ''' <summary>
    ''' Returns False for Saturdays, Sundays, the movable holidays derived from Easter and any fixed
    ''' holiday in aFeriadosFixos, given as "dd/MM" text. Movable holidays match only when wData has
    ''' a midnight time, so callers pass .Date.
    ''' </summary>
    Public Function FDiaUtil(wData As Date, aFeriadosFixos As String()) As Boolean
        Dim wAno As Integer = wData.Year

        'Calculando a Pascoa
        Dim A, B, C, d_, e_, k, g_, h_, i_, j_, l_, m_, mPascoa, dPascoa As Integer
        A = wAno Mod 19
        B = Int(wAno / 100)
        C = wAno Mod 100
        d_ = Int(B / 4)
        e_ = B Mod 4
        k = Int((B + 8) / 25)
        g_ = Int((B - k + 1) / 3)
        h_ = ((19 * A) + B - d_ - g_ + 15) Mod 30
        i_ = Int(C / 4)
        j_ = C Mod 4
        l_ = (32 + (2 * e_) + (2 * i_) - h_ - j_) Mod 7
        m_ = Int((A + (11 * h_) + (22 * l_)) / 451)
        mPascoa = Int((h_ + l_ - (7 * m_) + 114) / 31)
        dPascoa = (h_ + l_ - (7 * m_) + 114) Mod 31

        'Feriados móveis
        Dim dPascoaC As Date, dCarnaval As Date, dPaixao As Date, dCorpus As Date
        ' The date is built as "day/month/year" text, so CDate must run under a day-first culture.
        dPascoaC = CDate($"{dPascoa + 1}/{mPascoa}/{wAno}")
        dCarnaval = dPascoaC.AddDays(-47) 'Carnaval
        dPaixao = dPascoaC.AddDays(-2)   'Paixão
        dCorpus = dPascoaC.AddDays(60)  'Corpus Christi

        ' Carnival Tuesday and the Monday before it, Good Friday, Easter Sunday and Corpus
        ' Christi. For 2024 these are 12 and 13 Feb, 29 Mar, 31 Mar and 30 May. Fixed holidays are
        ' matched on the first five characters of ToShortDateString, e.g. "25/12".
        Return Not {dCarnaval, dCarnaval.AddDays(-1), dPaixao, dPascoaC, dCorpus}.Contains(wData) And
               Not aFeriadosFixos.Contains(wData.ToShortDateString.Substring(0, 5)) And
               Not {DayOfWeek.Sunday, DayOfWeek.Saturday}.Contains(wData.DayOfWeek)
    End Function

    ''' <summary>
    ''' Returns wData unchanged when it is already a business day; otherwise it steps forward one
    ''' day at a time.
    ''' </summary>
    Public Function FProximoDiaUtil(wData As Date, aFeriadosFixos As String()) As Date
        Dim cData As Date = wData

        Do Until FDiaUtil(cData, aFeriadosFixos)
            cData = cData.AddDays(1)
        Loop

        Return cData
    End Function

#End Region

#Region "Formatação númerica"

    ''' <summary>
    ''' Rounds half upward through Double arithmetic: floor(value·10^d + 0.5) / 10^d. Example: 2.345
    ''' with 2 decimals gives 234.5 + 0.5 = 235, so 2.35. For negatives, -2.345 gives floor(-234.0)
    ''' = -234, so -2.34.
    ''' </summary>
    Public Function FRound(wValor As Decimal, Optional wDecimais As Integer = 0) As Decimal
        Dim Result As Decimal
        Result = CDec(CDbl(Int(CDec(CDbl(wValor) * Math.Pow(10, wDecimais) + 0.5))) / Math.Pow(10, wDecimais))
        Return Result
    End Function

    ''' <summary>
    ''' Produces a fixed-width digit string with an implied decimal point. It relies on ToString
    ''' using a comma separator. Example: 12.5 with 5 integers and 2 decimals builds "0000012,500",
    ''' keeps the right 5 of "0000012" and the left 2 of "500", giving "0001250".
    ''' </summary>
    Public Function FPadLeft(wNumero As Decimal, wInteiros As Integer, Optional wDecimais As Integer = 0) As String
        If wNumero = 0 Then wNumero = 0
        If IsDBNull(wNumero) Then wNumero = 0
        Dim Wstring As String = "".PadLeft(wInteiros, CChar("0")) + wNumero.ToString + If(wNumero.ToString.Contains(","), "", ",") + "".PadRight(wDecimais, CChar("0"))
        Wstring = Right(Wstring.Split(",")(0), wInteiros) + Left(Wstring.Split(",")(1), wDecimais)
        Return Wstring
    End Function

    Public Function FPadLeft(wString As Object, wTamanho As Integer, Optional wCaracter As String = " ") As String
        If wString Is Nothing Then wString = ""
        If IsDBNull(wString) Then wString = ""
        ' Only the first character of wCaracter is used as the pad.
        Dim PadString As String = wString.ToString.Trim.PadLeft(wTamanho, CChar(wCaracter))
        ' Keeps the rightmost wTamanho characters, so longer text is cut from the left: "ABCDEF"
        ' with size 4 gives "CDEF".
        PadString = PadString.Substring(PadString.Length - wTamanho, wTamanho)
        Return PadString
    End Function

    Public Function FPadRight(wString As Object, wTamanho As Integer, Optional wCaracter As String = " ") As String
        If wString Is Nothing Then wString = ""
        If IsDBNull(wString) Then wString = ""
        Dim PadString As String = wString.ToString.Trim.PadRight(wTamanho, CChar(wCaracter))
        ' Keeps the leftmost wTamanho characters, so longer text is cut from the right.
        Return PadString.Substring(0, wTamanho)
    End Function

#End Region

#Region "Texto de campos"

    ''' <summary>
    ''' wCampoTipo is "column,type", e.g. "Valor,V". A spec without a comma makes vCampoTipo(1)
    ''' throw. I, V, the date codes, H and B route to the matching converter; any other code is read
    ''' as text.
    ''' </summary>
    Public Function FCamposDr(ByRef Dr As SqlClient.SqlDataReader, wCampoTipo As String) As Object
        Dim vCampoTipo As String() = wCampoTipo.Split(",")
        Dim vCampo As String, vTipo As String
        vCampo = vCampoTipo(0) : vTipo = vCampoTipo(1)
        If vTipo = "I" Then
            Return FInteiro(Dr(vCampo))
        ElseIf vTipo = "V" Then
            Return Fdecimal(Dr(vCampo))
        ElseIf {"D", "DH", "DS", "DM"}.Contains(vTipo) Then
            Return FDataHora(Dr(vCampo), True)
        ElseIf vTipo = "H" Then
            Return FHora(Dr(vCampo), True)
        ElseIf vTipo = "B" Then
            Return FBoolean(Dr(vCampo))
        Else
            Return FTexto(Dr(vCampo))
        End If
    End Function

    ''' <summary>
    ''' The date codes D, DH, DS and DM are formatted with growing time precision. Every other code
    ''' returns "" for Nothing or DBNull and ToString otherwise.
    ''' </summary>
    Public Function FCamposTxt(CampoSql As String, ByRef CampoObj As Object) As String
        Dim vCampoTipo As String() = CampoSql.Split(",")
        Dim vTipo As String
        vTipo = vCampoTipo(1)
        If vTipo = "D" Then
            Return Format(CDate(CampoObj), "dd/MM/yyyy")
        ElseIf vTipo = "DH" Then
            Return Format(CDate(CampoObj), "dd/MM/yyyy HH:mm")
        ElseIf vTipo = "DS" Then
            Return Format(CDate(CampoObj), "dd/MM/yyyy HH:mm:ss")
        ElseIf vTipo = "DM" Then
            Return Format(CDate(CampoObj), "dd/MM/yyyy HH:mm:ss.fffffff")
        ElseIf CampoObj Is Nothing Then
            Return ""
        ElseIf IsDBNull(CampoObj) Then
            Return ""
        Else
            Return CampoObj.ToString
        End If
    End Function

    Public Function FEnderecoNumeroCompl(wEndereco As String, wNumero As Integer, wCompl As String) As String
        ' The number is omitted when it is 0 and the complement when it is empty. "Rua A", 1500,
        ' "Apto 2" gives "Rua A, 1.500 - Apto 2" under a culture that uses a dot as the group
        ' separator.
        Return wEndereco + If(wNumero = 0, "", ", " + Format(wNumero, "###,##0")) + If(wCompl = "", "", " - " + wCompl)
    End Function

#End Region

#Region "Web"
    Public Function FFile(Arquivo As String) As String
        Return String.Format("{0}\{1}", wpPastaDocumentos, Arquivo)
    End Function

    ''' <summary>
    ''' Splits ids into a two-level folder tree of up to 1,000 ids per leaf, with names in hex. Id
    ''' 2,345,678 gives folder 2 and subfolder Int(345.678)=345=&amp;H159, so the result is prefix +
    ''' "2/159/".
    ''' </summary>
    Public Function FPastaWeb(wPrefixoPasta As String, wId As Long) As String
        Dim wPasta As Integer = Int(wId / 1000000)      '1.000.000 registros por pasta 1º nível
        Dim wSubPasta As Integer = Int((wId Mod 1000000) / 1000)         '1.000 registros por subpasta 2º nível
        Return String.Format("{0}{1}/{2}/", wPrefixoPasta, Hex(wPasta), Hex(wSubPasta))
    End Function

    ''' <summary>
    ''' The file name is the prefix plus the hex id, an optional check letter and the local file's
    ''' extension, all lowercased. Example: "doc", 255, "a.PDF" without a check letter gives
    ''' "docff.pdf".
    ''' </summary>
    Public Function FArquivoWeb(wPrefixoArquivo As String, wId As Long, wArquivoLocal As String, ComDv As Boolean, Optional wBase As Long = 0) As String
        Dim Dv As String = ""
        Dim Extensao As String = ""
        If wArquivoLocal.Contains(".") Then Extensao = wArquivoLocal.Substring(wArquivoLocal.LastIndexOf("."))
        ' With no wBase the check digit is random: Random.Next(0, 9) excludes 9, so the digit is 0
        ' to 8. Otherwise it comes from FDcModulo11. Either way FPernambuco turns it into a
        ' letter.
        If ComDv Then Dv = FPernambuco(If(wBase = 0, New Random().Next(0, 9) Mod 10, FDcModulo11(wBase)))
        Return String.Format("{0}{1}{2}{3}", wPrefixoArquivo, Hex(wId), Dv, Extensao).ToLower()
    End Function

    ''' <summary>
    ''' Maps each decimal digit to a letter by index into a table of ten distinct letters, after
    ''' left-padding with zeros to wTamanho; the padding never truncates. Example: 305 gives "npm",
    ''' and 305 with size 5 gives "ppnpm".
    ''' </summary>
    Public Function FPernambuco(wInteiro As ULong, Optional wTamanho As Integer = 0) As String
        Dim wString As String = ""
        Dim TextoLocal As String = wInteiro.ToString.PadLeft(wTamanho, "0"c)
        'Formatar com letras
        Dim Letras As String() = {"p", "e", "r", "n", "a", "m", "b", "u", "c", "o"}
        For i As Integer = 0 To TextoLocal.Length - 1 'Loop for checking all the digits
            wString += Letras(Val(TextoLocal(i)))
        Next
        Return wString
    End Function
#End Region

#Region "Impressão"
    ''' <summary>
    ''' Expands a print template. The numeric codes [Dn] and [Sn] are replaced first, then field
    ''' placeholders and then [Esc], [L] and [FF]. Because of this order, field contents can still
    ''' contain [Esc], [L] or [FF] tokens that get expanded, but not [Dn] or [Sn].
    ''' </summary>
    Public Function FTextoImpressao(wTexto As String, wCampo As String, aConteudo As String()) As String
        Dim vCampos As String() = wCampo.Split(",")
        Dim i As Integer
        ' [D27] becomes character 27 and [S3] becomes three spaces. The closing bracket keeps [D1]
        ' from matching inside [D10].
        For i = 0 To 255
            wTexto = wTexto.Replace($"[D{i.ToString}]", Chr(i))
            wTexto = wTexto.Replace($"[S{i.ToString}]", Space(i))
        Next
        ' Each name in the comma list wCampo is replaced by the aConteudo entry at the same
        ' position, so aConteudo needs at least as many entries.
        For i = 0 To vCampos.Length - 1
            wTexto = wTexto.Replace($"[{vCampos(i)}]", aConteudo(i))
        Next

        wTexto = wTexto.Replace("[Esc]", Chr(27))
        wTexto = wTexto.Replace("[L]", vbCrLf)
        wTexto = wTexto.Replace("[FF]", Chr(12))
        ' Strips trailing spaces before every line break. Each pass removes runs of five and then
        ' single spaces, and the loop ends once no space precedes a CRLF.
        While wTexto.Contains(Space(1) + vbCrLf)
            wTexto = wTexto.Replace(Space(5) + vbCrLf, vbCrLf)
            wTexto = wTexto.Replace(Space(1) + vbCrLf, vbCrLf)
        End While
        Return wTexto
    End Function
#End Region

#Region "Filtro Sql"
    ''' <summary>
    ''' Returns "" when the new condition is empty or wCondicaoTrue is False. Otherwise wWhereIn
    ''' opens the clause if wWhere is still empty, or " and " joins it. "{0}" becomes a line break.
    ''' Example: (True, "", " where ", "a=1") gives " where a=1".
    ''' </summary>
    Public Function FWhereOrAnd(wCondicaoTrue As Boolean, wWhere As String, wWhereIn As String, wWhereNew As String) As String
        Return If(wWhereNew = "", "", If(wCondicaoTrue, If(wWhere = "", wWhereIn, " and ") + wWhereNew, "")).Replace("{0}", vbCrLf)
    End Function

    ''' <summary>
    ''' A picker's Visible state acts as the on/off switch for that bound. Both visible gives
    ''' between, one gives &gt;= or &lt;=, and neither gives "".
    ''' </summary>
    Public Function FPkrPeriodo(wCampo As String, ByRef DataDePkr As DateTimePicker, ByRef DataAtePkr As DateTimePicker, Optional PrefixoAND As Boolean = False, Optional SufixoAND As Boolean = False) As String
        Dim Wstring As String = ""
        If DataDePkr.Visible And DataAtePkr.Visible Then Wstring = String.Format("{0} between {1} and {2}", wCampo, FSqlData(DataDePkr.Value, ""), FSqlData(DataAtePkr.Value, ""))
        If DataDePkr.Visible And Not DataAtePkr.Visible Then Wstring = String.Format("{0}>={1}", wCampo, FSqlData(DataDePkr.Value, ""))
        If Not DataDePkr.Visible And DataAtePkr.Visible Then Wstring = String.Format("{0}<={1}", wCampo, FSqlData(DataAtePkr.Value, ""))
        Return If(Wstring = "", "", If(PrefixoAND, " and ", "") + Wstring + If(SufixoAND, " and ", ""))
    End Function

    Public Function FPkrPeriodoDataHora(wCampo As String, ByRef DataDePkr As DateTimePicker, ByRef DataAtePkr As DateTimePicker, Optional IncluirAND As Boolean = False) As String
        Dim Wstring As String = ""
        ' Both bounds are cut to .Date, so each literal always carries 00:00:00.000.
        If DataDePkr.Visible And DataAtePkr.Visible Then Wstring = String.Format("{0} between '{1}' and '{2}'", wCampo, Format(DataDePkr.Value.Date, "yyyy-MM-dd HH:mm:ss.fff"), Format(DataAtePkr.Value.Date, "yyyy-MM-dd HH:mm:ss.fff"))
        If DataDePkr.Visible And Not DataAtePkr.Visible Then Wstring = String.Format("{0}>='{1}'", wCampo, Format(DataDePkr.Value.Date, "yyyy-MM-dd HH:mm:ss.fff"))
        If Not DataDePkr.Visible And DataAtePkr.Visible Then Wstring = String.Format("{0}<='{1}'", wCampo, Format(DataAtePkr.Value.Date, "yyyy-MM-dd HH:mm:ss.fff"))
        Return If(Wstring = "", "", If(IncluirAND, " and ", "") + Wstring)
    End Function

    Public Function FDataPeriodo(wCampo As String, wDataDe As Date, wDataAte As Date, Optional IncluirAND As Boolean = False) As String
        Dim Wstring As String = ""
        ' An unset Date (Nothing, i.e. 01/01/0001) marks a missing bound, following the same rules
        ' as the picker version.
        If wDataDe <> Nothing And wDataAte <> Nothing Then Wstring = String.Format("{0} between {1} and {2}", wCampo, FSqlData(wDataDe, ""), FSqlData(wDataAte, ""))
        If wDataDe <> Nothing And wDataAte = Nothing Then Wstring = String.Format("{0}>={1}", wCampo, FSqlData(wDataDe, ""))
        If wDataDe = Nothing And wDataAte <> Nothing Then Wstring = String.Format("{0}<={1}", wCampo, FSqlData(wDataAte, ""))
        Return If(Wstring = "", "", If(IncluirAND, " and ", "") + Wstring)
    End Function

    ''' <summary>
    ''' Builds a caption in Portuguese from the same visibility rules. Equal values, time included,
    ''' give a single "em" date.
    ''' </summary>
    Public Function FStrPeriodo(wTitulo As String, ByRef DataDePkr As DateTimePicker, ByRef DataAtePkr As DateTimePicker) As String
        Dim wStringP As String = wTitulo

        If DataDePkr.Visible And DataAtePkr.Visible And DataDePkr.Value = DataAtePkr.Value Then
            wStringP += String.Format(" em {0}", DataDePkr.Value.ToShortDateString)
        End If

        If DataDePkr.Visible And DataAtePkr.Visible And DataDePkr.Value <> DataAtePkr.Value Then
            wStringP += String.Format(" no período de {0} a {1}", DataDePkr.Value.ToShortDateString, DataAtePkr.Value.ToShortDateString)
        End If

        If DataDePkr.Visible And Not DataAtePkr.Visible Then
            wStringP += String.Format(" a partir de {0}", DataDePkr.Value.ToShortDateString)
        End If

        If Not DataDePkr.Visible And DataAtePkr.Visible Then
            wStringP += String.Format(" até {0}", DataAtePkr.Value.ToShortDateString)
        End If

        Return wStringP
    End Function

    ''' <summary>
    ''' Moves the picker back to the nearest business day. Each assignment to Value fires the
    ''' picker's change events.
    ''' </summary>
    Public Sub FPkrUltimoDiaUtil(ByRef DataPkr As DateTimePicker)
        While Not FDiaUtil(DataPkr.Value.Date, Publico.aFeriadosFixos)
            DataPkr.Value = DataPkr.Value.AddDays(-1)
        End While
    End Sub

    Public Sub FPkrProximoDiaUtil(ByRef DataPkr As DateTimePicker)
        While Not FDiaUtil(DataPkr.Value.Date, Publico.aFeriadosFixos)
            DataPkr.Value = DataPkr.Value.AddDays(1)
        End While
    End Sub

    ''' <summary>
    ''' Returns the first day of the month, keeping the time: 17 Feb 2024 gives AddDays(-16), which
    ''' is 1 Feb.
    ''' </summary>
    Public Function FPkrDataDe(wData As Date) As Date
        Return wData.AddDays(-wData.Day + 1)
    End Function

    Public Function FPkrDataAte(wData As Date) As Date
        ' Returns the last day of the month: 17 Feb 2024 gives AddDays(-17 + 29), which is 29 Feb.
        Return wData.AddDays(-wData.Day + Date.DaysInMonth(wData.Year, wData.Month))
    End Function

#End Region

#Region "Exibir Html"

    ''' <summary>
    ''' Overwrites html.bat in the documents folder with a command that opens the file in Chrome,
    ''' then writes the HTML as UTF-8. Both writers are closed before Shell runs the batch hidden
    ''' and without waiting, so it sees complete files.
    ''' </summary>
    Public Sub FExibirHtml(ArquivoHtml As String, ByRef ConteudoHtml As Object)
        Dim ArquivoBat As String = String.Format("{0}\html.bat", Publico.wpPastaDocumentos)
        Dim Escritor As New StreamWriter(ArquivoBat, False)
        Escritor.Write(String.Format("cmd.exe /c start chrome.exe ""{0}""{1}", ArquivoHtml, vbCrLf))
        Escritor.Close()
        Escritor = New StreamWriter(ArquivoHtml, False, Encoding.UTF8)
        Escritor.Write(ConteudoHtml.ToString)
        Escritor.Close()
        Shell("""" & ArquivoBat & """", AppWinStyle.Hide, False)
    End Sub

    ''' <summary>
    ''' Uses a fixed file name, so each call overwrites the previous page.
    ''' </summary>
    Public Sub FExibirHtml(ByRef ConteudoHtml As Object)
        Dim ArquivoHtml As String = String.Format("{0}\Arquivo.Html", Publico.wpPastaDocumentos)
        FExibirHtml(ArquivoHtml, ConteudoHtml)
    End Sub

#End Region

#Region "Importar e exportrar arquivos posicionais"

    ''' <summary>
    ''' Takes the next Tamanho characters off the front of Registro and returns them trimmed. A
    ''' Registro shorter than Tamanho throws. Format "d…" reads ddMMyy or ddMMyyyy, "a…" reads
    ''' yyMMdd or yyyyMMdd, and "h…" reads HHmmss.
    ''' </summary>
    Public Function FExtrairTexto(ByRef Registro As String, Tamanho As Integer, Optional FormatoDataHora As String = "") As String
        Dim wValor As String = Registro.Substring(0, Tamanho).Trim
        Registro = Registro.Remove(0, Tamanho)
        If wValor = "" Then
            wValor = ""
        ElseIf FormatoDataHora.ToLower.StartsWith("d") Then
            ' A six-digit day-first date gets the current year's century inserted: "150324"
            ' becomes "15032024", then "15/03/2024". All zeros yields "".
            If wValor.Length = 6 Then wValor = wValor.Insert(4, Today.Year.ToString.Substring(0, 2))
            wValor = If(wValor = "00000000", "", wValor.Insert(2, "/").Insert(5, "/"))
        ElseIf FormatoDataHora.ToLower.StartsWith("a") Then
            ' Example: "240315" becomes "20240315", which is rearranged to "15/03/2024".
            If wValor.Length = 6 Then wValor = wValor.Insert(0, Today.Year.ToString.Substring(0, 2))
            wValor = If(wValor = "00000000", "", wValor.Substring(6, 2) + "/" + wValor.Substring(4, 2) + "/" + wValor.Substring(0, 4))
        ElseIf FormatoDataHora.ToLower.StartsWith("h") Then
            wValor = wValor.Insert(2, ":").Insert(5, ":")
        End If
        Return wValor
    End Function

    Public Function FExtrairTexto(ByRef Registro As String, Inteiros As Integer, Decimais As Integer) As Decimal
        Dim wTexto As String = Registro.Substring(0, Inteiros + Decimais)
        Registro = Registro.Remove(0, Inteiros + Decimais)
        If wTexto = "" Then
            Return 0
        Else
            ' Inserts the implied decimal comma: "0001250" with 5 integers and 2 decimals becomes
            ' "00012,50", which CDec reads as 12.50 under a comma-decimal culture.
            If Decimais > 0 Then wTexto = wTexto.Insert(Inteiros, ",")
            Return CDec(wTexto)
        End If
    End Function

    ''' <summary>
    ''' A field that is all blanks returns 0 instead of failing the conversion.
    ''' </summary>
    Public Function FExtrairInteiro(ByRef Registro As String, Inteiros As Integer) As Long
        Dim wTexto As String = Registro.Substring(0, Inteiros).Trim
        Registro = Registro.Remove(0, Inteiros)
        If wTexto = "" Then
            Return 0
        Else
            Return CLng(wTexto)
        End If
    End Function

    ''' <summary>
    ''' Same implied-decimal rule as the overload above, but the slice is trimmed first, so a blank
    ''' field returns 0.
    ''' </summary>
    Public Function FExtrairDecimal(ByRef Registro As String, Inteiros As Integer, Decimais As Integer) As Decimal
        Dim wTexto As String = Registro.Substring(0, Inteiros + Decimais).Trim
        Registro = Registro.Remove(0, Inteiros + Decimais)
        If wTexto = "" Then
            Return 0
        Else
            If Decimais > 0 Then wTexto = wTexto.Insert(Inteiros, ",")
            Return CDec(wTexto)
        End If
    End Function

    Public Function FExtrairDataHora(ByRef Registro As String, Tamanho As Integer, FormatoDataHora As String) As DateTime
        Dim wTexto As String = Registro.Substring(0, Tamanho).Trim
        Registro = Registro.Remove(0, Tamanho)
        ' A blank field or one made only of zeros returns Nothing, which is DateTime's default
        ' value.
        If wTexto = "" Or wTexto = "".PadLeft(Tamanho, "0"c) Then
            Return Nothing
        Else
            If FormatoDataHora.ToLower.StartsWith("d") Then
                If wTexto.Length = 6 Then wTexto = wTexto.Insert(4, Today.Year.ToString.Substring(0, 2))
                wTexto = wTexto.Insert(2, "/").Insert(5, "/")
            ElseIf FormatoDataHora.ToLower.StartsWith("a") Then
                If wTexto.Length = 6 Then wTexto = wTexto.Insert(0, Today.Year.ToString.Substring(0, 2))
                wTexto = wTexto.Substring(6, 2) + "/" + wTexto.Substring(4, 2) + "/" + wTexto.Substring(0, 4)
            ElseIf FormatoDataHora.ToLower.StartsWith("h") Then
                ' Four-digit times get zero seconds: "1430" becomes "14:30:00".
                If wTexto.Length = 4 Then wTexto = wTexto + "00"
                wTexto = wTexto.Insert(2, ":").Insert(5, ":")
            End If
            Return CDate(wTexto)
        End If
    End Function

#End Region

#Region "Pix DcCrc"
    Public Function FChavePixValida(wTipoPix As Integer, wChavePix As String, Optional Obrigatoria As Boolean = False) As Boolean
        If Not Obrigatoria And wTipoPix = 0 And wChavePix = "" Then
            Return True
        ElseIf wTipoPix = 0 Then
            Return False
        ElseIf wChavePix = "" Then
            Return False
        ElseIf wTipoPix = 4 Then
            Return False
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Accepts only the 36-character 8-4-4-4-12 layout of five dash-separated groups, each of which
    ''' must also pass FHexaValido.
    ''' </summary>
    Public Function FChavePixAleatoriaValida(wChaveAleatoria As String) As Boolean
        Dim GruposAleatoria As String() = wChaveAleatoria.Split("-")
        If wChaveAleatoria.Length <> 36 Or GruposAleatoria.Count <> 5 Then
            Return False
        ElseIf GruposAleatoria(0).Length <> 8 Or GruposAleatoria(1).Length <> 4 Or GruposAleatoria(2).Length <> 4 Or GruposAleatoria(3).Length <> 4 Or GruposAleatoria(4).Length <> 12 Then
            Return False
        ElseIf Not FHexaValido(GruposAleatoria(0), True) Or Not FHexaValido(GruposAleatoria(1), True) Or Not FHexaValido(GruposAleatoria(2), True) Or Not FHexaValido(GruposAleatoria(3), True) Or Not FHexaValido(GruposAleatoria(4), True) Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' CRC-16 with polynomial &amp;H1021, initial value &amp;HFFFF and bits taken most-significant
    ''' first, with no final XOR. For "123456789" this gives &amp;H29B1, returned by ToString as
    ''' "10673". Non-ASCII characters are encoded as "?" before hashing.
    ''' </summary>
    Public Function CRC16(Cod As String) As String
        Dim resultado As Integer = &HFFFF
        Dim polinomio As Integer = &H1021
        Dim bytesCodigo As Byte() = Encoding.ASCII.GetBytes(Cod)

        For Each b As Byte In bytesCodigo
            For i As Integer = 0 To 7
                Dim bit As Boolean = ((b >> (7 - i) And 1) = 1)
                ' Bits above 15 build up from the left shifts but never reach the low 16 bits, and
                ' the mask below drops them.
                Dim c15 As Boolean = ((resultado >> 15 And 1) = 1)
                resultado <<= 1
                If c15 Xor bit Then resultado = resultado Xor polinomio
            Next
        Next

        resultado = resultado And &HFFFF
        Return resultado.ToString()
    End Function
#End Region

#Region "HashCode"
    ''' <summary>
    ''' Returns the 64-character lowercase hex SHA-256 of the file. Any exception, such as a missing
    ''' or locked file, returns "", so callers must treat "" as failure.
    ''' </summary>
    Public Function FHashCodeSHA256File(wArquivo As String) As String
        Dim Algoritmo As SHA256 = SHA256.Create()
        Dim sb As String = ""

        Try
            Dim fileStream As FileStream = File.OpenRead(wArquivo)
            Dim bytes As Byte()
            bytes = Algoritmo.ComputeHash(fileStream)
            fileStream.Close()
            For Each b As Byte In bytes
                sb += b.ToString("x2")
            Next
        Catch ex As Exception
        End Try

        Return sb
    End Function
#End Region

#Region "Comparar Itens Listview"
    ''' <summary>
    ''' Sorts ListView rows on column Coluna. Text that parses as a date is compared as dates, then
    ''' as numbers, then blanks are placed last and the rest is compared as strings.
    ''' </summary>
    Public Class CompararItensListview
        Implements IComparer

        Private ReadOnly Coluna As Integer
        Private ReadOnly OrdemSort As SortOrder

        Public Sub New(ColunaClique As Integer, OrdemSort As SortOrder)
            Coluna = ColunaClique
            Me.OrdemSort = OrdemSort
        End Sub

        Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
            Dim Resultado As Integer
            Dim wDataL As Date
            If Date.TryParse(CType(x, ListViewItem).SubItems(Coluna).Text, wDataL) Then
                If Date.TryParse(CType(y, ListViewItem).SubItems(Coluna).Text, wDataL) Then
                    ' Both cells are converted again from text for the comparison. A date on x
                    ' with a non-date on y puts x first.
                    Resultado = Date.Compare(CType(x, ListViewItem).SubItems(Coluna).Text, CType(y, ListViewItem).SubItems(Coluna).Text)
                Else
                    Resultado = -1
                End If
            Else
                Dim wValor As Double
                If Double.TryParse(CType(x, ListViewItem).SubItems(Coluna).Text, wValor) Then
                    If Double.TryParse(CType(y, ListViewItem).SubItems(Coluna).Text, wValor) Then
                        If CDbl(CType(x, ListViewItem).SubItems(Coluna).Text) = CDbl(CType(y, ListViewItem).SubItems(Coluna).Text) Then
                            Resultado = 0
                        ElseIf CDbl(CType(x, ListViewItem).SubItems(Coluna).Text) > CDbl(CType(y, ListViewItem).SubItems(Coluna).Text) Then
                            Resultado = 1
                        Else
                            Resultado = -1
                        End If
                    Else
                        Resultado = -1
                    End If
                Else
                    ' Blank cells are placed after the others.
                    If CType(x, ListViewItem).SubItems(Coluna).Text.Trim = "" Then
                        Resultado = If(CType(y, ListViewItem).SubItems(Coluna).Text.Trim = "", 0, 1)
                    ElseIf CType(y, ListViewItem).SubItems(Coluna).Text.Trim = "" Then
                        Resultado = -1
                    Else
                        Resultado = String.Compare(CType(x, ListViewItem).SubItems(Coluna).Text, CType(y, ListViewItem).SubItems(Coluna).Text)
                    End If
                End If
            End If

            ' Descending order negates every result, which also moves blank cells to the top.
            If OrdemSort = SortOrder.Descending Then
                Resultado *= -1
            End If

            Return Resultado
        End Function
    End Class
#End Region

    ''' <summary>
    ''' Largura shares its value, 4, with TamanhoNoDbf, so both names select the same slot.
    ''' </summary>
    Public Enum EColunasInfo
        Nome
        Texto
        Alinhamento
        Tipo
        TamanhoNoDbf
        Largura = TamanhoNoDbf
    End Enum

End Module
