' Sets up a form to add or edit one record and shows that record's debts, boleto batches, deposits
' and balance. InclusaoAlteracao sets control states from wOperacao and the user's permission
' flags; when editing, it calls ExibirDadosDoMotorista to copy lMTR(0) into the controls before
' computing the three validity flags. ExibirDadosDoMotorista fills the lower grids by SQL and
' calls ExibirDebitosDoMotorista and ExibeSaldoDoMotorista. The methods share form-level state:
' lMTR(0), wOperacao, wSelect (overwritten by each query), wQtLdpMatricula and the visibility of
' DvwDpt. Each method passes caught exceptions to FErro.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports SolnoLor.JalviRenFunctions
Imports SolnoLor.JalviRenFunctions.EMtrTipoUnidade
Imports SolnoLor.Publico.wPub

Partial Public Class FRMMTRI3
    Inherits Form

    Private Sub InclusaoAlteracao()
        Try
            Dim wIndex As Integer

            Dim wData As Date

            If wOperacao = EOperacao.Inclusao Then

                FotoBtn.Enabled = False
                NomeTxt.Text = ""

                ' The profile combo is placed from the number typed in PrefixoTxt. Val returns 0
                ' for empty or non-numeric text, so a blank prefix looks up 0.
                wIndex = PFI.FPfiIndex(lPFI, CInt(Val(PrefixoTxt.Text)))
                PerfilCbx.SelectedIndex = wIndex

                AdmissaoTxt.Text = DateAndTime.Today.Date.ToShortDateString

                EscolaridadeCbx.SelectedIndex = 0

                CnhCategoriaCbx.SelectedIndex = 0

                TitularCbx.SelectedIndex = 1 '*sem titular

                PessoaTitularCbx.SelectedIndex = 1 '*PJ

                ' On inclusion the three groups start as not validated. On alteration the same
                ' flags are computed from the loaded values instead.
                DadosDoMotoristaCorretos = False

                DadosDaContaCorretos = False

                DadosDiversosCorretos = False

                Call FTxtReadOnly(CpfCnpjTxt, False, False, True, True, True)

                PrefixoQruTxt.TabStop = PrefixosComLetra

            ElseIf wOperacao = EOperacao.Alteracao Then

                FotoBtn.Enabled = True

                FotoCbx.Enabled = True

                PrefixoQruTxt.Text = lMTR(0).PrefixoQru
                PrefixoTxt.Text = lMTR(0).PrefixoStr

                ' This must come before the FObjCorretos calls below, which run after the form has
                ' been filled with this record.
                Call ExibirDadosDoMotorista(lMTR(0))

                DadosDoMotoristaCorretos = FObjCorretos(aDadosDoMotorista, False)

                ' Bank index 0 is also where ExibirDadosDoMotorista puts a negative IBanco. It
                ' means no bank, so the account group counts as correct without being checked.
                If BancoCbx.SelectedIndex = 0 Then
                    DadosDaContaCorretos = True
                Else
                    DadosDaContaCorretos = FObjCorretos(aDadosDaConta, False)
                End If

                DadosDiversosCorretos = FObjCorretos(aDadosDiversos, False)

                ' Pessoa 1 selects the RG and CPF rules; any other value selects Inscr.Estadual
                ' and CNPJ. Each string carries a caption and a format for FTxtGotFocus.
                Call FTxtGotFocus(RgInscrTxt, If(lMTR(0).Pessoa = 1, "RG,T,3,25", "Inscr.Estadual,T,3,25"))
                Call FTxtGotFocus(CpfCnpjTxt, If(lMTR(0).Pessoa = 1, "CPF,CPF,O", "CNPJ,CNPJ,O"))

                Call FTxtReadOnly(CpfCnpjTxt, lMTR(0).Matricula <> lMTR(0).CpfCnpj, False, True, True, True)

            End If

            ' The admission date can be edited only by users with PodeReativarMotoristas, in both
            ' operations.
            Call FTxtReadOnly(AdmissaoTxt, Not PodeReativarMotoristas, False, True, True, True)

            MotoristaPnl.Enabled = True

            Call FEnabledControl(MotoristaPnl, True)

            ' The person type can change only while the registration number equals the CPF/CNPJ.
            PessoaCbx.Enabled = lMTR(0).Matricula = lMTR(0).CpfCnpj

            Tbc.SelectedIndex = 0

            Call FTxtTextoCor(StatusTxt, "", SystemColors.Window, True)

            ' The letter prefix field opens only on inclusion, with letters enabled and the
            ' numeric prefix inside the inclusive range wPrefixosComLetraDe to
            ' wPrefixosComLetraAte. For example, with a range of 100 to 199, a prefix of 150
            ' unlocks it and 200 leaves it read-only.
            If PrefixosComLetra And wOperacao = EOperacao.Inclusao And Val(PrefixoTxt.Text) >= wPrefixosComLetraDe And Val(PrefixoTxt.Text) <= wPrefixosComLetraAte Then
                'ReadOnly = FALSE, TabStop, HabilitarClicks, ReadOnlyPeloTextChanged, EventoKeyPress
                Call FTxtReadOnly(PrefixoQruTxt, False, True, True, True, False)
            Else
                Call FTxtReadOnly(PrefixoQruTxt, True, False, True, True, True)
            End If

            Call FTxtReadOnly(PrefixoTxt, True, False, True, True, True)

            ' Read-only only on alteration without reactivation permission, so the name is always
            ' editable on inclusion.
            Call FTxtReadOnly(NomeTxt, wOperacao <> EOperacao.Inclusao And Not PodeReativarMotoristas, False, True, True, True)

            TipoUnidadeCbx.Enabled = True

            AceitarBoletosTerceirosChk.Enabled = PodeMarcarMotoristaComoBoleteiro

            RegistrarMensalidadeChk.Enabled = PodeVariarOpcaoDeRegistro

            ContaPnl.Enabled = True

            DiversosPnl.Enabled = True

            ' These defaults are set first; the permission block below and the Situacao checks
            ' then override them for existing records.
            PesquisarBtn.Enabled = False

            LiberarPrefixoBtn.Visible = False

            ExcluirDebitoBtn.Visible = True

            DesligarBtn.Visible = True

            DesligarBtn.Enabled = False

            ReativarBtn.Visible = False

            GravarBtn.Enabled = True

            Me.AcceptButton = GravarBtn

            ' On alteration with permission, the test at 124 passes when the unit type is Comum2o
            ' or Acessivel2o, or when MatriculaOutro is 0. In that case Desligar is enabled only
            ' for Ativo, QRT or NaoVerificado status.
            If wOperacao = EOperacao.Alteracao And PodeDesligarMotoristas Then

                If {EMtrTipoUnidade.Comum2o, EMtrTipoUnidade.Acessivel2o}.Contains(lMTR(0).TipoUnidade) Or Not {EMtrTipoUnidade.Comum2o, EMtrTipoUnidade.Acessivel2o}.Contains(lMTR(0).TipoUnidade) And lMTR(0).MatriculaOutro = 0 Then

                    DesligarBtn.Enabled = {Publico.EMtrSituacao.Ativo, Publico.EMtrSituacao.QRT, Publico.EMtrSituacao.NaoVerificado}.Contains(lMTR(0).Situacao)

                End If

                ' Situacao 3 is the state ExibirDadosDoMotorista colours Tomato and shows with its
                ' disconnection date. With a positive prefix, Desligar is hidden, Liberar prefixo
                ' replaces Excluir debito, and Reativar appears.
                If lMTR(0).Situacao = 3 And lMTR(0).Prefixo > 0 Then

                    DesligarBtn.Visible = False

                    If lMTR(0).Prefixo > 0 Then
                        ExcluirDebitoBtn.Visible = False
                        LiberarPrefixoBtn.Visible = True
                        LiberarPrefixoBtn.Enabled = True
                    End If

                    ReativarBtn.Visible = True

                End If

            End If

            ' Focus goes to the first editable field among letter prefix, admission and name, and
            ' falls back to email.
            If Not PrefixoQruTxt.ReadOnly Then
                PrefixoQruTxt.Focus()
            ElseIf Not AdmissaoTxt.ReadOnly Then
                AdmissaoTxt.Focus()
            ElseIf Not NomeTxt.ReadOnly Then
                NomeTxt.Focus()
            Else
                EmailTxt.Focus()
            End If
            If wOperacao = EOperacao.Alteracao Then

                ' Index 0 means the photo is shown and 1 that it is not; the photo is loaded only
                ' in the first case.
                FotoCbx.SelectedIndex = If(ExibindoFoto, 0, 1)
                If ExibindoFoto Then Call ExibirFoto()

                ' A Situacao 3 record cannot be saved from this form, even when saving was enabled
                ' above.
                If GravarBtn.Enabled Then GravarBtn.Enabled = lMTR(0).Situacao <> 3

            End If

            ' Enabled for both operations; the click handler checks the same condition again
            ' before searching.
            PesquisarCepBtn.Enabled = {EOperacao.Inclusao, EOperacao.Alteracao}.Contains(CType(wOperacao, EOperacao))

            BoletosPorEmailChk.Visible = wOperacao <> EOperacao.Inclusao

            AtualizarParaPkr.Visible = wOperacao <> EOperacao.Inclusao

        Catch ex As System.Exception
            Call FErro(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' Copies every field of the record into the controls, then loads the lower grids and counts
    ''' the records sharing its CPF/CNPJ. It writes wMtrDesligamento and wQtPrefixosDoCpf, and
    ''' reuses wSelect for each query.
    ''' </summary>
    Private Sub ExibirDadosDoMotorista(cMTR As MTR)
        Try
            PrefixoTxt.Text = cMTR.PrefixoStr

            BarraPrefixo1o2oTxt.Text = cMTR.PrefixoOutroStr

            wMtrDesligamento = cMTR.Desligamento
            ' The caption comes from aMtrSituacao indexed by Situacao. The colour is 1 green, 2
            ' yellow, 3 tomato, 4 orange, and black for any other value.
            Call FTxtTextoCor(SituacaoTxt, aMtrSituacao(cMTR.Situacao), If(cMTR.Situacao = 1, Color.LightGreen, If(cMTR.Situacao = 2, Color.Yellow, If(cMTR.Situacao = 3, Color.Tomato, If(cMTR.Situacao = 4, Color.Orange, Color.Black)))), True)

            AceitarBoletosTerceirosChk.Checked = cMTR.AceitarBoletosTerceiros

            AceitarBoletosTerceirosChk.BackColor = If(AceitarBoletosTerceirosChk.Checked, Color.Yellow, Color.Transparent)

            ' The disconnection date is shown only in state 3, matching the Situacao 3 checks in
            ' InclusaoAlteracao.
            DesligamentoLbl.Visible = cMTR.Situacao = 3
            DesligamentoTxt.Visible = cMTR.Situacao = 3
            Call FTxtData(DesligamentoTxt, cMTR.Desligamento)

            MatriculaTxt.Text = cMTR.Matricula

            Call FTxtData(AdmissaoTxt, cMTR.Admissao)

            ' Unlike inclusion, which looks up by the typed prefix, here a new PFI is built from
            ' the stored Perfil.
            PerfilCbx.SelectedIndex = PFI.FPfiIndex(lPFI, New PFI(cMTR.Perfil, 0))

            EmpresaCbx.SelectedIndex = cMTR.Empresa
            TipoUnidadeCbx.SelectedIndex = cMTR.TipoUnidade

            NomeTxt.Text = cMTR.Nome
            EmailTxt.Text = cMTR.Email
            BoletosPorEmailChk.Checked = False '*foi transferido para ExibirFichaCadastral (pelo Online y App)

            RgInscrLbl.Text = cMTR.RgInscrLiteral
            RgInscrTxt.Text = cMTR.RgInscr
            PessoaCbx.SelectedIndex = cMTR.Pessoa

            CpfCnpjTxt.Text = cMTR.CpfCnpjMask
            InssTxt.Text = cMTR.InssMask

            Call FTxtData(NascimentoTxt, cMTR.Nascimento)

            TelefoneTxt.Text = cMTR.Telefone
            CelDddNumeroTxt.Text = cMTR.CelDddNumeroMask
            EnderecoTxt.Text = cMTR.Endereco
            ' A stored number of 0 is shown as an empty field.
            NumeroTxt.Text = If(cMTR.Numero = 0, "", cMTR.Numero)
            ComplTxt.Text = cMTR.Compl
            BairroTxt.Text = cMTR.Bairro
            CidadeTxt.Text = cMTR.Cidade
            EstadoTxt.Text = cMTR.Estado
            CepTxt.Text = cMTR.Cep

            SexoCbx.SelectedIndex = cMTR.Sexo
            EscolaridadeCbx.SelectedIndex = cMTR.Escolaridade

            CnhTxt.Text = cMTR.Cnh
            ' The stored category text is turned into an index with Val, so non-numeric text
            ' selects index 0.
            CnhCategoriaCbx.SelectedIndex = Val(cMTR.CnhCategoria)

            Call FTxtData(CnhValidadeTxt, cMTR.CnhValidade)

            CondutaxTxt.Text = cMTR.Condutax

            Call FTxtData(CondutaxValidadeTxt, cMTR.CondutaxValidade)

            ' A negative bank index shows as 0, which InclusaoAlteracao treats as no account to
            ' validate.
            BancoCbx.SelectedIndex = If(cMTR.IBanco < 0, 0, cMTR.IBanco)

            AgenciaTxt.Text = cMTR.AgenciaEdv

            ContaTxt.Text = cMTR.ContaEdv

            TipoContaCbx.SelectedIndex = cMTR.TipoConta
            ' The Tag holds a Boolean, True when the record has a non-empty Url.
            FotoBrw.Tag = cMTR.Url <> ""

            ' For the two second-unit types, the barra prefix becomes editable and the linked
            ' record is shown from BarraMatricula. The vehicle and alvara fields are not written
            ' in this branch, so they keep their earlier contents.
            If {EMtrTipoUnidade.Comum2o, EMtrTipoUnidade.Acessivel2o}.Contains(TipoUnidadeCbx.SelectedIndex) Then

                Call FTxtReadOnly(BarraPrefixoTxt, False, False, True, True, True)

                Call Exibir1oMotoristaVeiculo("", cMTR.BarraMatricula)

            Else

                ' The other types clear the linked-record fields and fill the vehicle and alvara
                ' data from this record.
                Call FTxtReadOnly(BarraPrefixoTxt, True, True, True, True, True)

                BarraMatriculaTxt.Text = ""
                BarraNomeTxt.Text = ""
                BarraTelefoneTxt.Text = ""

                AlvaraTxt.Text = cMTR.Alvara

                Call FTxtData(AlvaraVenctoTxt, cMTR.AlvaraVencto)

                PlacaTxt.Text = cMTR.Placa
                MarcaModeloTxt.Text = cMTR.MarcaModelo
                AnoFabricacaoTxt.Text = cMTR.AnoFabricacao
                AnoModeloTxt.Text = cMTR.AnoModelo
                RenavamTxt.Text = cMTR.Renavam
                NomeFrotaTxt.Text = cMTR.NomeFrota

                CombustivelCbx.SelectedIndex = cMTR.Combustivel

                AlvaraNomeTxt.Text = cMTR.AlvaraNome
                AlvaraTelefoneTxt.Text = cMTR.AlvaraTelefone
                AlvaraCelularTxt.Text = cMTR.AlvaraCelular

            End If

            CreditoChk.Checked = cMTR.Credito
            DebitoChk.Checked = cMTR.Debito
            VisaChk.Checked = cMTR.Visa
            MastercardChk.Checked = cMTR.Mastercard
            AmexChk.Checked = cMTR.Amex
            EloChk.Checked = cMTR.Elo
            RedeChk.Checked = cMTR.Rede

            PeriodoMensalidadeCbx.SelectedIndex = cMTR.PeriodoMensalidade
            TabelaMensalidadeCbx.SelectedIndex = cMTR.TabelaMensalidade
            ' The due date is shown only when its label has text.
            VenctoMensalidadeTxt.Text = If(VenctoMensalidadeLbl.Text = "", "", cMTR.VenctoMensalidade)
            DescMensalidadeTxt.Text = cMTR.DescMensalidade
            RegistrarMensalidadeChk.Checked = cMTR.RegistrarMensalidade

            ObsTxt.Text = cMTR.Obs
            IdWappaTxt.Text = cMTR.IdWappa
            IdRappiPayTxt.Text = cMTR.IdRappiPay
            ExPrefixoTxt.Text = cMTR.ExPrefixoStr
            Call FTxtData(DtHrUsuarioAltTxt, cMTR.DtHrAlt)
            ' The user who made the last change is appended after the formatted date.
            DtHrUsuarioAltTxt.Text &= " " & cMTR.UsuarioAlt

            NomeTitularTxt.Text = cMTR.NomeTitular

            ' Index 1 (no holder) when NomeTitular is empty, otherwise 2, the same default 1 that
            ' inclusion sets.
            TitularCbx.SelectedIndex = If(cMTR.NomeTitular = "", 1, 2)

            PessoaTitularCbx.SelectedIndex = cMTR.PessoaTitular

            CpfCnpjTitularLbl.Text = cMTR.CpfCnpjTitularLiteral

            CpfCnpjTitularTxt.Text = cMTR.CpfCnpjTitularMask

            UsarPixChk.Checked = cMTR.UsarPix

            ' The stored type 20 to 24 shows index 1 to 5; no type (NULL, read as 0) shows index 0.
            TipoPixCbx.SelectedIndex = If(cMTR.TipoPix = 0, 0, (cMTR.TipoPix + 1) Mod 20)

            ChavePixTxt.Text = cMTR.ChavePix

            '*************************************************Parte inferior***************************************************************

            Call ExibeSaldoDoMotorista()

            ' These set the captions of the lower panels; FtmTxt includes the prefix just written
            ' to PrefixoTxt.
            Call FTxtTextoCor(FtmTxt, $"Prefixo {PrefixoTxt.Text} / Débitos", SystemColors.Window, False)
            Call FTxtTextoCor(LdpTxt, "Lançamentos", SystemColors.Window, False)
            Call FTxtTextoCor(BltDdbTxt, aBltDdb(1), SystemColors.Window, False)
            BltDdbBtn.Text = aBltDdb(0)

            Call ExibirDebitosDoMotorista()

            ' Each TB_FTM row is joined to its debt (DbtTipo 2, document equal to FtmNumero) and
            ' to the ledger entry with history 202. The left joins keep rows that have no debt or
            ' ledger match. Rows are sorted by situation, then newest due date first, then
            ' document.
            wSelect = $"select DbtSituacao[sit], DbtVencimento[vencimento], DbtVrDebito[valor], FtmDescPagtoEmdia[desc.pg.em dia], DbtPagamento[pagamento], DbtVrPagamento[pago],{vbCrLf}       DbtFormaPagamento[forma], LdpDeposito[RD], DbtDocumento[núm.boleto], DbtDtHrPgt[pago em], DbtUsuarioPgt[pago por], DbtCredito[creditado em] from TB_FTM{vbCrLf}       left join TB_DBT on DbtTipo=2 and DbtDocumento=FtmNumero{vbCrLf}       left join TB_LDP on LdpHistorico=202 and LdpTipo=DbtTipo and LdpDocumento=DbtDocumento       where FtmMatricula={cMTR.Matricula}{vbCrLf}       order by DbtSituacao, DbtVencimento desc, DbtDocumento"

            ' FtmTxt is shown only when FDvwFill returns True. The format string has one letter
            ' for each of the 12 selected columns, in the same order.
            FtmTxt.Visible = FDvwFill(DvwFtm, wSelect, "I|D|V|V|D|V|I|I|I|D|T|D", "", "", True)

            wSelect = $"select BltBoletoInicial[núm.inicial], BltBoletoFinal[núm.final], BltQtBoletos[qt.boletos],{vbCrLf}       BltDtHrAlt[impresso em], BltUsuarioAlt[impresso por] from TB_BLT where BltMatricula={cMTR.Matricula}{vbCrLf}       order by BltBoletoInicial desc"

            Call FDvwFill(DvwBlt, JalviRenSql.Connection, wSelect, "", False, False, True, "")

            wSelect = $"select DptPrefixo[prefixo], DptDtDeposito[data], DptVrDepositoInf[líquido inf], DptVrDeposito[líquido lanç],{vbCrLf}       DptPcBoletos[taxa], DptDeposito[depósito], DptDtVencimento[vencimento], DptTpDepositante[tipo],{vbCrLf}       DptMatricula[matrícula], DptQtBoletosInf[qt.boletos inf], DptQtBoletos[qt.boletos lanç],{vbCrLf}       DptVrBoletosInf[vr.boletos inf], DptVrBoletos[vr.boletos lanç], DptQtWappaInf[qt.Wappa inf],{vbCrLf}       DptQtWappa[qt.Wappa lanç], DptVrWappaInf[vr.Wappa inf], DptVrWappa[vr.Wappa lanç], DptSituacao[sit],{vbCrLf}       DptDtHrAlt[últ.alt], DptUsuarioAlt[usuário] from TB_DPT where DptTpDepositante=1 and DptMatricula={cMTR.Matricula}{vbCrLf}       order by DptDeposito desc"

            ' Only deposits with DptTpDepositante 1 for this registration number are listed,
            ' newest deposit first. The caption is shown only if the fill returns True.
            DptTxt.Visible = FDvwFill(DvwDpt, JalviRenSql.Connection, wSelect, "", True, False, True, "")

            ' When the deposit grid is hidden, the balance runs again; with no grid visible, it
            ' can show the ledger statement if undeposited entries exist.
            If Not DvwDpt.Visible Then Call ExibeSaldoDoMotorista()

            ' The boleto batch button works only when at least one batch row exists.
            BltDdbBtn.Enabled = DvwBlt.RowCount > 0

            ' Counts the records with the same CPF/CNPJ. The badge is visible only above 1; for
            ' example, 3 shows "CPF c/3 prefixos".
            wSelect = $"select count(1) from TB_MTR where MtrCpfCnpj={cMTR.CpfCnpj}"

            wQtPrefixosDoCpf = FInteiro(FSqlExecuteScalar(wSelect))
            Call FTxtTextoCor(QtPrefixosDoCpfTxt, $"CPF c/{wQtPrefixosDoCpf} prefixos", Color.LightGreen, wQtPrefixosDoCpf > 1)

        Catch ex As System.Exception
            Call FErro(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' Counts the ledger entries of lMTR(0) with LdpDeposito 0 into wQtLdpMatricula, then gets
    ''' today's balance from dbo.fSaldoMotorista. The count query is outside the Try, so its errors
    ''' go to the caller's handler.
    ''' </summary>
    Private Sub ExibeSaldoDoMotorista()

        wSelect = $"select count(1) from TB_LDP where LdpMatricula={lMTR(0).Matricula} and LdpDeposito=0"
        wQtLdpMatricula = FInteiro(FSqlExecuteScalar(wSelect))

        Try

            ' A negative balance shows in tomato as a debit, a positive one in yellow as a credit,
            ' and zero shows only "RDs". For example, -150 appears as the masked amount on a
            ' tomato background.
            Dim wSaldoMtr As Decimal = Fdecimal(FSqlExecuteScalar($"select dbo.fSaldoMotorista({lMTR(0).Matricula}, {FSqlData(Now.Date, "")})"))

            If wSaldoMtr < 0 Then
                Call FTxtTextoCor(DptTxt, "RDs / Débito na FICHA " & FdecimalMask(wSaldoMtr, True, True, 0), Color.Tomato, True)
            ElseIf wSaldoMtr = 0 Then
                Call FTxtTextoCor(DptTxt, "RDs", SystemColors.Window, True)
            ElseIf wSaldoMtr > 0 Then
                Call FTxtTextoCor(DptTxt, "RDs / Crédito na FICHA " & FdecimalMask(wSaldoMtr, True, True, 0), Color.Yellow, True)
            End If

            ' The statement is shown only when undeposited ledger entries exist and the deposit
            ' grid is hidden.
            If wQtLdpMatricula > 0 And Not DvwDpt.Visible Then Call ExibeExtratoDoMotorista()

        Catch ex As System.Exception
            Call FErro(ex, Me)
        End Try

    End Sub

    ''' <summary>
    ''' Fills DvwBoletos from the DbtBoletosMotoristas template, where {0} is the line break, {1}
    ''' the filter and {2} the ordering. Users who are not Gestor see only debts above zero.
    ''' </summary>
    Private Sub ExibirDebitosDoMotorista()
        Try

            DvwLancamentos.Visible = False

            wWhere = $"{If(Gestor, "", " and DbtVrDebito>0")} and FtmMatricula={lMTR(0).Matricula}"

            wOrderBy = " order by FtmPrefixo, DbtVencimento"

            wSelect = String.Format(DbtBoletosMotoristas, vbCrLf, wWhere, wOrderBy)

            Call FDvwFill(DvwBoletos, wSelect, "", "", "", True)

            ' Each action needs both its permission flag and at least one debt row.
            AlterarVencimentoBtn.Enabled = PodeAlterarVencimentoMensalidade And DvwBoletos.RowCount > 0

            ExcluirDebitoBtn.Enabled = PodeExcluirDebitoMotorista And DvwBoletos.RowCount > 0

            CobrarPeloPagarMeBtn.Enabled = DvwBoletos.Rows.Count > 0 And PodeCobrarPeloPagarMe

        Catch ex As System.Exception
            Call FErro(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the CEP lookup over the address controls only while adding or editing; otherwise a
    ''' click does nothing.
    ''' </summary>
    Private Sub PesquisarCepBtn_Click(sender As Object, e As EventArgs) Handles PesquisarCepBtn.Click
        Try

            If {EOperacao.Inclusao, EOperacao.Alteracao}.Contains(CType(wOperacao, EOperacao)) Then

                Call SVerificarDoCep(EnderecoTxt, NumeroTxt, ComplTxt, BairroTxt, CidadeTxt, EstadoTxt, CepTxt, wComplementoParaVerificarCep)

            End If

        Catch ex As Exception
            Call FErro(ex, Me)
        End Try
    End Sub

End Class
