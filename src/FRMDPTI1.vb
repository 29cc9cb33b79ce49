' Holds the form-level state of a designer-generated Windows Forms partial class; only field
' declarations appear here, so whatever logic exists elsewhere in the class reads and writes these
' fields rather than passing values between calls. The fields group by prefix: wCrf strings, wQru
' fields of numeric, date-text and enum types with largely the same suffixes, wCrf…Ant strings for
' fourteen of the wCrf names, many Boolean flags, and strings whose names mark them as Where or
' Update fragments. Four members are Public Shared, so one value is kept for the whole application
' domain instead of one per form instance.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml.XPath
Imports DinkToPdf
Imports DinkToPdf.Contracts
Imports SolnoLor.WappaJalviRen
Imports QRCoder
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FRMDPTI1
    Inherits System.Windows.Forms.Form

    'Obrigatória para o Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared with no initializer, so it starts at the zero member value of EOperacao until
    ''' something assigns it.
    ''' </summary>
    Dim wOperacao As EOperacao
    ''' <summary>
    ''' The unsigned types cannot hold negatives, so converting a negative value into wDepositante,
    ''' wMatricula and the like raises an OverflowException under VB's default integer checks. The
    ''' String fields here start as Nothing, not as an empty string.
    ''' </summary>
    Dim wDepositante As ULong, wMatricula As UInteger, wTipoUnidade As UShort, wPessoa As UShort, wCpfCnpj As ULong, wNome As String,
        wTipoConta As UShort, wSituacao As UShort, wQtBoletosInf As UInteger, wVrBoletosInf As Decimal, wQtWappaInf As UInteger, wVrWappaInf As Decimal, wVrDepositoInf As Decimal,
        wAlerta As String, wErro As String,
        wWhereQrus As String, wInsertUpdate As String, wUpdateCrf As String
    ''' <summary>
    ''' Shared and public, so Gestor, GestorMaster and cCldCorrida can be read or set from other
    ''' code without a form instance, and a value set by one open form is seen by every other
    ''' instance.
    ''' </summary>
    Public Shared Gestor As Boolean, GestorMaster As Boolean,
        cCldCorrida As CLD
    ''' <summary>
    ''' The arrays are declared without bounds, so they stay Nothing until assigned, and indexing or
    ''' reading Length before then throws.
    ''' </summary>
    Dim aTpDepositante() As String, aTpDepositanteLocation() As Point,
        wEmitenteAnt As Integer, aPastas() As String
    ''' <summary>
    ''' Holds a reference to one grid cell, not a copy of its value.
    ''' </summary>
    Dim wCell As DataGridViewCell
    Dim wTotalizarPor As ETotalizarPor
    Dim wDptDeposito As UInteger

    '------------Crf----------Variáveis para a Crf
    Dim wCrfPrestador As String, wCrfTipoQru As String, wCrfQru As String, wCrfQruId As String, wCrfIdSolicitacao As String, wCrfIdOperacao As String, wCrfEmitente As String, wCrfTipoBol As String,
        wCrfBoleto As String, wCrfEmpresa As String, wCrfUnidade As String, wCrfPrefixo As String, wCrfVeiculo As String, wCrfContrato As String, wCrfVrCorrida As String, wCrfTpOutros As String,
        wCrfVrOutros As String, wCrfVrDepositado As String, wCrfVoucher As String, wCrfData As String, wCrfInicio As String, wCrfTermino As String, wCrfMatricula As String, wCrfCc As String,
        wCrfUsuario As String, wCrfOrigem As String, wCrfDestino As String, wCrfExtra1 As String, wCrfExtra2 As String, wCrfKmTotal As String, wCrfDeposito As String, wCrfDtHrDeposito As String,
        wCrfUsuarioDep As String, wCrfFatura As String, wCrfRepasse As String, wCrfSituacao As String, wCrfVrTaxa As String, wCrfPcTaxa As String, wCrfId As String, wCrfFormaPagto As String

    ''' <summary>
    ''' Each field here has the same suffix as a wCrf field on the lines above, plus Ant. All are
    ''' String and start as Nothing, so comparing them with their wCrf partners before any
    ''' assignment compares against Nothing.
    ''' </summary>
    Dim wCrfPrefixoAnt As String, wCrfVoucherAnt As String, wCrfDataAnt As String, wCrfInicioAnt As String, wCrfTerminoAnt As String, wCrfKmTotalAnt As String, wCrfMatriculaAnt As String,
        wCrfCcAnt As String, wCrfUsuarioAnt As String, wCrfOrigemAnt As String, wCrfDestinoAnt As String, wCrfExtra1Ant As String, wCrfExtra2Ant As String, wCrfIdAnt As String
    ''' <summary>
    ''' wUltimoCodTransacao is a Long that starts at zero; the CRF and Wappa payment references
    ''' start as Nothing.
    ''' </summary>
    Dim CRFboleto As CRF, CRFcorrida As CRF, cWappaPagamentoSolicitacao As PagamentoSolicitacao, cWappaPagamento As Pagamento, wUltimoCodTransacao As Long

    '----------QRUs
    Dim wQruPrestadorAnt As Integer, wQruTipoQruAnt As Integer, wQruQruAnt As Integer, wQruQru As Integer, wQruQruId As Integer, wQruIdSolicitacao As Integer, wQruIdOperacao As Integer, wQruEmitente As Integer,
        wQruTipoBol As Int16, wQruBoleto As Int64, wQruEmpresa As Int16, wQruUnidade As Integer, wQruPrefixo As Integer, wQruVeiculo As Int16, wQruContrato As Integer,
        wQruTpOutros As Int16, wQruVrOutros As Decimal, wQruVrDepositado As Decimal, wQruVoucher As Int64, wQruData As String, wQruInicio As String, wQruTermino As String,
        wQruMatricula As String, wQruCc As String, wQruUsuario As String, wQruOrigem As String, wQruDestino As String, wQruExtra1 As String, wQruExtra2 As String, wQruKmTotal As Integer,
        wQruDeposito As Integer, wQruDtHrDeposito As String, wQruUsuarioDep As String, wQruFatura As Integer, wQruRepasse As Integer, wQruSituacao As ECrfSituacao, wQruVrTaxa As Decimal, wQruPcTaxa As Decimal,
        wQruFormaPagto As Integer, wQruRtDestino As Integer, wQruQruDestino As Integer, wQruId As Long
    Dim wCldEmpresa As Int16

    ''' <summary>
    ''' wPermitirUploadDeVouchers is a String kept next to the Boolean PermitirUploadDeVouchers; the
    ''' two are separate fields, and neither is derived from the other here.
    ''' </summary>
    Dim wPermitirUploadDeVouchers As String, PermitirUploadDeVouchers As Boolean, PodeAlterarNumeroDeBoleto As Boolean, PodePagarReceberMotoristas As Boolean, PodeLiberarPagamentoRd As Boolean,
        PodeLiberarRdComRappiWappa As Boolean, PodeLancarBoletosMesmoComSaldoNoRd As Boolean
    ''' <summary>
    ''' Public Shared like Gestor, so it is one value shared by every instance of the form.
    ''' </summary>
    Public Shared PodeLancarBoletos As Boolean
    Dim PodeRetirarBoletoDeRd As Boolean

    ''' <summary>
    ''' Both start at False and zero until assigned.
    ''' </summary>
    Dim RdComImagens As Boolean, wTamanhoMaximoImagem As Integer
    Dim PodeDepositarQruDeTerceiros As Boolean, QruDeTerceirosParaTodos As Boolean, PodeDepositarValorDivergente As Boolean, AceitarSolicitacaoWappaSemPagamento As Boolean,
        PodeExcluirImagensDeVouchers As Boolean, AssumirContratoDaQru As Boolean, NoDepositoSoAceitarOutrosContratosDoMesmoGrupo As Boolean,
        AlturaDaImagemDoVoucherNoRd As Integer, NaoAceitarNovosRds As Boolean
    Dim FaturarPorQualPeriodo As String,
        SituacaoBoleto As ECrfSituacao, SituacaoQru As ECrfSituacao, StatusSql As String
    ''' <summary>
    ''' aIdTransbordoDesconsiderar, aContratosDiferenciados and aFormaPagtoDiferenciados are
    ''' unbounded String arrays that stay Nothing until filled.
    ''' </summary>
    Dim wVrAlerta As Decimal, wVrSaldoRd As Decimal, wRdPrefixo As String, aIdTransbordoDesconsiderar() As String, wPrazoGestor As Integer,
        wPrazoUnidades As Integer, wPrazoConveniadas As Integer, PodeDepositarCorridasAposPrazo As Boolean, PodeIndicarVencimentoDosRDs As Boolean, PodeCreditarDebitarNoDeposito As Boolean,
        PodeInformarContratoDiferenteDaQru As Boolean, SolicitarPlacaNoDeposito As Boolean, AvisarFaltaDeFotoNoDeposito As Boolean, wRdComPerfilDiferenciado As String,
        wNomePerfilDiferenciado As String, wPerfilDiferenciado As Integer, aContratosDiferenciados() As String, aFormaPagtoDiferenciados() As String, PodeInformarValorDiferenciado As Boolean,
        SoAceitarContratosDaMesmaEmpresa As Boolean, EnviarEmailParaUnidade As Boolean, wModeloReciboMatricial As Integer
    ''' <summary>
    ''' sw holds a StreamWriter reference; the object it points to is disposable, so whichever code
    ''' opens it must close it.
    ''' </summary>
    Dim sw As StreamWriter, wQtRecibos As Integer, ArquivoTxt As String, aEspacamentoLinhasMargem() As String, wEspacamento As Integer, wLinhas As Integer, wMargem As Integer,
        wPrazoConsultaRd As Integer, SemFotoTexto As String, SemFotoCor As Color, wTributos As Integer, aEletronicoPagar() As String, EletronicoImportacaoRecente As Boolean,
        PodePagarBoletos As Boolean, PodePagarAvulsos As Boolean, PodePagarEletronicos As Boolean, PodeFazerDepositoEletronicoDeMotoristas As Boolean,
        PodeBloquearEletronicos As Boolean, PodeDesbloquearEletronicos As Boolean, EletronicoUltimaImportacao As Date, wEletronicoPrazoMaximoParaPagamento As Integer,
        Conveniadas1DepositoPorContrato As Boolean, wEletronicoPrefixoConveniada As Integer,
        wEletronicoDesconsiderarTransbordoParaTerceiros As String

    ''' <summary>
    ''' Like the other flags, these Booleans start at False and PrazoVencimentoRd starts at zero.
    ''' </summary>
    Dim BloquearGeracaoDeFaturasParaContratosSemPrestador As Boolean, PodeEnviarMultiplosRecibosPorEmail As Boolean,
        aInformarVencimentoRdPrazo() As String, PrazoVencimentoRd As Integer,
        OcultarTaxa As Boolean, AssumirAcumuladoAoLiberarRd As Boolean, PodeIndicarNumeroDaFaturaASerGerada As Boolean,
        PodeAlterarVencimentoDeDepositos As Boolean, EletronicoNaoPagarSeHouverDebito As Boolean
    Dim wExcluirCorridasDeTerceirosAtendidasPorTerceiros As String

    Dim wPermitirAlterarRdSeSelectRetornarTrue As String, lPerfilNome As List(Of String), lPerfil As List(Of String),
        EletronicoIndicarEmpresaPagadora As Boolean, wNaoAlterarPerfilContratos As String

    '-----------Eletrônico----
    Dim wEletronicoWhere As String, wEletronicoWhereFormaPagto As String, wEletronicoWhereContratos, wEletronicoWherePrefixos, wEletronicoWherePerfil, wEletronicoWhereEmpresa As String,
        wEletronicoRowIndexPesquisado As Integer, aCorridas() As Decimal, wEletronicoUpdateCrf As String, wEletronicoUpdateCrfWhere As String
End Class
