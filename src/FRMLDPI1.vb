' Declares the fields of a Windows Forms form: three labels, two text boxes and a button as
' WithEvents controls, plus a large set of private state that the form's members share. That state
' includes query filters, permission flags, running counts and money totals, folder paths, one
' open reader and one open writer stream, image and geometry values, and one holder per Febraban
' remittance record kind. Each field starts at its type's default until code assigns it.
Imports System.IO
Imports System.Text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRMLDPI1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This is a designer-style container for components. It stays Nothing unless code assigns it,
    ''' so any use must check it first.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to these controls' events with Handles clauses. Reassigning
    ''' one of these fields moves those handlers from the old control to the new one.
    ''' </summary>
    Friend WithEvents ValorLbl As Label
    Friend WithEvents DataTxt As TextBox
    Friend WithEvents DataLbl As Label
    Friend WithEvents PedidoBtn As Button
    Friend WithEvents PedidoTxt As TextBox
    Friend WithEvents PedidoLbl As Label

    ''' <summary>
    ''' Long spans about ±9.22e18, far beyond Integer's limit of 2147483647.
    ''' </summary>
    Private wId As Long
    Private wCodigo As Long
    ''' <summary>
    ''' A 14-digit number such as 12345678901234 exceeds both Integer (2147483647) and UInt32
    ''' (4294967295) but fits in Long. Stored as a number, it keeps no leading zeros.
    ''' </summary>
    Private wCpfCnpj As Long
    Private wNome As String
    ''' <summary>
    ''' Arrays declared without bounds are Nothing until they are assigned or ReDim'd, so calling
    ''' UBound or indexing before then fails.
    ''' </summary>
    Private aWhere() As String
    Private cPFJ As PFJ
    ''' <summary>
    ''' UInt32 ranges from 0 to 4294967295. With integer overflow checks on, as is the Visual Basic
    ''' default, converting a negative value to it raises OverflowException.
    ''' </summary>
    Private wEmpresa As UInt32
    Private wEmpresaPesquisada As UInt32
    Private wCadastro As UInt32
    Private cPfjFavorecido As PFJ
    Private wPfjPrestador As Integer
    Private wDarfGpsHtml As String
    Private PrimeiroDarf As Boolean
    Private wEndereco As String
    ''' <summary>
    ''' This reader stays open across calls. Whichever code opens it must also close it.
    ''' </summary>
    Private sr As StreamReader
    Private wConta As UInt32
    Private wBanco As Integer
    Private iBanco As Integer
    Private wQtDepositos As Integer
    ''' <summary>
    ''' Money totals use Decimal, whose base-10 scale keeps cents exact: adding 0.10 three times
    ''' gives exactly 0.30, not a binary approximation.
    ''' </summary>
    Private wVrDepositos As Decimal
    Private SituacaoPesquisada As Integer
    Private ProcessarSomentePix As Boolean
    Private SomentePixPesquisado As Boolean
    Private SomentePix As Boolean
    ''' <summary>
    ''' Date fields start at Date.MinValue, so a search range that has not been set compares below
    ''' every real date.
    ''' </summary>
    Private DePesquisada As Date
    Private AtePesquisada As Date
    Private wWhereEmpresasMarcadasCom As String
    Private wWhereContasMarcadasCom As String
    ''' <summary>
    ''' Boolean flags start as False, so each of these permissions is off until code sets it.
    ''' </summary>
    Private PodeCreditarPix As Boolean
    Private PodeExcluirLancamentos As Boolean
    Private PodeLiberarIndicacaoDePagamento As Boolean
    Private PodeDebitarSaldoDevedor As Boolean
    Private PodeRealizarPagamentosTransferencias As Boolean
    Private PodeRealizarLancamentos As Boolean
    Private PodeRealizarOutros As Boolean
    Private PodeImportarPlanilhaDePagamentos As Boolean
    Private PodeGerarRemessa As Boolean
    Private PodeAtivarInativarCadastros As Boolean
    Private PodeIncluirPagamentosEletronicosVencidos As Boolean
    Private PodeProcessarPagamentosEmContasDeOutroCnpj As Boolean
    Private PodeAlterarDescricaoLancamentosExtrato As Boolean
    Private BradescoObrigarDvAgencia As Boolean
    Private wQuantOutros As Integer
    Private wValorOutros As Decimal
    Private wQuantLiberados As Integer
    Private wValorLiberados As Decimal
    Private iRowIndex As Integer
    Private wOperacao As String
    Private wLancamento As Integer
    Private wLancamentoExibido As Integer
    Private wPagoEm As Date
    Private wValor As Decimal
    Private wSituacao As Integer
    Private wObs As String
    Private wLancamentos As String
    Private wInsert As String
    Private wUpdate As String
    Private wDelete As String
    ''' <summary>
    ''' StreamWriter buffers by default, so text written here reaches the file only on Flush or
    ''' Close.
    ''' </summary>
    Private RemessaSw As StreamWriter
    Private ArquivoRemessa As String
    Private aQuantValor() As String
    Private aParametros() As String
    Private PastaRemessas As String
    Private PastaDarfGps As String
    Private PastaNfPrestadores As String
    Private wQtRejeitados As Integer
    Private wQtRejeitadosLiberar As Integer
    Private wQtRejeitadosExcluir As Integer
    Private wRejeitados As String
    Private wOcorrencias As String
    Private wCampoResumo As String
    Private wCampoOrderBy As String
    Private wStatus As String
    Private aStatus As String()
    Private aEletronicoPagar As String()
    Private wCampoQru As String
    Private EmailComHorarioNasCorridas As Boolean
    Private OmitirNumeroDeContrato As Boolean
    Private wPrazoParaInformarPagamento As Integer
    Private wPrazoParaPagamento As Integer
    Private wTituloReciboEmail As String
    Private EnvioDeEmail As Boolean
    Private ConfirmacaoParaPagamentoIndividualDeBoleteiro As Boolean
    Private aHistoricos As String()
    Private wSituacaoNovosPagamentos As Integer
    Private wContaIdWhere As String
    Private wGrupo As Integer
    Private wGrupoWhere As String
    Private wCodigoBarra4TxtSizeWidth As Integer
    Private wVrMinimoDarf As Decimal
    Private aDarfGpsCodigos As String()
    Private iDarfGpsCodigos As Integer
    Private aDarfGpsTipos As String()
    Private aDarfDados As String()
    Private wTipoDeGuia As String
    Private wCodigoReceita As Integer
    Private wHistorico As Integer
    Private wTamanhoDarf As Integer
    Private ComLeituraOptica As Boolean
    Private wLeituraOptica As String
    Private wDialogResult As DialogResult
    Private wCodigoBarra1TxtName As String
    Private aTipoAplicacao As String()
    Private PesquisarTodos As Boolean
    Private wRegistro As String
    Private wQtPorPagina As Integer
    Private wBancoPreferencial As Integer
    Private aCpfCnpjContaId As String()
    Private aObjetos As Object()
    Private aObjetosHabilitados As String()
    Private aCamposDvwSql As String()
    Private iPesquisa As Integer
    Private aImpressaoDvw As String()
    Private GravarGrupoIdEmLdpGrupoIdContabil As Boolean
    Private PodeAnexarDocumentos As Boolean
    Private PodeDescartarDocumentos As Boolean
    Private UtilizarCreditoDebitoNoCabecalhoDoExtrato As Boolean
    Private wPfjGrupoContas As String
    Private SincronizarTabelas As Boolean
    Private wExtratoDe As Date
    Private wExtratoAte As Date
    Private PodeGerarRelatConfDeTerceiros As Boolean
    Private wRelatConfLogin As String
    ''' <summary>
    ''' This stays Nothing until a StringBuilder is constructed, so appending before that fails.
    ''' </summary>
    Private sbHtml As StringBuilder
    Private HabilitarDadosDePedido As Boolean
    Private UtilizarOcorrenciasPadronizadas As Boolean
    Private aFI As FileInfo()
    Private RelacaoDeTotaisLiquidos As Boolean
    Private wReferente As String
    Private wMesAno As Date
    ''' <summary>
    ''' Size, Point and Rectangle are structures, so these fields start at zero and are copied on
    ''' assignment rather than shared.
    ''' </summary>
    Private wSize As Size
    ''' <summary>
    ''' Bitmap is IDisposable, so whichever code holds it decides when the image memory is released.
    ''' </summary>
    Private wBitMap As Bitmap
    Private wPointTopLeft As Point
    Private wPointBottomRight As Point
    Private controlRectangle As Rectangle
    Private startPoint As Point
    Private wBlankHtml As String
    ''' <summary>
    ''' There is one holder per Febraban remittance record kind: file header and trailer, batch
    ''' header and trailer, and detail segments A, B, J, J52, N, N1 to N4 and O. Segments A and B
    ''' come from a bank-specific namespace.
    ''' </summary>
    Private wHeaderArquivo As Pagamentos.Febraban.HeaderArquivo
    Private wHeaderLote As Pagamentos.Febraban.HeaderLote
    Private wSegmentoA341 As Pagamentos.Itau.SegmentoA
    Private wSegmentoB341 As Pagamentos.Itau.SegmentoB
    Private wSegmentoJ As Pagamentos.Febraban.SegmentoJ
    Private wSegmentoJ52 As Pagamentos.Febraban.SegmentoJ52
    Private wSegmentoN As Pagamentos.Febraban.SegmentoN_TributosSemCodigoDeBarras
    Private wSegmentoN1_GPS As Pagamentos.Febraban.SegmentoN1_GPS
    Private wSegmentoN2_DARF As Pagamentos.Febraban.SegmentoN2_DARF
    Private wSegmentoN3_SIMPLES As Pagamentos.Febraban.SegmentoN3_SIMPLES
    Private wSegmentoN4_GARE As Pagamentos.Febraban.SegmentoN4_GARE
    Private wSegmentoO As Pagamentos.Febraban.SegmentoO_ContasTributosComCodigoDeBarras
    Private wTrailerLote As Pagamentos.Febraban.TrailerLote
    Private wTrailerArquivo As Pagamentos.Febraban.TrailerArquivo

    ''' <summary>
    ''' Dim at class level declares Private fields, so these four counters have the same access as
    ''' the fields above and start at 0.
    ''' </summary>
    Dim wAtualizacoesCLD As Integer
    Dim wAtualizacoesMTR As Integer
    Dim wAtualizacoesCTA As Integer
    Dim wAtualizacoes As Integer

End Class
