' Helper routines over SQL Server tables and WinForms input: reading and writing key/value records
' in TB_OCR, checking permissions in TB_PMS and TB_OCR, handing out sequential codes from
' TB_PROXIMO_CODIGO, validating and reformatting numbers, dates and times, padding and masking
' strings, computing check digits and building SQL literals. Most SQL routines format values into
' a T-SQL batch as text, run it through FSqlExecuteScalar and use the single value the batch
' selects last. The write batches run inside try/transaction and select '' when committed or a
' Portuguese message after rollback, so an empty return means success. The shorter overloads
' default the table to 'DIVERSOS', the user to wpLogin and the connection to
' JalviRenSql.Connection.
Imports System.Data.Sql
Imports System.Data.SqlClient

Partial Module Funções

    Public Function FPmsSelect(wLogin As String, wTarefa As String) As Boolean
        ' @Return stays 'False' unless a TB_PMS row matches both login and task; each FSqlStr
        ' value gets the ',' argument so the declare list continues to the next variable.
        Dim Select0 = String.Format("declare @Login  varchar(50)={1} @Tarefa varchar(255)={2} @Return varchar(5)='False'{0}select @Return='True' from TB_PMS where PmsLogin=@Login and PmsTarefa=@Tarefa{0}select @Return", vbNewLine, FSqlStr(wLogin, True, ","), FSqlStr(wTarefa, True, ","))
        Return FBoolean(FTexto(FSqlExecuteScalar(Select0), 0))
    End Function

    Public Function FPermissaoPara(wTarefa As String) As Boolean
        ' A permission is a TB_OCR row in table 'DIVERSOS' whose key is the task and whose
        ' occurrence is the current login wpLogin.
        Dim Select0 = String.Format("declare @Tabela     varchar(64)='DIVERSOS',{0}        @Chave      varchar(256)={1}{0}        @Ocorrencia varchar(max)={2}{0}        @Existe     varchar(5)='False'{0}        select top 1 @Existe='True' from TB_OCR where OcrTabela=@Tabela and OcrChave=@Chave and OcrOcorrencia=@Ocorrencia{0}select  @Existe", vbNewLine, FSqlStr(wTarefa, True, ","), FSqlStr(wpLogin, True, ","))
        ' VB Or does not short-circuit, so the query always runs, but the result is True whenever
        ' Master is True.
        Return FBoolean(FSqlExecuteScalar(Select0)) Or Master
    End Function

    Public Function FOcrSelect(wChave As String) As String
        Return FOcrSelect("DIVERSOS", wChave, JalviRenSql.Connection, False, "")
    End Function

    Public Function FOcrSelect(wTabela As String, wChave As String, Optional wDataBase As String = "") As String
        ' Turns a database name into a three-part prefix, e.g. "Hist" gives "Hist.dbo." and so
        ' "Hist.dbo.TB_OCR"; empty keeps the connection's current database.
        wDataBase = If(wDataBase = "", "", wDataBase & ".dbo.")
        Return FOcrSelect(wTabela, wChave, JalviRenSql.Connection, False, wDataBase)
    End Function

    Public Function FOcrSelect(wTabela As String, wChave As String, ByRef SqlConnection As SqlConnection, Optional ReplaceCrLf As Boolean = False, Optional wDataBase As String = "") As String
        Dim FOcr As String
        ' wDataBase is pasted into the text and must be empty or already end in ".dbo."; table and
        ' key go as parameters. With several rows per key, the newest OcrDataHora wins.
        Dim Select0 As String = String.Format("select top 1 OcrOcorrencia from {0}TB_OCR where OcrTabela=@Tabela and OcrChave=@Chave order by OcrDataHora desc", wDataBase)
        Using AdoCommand As New SqlCommand(Select0, SqlConnection)
            ' If(x, "") turns Nothing into an empty string so the parameter is never null.
            AdoCommand.Parameters.AddWithValue("@Tabela", If(wTabela, ""))
            AdoCommand.Parameters.AddWithValue("@Chave", If(wChave, ""))
            FOcr = AdoCommand.ExecuteScalar()
        End Using
        ' A missing key makes ExecuteScalar return Nothing, so callers get "" instead.
        If FOcr = Nothing Then FOcr = ""
        If IsDBNull(FOcr) Then FOcr = ""
        ' Stored text may hold the literal marker "{0}" for a line break; with ReplaceCrLf each
        ' marker becomes vbNewLine.
        If ReplaceCrLf Then FOcr = FOcr.Replace("{0}", vbNewLine)
        Return FOcr
    End Function

    Public Function FOcrList(wChave As String, Optional wTabela As String = "DIVERSOS", Optional wDataBase As String = "") As List(Of String)
        ' Prefix match: "%" is appended, so "ABC" matches every key starting with "ABC", and any %
        ' or _ inside wChave also act as LIKE wildcards.
        wChave = FSqlStr(wChave & "%", True, "")
        wTabela = FSqlStr(wTabela, True, "")
        If wDataBase <> "" Then wDataBase = wDataBase & ".dbo."
        ' Rows come back in alphabetical order of the occurrence text, not by time; no match gives
        ' an empty list.
        Dim ListSt = String.Format("select OcrOcorrencia from {0}TB_OCR where OcrTabela={1} and OcrChave like {2} order by OcrOcorrencia", wDataBase, wTabela, wChave)
        Dim ListDs As New List(Of String)
        Using AdoCommand As New SqlCommand(ListSt, JalviRenSql.Connection)
            Using AdoDataReader As SqlDataReader = AdoCommand.ExecuteReader()
                Do While AdoDataReader.Read()
                    ListDs.Add(FTexto(AdoDataReader("OcrOcorrencia"), 0))
                Loop
            End Using
        End Using
        Return ListDs
    End Function

    Public Function FOcrSelectParametroDoUsuario(wChave As String) As String
        Dim FOcr As String
        ' Keys here have the form "name|value" with the current login as occurrence; the newest
        ' key starting with wChave & "|" is chosen.
        Dim Select0 As String = String.Format("select top 1 OcrChave from TB_OCR where OcrTabela='DIVERSOS' and OcrChave like {0} and OcrOcorrencia={1} order by OcrDataHora desc", FSqlStr(wChave & "|%", True, ""), FSqlStr(wpLogin, True, ""))
        Using AdoCommand As New SqlCommand(Select0, JalviRenSql.Connection)
            ' The extra "|" guarantees Split yields at least two parts, so when the scalar text is
            ' empty, index 1 exists and the result is "".
            FOcr = FTexto(AdoCommand.ExecuteScalar, 0) & "|"
        End Using
        ' Returns the text between the first and second "|": "Impressora|HP1" becomes
        ' "Impressora|HP1|" and gives "HP1", while "A|B|C" gives only "B".
        FOcr = FOcr.Split("|")(1)
        Return FOcr
    End Function

    Public Function FOcrInsert(wChave As String, wOcorrencia As String)
        Return FOcrInsert("DIVERSOS", wChave, wpLogin, wOcorrencia)
    End Function

    ''' <summary>
    ''' Always adds a new row stamped with SysDateTime() and never replaces older ones; FOcrSelect
    ''' then reads this newest row.
    ''' </summary>
    Public Function FOcrInsert(wTabela As String, wChave As String, wUsuario As String, wOcorrencia As String) As String
        Dim FOcr As String
        Dim Insert0 As String = "begin try{0}  begin tran{0}    declare @Tabela      varchar(64)={1}{0}            @Chave       varchar(256)={2}{0}            @Usuario     varchar(50)={3}{0}            @Ocorrencia  varchar(max)={4}{0}            @DataHora    DateTime=SysDateTime(){0}{0}    insert  into TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) values (@Tabela, @Chave, @DataHora, @Usuario, @Ocorrencia){0}    select  ''{0}    commit  tran{0}end try{0}begin catch{0}  rollback tran{0}  select 'Não foi possível realizar a alteração'{0}end catch{0}"
        ' {0} is the line break and {1} to {4} are the formatted values, each followed by the ','
        ' that the declare list needs.
        Insert0 = String.Format(Insert0, vbNewLine, FSqlStr(wTabela, True, ","), FSqlStr(wChave, True, ","), FSqlStr(wUsuario, True, ","), FSqlStr(wOcorrencia, True, ","))
        FOcr = FSqlExecuteScalar(Insert0)
        Return FOcr
    End Function

    Public Function FOcrUpdate(wChave As String, wOcorrencia As String) As String
        Return FOcrUpdate("DIVERSOS", wChave, wpLogin, wOcorrencia, JalviRenSql.Connection)
    End Function

    Public Function FOcrUpdate(wTabela As String, wChave As String, wUsuario As String, wOcorrencia As String, ByRef SqlConnection As SqlConnection) As String
        ' Upsert: finds the timestamp of the newest row for table and key; with none it inserts,
        ' otherwise it rewrites only that row, matched by its OcrDataHora, with the new time, user
        ' and text, leaving older duplicates unchanged.
        Dim Update0 As String = "begin try{0}  begin tran{0}    declare @Tabela      varchar(64)={1}{0}            @Chave       varchar(256)={2}{0}            @DataHora    DateTime,{0}            @AlteradoPor varchar(50)={3}{0}            @Ocorrencia  varchar(max)={4}{0}            @AlteradoEm  datetime=SysDateTime(){0}{0}    select top 1 @DataHora=OcrDataHora from TB_OCR where OcrTabela=@Tabela and OcrChave=@Chave order by OcrDataHora desc{0}    if @DataHora is null{0}        insert into TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) values (@Tabela, @Chave, @AlteradoEm, @AlteradoPor, @Ocorrencia){0}    else{0}        update TB_OCR set OcrDataHora=@AlteradoEm, OcrUsuario=@AlteradoPor, OcrOcorrencia=@Ocorrencia where OcrTabela=@Tabela and OcrChave=@Chave and OcrDataHora=@DataHora{0}    select ''{0}    commit tran{0}end try{0}begin catch{0}  rollback tran{0}  select 'Não foi possível realizar a alteração'{0}end catch{0}"
        Update0 = String.Format(Update0, vbNewLine, FSqlStr(wTabela, True, ","), FSqlStr(wChave, True, ","), FSqlStr(wUsuario, True, ","), FSqlStr(wOcorrencia, True, ","))
        Return FSqlExecuteScalar(Update0, SqlConnection)
    End Function

    Public Function FDayOfWeek(wData As Date) As String
        ' DayOfWeek counts from Sunday = 0, so index 0 is "domingo" and a Wednesday (3) gives
        ' "quarta".
        Return "domingo,segunda,terça,quarta,quinta,sexta,sábado".Split(",")(wData.DayOfWeek)
    End Function

    Public Function FMonth(wData As Date) As String
        ' Month runs 1 to 12, hence the -1 for the zero-based array.
        Return "janeiro,fevereiro,março,abril,maio,junho,julho,agosto,setembro,outubro,novembro,dezembro".Split(",")(wData.Month - 1)
    End Function

    Public Function F_Padl(Wf_string As String, Wf_tam As Double, Optional Wf_compl As String = " ") As String
        ' Prepends the filler text F_Repl builds from Wf_compl and Wf_tam, then keeps the
        ' rightmost Wf_tam characters, so input longer than Wf_tam loses its leftmost characters.
        Return (Microsoft.VisualBasic.Right((F_Repl(Wf_compl, Wf_tam)) & (Wf_string), Wf_tam))
    End Function

    Public Function F_Padr(Wf_string As String, Wf_tam As Double, Optional Wf_compl As String = " ") As String
        ' Mirror of F_Padl: appends the filler and keeps the leftmost Wf_tam characters, so longer
        ' input loses its right end.
        Return (Microsoft.VisualBasic.Left((Wf_string) & (F_Repl(Wf_compl, Wf_tam)), Wf_tam))
    End Function

    Public Function FValorValido(ByRef ValorTxt As TextBox, Optional wInteiros As Integer = 9, Optional wDecimais As Integer = 2, Optional wUnidade As String = "", Optional AceitarZero As Boolean = False, Optional AceitarNegativo As Boolean = False, Optional wMascara As String = "", Optional wMaximo As Decimal = 0) As Boolean
        FValorValido = False
        Dim RetNum As Decimal
        ' Empty text is read as 0 and is therefore rejected unless AceitarZero is set.
        Dim RetStr = If(ValorTxt.Text = "", "0", FTrim(ValorTxt.Text, 0))
        RetStr = If(wUnidade = "", RetStr, RetStr.Replace(wUnidade, ""))
        If Decimal.TryParse(RetStr, RetNum) Then
            RetNum = RetStr
            If (AceitarZero Or (RetNum <> 0)) And (AceitarNegativo Or (RetNum >= 0)) Then
                ' Digit counts split the number's text on ",", which assumes a comma decimal
                ' separator in the current culture: 1234,5 has 4 integer digits and 1 decimal.
                If (Math.Abs(RetNum) & ",").Split(",")(0).Length <= wInteiros And (RetNum & ",").Split(",")(1).Length <= wDecimais Then
                    ' Default mask groups thousands and adds "." with wDecimais zeros, e.g. ".00"
                    ' for 2, so 1234,5 shows as "1.234,50" under a comma-decimal culture.
                    If wMascara = "" Then wMascara = "###,###,###,###,###,##0" & If(wDecimais = 0, "", ".".PadRight(wDecimais + 1, "0"))
                    ' The text is rewritten before the maximum check, so a value over wMaximo
                    ' still appears formatted; zero is shown blank.
                    ValorTxt.Text = If(RetNum = 0, "", Format(RetNum, wMascara) & wUnidade)
                    ' wMaximo = 0 means no upper limit.
                    FValorValido = (wMaximo = 0) Or (RetNum <= wMaximo)
                End If
            End If
        End If
        Return FValorValido
    End Function

    Public Function FValorValido(ByRef wValorStr As String, Optional wInteiros As Integer = 9, Optional wDecimais As Integer = 2, Optional AceitarZero As Boolean = False, Optional AceitarNegativo As Boolean = False) As Boolean
        ' ByRef: an empty caller string is changed to "0" before the checks.
        If wValorStr = "" Then wValorStr = "0"
        Dim RetNum As Decimal
        If Not Decimal.TryParse(wValorStr, RetNum) Then
            Return False
        ElseIf RetNum = 0 And Not AceitarZero Then
            Return False
        ElseIf RetNum < 0 And Not AceitarNegativo Then
            Return False
        ElseIf (Math.Abs(RetNum) & ",").Split(",")(0).Length > wInteiros Then
            Return False
        ElseIf (RetNum & ",").Split(",")(1).Length > wDecimais Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function FDataValida(ByRef DataTxt As TextBox, Optional wDiasPassados As Integer = -1, Optional wDiasFuturos As Integer = -1, Optional AceitarEmBranco As Boolean = False, Optional DataAceita As Date = Nothing) As Boolean
        FDataValida = True
        ' -1 for either day count removes that bound; otherwise bounds are relative to today.
        Dim MenorDataValida As Date = If(wDiasPassados = -1, Date.MinValue, Today.AddDays(-wDiasPassados))
        Dim MaiorDataValida As Date = If(wDiasFuturos = -1, Date.MaxValue, Today.AddDays(wDiasFuturos))
        If Not (DataTxt.Text = "" And AceitarEmBranco) Then
            Dim RetStr = DataTxt.Text
            ' "+n" or "-n" means n days from today: "+3" becomes today plus three days, keeping
            ' only the date part.
            If "+-".Contains((RetStr & " ")(0)) Then RetStr = Today.AddDays(Val(RetStr)).ToString.Split(" ")(0)
            ' Completes a bare day from today's text, whose characters 2 to 4 are "/MM" in a
            ' dd/MM/yyyy layout, so "7" becomes "7/MM" and then "7/MM/yyyy" with today's month and
            ' year.
            RetStr = RetStr & If(RetStr.Split("/").Length <> 1, "", Today.ToString.Substring(2, 3))
            RetStr = RetStr & If(RetStr.Split("/").Length <> 2, "", Today.ToString.Substring(5, 5))
            Dim RetDat As Date
            FDataValida = Date.TryParse(RetStr, RetDat)
            ' Only a successful parse replaces the text, with the date part only.
            DataTxt.Text = If(Not FDataValida, DataTxt.Text, CDate(RetStr).ToString.Split(" ")(0))
            If FDataValida Then
                ' A date equal to DataAceita is accepted even outside the day range.
                If CDate(RetStr) <> DataAceita Then
                    If CDate(RetStr) < MenorDataValida Or (CDate(RetStr) > MaiorDataValida) Then
                        FDataValida = False
                    End If
                End If
            End If
            ' Yellow marks a rejected date; a blank accepted by AceitarEmBranco skips all of this,
            ' colour included.
            DataTxt.BackColor = If(FDataValida, SystemColors.Window, Color.Yellow)
        End If
        Return FDataValida
    End Function

    Public Function FHoraValida(ByRef HoraTxt As TextBox, Optional AceitarEmBranco As Boolean = False) As Boolean
        If HoraTxt.Text = "" Then Return AceitarEmBranco
        ' One or two characters are read as hours: "9" becomes "900", then "0900" and "09:00";
        ' "1530" becomes "15:30".
        HoraTxt.Text = HoraTxt.Text & If(HoraTxt.Text.Length <= 2, "00", "")
        HoraTxt.Text = FSoAlgarismos(HoraTxt.Text).PadLeft(4, "0").Insert(2, ":")
        Dim RetHor As Date
        ' The text is rewritten even when the result is False; five digits such as "12345" give
        ' "12:345", which fails to parse.
        Return Date.TryParse(HoraTxt.Text, RetHor)
    End Function

    Public Function FProximoCodigo(wNomeTabela As String, Optional wCodigoInicial As Integer = 0) As Integer
        Dim Insert0(1) As String
        ' Per-table counter: the first call stores @CodigoInicial+1 and returns it, later calls
        ' add 1 and return the new value, all in one transaction; failure selects -1. With the
        ' default 0, calls return 1, 2, 3 and so on.
        Insert0(0) = "begin try{0}  begin tran{0}    declare @NomeTabela    varchar(100)={1}{0}            @CodigoInicial int={2}{0}            @Em            datetime=SysDateTime(){0}{0}    if exists (select 'S' from TB_PROXIMO_CODIGO where NomeTabela=@NomeTabela){0}       update TB_PROXIMO_CODIGO set ProximoCodigo+=1 where NomeTabela=@NomeTabela{0}    else{0}       insert TB_PROXIMO_CODIGO (NomeTabela, ProximoCodigo) values (@NomeTabela, isnull(@CodigoInicial, 0)+1){0}{0}    select top 1 ProximoCodigo from TB_PROXIMO_CODIGO where NomeTabela=@NomeTabela{0}    commit tran{0}end try{0}begin catch{0}  rollback tran{0}  select -1{0}end catch"
        Insert0(1) = String.Format(Insert0(0), vbNewLine, FSqlStr(wNomeTabela, True, ","), FSqlNumeric(wCodigoInicial, ",", True))
        Return FInteiro(FSqlExecuteScalar(Insert0(1)))
    End Function

    Public Function FSoAlgarismos(wString As String) As String
        FSoAlgarismos = ""
        For I = 0 To wString.Length - 1
            ' Char.IsDigit also accepts non-ASCII Unicode digits, while FNaoAlgarismos tests only
            ' "0123456789", so the two are not exact complements.
            FSoAlgarismos &= If(Char.IsDigit(wString(I)), wString(I), "")
        Next I
        Return FSoAlgarismos
    End Function

    Public Function FNaoAlgarismos(wString As String) As String
        FNaoAlgarismos = ""
        For I = 0 To wString.Length - 1
            FNaoAlgarismos &= If("0123456789".Contains(wString(I)), "", wString(I))
        Next I
        Return FNaoAlgarismos
    End Function

    Public Function FStoN(wValor As String, Optional wInteiros As Integer = 9, Optional wDecimais As Integer = 2, Optional AceitarNegativo As Boolean = False) As Double
        ' Parses a Brazilian-style number ("." thousands, "," decimal) into a normalised form,
        ' then validates it; any failed rule returns 0, which looks the same as a real zero.
        Dim Valor As String = wValor.Replace(" ", "").Replace("%", "")
        ' Posicao is 1 after a leading "-", so leading zeros are stripped after the sign; the "#"
        ' sentinel keeps indexing valid on empty text.
        Dim Posicao As Integer = If((Valor & "#")(0) = "-" And Valor.Length > 1, 1, 0)
        Do While (Valor & "#")(Posicao) = "0"
            Valor = Valor.Remove(Posicao, 1)
        Loop
        ' Adding "," lets the next loop strip trailing decimal zeros; with wDecimais = 0 no comma
        ' is added and integer zeros stay.
        Valor &= If(wDecimais > 0 And Not Valor.Contains(","), ",", "")
        Do While Valor.Contains(",") AndAlso Valor.Substring(Valor.Length - 1) = "0"
            Valor = Valor.Remove(Valor.Length - 1, 1)
        Loop
        ' Restores a "0" before a bare comma: "00" shrinks to "", becomes ",", then "0," and
        ' finally "0" after the next line.
        Valor = Valor.Insert(Posicao, If((Valor & ",")(Posicao) = ",", "0", ""))
        Valor = Valor.Remove(Valor.Length - 1, If(Valor(Valor.Length - 1) = ",", 1, 0))
        Dim T = True
        T = If(Not AceitarNegativo And Valor.Contains("-"), False, T)
        T = If(Valor.IndexOf("-") > 0, False, T)
        T = If(Valor.Split("-").Length > 2, False, T)
        T = If(wInteiros < 0, False, T)
        T = If(wDecimais < 0, False, T)
        T = If(wDecimais = 0 And Valor.Contains(","), False, T)
        T = If(Valor.Split(",").Length > 2, False, T)
        T = If(Valor.Contains(",") And Valor.IndexOf(".") > Valor.IndexOf(","), False, T)
        T = If((Valor & ",").Split(",")(1).Length > wDecimais, False, T)
        ' "1.250,5" becomes "1250.5" for Val; "-0" loses its sign.
        Valor = Valor.Replace(".", "").Replace(",", ".").Remove(0, If(Valor = "-0", 1, 0))
        T = If(Valor.Split(".")(0).Length > wInteiros, False, T)
        ' Round-trip check: Val's reading, printed back by Str, must equal the text, e.g. "1250.5"
        ' passes and 1250.5 is returned.
        T = If(Valor <> Str(Val(Valor)).Trim, False, T)
        Return If(T, Val(Valor), 0)
    End Function

    Public Function F_ston(wNumero As String, Optional GerarNULL As Boolean = True, Optional wTerminador As String = "") As String
        ' A "-" is kept only when it is the first character; the loop then keeps digits and
        ' commas, so "R$ 1.234,56" gives "1234.56" after the comma swap.
        Dim RetStr As String = If(wNumero.StartsWith("-"), "-", "")
        For Wni = 0 To wNumero.Length - 1
            RetStr &= If("0123456789,".Contains(wNumero.Substring(Wni, 1)), wNumero.Substring(Wni, 1), "")
        Next Wni
        RetStr = RetStr.Replace(",", ".")
        ' Zero or unparsable values become "NULL", or "0" when GerarNULL is False; wTerminador is
        ' appended in every case.
        RetStr = If(Val(RetStr) = 0, If(GerarNULL, "NULL", "0"), RetStr) & wTerminador
        Return RetStr
    End Function

    Public Function F_Descend(wString As String) As String
        Dim Wf_descend = ""
        If (wString.Length > 0) Then
            For i = 1 To Len(wString)
                ' Each character maps to Chr(255 - Asc), so ascending order of the originals
                ' becomes descending order of the results, e.g. "A" (65) becomes Chr(190).
                Wf_descend = Wf_descend & Chr(255 - Asc(Mid(wString, i, 1)))
            Next
        End If
        Return (Wf_descend)
    End Function

    Public Function Proximo_mes(DtData As Date, Optional Dia As Integer = 31) As Date
        ' Moves from the start of DtData's month forward by F_Udm(DtData) + 1 days and drops the
        ' time part.
        Dim DtProxMes As Date = DtData.AddDays(-DtData.Day + F_Udm(DtData) + 1).Date
        ' Goes back to day 0 of that month and adds Dia, replacing Dia by F_Udm(DtProxMes) when it
        ' is larger.
        DtProxMes = DtProxMes.AddDays(-DtProxMes.Day).AddDays(IIf((Dia <= F_Udm(DtProxMes)), Dia, F_Udm(DtProxMes)))
        Return DtProxMes
    End Function

    Public Function F_Mod10(Wf_numero As String) As String
        Dim Wi_ind = 0
        Dim Wi_soma = 0
        Dim Wa_vet = ""
        Dim Wi_seq = 0
        Dim Wf_dv = 0
        ' Left-pads to 10 characters; longer input keeps only its rightmost 10.
        Wf_numero = Right("0000000000" & Wf_numero, 10)
        For Wi_ind = 1 To 9 Step 2
            ' Weights alternate 1, 2 from the left, and products are joined as text so a two-digit
            ' product adds its digits: "7" pads to "0000000007", the last pair gives "0" and "14".
            Wa_vet = Wa_vet & Val(Mid(Wf_numero, Wi_ind + 0, 1)) * 1 & Val(Mid(Wf_numero, Wi_ind + 1, 1)) * 2
        Next
        Wi_seq = Len(Wa_vet)
        For Wi_ind = 1 To Wi_seq
            Wi_soma = Wi_soma + Val(Mid(Wa_vet, Wi_ind, 1))
        Next
        ' Continuing, the digit sum is 0+1+4 = 5 and the result is 10 - 5 = 5; a sum ending in 0
        ' gives 10, which becomes 0.
        Wf_dv = 10 - Wi_soma Mod 10
        Wf_dv = IIf(Wf_dv = 10, 0, Wf_dv)
        Return Wf_dv

    End Function

    Public Function F_Dc_Barra(Wf_cod_barra As String) As String
        Dim Wa_peso_cod_barra = "4329876543298765432987654329876543298765432"
        Dim Wi_ind = 0
        Dim Wi_soma = 0
        Dim Wi_dv = 0
        ' Weights 4,3,2,9,8,...,2 cycle over the first 43 characters; positions past the input end
        ' read as Val("") = 0.
        For Wi_ind = 1 To 43
            Wi_soma = Wi_soma + (Val(Mid(Wf_cod_barra, Wi_ind, 1)) * Val(Mid(Wa_peso_cod_barra, Wi_ind, 1)))
        Next
        Wi_dv = 11 - (Wi_soma Mod 11)
        ' Results 10 and 11 become 1: sum 22 leaves remainder 0, giving 11 and so 1; sum 25 leaves
        ' 3 and gives 8.
        Wi_dv = If(Wi_dv = 0 Or Wi_dv = 1 Or Wi_dv = 10 Or Wi_dv = 11, 1, Wi_dv)
        Return Wi_dv
    End Function

    Public Function FFormat(wString As String, wMascara As String, Optional ZeroEsquerda As Boolean = True, Optional BlankWhenZero As Boolean = False) As String
        Dim QtdAlgarismosNaString As Integer = FSoAlgarismos(wString).Length
        Dim QtdAlgarismosNaMascara As Integer = F_Count("#", wMascara)
        ' More digits than "#" slots widens the mask on the left so no digit is lost.
        Dim Diferenca As Integer = If(QtdAlgarismosNaMascara < QtdAlgarismosNaString, QtdAlgarismosNaString - QtdAlgarismosNaMascara, 0)
        If Diferenca > 0 Then
            wMascara = "".PadLeft(Diferenca, "#") & wMascara
            QtdAlgarismosNaMascara += Diferenca
        End If
        ' Without ZeroEsquerda there is no padding, and mask positions left of the digits are
        ' dropped.
        Dim StrFmt = FSoAlgarismos(wString).PadLeft(If(ZeroEsquerda, QtdAlgarismosNaMascara, 0), "0")
        Dim PosMascara As Integer = wMascara.Length
        ' With BlankWhenZero, an all-zero or digit-free input returns "".
        If Val(StrFmt) = 0 And BlankWhenZero Then
            Return ""
        End If
        FFormat = ""
        ' Fills the mask from the right: "12345678901" with "###.###.###-##" gives
        ' "123.456.789-01".
        For i = StrFmt.Length To 1 Step -1
            If Mid(wMascara, PosMascara, 1) = "#" Then
                FFormat = Mid(StrFmt, i, 1) & FFormat
            Else
                FFormat = Mid(wMascara, PosMascara, 1) & FFormat
                ' A literal used no digit, so i is bumped back to place the same digit at the next
                ' mask position.
                i += 1
            End If
            PosMascara -= 1
        Next
        ' The loop stops once digits run out, so a leading literal such as "(" in "(##)####" would
        ' be lost without this line.
        If wMascara.Substring(0, 1) <> "#" Then FFormat = wMascara.Substring(0, 1) & FFormat
        Return FFormat
    End Function

    Public Function F_Le_Arq(Wf_arquivo As String, Wf_bytes As Double) As String
        ' The buffer length sets how many characters FileGet reads from the start of the file,
        ' using file number 1.
        Dim Wa_array As String = Space(Wf_bytes)
        FileOpen(1, Wf_arquivo, OpenMode.Binary)
        FileGet(1, Wa_array)
        FileClose(1)
        Return (Wa_array)
    End Function

    Public Function F_NullToNum(Wf_valor) As Object
        ' DBNull becomes 0; anything else is returned unchanged.
        Return (If(IsDBNull(Wf_valor), 0, Wf_valor))
    End Function

    Public Function FMemoLine(Wf_string As String, Wf_lin As Integer, Optional Wf_tam As Integer = 999999) As String
        ' Each pass drops one leading line of the text word-wrapped at Wf_tam; a line is cut at
        ' the last space inside the width, or hard at Wf_tam when there is none.
        For Wi As Integer = 1 To Wf_lin - 1
            If F_At(vbNewLine, (Wf_string)) > Wf_tam Then
                If F_Rat(" ", Left(Wf_string, Wf_tam)) = 0 Then
                    Wf_string = Mid(Wf_string, Wf_tam + 1)
                Else
                    Wf_string = Mid(Wf_string, F_Rat(" ", Left(Wf_string, Wf_tam)) + 1)
                End If
            Else
                If F_At(vbNewLine, (Wf_string)) = 0 Then
                    If Len(Wf_string) <= Wf_tam Then
                        Wf_string = ""
                    ElseIf F_Rat(" ", Left(Wf_string, Wf_tam)) = 0 Then
                        Wf_string = Mid(Wf_string, Wf_tam + 1)
                    Else
                        Wf_string = Mid(Wf_string, F_Rat(" ", Left(Wf_string, Wf_tam)) + 1)
                    End If
                Else
                    ' The +2 skips both characters of vbNewLine.
                    Wf_string = Mid(Wf_string, F_At(vbNewLine, (Wf_string)) + 2)
                End If
            End If
        Next
        ' What remains is cut to the requested line: first at its line break, then at the width
        ' using the same space rule.
        If (F_At(vbNewLine, (Wf_string)) > 0) Then
            Wf_string = Left(Wf_string, F_At(vbNewLine, (Wf_string)) - 1)
        End If
        If Len(Wf_string) > Wf_tam Then
            If F_Rat(" ", Left(Wf_string, Wf_tam)) = 0 Then
                Wf_string = Left(Wf_string, Wf_tam)
            Else
                Wf_string = Left(Wf_string, F_Rat(" ", Left(Wf_string, Wf_tam)) - 1)
            End If
        End If
        Return (Wf_string)
    End Function

    Public Function SqlStr(wCampo As String, Optional wNull As Boolean = True) As String
        ' Doubles single quotes and wraps the value, e.g. d'água becomes 'd''água'; empty input
        ' gives NULL when wNull is set.
        Return IIf(wCampo = "" And wNull, "NULL", "'" & wCampo.Replace("'", "''") & "'")
    End Function

    Public Function SqlIsNull(wCampo As String) As String
        ' Comma becomes dot before Val, and Str always prints a dot decimal, so "12,5" gives
        ' "12.5"; zero or unparsable input gives NULL.
        Return IIf(Val(Replace(wCampo, ",", ".")) = 0, "NULL", Str(Val(Replace(wCampo, ",", "."))).Trim)
    End Function

    Public Sub F_Inkey(wSegundos As Double)
        Dim Hora_inicio As String = Now.ToString
        ' Blocks the calling thread in a loop; times go through Now.ToString, so the wait counts
        ' whole seconds only.
        While DateDiff("s", Hora_inicio, Now.ToString) < wSegundos
        End While
    End Sub

    Public Function F_SqlStr(Wf_campo As String, Optional Ult_campo As Boolean = True) As String
        ' Always quoted, never NULL, and a "," is appended unless this is the last field.
        Return (("'" + Wf_campo.Replace("'", "''") + "'") & IIf(Ult_campo, "", ","))
    End Function

End Module
