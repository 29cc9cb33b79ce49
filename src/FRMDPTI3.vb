' Declares the controls and the private working state of a partial Windows Forms form. The
' controls are Friend WithEvents fields, so any method in the class with a Handles clause on one
' of them receives that control's events, and assigning a new object to such a field moves those
' handlers to the new instance. The private fields below start at their type defaults: until code
' in the class assigns them, Boolean switches read False, numbers zero, Date fields Date.MinValue,
' and strings, arrays and object references Nothing.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRMDPTI3
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend access lets any class in the same assembly reach these controls directly, not only
    ''' the form's own code.
    ''' </summary>
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents StatusTxt As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents CrfKmTotalTxt As System.Windows.Forms.TextBox
    Friend WithEvents CrfDestinoTxt As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents CrfOrigemTxt As System.Windows.Forms.TextBox
    Friend WithEvents CrfUsuarioTxt As System.Windows.Forms.TextBox
    Friend WithEvents CldNomeTxt As System.Windows.Forms.TextBox
    Friend WithEvents CrfCcTxt As System.Windows.Forms.TextBox
    Friend WithEvents CrfMatriculaTxt As System.Windows.Forms.TextBox
    Friend WithEvents CrfTerminoTxt As System.Windows.Forms.TextBox
    Friend WithEvents CrfInicioTxt As System.Windows.Forms.TextBox
    Friend WithEvents CrfDataTxt As System.Windows.Forms.TextBox
    Friend WithEvents CrfPrefixoTxt As System.Windows.Forms.TextBox
    Friend WithEvents CrfVrCorridaTxt As System.Windows.Forms.TextBox
    Friend WithEvents CrfContratoTxt As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents CrfCcLbl As System.Windows.Forms.Label
    Friend WithEvents CrfMatriculaLbl As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents CrfQruTxt As System.Windows.Forms.TextBox
    Friend WithEvents CrfTipoQruTxt As System.Windows.Forms.TextBox
    Friend WithEvents BoletoPbx As System.Windows.Forms.PictureBox
    Friend WithEvents CrfExtraLbl As System.Windows.Forms.Label
    Friend WithEvents CrfExtra2Txt As System.Windows.Forms.TextBox
    Friend WithEvents CrfExtra1Txt As System.Windows.Forms.TextBox
    Friend WithEvents CrfVoucherLbl As System.Windows.Forms.Label
    Friend WithEvents CrfVoucherTxt As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Each DataGridView keeps its own rows, selection and current cell, so the grids on this form
    ''' do not share a row index.
    ''' </summary>
    Friend WithEvents DvwCorridas As System.Windows.Forms.DataGridView
    Friend WithEvents CrfPrestadorTxt As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PesquisarBtn As System.Windows.Forms.Button
    Friend WithEvents GravarBtn As System.Windows.Forms.Button
    Friend WithEvents ImagensPastaLocalBtn As System.Windows.Forms.Button
    Friend WithEvents ImagensEvraVexBtn As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CrfDepositoTxt As System.Windows.Forms.TextBox
    ''' <summary>
    ''' ShowDialog on either dialog returns a DialogResult, the same type as the wDialogResult field
    ''' declared further down.
    ''' </summary>
    Friend WithEvents Sfd As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Ofd As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SalvarBtn As System.Windows.Forms.Button
    Friend WithEvents GirarBtn As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CrfFaturaTxt As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CrfFormaPagtoCbx As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' From here the control types are written without the System.Windows.Forms qualifier, so they
    ''' resolve through an import of that namespace, not through the full names used above.
    ''' </summary>
    Friend WithEvents EmailBtn As Button
    Friend WithEvents AlterarFormaPagtoBtn As Button
    Friend WithEvents DesconsiderarImagemBtn As Button
    Friend WithEvents VoucherFisicoTxt As TextBox
    Friend WithEvents RecibosBtn As Button
    Friend WithEvents DvwRecibos As DataGridView
    ''' <summary>
    ''' A DateTimePicker's Value always carries a time of day along with the date, so a range built
    ''' from a pair of pickers includes that time unless only the Date part is taken.
    ''' </summary>
    Friend WithEvents DtDepositoDePkr As DateTimePicker
    Friend WithEvents NomeDepositanteTxt As TextBox
    Friend WithEvents DepositanteTxt As TextBox
    Friend WithEvents TpDepositanteCbx As ComboBox
    Friend WithEvents QrusTxt As TextBox
    Friend WithEvents CrfSituacaoTxt As TextBox
    Friend WithEvents GerarCorridaConveniadaChk As CheckBox
    Friend WithEvents DvwResumo As DataGridView
    Friend WithEvents DvwDepositos As DataGridView
    Friend WithEvents ResumoBtn As Button
    Friend WithEvents DtDepositoDeLbl As Label
    Friend WithEvents DtDepositoAteLbl As Label
    Friend WithEvents DtDepositoAtePkr As DateTimePicker
    Friend WithEvents PerfilCbx As ComboBox
    Friend WithEvents PagamentoLbl As Label
    Friend WithEvents PagamentoPkr As DateTimePicker
    Friend WithEvents PagamentoBtn As Button
    Friend WithEvents VrBrutoTxt As TextBox
    Friend WithEvents VrTaxaTxt As TextBox
    Friend WithEvents VrLiquidoTxt As TextBox
    Friend WithEvents VrBrutoLbl As Label
    Friend WithEvents VrTaxaLbl As Label
    Friend WithEvents VrLiquidoLbl As Label
    Friend WithEvents PcTaxaLbl As Label
    Friend WithEvents PcTaxaTxt As TextBox
    Friend WithEvents VrCreditoContaLbl As Label
    Friend WithEvents VrCreditoContaTxt As TextBox
    Friend WithEvents VrDinheiroLbl As Label
    Friend WithEvents VrDinheiroTxt As TextBox
    Friend WithEvents VrChequeLbl As Label
    Friend WithEvents VrChequeTxt As TextBox
    Friend WithEvents VrMensalidadeLbl As Label
    Friend WithEvents VrMensalidadeTxt As TextBox
    Friend WithEvents VrDescontoLbl As Label
    Friend WithEvents VrDescontoTxt As TextBox
    Friend WithEvents VrAcrescimoLbl As Label
    Friend WithEvents VrAcrescimoTxt As TextBox
    Friend WithEvents VrIrrfLbl As Label
    Friend WithEvents VrIrrfTxt As TextBox
    Friend WithEvents VrBoletoLbl As Label
    Friend WithEvents VrBoletoTxt As TextBox
    Friend WithEvents StatusPagamentoTxt As TextBox
    Friend WithEvents SemImagemBtn As Button

    Private D As Depositante
    Private P As Pagamento
    ''' <summary>
    ''' These Boolean switches stay False until assigned, so a feature guarded by one of them
    ''' remains off by default.
    ''' </summary>
    Private ExibirEscolhaDoMotoristaEntreAnteciparOuDepositar As Boolean
    Private wPerfilAntecipacao As Integer
    Private wPerfilDeposito As Integer
    Private wPerfilParcerias As Integer
    Private wPerfilConveniadas As Integer
    ''' <summary>
    ''' An array declared without bounds is Nothing until it is assigned or ReDim'd, so reading
    ''' aPerfil(0) before that raises a NullReferenceException.
    ''' </summary>
    Private aPerfil() As Integer
    Private wPastaImagens As String
    Private EvraVex As SqlServerDb
    Private aEvraVex() As String
    Private wTransbordoPrefixoProprio As String
    Private wTipoQruPadrao As Integer
    Private wViewComImagens As String
    ''' <summary>
    ''' Until assigned this holds Date.MinValue, so it compares earlier than any real date.
    ''' </summary>
    Private wUltimaImportacaoDeImagens As Date
    Private PodeImportarImagensDoEvraVex As Boolean
    Private PodeImportarImagensDePastaLocal As Boolean
    Private PodeAlterarFormaDePagamento As Boolean
    Private PermitirImportarDoEvraVex As Boolean
    Private PermitirImagensDeVoucherEletronico As Boolean
    Private PermitirIndicarDepositante As Boolean
    Private PodeGerarCorridasDeParceriasDeTransbordo As Boolean
    Private PodeGerarCorridasProprias As Boolean
    Private PodeAlterarPerfilDeTaxaDeCorridas As Boolean
    Private PodeGerarRecibosDePagamento As Boolean
    Private PodeVariarFormaDeLancamento As Boolean
    Private PodeFazerUploadDeImagemNaoEncontradaNaHospedagem As Boolean
    Private PodeAtualizarImagemNaWeb As Boolean
    ''' <summary>
    ''' Short holds -32768 to 32767; assigning a value outside that range raises an
    ''' OverflowException under the default overflow checking.
    ''' </summary>
    Private PrefixoDeTerceiros As Short
    Private PrefixoDeTerceirosNaRegiao As Short
    Private PrefixoDeTerceirosForaDaRegiao As Short
    Private PrazoMaximoCorridasConveniadas As Short
    ''' <summary>
    ''' The list starts as Nothing; calling Contains or Add on it before it is created with New
    ''' raises a NullReferenceException.
    ''' </summary>
    Private lContratosQueExigemVoucherFisico As List(Of String)
    Private wWhereContratosQueExigemVoucherFisico As String
    Private PesquisarNoPortal As Boolean
    Private wUrl As String
    Private wArquivoLocal As String
    Private wArquivoDestino As String
    ''' <summary>
    ''' The byte array holds no data until assigned, and its Length cannot be read while it is
    ''' Nothing.
    ''' </summary>
    Private aImagem() As Byte
    Private wDialogResult As DialogResult
    Private wSize As Size
    ''' <summary>
    ''' A Bitmap wraps a native GDI+ image, so each instance held in this field owns an unmanaged
    ''' handle until it is disposed.
    ''' </summary>
    Private wBitMap As Bitmap
    ''' <summary>
    ''' Point is a structure, so both corners start at (0, 0) and a rectangle built from them before
    ''' assignment has zero width and height.
    ''' </summary>
    Private wPointTopLeft As Point
    Private wPointBottomRight As Point
    Private ExecutarMouseClick As Boolean
    Private VerificarEmpresaPagadora As Boolean
    Private iRowIndexImagemExibida As Integer
    Private wPastaLixeira As String
    ''' <summary>
    ''' FileInfo caches Exists, Length and other attributes on first access, so after the file
    ''' changes on disk the same object reports stale values until Refresh is called.
    ''' </summary>
    Private wFileInfo As System.IO.FileInfo
    Private wSelect As String
    Private wUpdate As String
    Private wWhere As String
    Private wOrderBy As String
    Private wDsTransbordo As String
    ''' <summary>
    ''' Byte holds 0 to 255; for example, assigning 256 to wTpDepositante or wSituacao raises an
    ''' OverflowException, while 255 fits.
    ''' </summary>
    Private wTpDepositante As Byte
    Private wDepositante As Integer
    Private wPrestador As Integer
    Private wTipoQru As Short
    Private wNomeFantasiaTransbordo As String
    Private wQru As Integer
    Private wQrus As String
    Private wQrusImagens As String
    ''' <summary>
    ''' Long is 64-bit, so identifiers above Integer.MaxValue (2147483647) still fit here.
    ''' </summary>
    Private wId As Long
    Private wSituacao As Byte
    Private wStatus As String
    ''' <summary>
    ''' Like the other undimensioned arrays, aStatus is Nothing until filled, commonly from Split,
    ''' which returns one element per separated piece.
    ''' </summary>
    Private aStatus() As String
    Private wErros As String
    Private wAlertas As String
    Private wEmpresaPagadora As Integer
    ''' <summary>
    ''' Nothing until assigned; code indexing it must first check that it holds enough elements.
    ''' </summary>
    Private aQruTipoQru() As String
    Private PodeLiberarEletronicoSemImagem As Boolean
    Private ExibirValorDaCorrida As Boolean
    Private wWhereRecibos As String
    ''' <summary>
    ''' These clause strings start as Nothing, and with the &amp; operator Nothing behaves as an
    ''' empty string, so Nothing &amp; " AND x" yields " AND x".
    ''' </summary>
    Private wWhereCorridas As String

End Class
