' Shows a Windows Forms screen for querying receivable titles and changing their settlement data.
' On load it reads permission flags and configurable limits, fills the filter combos and sets
' default date ranges. The combo handlers then cascade: ResumirPorCbx resets and locks SituacaoCbx
' and TipoCbx, whose own handlers show or hide the matching controls. A double-click on DvwTitulos
' takes one of two paths. On a pagamento or crédito cell it goes to AlterarOuEstornarPagamento,
' which runs a transactional SQL batch and refreshes the grid. Otherwise, in "Novo Fechamento"
' mode, it loads and completes the boleto detail of one fatura into DvwBoletos.
Imports System.Data.SqlClient
Imports SolnoLor.FATCQ

Partial Public Class FRMDBTC2
    Inherits Form

    Private Sub FRMDBTC2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' These permission flags are read once here and are checked later by the double-click
            ' handler and by AlterarOuEstornarPagamento.
            PodeAlterarDatasDePagamentoEdeCredito = FPermissaoPara("FRMDBTC2-pode alterar datas de pagamento e de crédito")
            PodeConsultarOcorrencias = FPermissaoPara("FRMDBTC2-Pode consultar ocorrências")
            ' Both arrays keep the same first three positions, so the indexes 1 and 2 that other
            ' handlers assign to TipoCbx are valid whether or not the "3-Ocorrências" entry is
            ' present.
            aTipo = If(PodeConsultarOcorrencias,
                New String() {"Todos",
                    "1-Contratos",
                    "2-Prefixos",
                    "3-Ocorrências"},
                New String() {"Todos",
                    "1-Contratos",
                    "2-Prefixos"})
            ' FInteiroDefault supplies 7 as the fallback. A new payment/credit date further than
            ' this many days from the current one is rejected: with a payment on the 10th, the
            ' 18th gives a difference of 8 and is refused.
            wPrazoMaximoPagamentoCredito = FInteiroDefault(FInteiro(FOcrSelect("FRMDBTC2-prazo máximo pagamento/crédito")), 7)
            ' FInteiroDefault supplies 45 as the fallback. Titles settled longer ago than this
            ' warn the user, and only Master may continue past the warning.
            wPrazoMaximoParaAlteracao = FInteiroDefault(FInteiro(FOcrSelect("FRMDBTC2-prazo máximo para alteração")), 45)
            ' Math.Max sets a floor of 2000 rows. A configured 500, or a missing setting that
            ' converts to 0, both yield 2000, and a configured 5000 stays 5000.
            wLimiteDeConsulta = Math.Max(2000, FInteiro(FOcrSelect("LIMITE DE CONSULTA")))
            PodeExecederLimiteDeConsulta = FPermitido(34)
            PodeAlterarDataPagamentoFaturas = FPermitido(48)
            PodeEstornarPagamentos = FPermitido(49)
            FTxtReadOnly({TaxaAdmSpTxt, TaxaForaSpTxt, InvestidorLiquidoTxt, TaxaAdmSemFujiTxt, MultaJurosTxt, ConveniadasTxt, TotalTxt}, True, False, True, True, True)
            FDvwBotaoDireitoMouse({DvwResumo, DvwQRT, DvwResumoFaturas, DvwLancamentos, DvwRecebimentos, DvwBoletos, DvwTitulos, DvwOcorrencias})
            FDvwLocationSize(DvwOcorrencias, DvwTitulos.Location, DvwTitulos.Size)
            ' The totals boxes are editable only for Master users.
            FTxtReadOnly(TotaisTxt, Not Master, False, True, True, True)
            PreviasCbx.DataSource = aPrevias
            EmpresaCbx.DataSource = taEmpresa
            EmpresaCbx.SelectedIndex = 0
            TipoCbx.DataSource = aTipo
            SituacaoCbx.DataSource = aDbtSituacao
            AtivosCbx.DataSource = aAtivos
            lConta = CTA.LCtaLoad("select TB_CTA.*, EprPessoa, EprCpfCnpj, EprNome from TB_CTA left join TB_EPR on EprEmpresa=CtaEmpresa order by CtaConta")
            ' Each account is appended with a leading comma, so the split yields one entry before
            ' the first account in addition to one entry per account.
            For Each c In lConta
                wContas &= "," & c.Conta
            Next
            ContaCbx.DataSource = wContas.Split(","c)

            CobrarCbx.DataSource = aCobrar
            ' CobrarCbx and ContaCbx share the same screen position.
            ' SituacaoCbx_SelectedIndexChanged shows Cobrar only for situação 1 and Conta only for
            ' situação 2, so the two controls never appear together.
            CobrarCbx.SelectedIndex = 1
            CobrarCbx.Visible = False
            CobrarLbl.Location = ContaLbl.Location
            CobrarCbx.Location = ContaCbx.Location

            ResumirPorCbx.DataSource = aResumirPor
            ResumirPorCbx.SelectedIndex = 0
            ' This sets the first day of the previous month. For example, on the 15th, AddDays(-15
            ' + 1) gives the 1st of the current month, and AddMonths(-1) moves that to the 1st of
            ' the previous month.
            VencimentoDePkr.Value = Today.Date.AddDays(-Today.Date.Day + 1).AddMonths(-1)
            ' Starts from yesterday and steps back one day at a time until FDiaUtil accepts the
            ' date against the fixed holidays.
            VencimentoAtePkr.Value = Today.Date.AddDays(-1)
            While Not FDiaUtil(VencimentoAtePkr.Value, aFeriadosFixos)
                VencimentoAtePkr.Value = VencimentoAtePkr.Value.AddDays(-1)
            End While
            ' The payment/credit range defaults to a single day, the last business day before
            ' today, found the same way as the due-date end.
            PagamentoCreditoDePkr.Value = Today.Date.AddDays(-1)
            While Not FDiaUtil(PagamentoCreditoDePkr.Value, aFeriadosFixos)
                PagamentoCreditoDePkr.Value = PagamentoCreditoDePkr.Value.AddDays(-1)
            End While
            PagamentoCreditoAtePkr.Value = PagamentoCreditoDePkr.Value
            TipoCbx.SelectedIndex = 1
            ' This must be read before SituacaoCbx is set to 2 on the next line, because that
            ' handler uses PermitirFechamento to decide whether FechamentoChk is shown.
            PermitirFechamento = FBoolean(FOcrSelect("DIVERSOS", "FRMDBTC2/fechamento", JalviRenSql.Connection))
            SituacaoCbx.SelectedIndex = 2
            ' Hides the due-date pickers and the emission controls after the situação handler has
            ' run. The user can bring the due-date pickers back by clicking their labels.
            VencimentoDePkr.Visible = False
            VencimentoAtePkr.Visible = False
            EmissaoDeLbl.Visible = False
            EmissaoDePkr.Visible = False
            EmissaoAteLbl.Visible = False
            EmissaoAtePkr.Visible = False
            ' MdiParent is assigned before Show so the form opens inside the main MDI window.
            MdiParent = MDIPrincipal
            Show()
            AcceptButton = PesquisarBtn
            CancelButton = SairBtn
            FFrmLoadWLS(Me)
            FechamentoPnl.Visible = False
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' Every change first resets situação and tipo to index 0, re-enables both combos and restores
    ''' the payment label. Each case then forces and locks what that summary needs. Assigning
    ''' SituacaoCbx.SelectedIndex fires its handler, so control visibility follows each of these
    ''' assignments.
    ''' </summary>
    Private Sub ResumirPorCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ResumirPorCbx.SelectedIndexChanged
        SituacaoCbx.SelectedIndex = 0
        SituacaoCbx.Enabled = True
        TipoCbx.SelectedIndex = 0
        TipoCbx.Enabled = True
        FLblTexto(PagamentoCreditoDeLbl, cPagamento, ":")
        Select Case ResumirPorCbx.SelectedIndex
            Case 0
            Case 1
                SituacaoCbx.SelectedIndex = 2
                SituacaoCbx.Enabled = False
            Case 2
                ' Case 2 summarises by credit date, so the date label switches to cCredito while
                ' the same pickers are used.
                FLblTexto(PagamentoCreditoDeLbl, cCredito, ":")
                SituacaoCbx.SelectedIndex = 2
                SituacaoCbx.Enabled = False
            Case 3
                SituacaoCbx.SelectedIndex = 2
                SituacaoCbx.Enabled = True
                ' Case 3 fixes tipo on index 1 ("1-Contratos"), and case 4 below fixes it on index
                ' 2 ("2-Prefixos"). Both stay valid whichever aTipo array was loaded.
                TipoCbx.SelectedIndex = 1
                TipoCbx.Enabled = False
            Case 4
                TipoCbx.SelectedIndex = 2
                TipoCbx.Enabled = False
        End Select
    End Sub

    Private Sub SituacaoCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SituacaoCbx.SelectedIndexChanged
        Try
            ' Situação index 1 shows the Cobrar filter. Index 2 shows the account, the retorno
            ' checkbox and the payment/credit range, and hides the due-date pickers. Other indexes
            ' show only the due-date pickers.
            CobrarLbl.Visible = SituacaoCbx.SelectedIndex = 1
            CobrarCbx.Visible = SituacaoCbx.SelectedIndex = 1
            BxRetChk.Visible = SituacaoCbx.SelectedIndex = 2
            ContaLbl.Visible = SituacaoCbx.SelectedIndex = 2
            ContaCbx.Visible = SituacaoCbx.SelectedIndex = 2
            VencimentoDePkr.Visible = (SituacaoCbx.SelectedIndex <> 2)
            VencimentoAtePkr.Visible = (SituacaoCbx.SelectedIndex <> 2)
            PagamentoCreditoDeLbl.Visible = SituacaoCbx.SelectedIndex = 2
            PagamentoCreditoDePkr.Visible = SituacaoCbx.SelectedIndex = 2
            PagamentoCreditoAteLbl.Visible = SituacaoCbx.SelectedIndex = 2
            PagamentoCreditoAtePkr.Visible = SituacaoCbx.SelectedIndex = 2
            ' FechamentoChk needs both situação 2 and the configuration flag read at load.
            FechamentoChk.Visible = (SituacaoCbx.SelectedIndex = 2) And PermitirFechamento
            ' wSituacao keeps the chosen index for code that runs outside this handler.
            wSituacao = SituacaoCbx.SelectedIndex
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub

    Private Sub TipoCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TipoCbx.SelectedIndexChanged
        ' PreviasCbx goes back to its first entry on every tipo change and can be changed only
        ' when tipo index 1 is selected.
        PreviasCbx.SelectedIndex = 0
        PreviasCbx.Enabled = (TipoCbx.SelectedIndex = 1)
    End Sub

    Private Sub VencimentoDeLbl_Click(sender As Object, e As EventArgs) Handles VencimentoDeLbl.Click
        ' Clicking a date label toggles its picker. The situação handler may reset the due-date
        ' pickers' visibility again later.
        VencimentoDePkr.Visible = Not VencimentoDePkr.Visible
    End Sub

    Private Sub VencimentoAteLbl_Click(sender As Object, e As EventArgs) Handles VencimentoAteLbl.Click
        VencimentoAtePkr.Visible = Not VencimentoAtePkr.Visible
    End Sub

    Private Sub PagamentoCreditoDeLbl_Click(sender As Object, e As EventArgs) Handles PagamentoCreditoDeLbl.Click
        PagamentoCreditoDePkr.Visible = Not PagamentoCreditoDePkr.Visible
    End Sub

    Private Sub PagamentoCreditoAteLbl_Click(sender As Object, e As EventArgs) Handles PagamentoCreditoAteLbl.Click
        PagamentoCreditoAtePkr.Visible = Not PagamentoCreditoAtePkr.Visible
    End Sub

    Private Sub DvwTitulos_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwTitulos.CellDoubleClick
        ' Only data cells qualify, which excludes headers at index -1. Among these, only the
        ' pagamento and crédito columns, with at least one of the two permissions, lead to the
        ' change/reversal flow. Exit Sub keeps that double-click from also loading boletos.
        If e.RowIndex >= 0 And e.ColumnIndex >= 0 Then
            If New String() {"pagamento", "crédito"}.Contains(DvwTitulos.Columns(e.ColumnIndex).Name) And (PodeAlterarDataPagamentoFaturas Or PodeEstornarPagamentos) Then
                AlterarOuEstornarPagamento(e)
                Exit Sub
            End If
        End If
        ' Loads the TB_CRF rows in situação 5 of the clicked fatura into DvwBoletos. The ordering
        ' puts rows with a null perfil first, because SQL Server sorts nulls first in ascending
        ' order.
        If e.RowIndex >= 0 And DvwTitulos.Tag.ToString = "Novo Fechamento" Then
            Dim wEmpresa = FInteiro(DvwTitulos.Item("empresa", e.RowIndex).Value)
            Dim wFatura = FInteiro(DvwTitulos.Item("fatura", e.RowIndex).Value)
            wSelect = String.Format("select DptTpDepositante[tp.dep], DptPerfil[perfil], PfiNome[nome], CrfVrCorrida[vr.corrida], CrfVrTaxa[vr.taxa], CrfDeposito[RD], DptPrefixo[depositante],{0}" &
                "       CrfUnidade[matr], CrfPrefixo[prefixo], CldContrato[conveniada], CrfRtDestino[RT destino], CrfQruDestino[QRU destino], CrfData[data], CrfQru[qru],{0}" &
                "       CrfBoleto[voucher], isnull(CrfVrDesconto, CrfVrDescontoMot)[desc.MOT], CrfVrDescontoCli[desc.CLI] from TB_CRF{0}" &
                "       left join TB_DPT on DptDeposito=CrfDeposito{0}" &
                "       left join TB_FTR on FtrEmpresa=CrfEmpresaFtr and FtrFatura=CrfFatura{0}" &
                "       left join TB_PFI on PfiPerfil=DptPerfil and PfiInvestidor=0{0}" &
                "       left join TB_CLD on CldIdTransbordo=CrfRtDestino{0}" &
                "       where CrfSituacao=5 and CrfEmpresaFtr={1} and CrfFatura={2}{0}" &
                "       order by DptPerfil, DptTpDepositante, DptPrefixo, isnull(CrfRtDestino,0), CrfQru{0}", vbCrLf, wEmpresa, wFatura)
            If FDvwFill(DvwBoletos, JalviRenSql.Connection, wSelect) Then
                ' The style string holds one code per selected column, 17 in all, in select order.
                ' Adding or moving a column in the query requires the same change here.
                FDvwStyle(DvwBoletos, "I|I|T|V|V|I|I|I|I|I|I|I|D|I|I|V|V")
                For i = 0 To DvwBoletos.RowCount - 1
                    Dim wPerfil = FInteiro(DvwBoletos.Item("perfil", i).Value)
                    ' Rows are ordered by perfil, so once a row with a positive perfil appears,
                    ' the rest are already classified and the loop stops. Only the earlier rows
                    ' are completed in place.
                    If wPerfil > 0 Then
                        Exit For
                    Else
                        Dim wDeposito = FInteiro(DvwBoletos.Item("RD", i).Value)
                        Dim wRT = FInteiro(DvwBoletos.Item("RT destino", i).Value)
                        Dim wPrefixo = FInteiro(DvwBoletos.Item("prefixo", i).Value)
                        Dim wVrCorrida = Fdecimal(DvwBoletos.Item("vr.corrida", i).Value)
                        Dim wDesconto = Fdecimal(DvwBoletos.Item("desc.MOT", i).Value)
                        ' A row with no RD and no RT destination is marked Unidade. Its perfil is
                        ' then looked up from the prefixo, and its taxa is computed as (corrida −
                        ' desc.MOT) × aliquota / 100, rounded to 2 places. For example, 50.00 −
                        ' 5.00 = 45.00 at 12% gives 5.40. Perfil, nome and taxa are written only
                        ' when the lookup finds a perfil above 0.
                        If wDeposito = 0 Then
                            If wRT = 0 Then
                                DvwBoletos.Item("tp.dep", i).Value = EDptTpDepositante.Unidade
                                Dim nPerfil = New PFI(PFI.FPfiPerfil(PFI.FPfiList, wPrefixo), 0)
                                Dim wVrTaxa = FRound((wVrCorrida - wDesconto) * (nPerfil.Aliquota / 100), 2)
                                If nPerfil.Perfil > 0 Then
                                    DvwBoletos.Item("perfil", i).Value = nPerfil.Perfil
                                    DvwBoletos.Item("nome", i).Value = nPerfil.Nome
                                    DvwBoletos.Item("vr.taxa", i).Value = wVrTaxa
                                End If
                            Else
                                ' A row with no RD but with an RT destination is marked
                                ' Conveniada. Rows that have an RD are left as loaded.
                                DvwBoletos.Item("tp.dep", i).Value = EDptTpDepositante.Conveniada
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each template uses {0} as the line break and fills the remaining placeholders with SQL
    ''' literals. Every batch returns a single text value: an empty string when it succeeds, or a
    ''' message otherwise. The caller passes that text to FSemErrosAlertas.
    ''' </summary>
    Private Sub AlterarOuEstornarPagamento(e As DataGridViewCellEventArgs)
        ' Moves both DbtPagamento and DbtCredito to the new date. The update applies only while
        ' the row still has the old payment date, situação 2 and forma 3, so a title changed by
        ' someone else matches no row and returns the "inexistente ou alterado" message. On
        ' success it logs old and new dates to TB_OCR under the key empresa|tipo|documento.
        Const cUpdateFaturaDireta = "begin try{0}    begin tran{0}        declare @Empresa       tinyint={1}{0}" &
            "                @Tipo          tinyint={2}{0}" &
            "                @Documento     int={3}{0}" &
            "                @Pagamento     date={4}{0}" &
            "                @NovoPagamento date={5}{0}" &
            "                @Usuario       varchar(50)={6}{0}" &
            "                @ePago         tinyint=2,{0}" &
            "                @eCreditoCC    tinyint=3,{0}" &
            "                @Tabela        varchar(64),{0}" &
            "                @Chave         varchar(256),{0}" &
            "                @DataHora      datetime=SysDateTime(),{0}" &
            "                @Ocorrencia    varchar(max){0}{0}" &
            "        update  TB_DBT set DbtPagamento=@NovoPagamento, DbtCredito=@NovoPagamento where DbtEmpresa=@Empresa and DbtTipo=@Tipo and DbtDocumento=@Documento and DbtPagamento=@Pagamento and{0}" &
            "                DbtSituacao=@ePago and DbtFormaPagamento=@eCreditoCC{0}{0}" &
            "        if @@rowcount=0{0}" &
            "            select 'Alteração não realizada (título inexistente ou alterado)'{0}" &
            "        else{0}" &
            "            begin{0}" &
            "                set @Tabela='TB_DBT'{0}" &
            "                set @Chave=ltrim(str(@Empresa))+'|'+ltrim(str(@Tipo))+'|'+ltrim(str(@Documento)){0}" &
            "                set @Ocorrencia='Pagamento/crédito alterado de '+convert(char(10), @Pagamento, 103)+' para '+convert(char(10), @NovoPagamento, 103){0}" &
            "                insert TB_OCR values (@Tabela, @Chave, @DataHora, @Usuario, @Ocorrencia){0}" &
            "                select ''{0}" &
            "            end{0}{0}" &
            "        commit tran{0}" &
            "end try{0}" &
            "begin catch{0}" &
            "    rollback tran{0}" &
            "    select 'Alteração não realizada (2)'{0}" &
            "end catch{0}"
        ' Reverses a contract payment. The paid row is located by its exact DbtDtHrPgt, so the
        ' match fails if the payment was redone in the meantime. The batch clears the fatura
        ' payment in TB_FTR, returns the TB_DBT row to situação 1 with all settlement fields
        ' nulled, and logs the previous account, dates and amount. Each isnull wrapper drops a
        ' part whose value was null.
        Const cUpdateFatura = "begin try{0}  begin tran{0}    declare @Empresa     tinyint={1}{0}" &
            "            @Tipo        tinyint={2}{0}" &
            "            @Fatura      int={3}{0}" &
            "            @BaixadaEm   datetime={4}{0}" &
            "            @Usuario     varchar(50)={5}{0}" &
            "            @DataHora    datetime=SysDateTime(),{0}" &
            "            @ePago       tinyint=2,{0}" &
            "            @eEmAberto   tinyint=1,{0}" &
            "            @Tabela      varchar(64),{0}" &
            "            @Chave       varchar(256),{0}" &
            "            @Ocorrencia  varchar(max),{0}" &
            "            @ExisteDbt   char(1)='N',{0}" &
            "            @CtaConta    int,{0}" &
            "            @Pagamento   date,{0}" &
            "            @Credito     date,{0}" &
            "            @VrPagamento decimal(11,2){0}{0}" &
            "       select @ExisteDbt='S', @CtaConta=DbtCtaConta, @Pagamento=DbtPagamento, @Credito=DbtCredito, @VrPagamento=DbtVrPagamento from TB_DBT{0}" &
            "              where DbtEmpresa=@Empresa and DbtTipo=@Tipo and DbtDocumento=@Fatura and DbtSituacao=@ePago and DbtDtHrPgt=@BaixadaEm{0}" &
            "    if @ExisteDbt='S'{0}" &
            "       begin{0}" &
            "         update TB_FTR set FtrPagamento=null, FtrVrPagamento=null where FtrEmpresa=@Empresa and FtrFatura=@Fatura{0}" &
            "         update TB_DBT set DbtPagamento=null, DbtVrPagamento=null, DbtCtaConta=null, DbtSituacao=@eEmAberto, DbtDiasAtraso=null, DbtVrMultaMora=null,{0}" &
            "                           DbtVrDiferenca=null, DbtPcDiferenca=null, DbtDtHrPgt=null, DbtUsuarioPgt=null, DbtCredito=null, DbtFormaPagamento=null{0}" &
            "                           where DbtEmpresa=@Empresa and DbtTipo=@Tipo and DbtDocumento=@Fatura and DbtSituacao=@ePago and DbtDtHrPgt=@BaixadaEm{0}" &
            "         set @Tabela='TB_DBT'{0}" &
            "         set @Chave=ltrim(str(@Empresa))+'|'+ltrim(str(@Tipo))+'|'+ltrim(str(@Fatura)){0}" &
            "         set @Ocorrencia='Pagamento estornado:'+isnull(' conta '+ltrim(str(@CtaConta)),'')+isnull(' data '+convert(char(10), @Pagamento, 103),'')+{0}" &
            "             isnull(' crédito '+convert(char(10), @Credito, 103),'')+isnull(' R$ '+ltrim(str(@VrPagamento,13,2)),''){0}" &
            "         insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) values (@Tabela, @Chave, @DataHora, @Usuario, @Ocorrencia){0}" &
            "         commit tran{0}" &
            "         select ''{0}" &
            "       end{0}" &
            "    else{0}" &
            "       begin rollback tran; select 'Fatura inexistente ou alterada' end{0}" &
            "end try{0}" &
            "begin catch{0}" &
            "  rollback tran{0}" &
            "  select 'Não foi possível estornar o pagamento'{0}" &
            "end catch{0}"
        ' Matches cUpdateFatura except for the side table: here TB_FTM gets FtmVrPagamento = 0.00,
        ' whereas the contract version nulls the TB_FTR fields. This template is used for
        ' non-contract types.
        Const cUpdateOutrosTitulos = "begin try{0}  begin tran{0}    declare @Empresa     tinyint={1}{0}" &
            "            @Tipo        tinyint={2}{0}" &
            "            @Numero      int={3}{0}" &
            "            @BaixadaEm   datetime={4}{0}" &
            "            @Usuario     varchar(50)={5}{0}" &
            "            @DataHora    datetime=SysDateTime(),{0}" &
            "            @ePago       tinyint=2,{0}" &
            "            @eEmAberto   tinyint=1,{0}" &
            "            @Tabela      varchar(64),{0}" &
            "            @Chave       varchar(256),{0}" &
            "            @Ocorrencia  varchar(max),{0}" &
            "            @ExisteDbt   char(1)='N',{0}" &
            "            @CtaConta    int,{0}" &
            "            @Pagamento   date,{0}" &
            "            @Credito     date,{0}" &
            "            @VrPagamento decimal(11,2){0}{0}" &
            "       select @ExisteDbt='S', @CtaConta=DbtCtaConta, @Pagamento=DbtPagamento, @Credito=DbtCredito, @VrPagamento=DbtVrPagamento from TB_DBT{0}" &
            "              where DbtEmpresa=@Empresa and DbtTipo=@Tipo and DbtDocumento=@Numero and DbtSituacao=@ePago and DbtDtHrPgt=@BaixadaEm{0}" &
            "    if @ExisteDbt='S'{0}" &
            "       begin{0}" &
            "         update TB_FTM set FtmVrPagamento=0.00 where FtmEmpresa=@Empresa and FtmNumero=@Numero{0}" &
            "         update TB_DBT set DbtPagamento=null, DbtVrPagamento=null, DbtCtaConta=null, DbtSituacao=@eEmAberto, DbtDiasAtraso=null, DbtVrMultaMora=null,{0}" &
            "                           DbtVrDiferenca=null, DbtPcDiferenca=null, DbtDtHrPgt=null, DbtUsuarioPgt=null, DbtCredito=null, DbtFormaPagamento=null{0}" &
            "                           where DbtEmpresa=@Empresa and DbtTipo=@Tipo and DbtDocumento=@Numero and DbtSituacao=@ePago and DbtDtHrPgt=@BaixadaEm{0}" &
            "         set @Tabela='TB_DBT'{0}" &
            "         set @Chave=ltrim(str(@Empresa))+'|'+ltrim(str(@Tipo))+'|'+ltrim(str(@Numero)){0}" &
            "         set @Ocorrencia='Pagamento estornado:'+isnull(' conta '+ltrim(str(@CtaConta)),'')+isnull(' data '+convert(char(10), @Pagamento, 103),'')+{0}" &
            "             isnull(' crédito '+convert(char(10), @Credito, 103),'')+isnull(' R$ '+ltrim(str(@VrPagamento,13,2)),''){0}" &
            "         insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) values (@Tabela, @Chave, @DataHora, @Usuario, @Ocorrencia){0}" &
            "         commit tran{0}" &
            "         select ''{0}" &
            "       end{0}" &
            "    else{0}" &
            "       begin rollback tran; select 'Fatura inexistente ou alterada' end{0}" &
            "end try{0}" &
            "begin catch{0}" &
            "  rollback tran{0}" &
            "  select 'Não foi possível estornar o pagamento'{0}" &
            "end catch{0}"
        Try
            Dim wEmpresa = FInteiro(DvwTitulos.Item("empresa", e.RowIndex).Value)
            Dim wTipo = FInteiro(DvwTitulos.Item("tipo", e.RowIndex).Value)
            Dim wNumero = FInteiro(DvwTitulos.Item("fatura", e.RowIndex).Value)
            Dim wPagamento = CDate(FData(DvwTitulos.Item("pagamento", e.RowIndex).Value))
            Dim wCredito = CDate(FData(DvwTitulos.Item("crédito", e.RowIndex).Value))
            Dim wVrRecebido = Fdecimal(DvwTitulos.Item("vr.recebido", e.RowIndex).Value)
            Dim wFormaPgto = FInteiro(DvwTitulos.Item("forma pgto", e.RowIndex).Value)
            ' Only Contratos and Prefixos titles can be changed. Any other tipo stops here with a
            ' message.
            If Not {ETipo.Contratos, ETipo.Prefixos}.Contains(wTipo) Then
                FMsg("Este tipo de título não permite alterações", MessageBoxIcon.Exclamation)
            ElseIf wFormaPgto <> EFtrFormaPagamento.CadastroManual Then
                FMsg("Só são permitidas alterações em{0}títulos baixados manualmente", MessageBoxIcon.Exclamation)
            Else
                Dim wBaixadaPor = FTexto(DvwTitulos.Item("baixada por", e.RowIndex).Value)
                ' The timestamp is formatted down to milliseconds because the reversal SQL
                ' compares DbtDtHrPgt with this value exactly.
                Dim wBaixadaEm = CDate(Format(DvwTitulos.Item("baixada em", e.RowIndex).Value, "dd/MM/yyyy HH:mm:ss.fff"))
                ' Uses the absolute day difference. For example, a title settled 50 days ago with
                ' the default limit of 45 shows the warning, and non-Master users leave here.
                If Math.Abs((Now.Date - wBaixadaEm).Days) > wPrazoMaximoParaAlteracao Then
                    FMsg($"Fatura baixada há mais de {wPrazoMaximoParaAlteracao} dias", MessageBoxIcon.Exclamation)
                    If Not Master Then Exit Sub
                End If
                ' The prompt offers the current payment date as its default and mentions the "E"
                ' option only to users allowed to reverse payments.
                Dim wNovaData = FCompletarData(InputBox("Nova data" & If(PodeEstornarPagamentos, " ou ""E"" para estornar pagamento", ""), wpProjeto, wPagamento.ToShortDateString))
                Dim wData As Date
                ' An empty answer does nothing, which covers cancelling the InputBox.
                If wNovaData = "" Then
                ElseIf wNovaData.ToUpper = "E" And PodeEstornarPagamentos Then
                    Dim wPergunta = $"{wPagamento.ToShortDateString} / {FdecimalMask(wVrRecebido, True, True)}{vbCrLf}{vbCrLf}Estorna este pagamento?"
                    If FYesNo(wPergunta, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                        If wTipo = ETipo.Contratos Then
                            wUpdate = String.Format(cUpdateFatura, vbCrLf, FSqlNumeric(wEmpresa), FSqlNumeric(wTipo), FSqlNumeric(wNumero), FSqlDataHora(wBaixadaEm), FSqlStr(wpLogin))
                        Else
                            wUpdate = String.Format(cUpdateOutrosTitulos, vbCrLf, FSqlNumeric(wEmpresa), FSqlNumeric(wTipo), FSqlNumeric(wNumero), FSqlDataHora(wBaixadaEm), FSqlStr(wpLogin))
                        End If
                        wStatus = FTexto(FSqlExecuteScalar(wUpdate))
                        ' After a successful reversal the whole query is rerun, because the
                        ' title's situação changes and the row may no longer match the filters.
                        If FSemErrosAlertas(wStatus) Then
                            Pesquisar()
                        End If
                    End If
                ElseIf Not Date.TryParse(wNovaData, wData) Or wData > Now.Date Then
                    FMsg("Data incorreta", MessageBoxIcon.Exclamation)
                ElseIf Math.Abs((wData - wPagamento).Days) > wPrazoMaximoPagamentoCredito Then
                    FMsg($"Diferença de mais de {wPrazoMaximoPagamentoCredito} dias", MessageBoxIcon.Exclamation)
                ElseIf HorarioEVersaoCorretos() Then
                    wUpdate = String.Format(cUpdateFaturaDireta, vbCrLf, FSqlNumeric(wEmpresa), FSqlNumeric(wTipo), FSqlNumeric(wNumero), FSqlData(wPagamento), FSqlData(wData), FSqlStr(wpLogin))
                    wStatus = FTexto(FSqlExecuteScalar(wUpdate))
                    If FSemErrosAlertas(wStatus) Then
                        ' On success, only the edited row's cells are updated locally. The SQL
                        ' sets pagamento and crédito to the same date, and the grid is not
                        ' re-queried.
                        DvwTitulos.Item("pagamento", e.RowIndex).Value = wData
                        DvwTitulos.Item("crédito", e.RowIndex).Value = wData
                    End If
                End If
            End If
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub

End Class
