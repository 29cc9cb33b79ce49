''' <summary>
''' Globals shared by every screen and module (the project imports SolnoLor.Publico, so they are
''' read unqualified). Publico_Banco.vb holds the bank and currency lists.
''' </summary>
Partial Public Class Publico

#Region "Conexão, usuário e empresa"
    Public Shared JalviRenSql As SqlServerDb
    Public Shared wpProjeto As String = "SolnoLor"
    Public Shared wpLogin As String = ""
    Public Shared Master As Boolean
    Public Shared Gestor As Boolean
    Public Shared PodeCopiarDvw As Boolean
    Public Shared GravarErrosDaApp As Boolean
    Public Shared wpPastaDocumentos As String = ""
    Public Shared lEmpresaDados As New List(Of EPR)
    Public Shared aEmpresa As String() = {}
    Public Shared wpEmpresaDefault As Integer = 1
    Public Shared taEmpresa As String() = {}
    Public Shared wpDdd As String = ""
    Public Shared UtilizarLogoDoTamanhoCadastrado As Boolean
    ''' <summary>Template of EPR.Banner; empty leaves the banner to the HTML BannerE### rows.</summary>
    Public Shared BannerHtml As String = ""
    Public Shared lImpressoras As New List(Of Impressora)
    ''' <summary>Tasks of FPermitido(n): entry n is "n|department|task".</summary>
    Public Shared aTarefas As String() = {}
#End Region

#Region "Textos e listas"
    ''' <summary>Line separator of the texts built with String.Format and interpolation.</summary>
    Public Shared L As String = vbCrLf
    ''' <summary>Tag of a text box that has none of its own: free text of any length.</summary>
    Public Shared wTagDefault As String = ",T,0,32767"
    Public Shared aFeriadosFixos As String() = {}
    Public Shared aTipoConta As String() = {}
    Public Shared aMtrTipoUnidade As String() = {}
    Public Shared aMtrSituacao As String() = {}
    Public Shared aCldSituacao As String() = {}
    Public Shared aCldFechamento As String() = {}
    Public Shared aCldTipoDePrazo As String() = {}
    Public Shared aCldTributos As String() = {}
    Public Shared aDbtSituacao As String() = {}
    Public Shared aDbtTipo As String() = {}
    Public Shared lBanco As New List(Of String)
    Public Shared lBancoNomeNumero As New List(Of String)

    ''' <summary>
    ''' Payment methods of the payables, from the setting aFormaPagto (read at start-up): items
    ''' "NN-Nome" or "NN-Nome:Tamanho". aFormaPagamento holds the combo texts, aFormaPagamentoNum
    ''' their codes and aFormaPagamentoTam the length of the typed payment data.
    ''' </summary>
    Public Shared aFormaPagto As String() = {}
    Public Shared ReadOnly Property aFormaPagamento As String()
        Get
            Return aFormaPagto.Select(Function(x) x.Split(":"c)(0)).ToArray
        End Get
    End Property
    Public Shared ReadOnly Property aFormaPagamentoNum As Integer()
        Get
            Return aFormaPagto.Select(Function(x) CInt(Val(x))).ToArray
        End Get
    End Property
    Public Shared ReadOnly Property aFormaPagamentoTam As Integer()
        Get
            Return aFormaPagto.Select(Function(x) If(x.Contains(":"), CInt(Val(x.Split(":"c)(1))), 32767)).ToArray
        End Get
    End Property

    ''' <summary>Number words of FExtenso: one line per group, per hundred, ten and unit.</summary>
    Public Shared wpMilhar As String = Join({"trilhão", "bilhão", "milhão", "mil", "", "centavo"}, vbNewLine)
    Public Shared wpMilhares As String = Join({"trilhões", "bilhões", "milhões", "mil", "", "centavos"}, vbNewLine)
    Public Shared wpCentenas As String = Join({"cento", "duzentos", "trezentos", "quatrocentos", "quinhentos", "seiscentos", "setecentos", "oitocentos", "novecentos"}, vbNewLine)
    Public Shared wpDezenas As String = Join({"dez", "vinte", "trinta", "quarenta", "cinquenta", "sessenta", "setenta", "oitenta", "noventa"}, vbNewLine)
    Public Shared wpUnidades As String = Join({"um", "dois", "três", "quatro", "cinco", "seis", "sete", "oito", "nove", "dez", "onze", "doze", "treze", "quatorze", "quinze", "dezesseis", "dezessete", "dezoito", "dezenove"}, vbNewLine)
#End Region

#Region "Grade e diálogos"
    Public Shared DvwCellYellow As New DataGridViewCellStyle
    Public Shared DvwCellYellowBlue As New DataGridViewCellStyle
    Public Shared DvwCellLightGreen As New DataGridViewCellStyle
    Public Shared DvwFocused As DataGridView
    Public Shared FrmFocused As Form
    ''' <summary>Column of the last list-view sort (FListView ColumnClick).</summary>
    Public Shared Colunaselecionada As Integer = -1
#End Region

#Region "Enumerações (valores gravados nas colunas)"
    ''' <summary>CrfSituacao.</summary>
    Public Enum ECrfSituacao
        EmAberto = 0
        Cancelada = 1
        Finalizada = 2
        Confirmada = 2
        Depositada = 3
        NaoFaturar = 4
        Faturada = 5
    End Enum

    ''' <summary>CrfFormaPagto (0 to 8, FRMCRFI5 letters "DDBBCWCCT").</summary>
    Public Enum ECrfFormaPagto
        Selecione = 0
        Dinheiro = 1
        Voucher = 2
        VoucherAvulso = 3
        Cartao = 4
        Wappa = 5
        Transbordo = 6
        EnviarBoleto = 7
        BoletoEletronico = 8
    End Enum

    ''' <summary>FEBRABAN bank numbers.</summary>
    Public Enum EBancoNumero
        DoBrasil = 1
        Santander = 33
        Cef = 104
        Bradesco = 237
        Itau = 341
        VivoZuum = 5258
        PayPaxx = 5305
    End Enum
    Public Enum EBanco
        Bradesco = EBancoNumero.Bradesco
        Itau = EBancoNumero.Itau
    End Enum

    ''' <summary>CldSituacao.</summary>
    Public Enum ECldSituacao
        Normal = 1
        Ativa = 1
        Ativo = 1
        Suspenso = 2
        Rescindido = 3
    End Enum

    ''' <summary>CldModeloFat.</summary>
    Public Enum ECldModeloFat
        SemCc = 0
        CcSemTotais = 1
        CcComTotais = 2
        UmCcPorPagina = 3
        UmCcPorFatura = 4
    End Enum

    ''' <summary>CldTipoDePrazo (2 day of month, 3 working days, 5 weekday: CLD.ProximoVencimento).</summary>
    Public Enum ECldTipoDePrazo
        Faturamento = 1
        DiaDoMes = 2
        DiasUteis = 3
        Recebimento = 4
        DiaDaSemana = 5
        AposOkPrevia = 6
    End Enum

    ''' <summary>DbtSituacao; 0 is the "all" entry of the combos.</summary>
    Public Enum EDbtSituacao
        Todas = 0
        EmAberto = 1
        Pago = 2
        Perda = 7
    End Enum

    ''' <summary>DptTpDepositante / CrfTpDepositante.</summary>
    Public Enum EDptTpDepositante
        Unidade = 1
        Conveniada = 2
    End Enum

    ''' <summary>MtrSituacao.</summary>
    Public Enum EMtrSituacao
        NaoVerificado = 0
        Ativo = 1
        QRT = 2
        Desligado = 3
    End Enum

    Public Enum EPessoa
        Fisica = 1
        Juridica = 2
    End Enum

    ''' <summary>StatusLeitura of the data classes: 0 no row read, 1 row read.</summary>
    Public Enum EStatusLeitura
        NaoEncontrado = 0
        Nok = 0
        Ok = 1
        Lido = 1
        LeituraOK = 1
    End Enum

    Public Enum eStatusRegistro
        Original = 0
        Adaptado = 1
    End Enum

    ''' <summary>CNAB 240 tipo de inscrição.</summary>
    Public Enum ETipoInscricao
        Cpf = 1
        Cnpj = 2
        PisPasepNit = 3
        Outros = 9
    End Enum

    ''' <summary>Payment method codes of the payables (TipoPix / forma de pagamento).</summary>
    Public Enum ETipoPixFormaPagamento
        C01Transferencia = 1
        C02DOC = 2
        C03TED = 3
        C04Boleto = 4
        C05ContaTributo = 5
        C06DARF = 6
        C08GPS = 8
        C20PixConta = 20
        C21PixCelular = 21
        C22PixEmail = 22
        C23PixCpfCnpj = 23
        C24PixAleatoria = 24
        C25PixQrCode = 25
    End Enum
#End Region

End Class

''' <summary>GrpTipo of the groups imported with the ledger (1 receipts, 2 payments, 99 investments).</summary>
Public Enum JalviRen_Tipo As Short
    Lançamento_vs_Grupo__Cadastro_do_Grupo__Próprio = 3
    Lançamento_vs_Grupo__Cadastro_do_Grupo__Contábil = 4
End Enum
