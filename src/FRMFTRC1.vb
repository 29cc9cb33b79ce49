' Windows Forms designer half of a form that lists grids of records and options for PDF, e-mail,
' protocols and pending items, plus the form-wide state that the rest of the partial class works
' through. The many private fields carry values from one method to another, so methods that read
' them rely on others having assigned them first. The two read-only properties fetch the bank slip
' header and body templates from a database table on each access and turn the stored marker into
' line breaks.
Imports System.Data.SqlClient
Imports SolnoLor.FRMATF
Imports System.ServiceModel
Imports System.Text
Imports System.IO


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FRMFTRC1
    Inherits System.Windows.Forms.Form

    'Implementação do Component Designer gerada pelo Windows Form Designer.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so that handlers elsewhere in the class can attach to these grids and
    ''' checkboxes with a Handles clause; replacing a control instance moves those handlers to the
    ''' new one.
    ''' </summary>
    Friend WithEvents DvwPrevias As System.Windows.Forms.DataGridView
    Friend WithEvents ProtocolosChk As System.Windows.Forms.CheckBox
    Friend WithEvents CrfVoucherTxt As System.Windows.Forms.TextBox
    Friend WithEvents CrfVoucherLbl As System.Windows.Forms.Label
    Friend WithEvents DvwDft As System.Windows.Forms.DataGridView
    Friend WithEvents GerarPdfChk As System.Windows.Forms.CheckBox
    Friend WithEvents EnviarEmailChk As System.Windows.Forms.CheckBox
    Friend WithEvents DvwEmail As System.Windows.Forms.DataGridView
    Friend WithEvents PendentesChk As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Boolean fields start as False and Integer and Decimal fields start as 0 until assigned, so
    ''' reading any flag or total before setting it yields those defaults.
    ''' </summary>
    Private ModeloMB As Boolean
    Private wEmpresaDefault As Integer
    Private wFtrEmpresa As Integer
    ''' <summary>
    ''' String fields such as these start as Nothing, not as an empty string, so concatenating onto
    ''' them works but calling an instance method like Length on them throws until they are
    ''' assigned.
    ''' </summary>
    Private wWhere As String
    Private wWhereDeAte As String
    Private wOrderBy As String
    Private wSelect As String
    Private wInsert As String
    Private wUpdate As String
    Private wInsertUpdate As String
    Private wFtrContrato As Long
    Private wFtrFatura As Integer
    Private iFatura As Integer
    Private wFtrSituacao As EFtrSituacao
    Private wStatus As String
    Private cFTR As FTR
    Private cDBT As DBT
    Private cCLD As CLD
    Private cCldCobranca As CldCobranca
    Private wFtrFaturamento As String
    Private wFtrVencimento As String
    Private wFtrVrLiquido As Decimal
    Private wFtrQtBoletos As Integer
    Private wFtrVrEmpresa1 As Decimal
    Private wFtrVrEmpresa2 As Decimal
    Private wFtrVrConveniadas As Decimal
    Private wFtrPrevia As Boolean
    Private wFtrPcMulta As Decimal
    Private wFtrPcMora As Decimal
    Private wDbtNossoNumero As String
    ''' <summary>
    ''' Both dates default to DateTime.MinValue, so a range built from them before assignment covers
    ''' every date up to that minimum.
    ''' </summary>
    Private wFtrFaturamentoDe As DateTime
    Private wFtrFaturamentoAte As DateTime
    Private wDftHtml As String
    Private wDftHtmlQuant As Integer
    Private wCrfCc As String
    Private wCrfQru As String
    Private wCrfPrefixo As String
    Private wCrfBoleto As String
    Private wCrfUrl As String
    Private wCrfVoucher As String
    Private wCrfData As String
    Private wCrfInicio As String
    Private wCrfKmTotal As String
    Private wCrfOrigem As String
    Private wCrfDestino As String
    Private wCrfExtra1 As String
    Private wCrfExtra2 As String
    Private wCrfMatricula As String
    Private wCrfUsuario As String
    Private wCrfVrCorrida As String
    Private wCrfVrDescontoCli As Decimal
    Private tCrfVrDescontoCli As Decimal
    Private wOrigemDestino As String
    Private wImgSrc As String
    Private wLogo As String
    Private iCC As Integer
    Private wQuant As String
    Private wValor As String
    Private wCC As String
    Private wCrfRowIndex As Integer
    ''' <summary>
    ''' This block pairs with the wCrf fields above that share its names without the suffix, giving
    ''' a second, separate set of string values for each of those names.
    ''' </summary>
    Private wCrfEmitenteAnt As String
    Private wCrfTipoBolAnt As String
    Private wCrfBoletoAnt As String
    Private wCrfContratoAnt As String
    Private wCrfVrCorridaAnt As String
    Private wCrfPrestadorAnt As String
    Private wCrfTipoQruAnt As String
    Private wCrfQruAnt As String
    Private wCrfPrefixoAnt As String
    Private wCrfVoucherAnt As String
    Private wCrfDataAnt As String
    Private wCrfInicioAnt As String
    Private wCrfTerminoAnt As String
    Private wCrfKmTotalAnt As String
    Private wCrfMatriculaAnt As String
    Private wCrfCcAnt As String
    Private wCrfUsuarioAnt As String
    Private wCrfOrigemAnt As String
    Private wCrfDestinoAnt As String
    Private wCrfExtra1Ant As String
    Private wCrfExtra2Ant As String
    Private wCrfFormaPagto As Integer
    Private wPastaFaturas As String
    Private PrimeiraFatura As Boolean
    ''' <summary>
    ''' Each StringBuilder stays Nothing until it is created with New, so appending to it before
    ''' that throws a NullReferenceException.
    ''' </summary>
    Private FaturasHtml As StringBuilder
    Private FaturaHtml As String
    Private FaturaHtmlTitulo As String
    Private wFaturaHtml As String
    Private wQtFaturasHtml As Integer
    Private FaturasArquivoHtml As String
    Private FaturasArquivoPdf As String
    Private HeadHtml As String
    Private wHeadHtml As String
    Private ProtocolosHtml As StringBuilder
    Private wProtocoloHtml As String
    Private wQtProtocolosHtml As Integer
    Private ProtocolosArquivoHtml As String
    Private BoletosHtml As StringBuilder
    Private BoletoHtml As String
    Private wBoletoHtml As String
    Private wQtBoletosHtml As Integer
    Private BoletosArquivoHtml As String
    Private BoletosArquivoPdf As String
    Private BoletoHtmlTitulo As String
    Private ResumoHtml As String
    Private ResumoHtmlTitulo As String
    Private ResumosArquivoHtml As String
    Private CabCorridas As String
    Private wDet As String
    Private TotalCC As String
    Private wPaginaFinal As String
    Private wPagina As Integer
    Private wLinhas As Integer
    Private wCcAnterior As String
    Private wQuantFaturas As Integer
    Private wQuantBoletos As Integer
    Private wValorBoletos As Decimal
    Private wAlertas As String
    Private wErros As String
    Private BoletosAFaturarBtnEnabled As Boolean
    Private RetirarDaFaturaBtnEnabled As Boolean
    Private GravarBtnEnabled As Boolean
    Private PodeLiberarPrevia As Boolean
    Private PodeMarcarFaturaComoPrevia As Boolean
    Private PodeAdicionarVouchersEmFaturas As Boolean
    Private PodeRetirarVouchersDeFaturas As Boolean
    Private PodeCancelarFatura As Boolean
    Private wQtBoletosBancarios As Integer
    Private wQtPrevias As Integer
    Private wPreviaMaisAntiga As DateTime
    Private ParaImprimirBoletosBastaGerarRemessa As Boolean
    Private PodeRetirarCorridaDeFaturaAlterandoContrato As Boolean
    Private GerarEspelhoNf As Boolean
    ''' <summary>
    ''' The writer stays open across method calls through this field; text written to it may stay in
    ''' its buffer until it is flushed or closed.
    ''' </summary>
    Private SwNf As StreamWriter
    Private wQtEspelhos As Integer
    Private ArquivoNfHtml As String
    Private ArquivoNfBat As String
    Private UtilizarSolicitante As Boolean
    Private CabecalhoSoNaPrimeiraPagina As Boolean
    Private OmitirHorarioCorridas As Boolean
    Private PadraoLinkNfe As String
    Private ConstarPeriodoNaFatura As Boolean
    Private VisualizarVouchersPhp As String
    Private DownloadExcelPhp As String
    Private BoletosAFaturarIndependenteDaData As Boolean
    Private DemonstrarAcrescimentosDeducoesNoTotal As Boolean
    ''' <summary>
    ''' Arrays declared without bounds are Nothing until assigned or ReDim'd, so indexing or reading
    ''' their Length first throws.
    ''' </summary>
    Private aLinhasOrientacao() As String
    Private wCorridasPorPagina As Integer
    Private wOrientacao As String
    Private wContaRegistro As Integer
    Private wPcMoraDiferenciada As Decimal
    Private cCtaRegistro As CTA
    Private aFrmLoad() As String
    Private UtilizarFonteCiaItft As Boolean
    Private PodeRegistrarFaturaNaEvraVex As Boolean
    Private PodeCancelarFaturaNaEvraVex As Boolean
    Private cdFilial As String
    Private dsSenha As String
    Private wFaturamentoWebDe As DateTime
    Private wEndpointName As String
    Private wEndpointAddress As String
    Private IncluirNomesDestinatariosNoResumo As Boolean
    Private IncluirEmailsDestinatariosNoResumo As Boolean
    Private AssuntoEnvioFatura As String
    Private TextoEnvioFatura As String
    Private TextoEnvioFaturaConveniada As String
    Private AssinaturaEnvioFatura As String
    Private PodeEnviarEmailFaturas As Boolean
    Private UtilizarEmailPrincipalParaEnvioDeFaturas As Boolean
    Private wReplyToEmailFaturas As String
    ''' <summary>
    ''' A DialogResult field starts as DialogResult.None until a dialog result is stored in it.
    ''' </summary>
    Private PdfsOfdResult As DialogResult
    Private sbSoapXML As StringBuilder
    Private wObStatus As EvraVexFatura.ObStatus
    Private PrimeiraQuebraDePagina As Boolean
    Private wLinkNfFatura As String

    ''' <summary>
    ''' Bank slip templates, one slip per page: the same central HTML rows that FRMDBTC1 reads
    ''' ('Boleto 1 por página v001/header' and '/body' in JalviRen.dbo.TB_OCR).
    ''' </summary>
    Private ReadOnly Property BoletoClienteHeadHtml As String
        Get
            ' Each read of this property runs a new scalar query on the shared connection, with no
            ' caching, so repeated reads inside a loop hit the database each time. Replace swaps
            ' every "{0}" in the stored text for a CR-LF pair, so "a{0}b" comes back as "a", a
            ' line break, then "b". Because of that, "{0}" no longer remains for a later
            ' String.Format call to fill.
            Return FTexto(FSqlExecuteScalar("select OcrOcorrencia from JalviRen.dbo.TB_OCR where OcrTabela='HTML' and OcrChave='Boleto 1 por página v001/header'", JalviRenSql.Connection)).Replace("{0}", vbCrLf)
        End Get
    End Property
    ''' <summary>
    ''' Works the same way as the header property, with only the key's "/body" suffix differing. The
    ''' two are read separately, so any edit to the stored rows shows on the next access.
    ''' </summary>
    Private ReadOnly Property BoletoClienteBodyHtml As String
        Get
            Return FTexto(FSqlExecuteScalar("select OcrOcorrencia from JalviRen.dbo.TB_OCR where OcrTabela='HTML' and OcrChave='Boleto 1 por página v001/body'", JalviRenSql.Connection)).Replace("{0}", vbCrLf)
        End Get
    End Property

End Class
