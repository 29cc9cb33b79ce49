' Builds an electronic payment remittance file for the payments selected in DvwPagamentos, all of
' which must belong to one master account. GerarRemessa first checks the selection and the
' account, then runs one SQL batch that reserves a remittance number and stamps the released rows
' with it. It reloads those rows and turns each into one or two fixed-width detail lines, prefixed
' with a grouping key, in wLista. The list is then sorted and written out in lots, with a file
' header, lot headers and trailers, and a file trailer. Form-level fields carry state between
' these steps: the segment objects, wHeaderLote, RemessaSw, ArquivoRemessa and PastaRemessas.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Math
Imports QRCoder
Imports System.ComponentModel.DataAnnotations
Imports SolnoLor.Pagamentos
Imports SolnoLor.Pagamentos.OrdemDePagamentoEstruturado

Partial Public Class FRMLDPI1
    Inherits System.Windows.Forms.Form

    Private Sub GerarRemessa()
        Dim wLctos As String = ""
        Dim wContasId As New List(Of Integer)
        ' cfj2 holds the account of the lot being written and is replaced at each lot break. CFJ1
        ' holds the master account that every check and header uses.
        Dim cfj2 As New CFJ
        Dim CFJ1 As New CFJ
        Dim wLista As New List(Of String)
        Dim wContaId, wTipoPagamento, wFormaPagamento As Integer
        Dim wBruto, wDesconto, wAcrescimo, wLiquido As Decimal
        Dim wSegmento, wItem, wChave As String
        Dim wNaoPrevistos As String = ""
        wQuantLiberados = 0
        wValorLiberados = 0
        Try
            ' New instances replace any left from an earlier run. The N, N1, N2 and O objects
            ' created here are not rebuilt per row, so each row overwrites their fields.
            wHeaderArquivo = New Pagamentos.Febraban.HeaderArquivo
            wHeaderLote = New Pagamentos.Febraban.HeaderLote
            wSegmentoA341 = New Pagamentos.Itau.SegmentoA
            wSegmentoB341 = New Pagamentos.Itau.SegmentoB
            wSegmentoA = New Pagamentos.Febraban.SegmentoA
            wSegmentoB = New Pagamentos.Febraban.SegmentoB
            wSegmentoJ = New Pagamentos.Febraban.SegmentoJ
            wSegmentoJ52 = New Pagamentos.Febraban.SegmentoJ52
            wSegmentoN = New Pagamentos.Febraban.SegmentoN_TributosSemCodigoDeBarras
            wSegmentoN1_GPS = New Pagamentos.Febraban.SegmentoN1_GPS
            wSegmentoN2_DARF = New Pagamentos.Febraban.SegmentoN2_DARF
            wSegmentoN3_SIMPLES = New Pagamentos.Febraban.SegmentoN3_SIMPLES
            wSegmentoN4_GARE = New Pagamentos.Febraban.SegmentoN4_GARE
            wSegmentoO = New Pagamentos.Febraban.SegmentoO_ContasTributosComCodigoDeBarras
            wTrailerLote = New Pagamentos.Febraban.TrailerLote
            wTrailerArquivo = New Pagamentos.Febraban.TrailerArquivo
            If Not HorarioEVersaoCorretos() Then Exit Sub
            ' With nothing selected, every row is selected so that the count below covers the
            ' whole grid.
            If DvwPagamentos.SelectedRows.Count = 0 Then FDvwSelectAll(DvwPagamentos)
            wQuantOutros = 0
            wValorOutros = 0
            wQuantLiberados = 0
            wValorLiberados = 0
            'CONTAR SELEÇÃO
            For Each Row As DataGridViewRow In DvwPagamentos.SelectedRows
                wBruto = Fdecimal(Row.Cells("valor").Value)
                wDesconto = Fdecimal(Row.Cells("desconto").Value)
                wAcrescimo = Fdecimal(Row.Cells("acréscimo").Value)
                wLiquido = wBruto - wAcrescimo + wDesconto
                wSituacao = FInteiro(Row.Cells("situação").Value)
                Dim wCtaPagto As Integer = FInteiro(Row.Cells("cta.pagto").Value)
                ' Collects the distinct master accounts of the selection so that the check below
                ' can reject a mix.
                If Not wContasId.Contains(FInteiro(Row.Cells("cta.mestre").Value)) Then wContasId.Add(FInteiro(Row.Cells("cta.mestre").Value))
                wQuantOutros += If(wSituacao = 3, 0, 1)
                wValorOutros += If(wSituacao = 3, 0, wBruto)
                wQuantLiberados += If(wSituacao = 3, 1, 0)
                wValorLiberados += If(wSituacao = 3, wBruto, 0)
                ' wLctos becomes a comma-separated list of integers, such as "812, 815", which is
                ' spliced into the SQL IN clauses later. It is never empty once the released count
                ' check passes.
                If wSituacao = 3 Then wLctos &= If(wLctos = "", "", ", ") & FInteiro(Row.Cells("lançamento").Value)
            Next
            If wQuantLiberados = 0 Then
                FSemErrosAlertas("Selecione os lançamentos a serem incluídos na remessa", "")
                Exit Sub
            End If
            If wContasId.Count > 1 Then
                FMsg("Só pode ser gerada remessa de uma conta mestre por vez", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            'CHECAGENS
            CFJ1 = New CFJ(wContasId(0), True)
            If CFJ1.StatusLeitura = 0 Then
                FMsg($"Conta mestre não encontrada:{wContasId(0)}", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If CFJ1.Situacao <> 1 Then
                FMsg($"Conta mestre {CFJ1.ContaId} {aPesquisaCampos(CFJ1.Situacao)}", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' A non-empty Pagamentos value is required because it becomes the Convenio of every
            ' lot header written below.
            If CFJ1.Pagamentos = "" Then
                FMsg($"Conta mestre não habilitada para pagamentos eletrônicos: {CFJ1.ContaId}", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' iBanco is the position of the bank number in lBancoNumero. -1 means the bank is not
            ' configured.
            iBanco = lBancoNumero.IndexOf(CFJ1.Banco.ToString)
            If iBanco < 0 Then
                FMsg("Banco não configurado: " & FValorZ(CFJ1.Banco, 3, 0), MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' Banks outside the two enum members get a warning, and continuing past it depends on
            ' the login check and a confirmation.
            If Not {EBancoNumero.Bradesco, EBancoNumero.Itau}.Contains(CType(CFJ1.Banco, EBancoNumero)) Then
                FMsg("Disponível apenas para Bradesco e Itaú", MessageBoxIcon.Exclamation)
                If wpLogin <> "Fulano de Tal" Then Exit Sub
                If FYesNo("Quer prosseguir?", MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
            End If
            ' Counts rows already in situação 4 for this master account. Accounts with no
            ' CfjContaMestre count as their own master.
            wSelect = $"select count(1) from TB_LDP left join TB_CFJ on CfjContaId=LdpCtaConta where isnull(CfjContaMestre, LdpCtaConta)={CFJ1.ContaId} and LdpSituacao=4"
            Dim wQtEmpAguardRetor As Integer = FInteiro(FSqlExecuteScalar(wSelect))
            If wQtEmpAguardRetor > 0 Then
                FMsg($"Nesta conta existe(m) {wQtEmpAguardRetor} lançamento(s) aguardando retorno", MessageBoxIcon.Exclamation)
                If FYesNo("Ainda assim você quer gerar nova remessa?", MessageBoxDefaultButton.Button1) = DialogResult.No Then Exit Sub
            End If
            If FYesNo($"{wQuantLiberados} pagamento(s) R$ {FdecimalMask(wValorLiberados, True, False, 0)}{vbCrLf}{vbCrLf}Confirma a geração da remessa?", MessageBoxDefaultButton.Button1) = DialogResult.No Then Exit Sub
            ' Read once here and copied into the instruction or movement field of every detail
            ' record built below.
            Dim wSituacoesNoSistema As Integer = FInteiro(FOcrSelect($"FRMLDPI1-Situação dos pagamentos da conta {CFJ1.ContaId} na inclusão (0-liberados 9-bloqueados)"))
            ' PastaRemessas is reused as the starting folder only when it looks like a Windows
            ' path.
            If PastaRemessas.Contains("\") Then Sfd.InitialDirectory = PastaRemessas
            Sfd.Title = $"{wpPastaDocumentos} - Nome do arquivo de remessa"
            ' The chosen name must stay pagamentos.rem, because the final file name is made by
            ' replacing exactly that suffix. Forward slashes are normalised before the check.
            Do
                Sfd.FileName = "pagamentos.rem"
                If Sfd.ShowDialog <> DialogResult.OK Then Exit Sub
                If Sfd.FileName.Replace("/", "\").EndsWith("\pagamentos.rem") Then Exit Do
                FMsg("Não altere o nome do arquivo", MessageBoxIcon.Exclamation)
            Loop
            FFrmWait(Me)
            wSituacao = 4 'aguardando retorno
            ' The batch only acts if some listed lançamentos of this account are still in situação
            ' 3. Inside a transaction it increments CfjRemessaPag and reads the new value. It then
            ' stamps those rows with that value, the login, the time and situação 4, moves past
            ' dates to now, and sets LdpEmailEnvio to null when the payee has no e-mail and to 0
            ' otherwise. On error it rolls back and returns 0. With no qualifying rows it also
            ' returns 0.
            wUpdate = $"declare @Conta    int={FSqlNumeric(CFJ1.ContaId, ",", True)}
        @Situacao int={FSqlNumeric(wSituacao, ",", True)}
        @Login    varchar(50)={FSqlStr(wpLogin, True, ",")}
        @QuantLdp int=0,
        @Remessa  int=0

select  @QuantLdp=count(1) from TB_LDP
        left join TB_CFJ on CfjContaId=LdpCtaConta
        where isnull(CfjContaMestre, LdpCtaConta)=@Conta and LdpSituacao=3 and
        LdpLancamento in ({wLctos})
if @QuantLdp>0
    begin
        begin transaction
            begin try
                update TB_CFJ set CfjRemessaPag=IsNull(CfjRemessaPag,0)+1 where CfjContaId=@Conta
                select @Remessa=CfjRemessaPag from TB_CFJ where CfjContaId=@Conta
                update TB_LDP set LdpData=case when LdpData<convert(date, SysDateTime()) then SysDateTime() else LdpData end, LdpRemessa=@Remessa, LdpPagoPor=@Login,
                                  LdpPagoEm=SysDateTime(), LdpPagamento=case when LdpData<convert(date, SysDateTime()) then SysDateTime() else LdpData end,
                                  LdpSituacao=@Situacao, LdpEmailEnvio=case when PfjEmail is null then null else 0 end from TB_LDP[T1]
                                  left join TB_PFJ on PfjCadastro=T1.LdpCadastro
                                  left join TB_CFJ on CfjContaId=LdpCtaConta
                                  where isnull(CfjContaMestre, LdpCtaConta)=@Conta and LdpSituacao=3 and LdpLancamento in ({wLctos})
                commit transaction
            end try
            begin catch
                rollback transaction
                set @Remessa=0
            end catch
    end

select @Remessa[remessa]"
            Dim wRemessa As Integer = FInteiro(FSqlExecuteScalar(wUpdate))
            ' A non-positive number means no remittance was reserved. The sub then ends without
            ' writing a file.
            If wRemessa <= 0 Then
                FFrmDefault(Me, False)
                FMsg("Não foi possível gerar a remessa", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            FavorecidoGbx.Visible = False
            DvwResumo.Visible = False
            Refresh()
            ' Reloads exactly the rows stamped with this remittance, joined to TB_GTR for the tax
            ' fields that the DARF and GPS branch reads.
            wSelect = $"select isnull(PfjNomeFantasia, PfjNome)[Empresa], L.*, G.* from TB_LDP[L]{vbCrLf}       left join TB_EPR[E] on EprEmpresa=LdpEmpresa{vbCrLf}       left join TB_PFJ[P] on PfjCadastro=LdpCadastro{vbCrLf}       left join TB_CFJ[C] on CfjContaId=LdpCtaConta{vbCrLf}       left join TB_GTR[G] on GtrLancamento=LdpLancamento{vbCrLf}       where isnull(CfjContaMestre, LdpCtaConta)={CFJ1.ContaId} and LdpRemessa={wRemessa}"
            ' The grid tag is set before the refill, and wLancamentoExibido is reset to -1 so that
            ' no earlier row stays current.
            DvwPagamentos.Tag = cTagGerandoRemessa
            wLancamentoExibido = -1
            ' When the fill fails, Exit Try jumps past the file-writing steps straight to the
            ' closing UI steps after End Try.
            If Not FDvwFill(DvwPagamentos, JalviRenSql.Connection, wSelect, "Nenhum pagamento encontrado na remessa", False, False, True, "") Then Exit Try
            ' The loop below walks SelectedRows, so every reloaded row must be selected first.
            FDvwSelectAll(DvwPagamentos)
            Dim wSq As Integer = 0
            ' Detail sequence numbers start at 2. Each record added increments wSequencia.
            Dim wSequencia As Integer = 2
            For Each Row As DataGridViewRow In DvwPagamentos.SelectedRows
                Dim wLancamento, wBanco, wTipoConta, wAgencia, wCadastro, wPessoaTitular, wTipoPix As Integer
                Dim wAgenciaDv, wContaDv, wNomeTitular, wChavePix, wQrCode As String
                Dim wConta, wCpfCnpjTitular As Long
                Dim wData As Date
                Dim wApuracao, wCompetencia, wVencimento As Date
                Dim wNumeroReferencia As Long
                Dim wPercentualResidual, wVrReceita, wVrResiduo, wVrPrincipal, wVrEncargos, wVrOutros, wVrMulta, wVrJuros As Decimal
                Dim wCodigoReceita, wCodigoPessoa As Integer
                Dim wNomeContribuinte As String
                Dim wCodigoTributo As Integer
                Dim wIdentificacao As Long
                wContaId = FInteiro(Row.Cells("LdpCtaConta").Value)
                wLancamento = FInteiro(Row.Cells("LdpLancamento").Value)
                wData = FData(Row.Cells("LdpData").Value, False)
                wBruto = Fdecimal(Row.Cells("LdpValor").Value)
                wDesconto = Fdecimal(Row.Cells("LdpVrDesconto").Value)
                wAcrescimo = Fdecimal(Row.Cells("LdpVrAcrescimo").Value)
                wLiquido = wBruto - wAcrescimo + wDesconto
                wCadastro = FInteiro(Row.Cells("LdpCadastro").Value)
                wBanco = FInteiro(Row.Cells("LdpBanco").Value)
                wAgencia = FInteiro(Row.Cells("LdpAgencia").Value)
                wAgenciaDv = FTexto(Row.Cells("LdpAgenciaDv").Value, 0)
                wConta = FInteiro(Row.Cells("LdpConta").Value)
                wContaDv = FTexto(Row.Cells("LdpContaDv").Value, 0)
                wTipoConta = FInteiro(Row.Cells("LdpTipoConta").Value)
                wPessoaTitular = FInteiro(Row.Cells("LdpPessoaTitular").Value)
                wCpfCnpjTitular = FInteiro(Row.Cells("LdpCpfCnpjTitular").Value)
                wNomeTitular = FTexto(Row.Cells("LdpNomeTitular").Value, 0)
                wTipoPix = FInteiro(Row.Cells("LdpTipoPix").Value)
                wChavePix = FTexto(Row.Cells("LdpChavePix").Value, 0)
                ' Only the boleto and tributo types carry a barcode line, taken from the
                ' LdpChavePix column. Other types get an empty string.
                wQrCode = If({ETipoPixFormaPagamento.C04Boleto, ETipoPixFormaPagamento.C05ContaTributo}.Contains(CType(wTipoPix, ETipoPixFormaPagamento)), FTexto(Row.Cells("LdpChavePix").Value, 0), "")
                If wQrCode.Length = 47 Then wQrCode = FCodigoBarras(wQrCode)
                ' A 48-character line is cut to 44 by dropping the twelfth character of each
                ' 12-character block, that is, positions 11, 23, 35 and 47.
                If wQrCode.Length = 48 Then wQrCode = wQrCode.Substring(0, 11) & wQrCode.Substring(12, 11) & wQrCode.Substring(24, 11) & wQrCode.Substring(36, 11)
                ' For example, cadastro 42 and lançamento 1234 give "PFJ 0042 LC 1234".
                Dim wSeuNumero As String = $"PFJ {Format(wCadastro, "##0000")} LC {Format(wLancamento, "##0000")}"
                Dim wAgenciaContaDv As String
                ' Splits the account check digits. For payee bank 341 the whole DV goes to
                ' AgenciaContaDv. A two-character DV such as "1X" gives ContaDv "1" and
                ' AgenciaContaDv "X". Otherwise AgenciaContaDv is empty, and a DV with no digits
                ' becomes "0".
                If wBanco = 341 Then
                    wAgenciaContaDv = wContaDv
                    wContaDv = ""
                ElseIf wContaDv.Length = 2 Then
                    wAgenciaContaDv = wContaDv.Substring(1, 1)
                    wContaDv = wContaDv.Substring(0, 1)
                Else
                    wAgenciaContaDv = ""
                    wContaDv = If(FSoAlgarismos(wContaDv) = "", "0", wContaDv)
                End If
                ' Pix types 1 to 3 produce an A plus B pair with TipoPagamento 20. FormaPagamento
                ' depends on the type, and for type 1 also on the account type.
                If wTipoPix = 1 Or wTipoPix = 2 Or wTipoPix = 3 Then
                    wTipoPagamento = 20
                    If wTipoPix = 1 And wTipoConta = 1 Then wFormaPagamento = 1
                    If wTipoPix = 1 And wTipoConta = 2 Then wFormaPagamento = 5
                    If wTipoPix = 2 Then wFormaPagamento = 3
                    If wTipoPix = 3 Then wFormaPagamento = 3
                    wSegmentoA = New Pagamentos.Febraban.SegmentoA
                    wSegmentoA.Conta = wContaId
                    wSegmentoA.TipoPagamento = wTipoPagamento
                    wSegmentoA.FormaPagamento = wFormaPagamento
                    wSegmentoA.Banco = CFJ1.Banco
                    wSegmentoA.Lote = 0
                    wSegmentoA.TipoRegistro = 3
                    wSegmentoA.Sequencia = wSequencia
                    wSegmentoA.Segmento = "A"
                    wSegmentoA.Movimento = 0
                    wSegmentoA.Instrucao = wSituacoesNoSistema
                    ' Compensação is 700 for type 2, 18 for type 3 and 0 otherwise.
                    wSegmentoA.Compensacao = If(wTipoPix = 2, 700, If(wTipoPix = 3, 18, 0))
                    wSegmentoA.FavorecidoBanco = wBanco
                    wSegmentoA.FavorecidoAgencia = wAgencia
                    wSegmentoA.FavorecidoAgenciaDv = wAgenciaDv
                    wSegmentoA.FavorecidoConta = wConta
                    wSegmentoA.FavorecidoContaDv = wContaDv
                    wSegmentoA.FavorecidoAgenciaContaDv = wAgenciaContaDv
                    wSegmentoA.FavorecidoNome = FSemAcentos(wNomeTitular, 0, False).ToUpper
                    wSegmentoA.SeuNumero = wSeuNumero
                    wSegmentoA.Pagamento = wData
                    wSegmentoA.Moeda = "BRL"
                    wSegmentoA.QtMoeda = 0
                    wSegmentoA.VrPagamento = wBruto
                    wSegmentoA.NossoNumero = ""
                    wSegmentoA.Efetivacao = wData
                    wSegmentoA.VrEfetivacao = wBruto
                    wSegmentoA.Informacao2Mensagem = ""
                    wSegmentoA.P218a219 = ""
                    wSegmentoA.FinalidadeTed = If(wTipoPix = 3, "00010", "")
                    wSegmentoA.FinalidadeCompl = ""
                    wSegmentoA.P227a229 = ""
                    wSegmentoA.EmissaoAviso = 0
                    wSegmentoA.Ocorrencias = ""
                    ' The TED finality complement is only set for type 3, and it depends on the
                    ' account type.
                    If wTipoPix = 3 And wTipoConta = 1 Then wSegmentoA.FinalidadeCompl = "CC"
                    If wTipoPix = 3 And wTipoConta = 2 Then wSegmentoA.FinalidadeCompl = "PP"
                    wLista.Add(Febraban.FSegmentoA(wSegmentoA, True))
                    ' Each record added advances wSequencia, so the B record gets the number after
                    ' its A.
                    wSequencia += 1
                    wSegmentoB = New Pagamentos.Febraban.SegmentoB
                    wSegmentoB.Conta = wContaId
                    wSegmentoB.TipoPagamento = wTipoPagamento
                    wSegmentoB.FormaPagamento = wFormaPagamento
                    wSegmentoB.Banco = CFJ1.Banco
                    wSegmentoB.Lote = 0
                    wSegmentoB.TipoRegistro = 3
                    wSegmentoB.Sequencia = wSequencia
                    wSegmentoB.Segmento = "B"
                    wSegmentoB.P017a017 = ""
                    wSegmentoB.Pessoa = wPessoaTitular
                    wSegmentoB.CpfCnpj = wCpfCnpjTitular
                    wSegmentoB.Endereco = ""
                    wSegmentoB.Numero = 0
                    wSegmentoB.Compl = ""
                    wSegmentoB.Bairro = ""
                    wSegmentoB.Cidade = ""
                    wSegmentoB.Cep = 0
                    wSegmentoB.Estado = ""
                    wSegmentoB.Vencimento = wData
                    wSegmentoB.VrDocumento = 0
                    wSegmentoB.VrAbatimento = 0
                    wSegmentoB.VrDesconto = 0
                    wSegmentoB.VrMora = 0
                    wSegmentoB.VrMulta = 0
                    wSegmentoB.F_CodDocFavorecido = ""
                    wSegmentoB.F_EmissaoAviso = 0
                    wSegmentoB.F_UgSiape = 0
                    wSegmentoB.F_ISPB = 0
                    wLista.Add(Febraban.FSegmentoB(wSegmentoB, True))
                    wSequencia += 1
                ElseIf {ETipoPixFormaPagamento.C06DARF, ETipoPixFormaPagamento.C08GPS}.Contains(CType(wTipoPix, ETipoPixFormaPagamento)) Then
                    wTipoPagamento = 22
                    If wTipoPix = ETipoPixFormaPagamento.C06DARF Then wFormaPagamento = 16
                    If wTipoPix = ETipoPixFormaPagamento.C08GPS Then wFormaPagamento = 17
                    wCodigoReceita = FInteiro(Row.Cells("GtrCodigoReceita").Value)
                    wNomeContribuinte = FTexto(Row.Cells("GtrNome").Value, 0)
                    wCodigoPessoa = FInteiro(Row.Cells("GtrPessoa").Value)
                    wIdentificacao = FInteiro(Row.Cells("GtrCpfCnpj").Value)
                    wCodigoTributo = If(wTipoPix = ETipoPixFormaPagamento.C06DARF, 16, If(wTipoPix = ETipoPixFormaPagamento.C08GPS, 17, 0))
                    wApuracao = FData(Row.Cells("GtrApuracao").Value, True)
                    wCompetencia = FData(Row.Cells("GtrCompetencia").Value, True)
                    wVencimento = FData(Row.Cells("GtrVencimento").Value, True)
                    ' Keeps only the digits of the reference before converting it. For example,
                    ' "12.345-6" becomes 123456.
                    wNumeroReferencia = FInteiro(FSoAlgarismos(FTexto(Row.Cells("GtrNumeroReferencia").Value, 0)))
                    wPercentualResidual = Fdecimal(Row.Cells("GtrPercentualSimples").Value)
                    wVrReceita = Fdecimal(Row.Cells("GtrVrReceita").Value)
                    wVrResiduo = Fdecimal(Row.Cells("GtrVrResiduo").Value)
                    wVrPrincipal = Fdecimal(Row.Cells("GtrVrPrincipal").Value)
                    wVrEncargos = Fdecimal(Row.Cells("GtrVrEncargos").Value)
                    wVrOutros = Fdecimal(Row.Cells("GtrVrOutros").Value)
                    wVrMulta = Fdecimal(Row.Cells("GtrVrMulta").Value)
                    wVrJuros = Fdecimal(Row.Cells("GtrVrJuros").Value)
                    wSegmentoN.Conta = wContaId
                    wSegmentoN.TipoPagamento = wTipoPagamento
                    wSegmentoN.FormaPagamento = wFormaPagamento
                    wSegmentoN.Banco = CFJ1.Banco
                    wSegmentoN.Lote = 0
                    wSegmentoN.TipoRegistro = 3
                    wSegmentoN.Sequencia = wSequencia
                    wSegmentoN.Segmento = "N"
                    wSegmentoN.Movimento = 0
                    wSegmentoN.Instrucao = wSituacoesNoSistema 'FEBRABAN remessa - DIAS ÚTEIS (0-liberados 9-bloqueados)
                    wSegmentoN.SeuNumero = wSeuNumero
                    wSegmentoN.NossoNumero = ""
                    wSegmentoN.NomeContribuinte = FSemAcentos(wNomeContribuinte, 0, False)
                    wSegmentoN.Pagamento = wData
                    wSegmentoN.VrPagamento = wBruto
                    If wTipoPix = ETipoPixFormaPagamento.C06DARF Then
                        wSegmentoN2_DARF.CodigoReceita = wCodigoReceita
                        ' A GtrPessoa of 1 maps to identification type 2, and any other value maps
                        ' to 1. The same rule applies in the GPS block.
                        wSegmentoN2_DARF.TipoIdentificacao = If(wCodigoPessoa = 1, 2, 1)
                        wSegmentoN2_DARF.Identificacao = wIdentificacao
                        wSegmentoN2_DARF.CodigoTributo = wCodigoTributo
                        wSegmentoN2_DARF.Apuracao = wApuracao
                        wSegmentoN2_DARF.NumeroReferencia = wNumeroReferencia
                        wSegmentoN2_DARF.VrPrincipal = wVrPrincipal
                        wSegmentoN2_DARF.VrMulta = wVrMulta
                        wSegmentoN2_DARF.VrJuros = wVrJuros
                        wSegmentoN2_DARF.Vencimento = wVencimento
                        wSegmentoN2_DARF.P213a230 = ""
                        wSegmentoN.Informacoes = Febraban.FSegmentoN2_DARF(wSegmentoN2_DARF)
                    End If
                    If wTipoPix = ETipoPixFormaPagamento.C08GPS Then 'INSS (GPS)
                        wSegmentoN1_GPS.CodigoReceita = wCodigoReceita
                        wSegmentoN1_GPS.TipoIdentificacao = If(wCodigoPessoa = 1, 2, 1)
                        wSegmentoN1_GPS.Identificacao = wIdentificacao
                        wSegmentoN1_GPS.CodigoTributo = wCodigoTributo
                        wSegmentoN1_GPS.Competencia = wCompetencia
                        wSegmentoN1_GPS.VrInss = wVrPrincipal
                        wSegmentoN1_GPS.VrEntidades = wVrOutros
                        ' GPS has one field for interest and fine together. For example, juros
                        ' 10.50 plus multa 2.00 gives 12.50.
                        wSegmentoN1_GPS.VrJurosMulta = wVrJuros + wVrMulta
                        wSegmentoN1_GPS.P186a230 = ""
                        wSegmentoN.Informacoes = Febraban.FSegmentoN1_GPS(wSegmentoN1_GPS)
                    End If
                    wLista.Add(Febraban.FSegmentoN(wSegmentoN))
                    wSequencia += 1
                ElseIf {ETipoPixFormaPagamento.C20PixConta, ETipoPixFormaPagamento.C21PixCelular, ETipoPixFormaPagamento.C22PixEmail, ETipoPixFormaPagamento.C23PixCpfCnpj, ETipoPixFormaPagamento.C24PixAleatoria, ETipoPixFormaPagamento.C25PixQrCode}.Contains(CType(wTipoPix, ETipoPixFormaPagamento)) And CFJ1.Banco = 341 Then
                    wTipoPagamento = 20
                    wFormaPagamento = 45
                    wSegmentoA341 = New Itau.SegmentoA("")
                    wSegmentoA341.TipoPagamento = wTipoPagamento
                    wSegmentoA341.FormaPagamento = wFormaPagamento
                    wSegmentoA341.CodigoBanco = CFJ1.Banco
                    wSegmentoA341.CodigoLote = 0
                    wSegmentoA341.TipoRegistro = 3
                    wSegmentoA341.NumeroRegistro = wSequencia
                    wSegmentoA341.Segmento = "A"
                    wSegmentoA341.TipoMovimento = 0
                    wSegmentoA341.Camara = 9 'pix
                    wSegmentoA341.BancoFavorecido = 0
                    ' A 20-character blank payee field: 5 spaces, a separator space, 12 spaces and
                    ' 2 spaces. The Pix key travels in the B record instead.
                    wSegmentoA341.AgenciaContaFavorecido = $"{FPadLeft("", 5, " ")} {FPadLeft("", 12, " ")}{FPadLeft("", 2, " ")}"
                    wSegmentoA341.NomeFavorecido = wNomeTitular
                    wSegmentoA341.SeuNumero = wSeuNumero
                    wSegmentoA341.DataPagamento = Format(wData.Date, "ddMMyyyy")
                    wSegmentoA341.Moeda = "009"
                    wSegmentoA341.TipoTransferenciaPix = "04"
                    wSegmentoA341.ValorPagamento = wBruto
                    wSegmentoA341.NossoNumero = ""
                    wSegmentoA341.NumeroNfCnpj = 0
                    wSegmentoA341.DocumentoRetorno = 0
                    wSegmentoA341.CpfCnpjFavorecido = wCpfCnpjTitular
                    wSegmentoA341.TipoIdentificacaoLiquidacao = 0
                    wSegmentoA341.AvisoFavorecido = "0"
                    wSegmentoA341.Ocorrencias = ""
                    wLista.Add(Itau.FRemessaSegmentoA(wSegmentoA341))
                    wSequencia += 1
                    wSegmentoB341 = New Itau.SegmentoB("")
                    wSegmentoB341.TipoPagamento = wTipoPagamento
                    wSegmentoB341.FormaPagamento = wFormaPagamento
                    wSegmentoB341.Banco = CFJ1.Banco
                    wSegmentoB341.Lote = 0
                    wSegmentoB341.TipoRegistro = 3
                    wSegmentoB341.Sequencia = wSequencia
                    wSegmentoB341.Segmento = "B"
                    ' Gives the Pix type relative to 20 as two digits. For example, a type value
                    ' of 23 gives "03".
                    wSegmentoB341.TipoPix = FValorZ(wTipoPix - 20, 2, 0)
                    wSegmentoB341.Pessoa = wPessoaTitular
                    wSegmentoB341.CpfCnpj = wCpfCnpjTitular
                    wSegmentoB341.I_ChavePix = wChavePix
                    wSegmentoB341.I_Ocorrencias = ""
                    wLista.Add(Itau.FRemessaSegmentoB(wSegmentoB341))
                    wSequencia += 1
                ElseIf wTipoPix = ETipoPixFormaPagamento.C04Boleto Then
                    wSegmentoJ = New Pagamentos.Febraban.SegmentoJ
                    wSegmentoJ.Conta = wContaId
                    wSegmentoJ.TipoPagamento = 20
                    wSegmentoJ.Banco = CFJ1.Banco
                    wSegmentoJ.Lote = 0
                    wSegmentoJ.TipoRegistro = 3
                    wSegmentoJ.Sequencia = wSequencia
                    wSegmentoJ.Segmento = "J"
                    wSegmentoJ.Movimento = 0
                    wSegmentoJ.Instrucao = wSituacoesNoSistema 'FEBRABAN remessa - DIAS ÚTEIS (0-liberados 9-bloqueados)
                    wSegmentoJ.CodigoBarras = FCodigoBarras(wChavePix)
                    wSegmentoJ.NomeCedente = ""
                    wSegmentoJ.Vencimento = wData
                    wSegmentoJ.VrTitulo = wLiquido
                    wSegmentoJ.VrDesconto = wDesconto
                    wSegmentoJ.VrMultaJuros = wAcrescimo
                    wSegmentoJ.Pagamento = wData
                    wSegmentoJ.VrPagamento = wBruto
                    wSegmentoJ.QtMoeda = 0
                    wSegmentoJ.SeuNumero = wSeuNumero
                    wSegmentoJ.NossoNumero = ""
                    wSegmentoJ.CodigoMoeda = 9
                    wSegmentoJ.P225a230 = ""
                    wSegmentoJ.Ocorrencias = ""
                    ' FormaPagamento is 30 when the first three barcode characters match the
                    ' master account's bank, and 31 otherwise.
                    If CFJ1.Banco = wSegmentoJ.CodigoBarras.Substring(0, 3) Then
                        wSegmentoJ.FormaPagamento = 30
                    Else
                        wSegmentoJ.FormaPagamento = 31
                    End If
                    ' wSequencia is incremented before each add here, unlike the other branches.
                    ' The J52 still gets the number after its J.
                    wSequencia += 1
                    wLista.Add(Febraban.FSegmentoJ(wSegmentoJ))
                    wSegmentoJ52 = New Pagamentos.Febraban.SegmentoJ52
                    wSegmentoJ52.Conta = wContaId
                    wSegmentoJ52.TipoPagamento = 20
                    ' J52 copies the J record's FormaPagamento so that both lines carry the same
                    ' grouping key and stay in the same lot.
                    wSegmentoJ52.FormaPagamento = wSegmentoJ.FormaPagamento
                    wSegmentoJ52.Banco = CFJ1.Banco
                    wSegmentoJ52.Lote = 0
                    wSegmentoJ52.TipoRegistro = 3
                    wSegmentoJ52.Sequencia = wSequencia
                    wSegmentoJ52.Segmento = "J"
                    wSegmentoJ52.P015a015 = " "
                    wSegmentoJ52.Movimento = wSituacoesNoSistema 'FEBRABAN remessa - DIAS ÚTEIS (0-liberados 9-bloqueados)
                    wSegmentoJ52.IdOpcional = 52
                    wSegmentoJ52.CedentePessoa = wPessoaTitular
                    wSegmentoJ52.CedenteCpfCnpj = wCpfCnpjTitular
                    wSegmentoJ52.CedenteNome = wNomeTitular
                    wSequencia += 1
                    wLista.Add(Febraban.FSegmentoJ52(wSegmentoJ52))
                ElseIf wTipoPix = ETipoPixFormaPagamento.C05ContaTributo Then
                    wTipoPagamento = 22
                    wFormaPagamento = 11
                    wSegmentoO.Conta = wContaId
                    wSegmentoO.TipoPagamento = wTipoPagamento
                    wSegmentoO.FormaPagamento = wFormaPagamento
                    wSegmentoO.Banco = CFJ1.Banco
                    wSegmentoO.Lote = 0
                    wSegmentoO.TipoRegistro = 3
                    wSegmentoO.Sequencia = wSequencia
                    wSegmentoO.Segmento = "O"
                    wSegmentoO.Movimento = 0
                    wSegmentoO.Instrucao = wSituacoesNoSistema 'FEBRABAN remessa - DIAS ÚTEIS (0-liberados 9-bloqueados)
                    wSegmentoO.CodigoBarras = wQrCode
                    wSegmentoO.NomeConcessionariaOrgao = "DIVERSOS"
                    wSegmentoO.Vencimento = wData
                    wSegmentoO.Pagamento = wData
                    wSegmentoO.VrPagamento = wBruto
                    wSegmentoO.SeuNumero = wSeuNumero
                    wSegmentoO.NossoNumero = ""
                    wSegmentoO.P163a230 = ""
                    wSegmentoO.Ocorrencias = ""
                    wLista.Add(Febraban.FSegmentoO(wSegmentoO))
                    wSequencia += 1
                Else
                    ' Unhandled types are collected as "tipo.lançamento", such as "7.1520", and
                    ' reported after the loop. No record is written for them.
                    wNaoPrevistos &= If(wNaoPrevistos = "", "", ", ") & $"{wTipoPix}.{wLancamento}"
                End If
            Next
            If wNaoPrevistos <> "" Then
                FMsg($"Atenção: Lançamento(s) com forma de pagamento não prevista: {wNaoPrevistos}", MessageBoxIcon.Exclamation)
            End If
            If CFJ1.Banco = 341 Then
                ' For bank 341 the name is the seven-character account text followed by the
                ' four-character remittance text with a dot after its first character. For other
                ' banks it is bank_account_remittance.REM. For example, bank 237 and account
                ' 123456789 give "237_3456789_…", because the account is taken modulo 10,000,000.
                ArquivoRemessa = Sfd.FileName.Replace("\pagamentos.rem", "\" & FValorZ(CFJ1.ContaId, 7, 0) & FValorZ(wRemessa, 4, 0).Insert(1, "."))
            Else
                ArquivoRemessa = Sfd.FileName.Replace("\pagamentos.rem", $"\{Format(CFJ1.Banco, "#000")}_{(CFJ1.ContaId Mod 10000000).ToString.PadLeft(7, "0"c)}_{FFormat(wRemessa, "####", True, False)}.REM")
            End If
            RemessaSw = New StreamWriter(ArquivoRemessa, False)
            wHeaderArquivo = New Pagamentos.Febraban.HeaderArquivo(CFJ1)
            ' The bank 341 header gets 0 as RemessaRetorno. Other banks get the remittance number.
            wHeaderArquivo.RemessaRetorno = If(CFJ1.Banco = 341, 0, wRemessa)
            wItem = Febraban.FRemessaHeaderArquivo(wHeaderArquivo)
            RemessaSw.WriteLine(FSemAcentos(wItem, 0, False))
            ' wLinha counts lines written, starting with the file header. wLote numbers the lots
            ' from 1.
            Dim wLinha As Integer = 1
            Dim wLote As Integer = 1
            Dim wContaBco As String = ""
            Dim wQuantTotalLote As Integer = 0
            Dim wValorTotalLote As Decimal = 0
            wSq = 0
            'ORDENAR CONFORME BANCO DESTINATÁRIO
            wLista.Sort()
            For L As Integer = 0 To wLista.Count - 1
                wBruto = 0
                ' For bank 237 each list line is 9 account characters, 2 type characters, 2 form
                ' characters and then the record. The segment letter sits at position 13 of the
                ' record. The value is read from a segment-specific 15-digit field in cents, so
                ' "000000000012345" gives 123.45.
                If CFJ1.Banco = 237 Then
                    wContaId = wLista(L).Substring(0, 9)
                    wTipoPagamento = wLista(L).Substring(9, 2)
                    wFormaPagamento = wLista(L).Substring(11, 2)
                    wSegmento = wLista(L).Substring(13).Substring(13, 1)
                    If wSegmento = "A" Then wBruto = Val(wLista(L).Substring(13).Substring(119, 15)) / 100
                    If wSegmento = "J" Then wBruto = Val(wLista(L).Substring(13).Substring(152, 15)) / 100
                    If wSegmento = "N" Then wBruto = Val(wLista(L).Substring(13).Substring(95, 15)) / 100
                    If wSegmento = "O" Then wBruto = Val(wLista(L).Substring(13).Substring(107, 15)) / 100
                ElseIf CFJ1.Banco = 341 Then
                    ' Itaú's own Pix lines carry no account in their prefix; the Febraban lines
                    ' (A/B, J, J52, N, O) lose their 9-character account here. Every Itaú lot
                    ' belongs to the master account.
                    If wLista(L).Length > 244 Then wLista(L) = wLista(L).Remove(0, 9)
                    ' After the prefix is removed, type and form are the first four characters.
                    ' Only A records add to the lot value here.
                    wContaId = CFJ1.ContaId
                    wTipoPagamento = wLista(L).Substring(0, 2)
                    wFormaPagamento = wLista(L).Substring(2, 2)
                    wSegmento = wLista(L).Substring(4).Substring(13, 1)
                    wBruto = If(wSegmento = "A", Val(wLista(L).Substring(4).Substring(119, 15)) / 100, 0)
                End If
                ' The key joins account, type and form. For example, account 12, type 20 and form
                ' 45 give "0000000122045".
                wChave = FValorZ(wContaId, 9, 0) & FValorZ(wTipoPagamento, 2, 0) & FValorZ(wFormaPagamento, 2, 0)
                If wChave <> wContaBco Then
                    ' The trailer of the previous lot is written before cfj2 and wHeaderLote are
                    ' replaced, because it uses that lot's bank and number. The lot count gets 2
                    ' extra lines for the lot's header and trailer.
                    If wLinha > 1 Then
                        wQuantTotalLote += 2
                        wTrailerLote = New Pagamentos.Febraban.TrailerLote(cfj2.Banco, wHeaderLote.Lote, wQuantTotalLote, wValorTotalLote)
                        wItem = Febraban.FTrailerLote(wTrailerLote)
                        RemessaSw.WriteLine(FSemAcentos(wItem, 0, False))
                        wLinha += 1
                        wLote += 1
                    End If
                    ' Lot header data comes from the account in the key and its registry entry.
                    ' The convenio still comes from the master account.
                    cfj2 = New CFJ(wContaId, True)
                    cPFJ = New PFJ(cfj2.Cadastro)
                    wContaBco = wChave
                    wQuantTotalLote = 0
                    wValorTotalLote = 0
                    wSq = 0
                    wHeaderLote = New Pagamentos.Febraban.HeaderLote
                    wHeaderLote.Banco = cfj2.Banco
                    wHeaderLote.Lote = wLote
                    wHeaderLote.TipoRegistro = 1
                    wHeaderLote.Operacao = "C"
                    wHeaderLote.TipoPagamento = wTipoPagamento
                    wHeaderLote.FormaPagamento = wFormaPagamento
                    wHeaderLote.VersaoLayOut = 0
                    wHeaderLote.P017a017 = ""
                    wHeaderLote.Pessoa = cfj2.Pessoa
                    wHeaderLote.CpfCnpj = cfj2.CpfCnpj
                    wHeaderLote.Convenio = CFJ1.Pagamentos
                    wHeaderLote.Agencia = cfj2.Agencia
                    wHeaderLote.AgenciaDv = cfj2.AgenciaDv
                    wHeaderLote.Conta = cfj2.Conta
                    wHeaderLote.ContaDv = ""
                    wHeaderLote.AgenciaContaDv = ""
                    wHeaderLote.Nome = cfj2.Nome
                    wHeaderLote.Informacao1Mensagem = ""
                    wHeaderLote.Endereco = cPFJ.Endereco
                    wHeaderLote.Numero = cPFJ.Numero
                    wHeaderLote.Compl = cPFJ.Complemento
                    wHeaderLote.Cidade = cPFJ.Cidade
                    wHeaderLote.Cep = Val(FSoAlgarismos(cPFJ.Cep))
                    wHeaderLote.Estado = cPFJ.Estado
                    wHeaderLote.FormaPgtoServico = 0 ' FEBRABAN remessa - 0-crédito em conta 1-cartão magnético/salário
                    wHeaderLote.P225a230 = ""
                    wHeaderLote.Ocorrencias = ""
                    ' Bank 237 chooses the layout version by payment type and form. Every other
                    ' case gets 45, and bank 341 then overrides it with 40.
                    If cfj2.Banco = 237 And wTipoPagamento = 22 Then
                        wHeaderLote.VersaoLayOut = 12 'comp, e comp simp, c5, bras, outros bod 22.30.40
                    ElseIf cfj2.Banco = 237 And wTipoPagamento = 20 And {Pagamentos.Febraban.EFormaPagamento.TitulosProprios, Pagamentos.Febraban.EFormaPagamento.TitulosOutrosBancos}.Contains(CType(wFormaPagamento, Pagamentos.Febraban.EFormaPagamento)) Then
                        wHeaderLote.VersaoLayOut = 40 'pagamento de títulos
                    Else
                        wHeaderLote.VersaoLayOut = 45 'Pix
                    End If
                    ' The bank-specific overrides of ContaDv, AgenciaContaDv and FormaPgtoServico
                    ' are applied after the defaults set above.
                    If cfj2.Banco = 237 Then wHeaderLote.ContaDv = cfj2.ContaDv
                    If cfj2.Banco = 237 Then wHeaderLote.AgenciaContaDv = ""
                    If cfj2.Banco = 237 Then wHeaderLote.FormaPgtoServico = 1 'FEBRABAN remessa - 00-crédito em conta 01-cartão magnético/salário 02-devolução de DOC/TED
                    If cfj2.Banco = 341 Then wHeaderLote.VersaoLayOut = 40 'Pix
                    If cfj2.Banco = 341 Then wHeaderLote.ContaDv = ""
                    If cfj2.Banco = 341 Then wHeaderLote.AgenciaContaDv = cfj2.ContaDv
                    wItem = Febraban.FRemessaHeaderLote(wHeaderLote)
                    RemessaSw.WriteLine(FSemAcentos(wItem, 0, False))
                    wLinha += 1
                End If
                ' Each detail line adds 1 to the lot count and its value, if any, to the lot
                ' total. wSq numbers the lines within the lot.
                wQuantTotalLote += 1
                wValorTotalLote += wBruto
                wSq += 1
                wItem = wLista(L)
                ' Removes the 9-character account from non-341 lines. Substring(4) then drops type
                ' and form. Positions 3 to 6 are replaced with the lot number and positions 8 to
                ' 12 with wSq. For example, lot 1 and wSq 3 give "0001" and "00003".
                If CFJ1.Banco <> 341 Then wItem = wItem.Remove(0, 9)
                wItem = wItem.Substring(4).Remove(3, 4).Insert(3, FPadLeft(wLote, 4, 0)).Remove(8, 5).Insert(8, FPadLeft(wSq, 5, 0))
                RemessaSw.WriteLine(FSemAcentos(wItem, 0, False))
                wLinha += 1
            Next
            ' Closes the last lot and the file. wLinha += 2 counts the lot trailer and the file
            ' trailer. For example, one lot with an A and a B record gives 6 lines in total.
            If wLinha > 0 Then
                wQuantTotalLote += 2
                wTrailerLote = New Pagamentos.Febraban.TrailerLote(cfj2.Banco, wHeaderLote.Lote, wQuantTotalLote, wValorTotalLote)
                wItem = Febraban.FTrailerLote(wTrailerLote)
                RemessaSw.WriteLine(FSemAcentos(wItem, 0, False))
                wLinha += 2
                wTrailerArquivo = New Pagamentos.Febraban.TrailerArquivo(CFJ1.Banco, wLote, wLinha)
                wItem = Febraban.FTrailerArquivo(wTrailerArquivo, "")
                ' Unlike the other lines, the file trailer is written without passing through
                ' FSemAcentos.
                RemessaSw.WriteLine(wItem)
                RemessaSw.Close()
                PastaRemessas = Sfd.FileName.Substring(0, Sfd.FileName.LastIndexOfAny({"\"c, "/"c}))
            End If
        Catch ex As Exception
            ' On any exception the error is reported and the closing UI steps below are skipped.
            FErro(ex, Me, "")
            Exit Sub
        End Try
        Me.Enabled = True
        Cursor = Cursors.Default
        Refresh()
        ' Shows the file path in TotalTxt and records it with FOcrInsert before confirming to the
        ' user.
        FTxtTextoCor(TotalTxt, ArquivoRemessa, Color.LightGreen, True)
        FOcrInsert("DIVERSOS", "Arquivos gerados", wpLogin, ArquivoRemessa)
        FMsg($"Remessa gerada com sucesso{vbCrLf}{vbCrLf}{ArquivoRemessa}", MessageBoxIcon.Exclamation)
        ' Disables generation until a new search, and re-enables the search, account and situação
        ' filters.
        PagarGerarRemessaBtn.Enabled = False
        PesquisarBtn.Enabled = True
        ContaCbx.Enabled = True
        SituacaoCbx.Enabled = True
    End Sub
End Class
