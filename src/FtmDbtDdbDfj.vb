' Loads debts, meaning TB_DBT rows with DbtTipo 2, together with their TB_FTM, TB_EPR and TB_DFJ
' data into flat FtmDbtDdbDfj objects, each carrying its TB_DDB lines in LDDB. DebitosPorMatricula
' and DebitosPorNumero only build the SELECT text and pass it to DebitosDeMotoristas, which maps
' the rows and then fills LDDB for each object. ValorParaPagamentoEm builds on DebitosPorNumero to
' price a payment date, while AlterarVencimento and ExcluirFtmDbtDdbDfj change stored data. Every
' query runs on the shared Publico.JalviRenSql connection.
Imports System.Data.SqlClient
Imports SolnoLor.Funções
Public Class FtmDbtDdbDfj

    Public Property Empresa As Integer
    Public Property Matricula As Integer
    Public Property Documento As Integer
    Public Property Parcela As Integer
    Public Property Parcelas As Integer
    Public Property Vencimento As Date
    Public Property VrDebito As Decimal
    Public Property DescPagtoEmDia As Decimal
    Public Property Pagamento As Date
    Public Property VrPagamento As Decimal
    ''' <summary>
    ''' Built as EprImgSrc followed by DfjUrl, so the prefix from the company row is joined to the
    ''' document path.
    ''' </summary>
    Public Property Url As String
    Public Property UrlQrCode As String
    ''' <summary>
    ''' Nothing on a new instance; DebitosDeMotoristas sets it to a list, possibly empty, for every
    ''' object it returns.
    ''' </summary>
    Public Property LDDB As List(Of DDB)

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Returns the debts of a matricula, optionally also those of its MatriculaOutro, ordered by
    ''' due date. The query joins TB_FTM on the document number and always takes the TB_EPR row with
    ''' EprEmpresa 1. With SomenteEmAberto it keeps only rows with DbtSituacao 1 and a positive
    ''' DbtVrDebito.
    ''' </summary>
    Public Shared Function DebitosPorMatricula(ByVal wMatricula As Integer,
                                               Optional ComOutro As Boolean = False,
                                               Optional SomenteEmAberto As Boolean = False) As List(Of FtmDbtDdbDfj)
        '
        Dim aFtmDbtDdbDfj As List(Of FtmDbtDdbDfj)
        Dim cMTR As MTR
        Dim cBusca As String
        Dim cOrderBy As String
        Dim cSql As String
        '
        aFtmDbtDdbDfj = New List(Of FtmDbtDdbDfj)
        '
        cMTR = New MTR(wMatricula)
        '
        If cMTR.StatusLeitura = 0 Then
            ' An MTR that could not be read yields an empty list without querying TB_DBT.
            Return aFtmDbtDdbDfj
        End If
        '
        cBusca = cMTR.Matricula & If(cMTR.MatriculaOutro = 0 Or ComOutro = False, "", ", " & cMTR.MatriculaOutro)
        ' Within the same DbtVencimento this ordering puts the matricula itself first: 45 with
        ' outro 120 sorts ascending, while 120 with outro 45 sorts descending.
        cOrderBy = If(cMTR.Matricula < cMTR.MatriculaOutro, "", " desc")
        '
        cSql = String.Format("select * from TB_DBT{0}" &
                             "       inner join TB_FTM on FtmNumero=DbtDocumento{0}" &
                             "       left  join TB_EPR on EprEmpresa=1{0}" &
                             "       left  join TB_DFJ on DfjTipo=DbtTipo and DfjDocumento=DbtDocumento{0}" &
                             "       where DbtTipo=2 and FtmMatricula in ({1}){2} order by DbtVencimento, FtmMatricula{3}",
                             vbCrLf,
                             cBusca,
                             If(SomenteEmAberto = True, " and DbtSituacao=1 and IsNull(DbtVrDebito,0)>0", ""),
                             cOrderBy)
        '
        aFtmDbtDdbDfj = FtmDbtDdbDfj.DebitosDeMotoristas(cSql)
        '
        Return aFtmDbtDdbDfj
        '
    End Function

    ''' <summary>
    ''' Returns the parcels of one document number, ordered by due date. With SomenteEmAberto it
    ''' keeps only parcels whose DbtVrPagamento is null or zero, which is a different open test from
    ''' the DbtSituacao test used in DebitosPorMatricula.
    ''' </summary>
    Public Shared Function DebitosPorNumero(ByVal wNumero As Integer,
                                            Optional SomenteEmAberto As Boolean = False) As List(Of FtmDbtDdbDfj)
        '
        Dim cSql As String
        ' Uses the same joins as DebitosPorMatricula, but filters on DbtDocumento instead of
        ' FtmMatricula.
        cSql = String.Format("select *, FtmDescPagtoEmDia from TB_DBT{0}" &
                             "       inner join TB_FTM on FtmNumero=DbtDocumento{0}" &
                             "       left  join TB_EPR on EprEmpresa=1{0}" &
                             "       left  join TB_DFJ on DfjTipo=DbtTipo and DfjDocumento=DbtDocumento{0}" &
                             "       where DbtTipo=2 and DbtDocumento={1}{2} order by DbtVencimento",
                             vbCrLf,
                             wNumero,
                             If(SomenteEmAberto = True, " and IsNull(DbtVrPagamento,0)=0", ""))
        ' Assigning to the function name sets the value the function returns when it ends.
        DebitosPorNumero = DebitosDeMotoristas(cSql)
        '
    End Function

    ''' <summary>
    ''' Runs the given SELECT and maps each row to one object. The SELECT must return DbtEmpresa,
    ''' FtmMatricula, DbtDocumento, DbtParcela, DbtParcelas, DbtVencimento, DbtVrDebito,
    ''' FtmDescPagtoEmDia, DbtPagamento, EprImgSrc, DfjUrl, DfjUrlQrCode and DbtVrPagamento; a
    ''' missing column makes the reader raise an exception.
    ''' </summary>
    Public Shared Function DebitosDeMotoristas(ByVal wDbtSelect As String) As List(Of FtmDbtDdbDfj)
        '
        Dim cFtmDbtDdbDfj As FtmDbtDdbDfj
        Dim aFtmDbtDdbDfj As List(Of FtmDbtDdbDfj)
        Dim cDDB As DDB
        '
        aFtmDbtDdbDfj = New List(Of FtmDbtDdbDfj)
        '
        Using cmdSql As New SqlCommand(wDbtSelect,
                                       Publico.JalviRenSql.Connection)
            ' All debt rows are read and this reader is closed first, so the TB_DDB queries below
            ' never run while it is still open on the shared connection.
            Using drdSql As SqlDataReader = cmdSql.ExecuteReader
                Do While drdSql.Read
                    cFtmDbtDdbDfj = New FtmDbtDdbDfj
                    cFtmDbtDdbDfj.Empresa = FInteiro(drdSql.Item("DbtEmpresa"))
                    cFtmDbtDdbDfj.Matricula = FInteiro(drdSql.Item("FtmMatricula"))
                    cFtmDbtDdbDfj.Documento = FInteiro(drdSql.Item("DbtDocumento"))
                    cFtmDbtDdbDfj.Parcela = FInteiro(drdSql.Item("DbtParcela"))
                    cFtmDbtDdbDfj.Parcelas = FInteiro(drdSql.Item("DbtParcelas"))
                    cFtmDbtDdbDfj.Vencimento = FData(drdSql.Item("DbtVencimento"), True)
                    cFtmDbtDdbDfj.VrDebito = Fdecimal(drdSql.Item("DbtVrDebito"))
                    cFtmDbtDdbDfj.DescPagtoEmDia = Fdecimal(drdSql.Item("FtmDescPagtoEmDia"))
                    cFtmDbtDdbDfj.Pagamento = FData(drdSql.Item("DbtPagamento"), True)
                    cFtmDbtDdbDfj.Url = String.Format("{0}{1}",
                                                      FTexto(drdSql.Item("EprImgSrc"), 0),
                                                      FTexto(drdSql.Item("DfjUrl"), 0))
                    cFtmDbtDdbDfj.UrlQrCode = FTexto(drdSql.Item("DfjUrlQrCode"), 0)
                    cFtmDbtDdbDfj.VrPagamento = Fdecimal(drdSql.Item("DbtVrPagamento"))
                    aFtmDbtDdbDfj.Add(cFtmDbtDdbDfj)
                Loop
            End Using
        End Using
        '
        For Each cFtmDbtDdbDfj In aFtmDbtDdbDfj
            cFtmDbtDdbDfj.LDDB = New List(Of DDB)
            Using cmdSql As New SqlCommand(String.Format("select * from TB_DDB where DdbNumero={0}",
                                                         cFtmDbtDdbDfj.Documento),
                                           Publico.JalviRenSql.Connection)
                Using drdSql As SqlDataReader = cmdSql.ExecuteReader
                    Do While drdSql.Read
                        cDDB = New DDB
                        cDDB.Matricula = FInteiro(drdSql.Item("DdbMatricula"))
                        cDDB.Numero = FInteiro(drdSql.Item("DdbNumero"))
                        cDDB.Historico = FInteiro(drdSql.Item("DdbHistorico"))
                        cDDB.Dias = FInteiro(drdSql.Item("DdbDias"))
                        cDDB.Parcela = FInteiro(drdSql.Item("DdbParcela"))
                        cDDB.Parcelas = FInteiro(drdSql.Item("DdbParcelas"))
                        cDDB.Valor = Fdecimal(drdSql.Item("DdbValor"))
                        cDDB.Descricao = FTexto(drdSql.Item("DdbDescricao"), 0)
                        cDDB.MesCompetencia = FInteiro(drdSql.Item("DdbMesCompetencia"))
                        cDDB.AnoCompetencia = FInteiro(drdSql.Item("DdbAnoCompetencia"))
                        cDDB.UsuarioAlt = FTexto(drdSql.Item("DdbUsuarioAlt"), 0)
                        ' DtHrAlt keeps the time of day because it is read with FDataHora rather
                        ' than FData.
                        cDDB.DtHrAlt = FDataHora(drdSql.Item("DdbDtHrAlt"), True)
                        cFtmDbtDdbDfj.LDDB.Add(cDDB)
                    Loop
                End Using
            End Using
        Next
        '
        DebitosDeMotoristas = aFtmDbtDdbDfj
        '
    End Function

    ''' <summary>
    ''' Moves the due date of one debt by running a T-SQL batch and returns the batch's status text,
    ''' which is empty on success and a message otherwise. A debt that DBT cannot load returns
    ''' "Débito inexistente" without the batch being run.
    ''' </summary>
    Public Shared Function AlterarVencimento(ByVal wEmpresa As Integer,
                                             ByVal wTipo As Integer,
                                             ByVal wDocumento As Integer,
                                             ByVal wParcela As Integer,
                                             ByVal wVencimento As Date,
                                             Optional AlterarFatura As Boolean = False) As String
        'altera o vencimento de um debito em aberto
        'retorna um string vazio se a alteração foi feita ou uma msg de falha caso contrário
        Dim xSt As String

        ' The key values placed in the batch are taken from this loaded DBT, not from the
        ' arguments.
        Dim cDBT = New DBT(wEmpresa, wTipo, wDocumento, wParcela)
        If cDBT.StatusLeitura = 0 Then
            Return "Débito inexistente"
        End If

        ' The batch changes data only when DbtSituacao is 1 and the new date differs. In that case
        ' it sets both DbtVencimento and DbtPagamento to the new date, also moves FtrVencimento
        ' when AlterarFatura is true and the type is 1, and logs the old and new dates in style
        ' 103 in TB_OCR. A missing row or Situação 0, an unchanged date, and Situação 2 or higher
        ' each set a message instead.
        Dim cSQL As String =
            "declare @Empresa       tinyint={1}{0}" &
            "        @Tipo          tinyint={2}{0}" &
            "        @Documento     int={3}{0}" &
            "        @Parcela       tinyint={4}{0}" &
            "        @Vencimento    date={5}{0}" &
            "        @AlterarFatura varchar(3)={6}{0}" &
            "        @Usuario       varchar(50)=@pUsuario,{0}" &
            "        @Situacao      tinyint,{0}" &
            "        @VencimentoAnt date,{0}" &
            "        @Status        varchar(max)=''{0}" &
            "{0}" &
            "select  @Situacao=DbtSituacao, @VencimentoAnt=DbtVencimento from TB_DBT{0}" &
            "        where DbtEmpresa=@Empresa and DbtTipo=@Tipo and DbtDocumento=@Documento and DbtParcela=@Parcela{0}" &
            "{0}" &
            "set @Situacao=IsNull(@Situacao,0){0}" &
            "{0}" &
            "if @Situacao=0{0}" &
            "    set @Status='Débito inexistente'{0}" &
            "{0}" &
            "if @Situacao=1 and @Vencimento<>@VencimentoAnt{0}" &
            "    begin{0}" &
            "        update TB_DBT set DbtVencimento=@Vencimento, DbtPagamento=@Vencimento where DbtEmpresa=@Empresa and DbtTipo=@Tipo and DbtDocumento=@Documento and DbtParcela=@Parcela{0}" &
            "        if @AlterarFatura='sim' and @Tipo=1 update TB_FTR set FtrVencimento=@Vencimento where FtrEmpresa=@Empresa and FtrFatura=@Documento{0}" &
            "        insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OCrUsuario, OcrOcorrencia){0}" &
            "               values ('TB_DBT', ltrim(str(@Empresa))+'|'+ltrim(str(@Tipo))+'|'+ltrim(str(@Documento)), SysDateTime(), @Usuario,{0}" &
            "                       'Vencimento alterado de '+convert(varchar(10), @VencimentoAnt, 103)+' para '+convert(varchar(10), @Vencimento, 103)){0}" &
            "    end{0}" &
            "{0}" &
            "if @Situacao=1 and @Vencimento=@VencimentoAnt{0}" &
            "    set @Status='Este débito já está com este vencimento: '+ltrim(str(@Documento)){0}" &
            "{0}" &
            "if @Situacao>=2{0}" &
            "    set @Status='Este débito não está em aberto: '+ltrim(str(@Documento)){0}" &
            "{0}" &
            "select  @Status[status]"
        '
        cSQL = String.Format(cSQL,
                             vbCrLf,
                             FSqlNumeric(cDBT.Empresa, ",", True),
                             FSqlNumeric(cDBT.Tipo, ",", True),
                             FSqlNumeric(cDBT.Documento, ",", True),
                             FSqlNumeric(cDBT.Parcela, ",", False),
                             FSqlDtHr(wVencimento, False, ","),
                             JalviRenFuncoes.FSqlStr(If(AlterarFatura = True, "Sim", "Não"), True, ","))
        '
        Using cSqlCmd As New SqlCommand(cSQL,
                                        Publico.JalviRenSql.Connection)
            '
            cSqlCmd.Parameters.AddWithValue("@pUsuario", If(CObj(Publico.wpLogin), DBNull.Value))
            ' The user name is sent as the @pUsuario parameter, or DBNull when Publico.wpLogin is
            ' Nothing. ExecuteScalar returns the single status column of the final SELECT, which
            ' is an empty string when the update ran.
            xSt = cSqlCmd.ExecuteScalar
            '
        End Using
        '
        Return xSt
        '
    End Function

    ''' <summary>
    ''' Deletes the lines in LDDB one by one through DDB.Excluir and stops at the first call whose
    ''' result is not "ok". On return, the Integer 1 or 0 converts to True or False, so an empty
    ''' LDDB gives True.
    ''' </summary>
    Public Shared Function ExcluirFtmDbtDdbDfj(ByRef cFtmDbtDdbDfj As FtmDbtDdbDfj) As Boolean
        'retorna true caso os Ddb de um Dbt foram excluídos
        '
        Dim xSt As String
        Dim bRetorno As Integer = 1
        '
        For Each cDDB In cFtmDbtDdbDfj.LDDB
            ' Each line is identified to Excluir by its Numero, Historico and Valor.
            xSt = DDB.Excluir(cDDB.Numero,
                              cDDB.Historico,
                              cDDB.Valor)
            If xSt <> "ok" Then
                bRetorno = 0
                Exit For
            End If
        Next
        '
        Return bRetorno
        '
    End Function

    ''' <summary>
    ''' Prices one open debt for a payment date, using percentage rates read through FOcrSelect.
    ''' </summary>
    Public Shared Function ValorParaPagamentoEm(ByVal wDocumento As Integer,
                                                ByVal wPagamento As Date) As Decimal
        'retorna o Valor com todos os descontos e juros de um debito na data wPagamento
        'caso a data wPagamento seja menor ou igual ao Vencimento, retorna o Valor com o desconto previsto
        '
        Dim nMultaSobreValor As Decimal = Fdecimal(FOcrSelect("Motoristas: multa"))
        ' The "mora/mês" value is a monthly percentage; it is divided by 30 below to get a daily
        ' rate.
        Dim nJurosDiaSobreValor As Decimal = Fdecimal(FOcrSelect("Motoristas: mora/mês"))
        Dim aFtmDbtDdb As List(Of FtmDbtDdbDfj)
        Dim jDiffDt As Integer
        Dim nValorAtualizado As Decimal
        '
        aFtmDbtDdb = New List(Of FtmDbtDdbDfj)
        ' Only parcels not yet paid are priced; when there are none, the result is 0.
        aFtmDbtDdb = FtmDbtDdbDfj.DebitosPorNumero(wDocumento, True)
        If aFtmDbtDdb.Count = 0 Then
            Return 0
        End If
        ' Only the first row, the one with the earliest due date, is used. If its due date is not
        ' a business day according to FDiaUtil and the fixed holidays, it is moved forward one day
        ' at a time until it is.
        Do While FDiaUtil(aFtmDbtDdb(0).Vencimento, Publico.aFeriadosFixos) = False
            aFtmDbtDdb(0).Vencimento = aFtmDbtDdb(0).Vencimento.AddDays(1)
        Loop
        ' Up to the shifted due date the value is VrDebito alone; after that date, DescPagtoEmDia
        ' is added back and the fees apply.
        nValorAtualizado = aFtmDbtDdb(0).VrDebito + If(wPagamento <= aFtmDbtDdb(0).Vencimento, 0D, aFtmDbtDdb(0).DescPagtoEmDia)
        jDiffDt = If(wPagamento <= aFtmDbtDdb(0).Vencimento, 0, wPagamento.Subtract(aFtmDbtDdb(0).Vencimento).Days)
        ' Both fees are computed from the value before this addition, because the right side is
        ' evaluated first. Example: VrDebito 100, DescPagtoEmDia 10, multa 2, mora 1, paid 3 days
        ' late. The base is 110, the fine is 2.20, and the daily interest FRound(110×0.01/30)=0.04
        ' times 3 gives 0.12, so the result is 112.32.
        nValorAtualizado += If(wPagamento <= aFtmDbtDdb(0).Vencimento, 0D, FRound(nValorAtualizado * (nMultaSobreValor / 100), 2)) +
            If(wPagamento <= aFtmDbtDdb(0).Vencimento, 0D, FRound(nValorAtualizado * ((nJurosDiaSobreValor / 30) / 100), 2) * jDiffDt)
        Return nValorAtualizado
        '
    End Function

End Class
