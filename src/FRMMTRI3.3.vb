' Prepares this form when it loads, in three steps. First it pairs each group of column
' descriptors with the controls that display them. Then it reads the user's permissions and a
' series of configuration values into the form-level fields declared here, turning delimited
' setting strings into arrays, day counts and ranges. Last, it fills the account selector. All
' steps run in one Try block, so the first failure reports through FErro and skips every later
' step.
Imports System.Drawing.Imaging
Imports ZXing

Partial Public Class FRMMTRI3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so handlers elsewhere in the class can attach to these controls through
    ''' a Handles clause.
    ''' </summary>
    Friend WithEvents CobrarPeloPagarMeBtn As System.Windows.Forms.Button
    Friend WithEvents ChavePixTxt As System.Windows.Forms.TextBox
    Friend WithEvents ChavePixLbl As System.Windows.Forms.Label
    Friend WithEvents TipoPixCbx As System.Windows.Forms.ComboBox
    Friend WithEvents UsarPixChk As System.Windows.Forms.CheckBox
    Friend WithEvents ObsPixLbl As System.Windows.Forms.Label
    Friend WithEvents QrCodePbx As System.Windows.Forms.PictureBox
    Friend WithEvents SaldosChk As System.Windows.Forms.CheckBox
    Friend WithEvents PrefixoQruTxt As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Holds the account controls in the same order as the entries added to lCamposDaConta, 11 of
    ''' each, so position i in one matches position i in the other.
    ''' </summary>
    Dim aDadosDaConta() As Object
    ''' <summary>
    ''' Filled at load from the configuration key for the maximum number of auxiliaries per prefix.
    ''' </summary>
    Dim wQuantidadeMaximaDeAuxiliaresPorPrefixo As Integer
    Dim aMtrVencimentosMensalidades() As String
    Dim aTipoComMensalidade() As String
    Dim aTipoComCondutax() As String 'Quando true o motorista pode possuir CONDUTAX(Cursos)
    Dim aTipoComAlvara() As String 'Quando true o motorista/veículo pode possuir ALVARÁ
    Dim aTipoComCondutor() As String 'Quando true o motorista pode possuir CNH
    Dim aTipoComVeiculo() As String 'Quando true o motorista pode possuir Veículo
    Dim PodeUploadMotoristas As Boolean
    Dim PodeDesligarMotoristas As Boolean
    Dim PodeReativarMotoristas As Boolean
    Dim PodeVerListaDeMotoristas As Boolean
    Dim PodeExcluirDebitoMotorista As Boolean
    Dim PodeConcederDescontoMensalidade As Boolean
    Dim PodeAlterarVencimentoMensalidade As Boolean
    Dim PodeMarcarMotoristaComoBoleteiro As Boolean
    Dim SolicitarInformacoesMensalidade As Boolean
    Dim PodeAtualizarIdWappaIdRappiPay As Boolean
    Dim PodeAlterarHistorico As Boolean
    Dim PodeCobrarPeloPagarMe As Boolean

    Dim CondutaxSigla As String
    Dim CondutaxRegra As String
    Dim CondutaxValidade As Integer
    Dim Alvara As String
    Dim AlvaraSigla As String
    Dim AlvaraRegra As String
    Dim AlvaraValidade As Integer
    ''' <summary>
    ''' Captured after Me.Show and after MdiParent is set, so it holds the size the form actually
    ''' opens with.
    ''' </summary>
    Dim wTamanhoInicial As Size
    Dim BradescoObrigarDvAgencia As Boolean
    Dim aPeriodoMensalidadeValido() As String 'contém True do primeiro ao terceiro Item se o mês tem 1o-, 2o-, 3o- e 4o- Sábado
    ''' <summary>
    ''' Byte fields only hold 0 to 255. A configured value outside that range throws an overflow on
    ''' assignment, which is caught by the load handler's Catch.
    ''' </summary>
    Dim VencimentoFixoMensal As Byte
    Dim VencimentoFixoQuinzenal As Byte
    Dim VencimentoFixoSemanal As Byte
    Dim wNumeroMaximoDeMesesParaProrrogarDebitos As Integer
    ''' <summary>
    ''' One entry per mensalidade table, split from the configured text on "|".
    ''' </summary>
    Dim aPrefixosValidosParaCadaTabelaDeMensalidade() As String
    Dim PodePagarDebitosComSaldoDeRds As Boolean
    Dim PodeRedirecionarCreditos As Boolean
    Dim PodeQuitarDebitoMesmoComSaldoInsuficiente As Boolean
    Dim wPrazoEmDiasParaAlteracaoDeHistoricos As Integer
    ''' <summary>
    ''' Defaults to the nine codes 1 through 9 when nothing is configured.
    ''' </summary>
    Dim aTiposUnidadeUsoLivre() As String
    Dim MatriculaAutomatica As Boolean
    Dim MatriculaManual As Boolean
    Dim wHistoricosDeDebitosCreditos As String
    Dim PrefixosComLetra As Boolean
    Dim aPrefixosComLetra() As String
    ''' <summary>
    ''' Parsed with Val from the "de-ate" setting, so a non-numeric side becomes 0.
    ''' </summary>
    Dim wPrefixosComLetraDe As Integer
    Dim wPrefixosComLetraAte As Integer

    Private Sub MotoristasFrm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim aDvw As DataGridView()
            lPFI = PFI.FPfiList()
            ' Each descriptor is either a column name followed by a comma and a one-letter code,
            ' or an entry starting with (*) that has no code. The 32 entries line up by position
            ' with the 32 controls in aDadosDoMotorista on the next statement, so adding a field
            ' means inserting into both at the same index.
            lCamposDoMotorista.AddRange(New String() {"MtrAdmissao,D", "MtrEmpresa,I", "MtrTipoUnidade,I", "MtrNome,V", "MtrEmail,V", "MtrPessoa,I", "MtrCpfCnpj,I", "MtrRgInscr,V", _
                                "MtrINSS,I", "MtrNascimento,D", "MtrTelefone,V", "(*)CelDddNumero", "MtrEndereco,V", "MtrNumero,I", "MtrCompl,V", "MtrBairro,V", "MtrCidade,V", "MtrEstado,V", "MtrCEP,V", "MtrSexo,I", "MtrEscolaridade,I", _
                                "MtrCNH,V", "MtrCnhCategoria,I", "MtrCnhValidade,D", "MtrCondutax,V", "MtrCondutaxValidade,D", "MtrAceitarBoletosTerceiros,B", _
                                "MtrPeriodoMensalidade,I", "MtrTabelaMensalidade,I", "MtrVenctoMensalidade,I", "MtrDescMensalidade,N", "MtrRegistrarMensalidade,B"})
            aDadosDoMotorista = {AdmissaoTxt, EmpresaCbx, TipoUnidadeCbx, NomeTxt, EmailTxt, PessoaCbx, CpfCnpjTxt, RgInscrTxt, _
                                InssTxt, NascimentoTxt, TelefoneTxt, CelDddNumeroTxt, EnderecoTxt, NumeroTxt, ComplTxt, BairroTxt, CidadeTxt, EstadoTxt, CepTxt, SexoCbx, EscolaridadeCbx, _
                                CnhTxt, CnhCategoriaCbx, CnhValidadeTxt, CondutaxTxt, CondutaxValidadeTxt, AceitarBoletosTerceirosChk, _
                                PeriodoMensalidadeCbx, TabelaMensalidadeCbx, VenctoMensalidadeTxt, DescMensalidadeTxt, RegistrarMensalidadeChk}
            ' Paired by position with the 11 controls in aDadosDaConta on the next line.
            lCamposDaConta.AddRange(New String() {"(*)Banco", "(*)AgenciaDv", "(*)ContaDv", "(*)Titular", "MtrNomeTitular,V", "MtrPessoaTitular,I", "MtrCpfCnpjTitular,I", "MtrTipoConta,I", "MtrUsarPix,B", "(*)TipoPix", "MtrChavePix,V"})
            aDadosDaConta = {BancoCbx, AgenciaTxt, ContaTxt, TitularCbx, NomeTitularTxt, PessoaTitularCbx, CpfCnpjTitularTxt, TipoContaCbx, UsarPixChk, TipoPixCbx, ChavePixTxt}
            ' These 20 entries match aDadosDiversos one to one, in order.
            lCamposDiversos.AddRange(New String() {"MtrAlvara,V", "MtrAlvaraVencto,D", "MtrPlaca,V", "MtrMarcaModelo,V", "MtrAnoModelo,I", "MtrAnoFabricacao,I", "MtrRenavam,V", _
                                               "MtrNomeFrota,V", "MtrCombustivel,I", "MtrAlvaraNome,V", "MtrAlvaraTelefone,V", "MtrAlvaraCelular,V", _
                                               "(*)BarraPrefixo", "(*)BarraNome", "(*)BarraTelefone", "MtrObs,V", _
                                               "MtrIdWappa,I", "MtrIdRappiPay,I", "MtrExPrefixo,I", "(*)DtHrUsuarioAlt"})
            aDadosDiversos = {AlvaraTxt, AlvaraVenctoTxt, PlacaTxt, MarcaModeloTxt, AnoModeloTxt, AnoFabricacaoTxt, RenavamTxt, _
                              NomeFrotaTxt, CombustivelCbx, AlvaraNomeTxt, AlvaraTelefoneTxt, AlvaraCelularTxt, _
                              BarraPrefixoTxt, BarraNomeTxt, BarraTelefoneTxt, ObsTxt, IdWappaTxt, IdRappiPayTxt, _
                              ExPrefixoTxt, DtHrUsuarioAltTxt}
            aDvw = {DvwBoletos, DvwLancamentos, DvwMotoristas, DvwFtm, DvwDdb, DvwDpt, DvwLdp, DvwBlt, DvwSaldos}
            FDvwBotaoDireitoMouse(aDvw)

            ' Places the group box exactly over the grid, so the two occupy the same area.
            LdpGbx.Location = DvwLdp.Location

            FTxtReadOnly(MatriculaTxt, True, False, True, True, True)
            FTxtReadOnly(StatusTxt, True, False, True, True, True)

            FotoBrw.Tag = False
            FotoCbx.DataSource = {"Exibir foto", "Ocultar foto", "Atualizar foto", "Excluir foto"}

            ' Aligns both buttons vertically with the exit button, keeping each button's own
            ' horizontal position.
            DesligarBtn.Location = New Point(DesligarBtn.Location.X, SairBtn.Location.Y)
            ReativarBtn.Location = New Point(ReativarBtn.Location.X, SairBtn.Location.Y)
            ' The minimum size is fixed before Show, so the user can't shrink the form below its
            ' designer size.
            Me.MinimumSize = Me.Size
            Me.MdiParent = MDIPrincipal
            Me.AcceptButton = PesquisarBtn
            Me.CancelButton = SairBtn
            Me.Show()
            wTamanhoInicial = Me.Size
            wPastaFotos = FFrmLoadWLS(Me, True, True)
            ' Numeric permissions come from FPermitido; the ones below take a text key through
            ' FPermissaoPara instead.
            GestorAdm = FPermitido(15)
            PodeUploadMotoristas = FPermitido(25)
            PodeDesligarMotoristas = FPermitido(7)
            PodeReativarMotoristas = FPermitido(8)
            PodeVerListaDeMotoristas = FPermitido(12)
            PodeExcluirDebitoMotorista = FPermitido(14)
            PodeConcederDescontoMensalidade = FPermitido(9)
            PodeAlterarVencimentoMensalidade = FPermitido(13)
            PodeMarcarMotoristaComoBoleteiro = FPermitido(33)

            PodePagarDebitosComSaldoDeRds = FPermissaoPara("FRMMTRI3-pagar débitos com saldo de RDs")
            PodeRedirecionarCreditos = FPermissaoPara("FRMMTRI3-Redirecionar créditos")
            PodeQuitarDebitoMesmoComSaldoInsuficiente = FPermissaoPara("FRMMTRI3-Pode quitar débito mesmo com saldo insuficiente")

            ' Split on "|", so each vencimento option is a separate array element.
            aMtrVencimentosMensalidades = FOcrSelect("Vencimentos mensalidades").Split("|"c)
            PodeAtualizarIdWappaIdRappiPay = FPermissaoPara("FRMMTRI3-Atualizar ID Rappi Pay")
            PodeAlterarHistorico = FPermissaoPara("FRMMTRI3-alterar histórico")
            PodeCobrarPeloPagarMe = FPermissaoPara("FRMMTRI3-cobrar pelo pagar.me")
            wQuantidadeMaximaDeAuxiliaresPorPrefixo = FInteiro(FOcrSelect("Quantidade máxima de auxiliares por prefixo"))
            BradescoObrigarDvAgencia = FBoolean(FOcrSelect("Bradesco: obrigar DV agência"))
            VencimentoFixoMensal = FInteiro(FOcrSelect("FRMMTRI3-Vencimento fixo mensal"))
            VencimentoFixoQuinzenal = FInteiro(FOcrSelect("FRMMTRI3-Vencimento fixo quinzenal"))
            VencimentoFixoSemanal = FInteiro(FOcrSelect("FRMMTRI3-Vencimento fixo semanal"))
            PodeVariarOpcaoDeRegistro = FBoolean(FOcrSelect("FRMMTRI3-Variar opção de registro"))
            ' The fallback keeps four entries, so an unconfigured system yields four "False"
            ' strings rather than an empty array.
            aPeriodoMensalidadeValido = FStringDefault(FTexto(FOcrSelect("FRMMTRI3-períodos mensalidade válidos"), 0), "False,False,False,False").Split(","c)
            wNumeroMaximoDeMesesParaProrrogarDebitos = FInteiroDefault(FInteiro(FOcrSelect("FRMMTRI3-número máximo de meses para prorrogar débitos")), 6)
            SolicitarInformacoesMensalidade = FBoolean(FOcrSelect("FRMMTRI3-solicitar informações mensalidade"))
            aPrefixosValidosParaCadaTabelaDeMensalidade = FTexto(FOcrSelect("FRMMTRI3-prefixos válidos para cada tabela de mensalidade"), 0).Split("|"c)
            ' Every per-tipo array falls back to ten comma-separated values. Condutor and veículo
            ' below default to False only in the first position and True in the other nine.
            aTipoComMensalidade = FStringDefault(FTexto(FOcrSelect("FRMMTRI3-tipos de unidade com mensalidade"), 0), "False,False,False,False,False,False,False,False,False,False").Split(","c)
            aTipoComCondutax = FStringDefault(FTexto(FOcrSelect("FRMMTRI3-tipos de unidade com CONDUTAX"), 0), "False,False,False,False,False,False,False,False,False,False").Split(","c)
            aTipoComAlvara = FStringDefault(FTexto(FOcrSelect("FRMMTRI3-tipos de unidade com ALVARÁ"), 0), "False,False,False,False,False,False,False,False,False,False").Split(","c)
            aTipoComCondutor = FStringDefault(FTexto(FOcrSelect("FRMMTRI3-tipos de unidade com CONDUTOR"), 0), "False,True,True,True,True,True,True,True,True,True").Split(","c)
            aTipoComVeiculo = FStringDefault(FTexto(FOcrSelect("FRMMTRI3-tipos de unidade com VEÍCULO"), 0), "False,True,True,True,True,True,True,True,True,True").Split(","c)
            'Controle de lançamento de débitos \ créditos
            LancamentoDeDebitosCreditosChk.Visible = FBoolean(FOcrSelect("FRMMTRI3-Lançamento de débitos/créditos"))
            wHistoricosDeDebitosCreditos = FTexto(FOcrSelect("FRMMTRI3-Históricos de débitos/créditos"), 0)

            ' The fallback "|T,0,0|0" splits on "|" into an empty sigla, the regra "T,0,0" and a
            ' validade of "0". A configured value needs at least two "|" separators, or reading
            ' index 2 below throws.
            Condutax = FStringDefault(FTexto(FOcrSelect("CONDUTAX"), 0), "|T,0,0|0")
            Alvara = FStringDefault(FTexto(FOcrSelect("ALVARÁ"), 0), "|T,0,0|0")

            MatriculaAutomatica = FBoolean(FSqlExecuteScalar(wSelectMatriculaAutomatica))
            MatriculaManual = FBoolean(FSqlExecuteScalar(wSelectMatriculaManual))
            wPrazoEmDiasParaAlteracaoDeHistoricos = FInteiroDefault(FInteiro(FOcrSelect("FRMMTRI3-prazo em dias para alteração de históricos")), 15)
            aTiposUnidadeUsoLivre = FStringDefault(FTexto(FOcrSelect("FRMMTRI3-tipos de unidade de uso livre"), 0), "1,2,3,4,5,6,7,8,9").Split(","c)
            ' Falls back to 45; unlike the neighbouring settings, the raw text is passed straight
            ' to FInteiroDefault.
            PrazoLancamentos = FInteiroDefault(FOcrSelect("FRMMTRI3-Prazo lançamentos"), 45)
            PrefixosComLetra = FBoolean(FOcrSelect("FRMMTRI3-prefixos com letra"))
            ' Splits "de-ate" on "-"; the "0-0" fallback gives both bounds 0. A value with no "-"
            ' makes reading index 1 throw.
            aPrefixosComLetra = FStringDefault(FTexto(FOcrSelect("FRMMTRI3-prefixos com letra de/ate"), 0), "0-0").Split("-"c)
            wPrefixosComLetraDe = Val(aPrefixosComLetra(0))
            wPrefixosComLetraAte = Val(aPrefixosComLetra(1))
            ' With letter prefixes enabled, the "[pref qru]" token in MtrSelect is replaced by the
            ' prefix column expression; otherwise the token is dropped.
            MtrSelect = MtrSelect.Replace("[pref qru]", If(PrefixosComLetra, "M.MtrPrefixoQru[pref qru], ", ""))
            If Not MatriculaAutomatica And Not MatriculaManual Then FMsg("A inclusão de novos motoristas não está configurada", MessageBoxIcon.Warning)
            CondutaxSigla = Condutax.Split("|"c)(0)
            CondutaxRegra = Condutax.Split("|"c)(1)
            ' Converts a validade given in years to days, counting leap years on average. For
            ' example, "5" gives Int(5 × 365.25) = Int(1826.25) = 1826 days, and the fallback "0"
            ' gives 0.
            CondutaxValidade = Int(Val(Condutax.Split("|"c)(2)) * 365.25)
            ' An empty sigla leaves the label blank instead of showing a lone colon.
            CondutaxLbl.Text = If(CondutaxSigla = "", "", CondutaxSigla & ":")
            AlvaraSigla = Alvara.Split("|"c)(0)
            AlvaraRegra = Alvara.Split("|"c)(1)
            AlvaraValidade = Int(Val(Alvara.Split("|"c)(2)) * 365.25)
            AlvaraLbl.Text = If(AlvaraSigla = "", "", AlvaraSigla & ":")

            ' Runs only after every permission and setting above has been loaded.
            Inicializar()

            ' With upload permission, the combo offers show, hide, update and delete photo;
            ' without it, only the single photo button is shown.
            If PodeUploadMotoristas Then
                FotoCbx.Visible = True
                FotoBtn.Visible = False
            Else
                FotoCbx.Visible = False
                FotoBtn.Visible = True
            End If

            IncluirOsInativosChk.Visible = True
            IncluirOsInativosChk.Enabled = True
            SaldosBtn.Visible = True
            SaldosBtn.Enabled = True

            lCTA = CTA.LCtaLoad("select TB_CTA.*, EprPessoa, EprCpfCnpj, EprNome from TB_CTA left join TB_EPR on EprEmpresa=CtaEmpresa order by CtaConta")
            ' The three lists are cleared and rebuilt together. Index 0 is a header row ("Conta"
            ' with an empty code and name), so list index i+1 always corresponds to lCTA(i).
            lCtaConta.Clear()
            lCtaBcoCodigo.Clear()
            lCtaNome.Clear()
            lCtaConta.Add("Conta")
            lCtaBcoCodigo.Add("")
            lCtaNome.Add("")
            For Each ItemCta As CTA In lCTA
                lCtaConta.Add(ItemCta.Conta)
                lCtaBcoCodigo.Add(ItemCta.BcoCodigo)
                lCtaNome.Add(ItemCta.Nome)
            Next
            ' Items can't be cleared while a DataSource is bound, so the binding is removed first
            ' and set again afterward.
            LdpCtaContaCbx.DataSource = Nothing
            LdpCtaContaCbx.Items.Clear()
            LdpCtaContaCbx.DataSource = lCtaConta
        Catch ex As Exception
            ' Any exception from any earlier step ends up here, leaving the remaining setup
            ' undone.
            FErro(ex, Me, "")
        End Try
    End Sub

End Class
