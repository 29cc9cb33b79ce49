' Declares the controls and the form-wide state of FRMCRFC1, a Windows Forms form. Its controls
' are grids, combo boxes, date pickers, text boxes, check boxes, buttons, a picture box and
' labels. Every control field is Friend WithEvents, so handlers declared with Handles clauses in
' the class attach to whatever instance the field currently holds. The private fields keep values
' between events: strings named after query clauses, Boolean flags, totals, per-record values
' prefixed with w, and references of types MTR, CLD, CRF, DPT, PFI and SqlServerDb.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRMCRFC1
    Inherits System.Windows.Forms.Form

    'Contenedor de componentes requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend gives code anywhere in the assembly access to these controls. Because the fields are
    ''' WithEvents, assigning a new control to one moves its Handles-bound handlers to that control,
    ''' and assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents SairBtn As Button
    Friend WithEvents DvwResumo As DataGridView
    Friend WithEvents DvwQrus As DataGridView
    Friend WithEvents CampoCbx As ComboBox
    Friend WithEvents PesquisarBtn As Button
    Friend WithEvents DataDePkr As DateTimePicker
    Friend WithEvents DataAtePkr As DateTimePicker
    Friend WithEvents DataDeLbl As Label
    Friend WithEvents DataAteLbl As Label
    Friend WithEvents StatusTxt As TextBox
    Friend WithEvents SituacaoCbx As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents EmpresaCbx As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents FormaPagtoCbx As ComboBox
    Friend WithEvents DadosCorridaGbx As GroupBox
    Friend WithEvents GravarBtn As Button
    Friend WithEvents NovaFormaPagtoCbx As ComboBox
    Friend WithEvents NovoContratoTxt As TextBox
    Friend WithEvents NovoPrefixoTxt As TextBox
    Friend WithEvents NovaFormaPagtoLbl As Label
    Friend WithEvents NovoContratoLbl As Label
    Friend WithEvents NovoPrefixoLbl As Label
    Friend WithEvents AtualizarMatriculaChk As CheckBox
    Friend WithEvents QtaBtn As Button
    Friend WithEvents BoletoPbx As PictureBox
    Friend WithEvents VisualizarVoucherChk As CheckBox
    Friend WithEvents QrusSemValorChk As CheckBox
    Friend WithEvents NovoVoucherTxt As TextBox
    Friend WithEvents NovoVoucherLbl As Label
    Friend WithEvents ComissionadasBtn As Button
    Friend WithEvents NovoDestinoTxt As TextBox
    Friend WithEvents NovoDestinoLbl As Label
    Friend WithEvents NovaOrigemTxt As TextBox
    Friend WithEvents NovaOrigemLbl As Label
    Friend WithEvents NovoUsuarioTxt As TextBox
    Friend WithEvents NovoUsuarioLbl As Label
    Friend WithEvents NovaMatriculaTxt As TextBox
    Friend WithEvents NovaMatriculaLbl As Label
    Friend WithEvents NovoCcTxt As TextBox
    Friend WithEvents NovoCcLbl As Label
    Friend WithEvents NovoExtra1Txt As TextBox
    Friend WithEvents NovoExtra1Lbl As Label
    Friend WithEvents NovoExtra2Txt As TextBox
    Friend WithEvents NovoExtra2Lbl As Label
    Friend WithEvents NovoNomeTxt As TextBox
    Friend WithEvents NovoNomeLbl As Label
    Friend WithEvents NovoVrCorridaTxt As TextBox
    Friend WithEvents NovoVrCorridaLbl As Label
    Friend WithEvents QrusTxt As TextBox
    Friend WithEvents CorridaBoletoIdLbl As Label
    Friend WithEvents DvwQrusComissionadas As DataGridView
    Friend WithEvents ReativarCorridaBtn As Button
    Friend WithEvents NomeDepositanteTxt As TextBox
    Friend WithEvents DepositanteTxt As TextBox
    Friend WithEvents DepositanteLbl As Label
    Friend WithEvents NomePerfilTxt As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents DepositoTxt As TextBox
    Friend WithEvents DepositoLbl As Label
    Friend WithEvents LiberarDepositoTxt As TextBox
    Friend WithEvents ValoresQruBtn As Button
    Friend WithEvents ValoresMotBtn As Button
    Friend WithEvents QrusPorDepositoBtn As Button
    Friend WithEvents DvwQrusDepositos As DataGridView
    Friend WithEvents DvwResumoDepositos As DataGridView
    Friend WithEvents PerfilChk As CheckBox

    ''' <summary>
    ''' A class-level Dim is Private. String fields start as Nothing, not as an empty string, so
    ''' code that reads one before assigning it must allow for Nothing.
    ''' </summary>
    Dim wStyleResumo As String
    Dim SelectQrus As String
    ''' <summary>
    ''' Integer fields start at 0 until assigned.
    ''' </summary>
    Dim wTopAntesDas18 As Integer
    Dim wTopApardirDas18 As Integer
    Dim wTopAtual As Integer
    Dim wCampoSql As String
    ''' <summary>
    ''' A Byte only holds 0 to 255. With VB's default overflow checking, assigning 256 or -1 raises
    ''' an OverflowException instead of wrapping.
    ''' </summary>
    Dim iCampo As Byte
    Dim wCampoDvw As String
    Dim wTop As String
    Dim wWhere As String
    Dim wWhereResumo As String
    Dim wOrderBy As String
    Dim wStyle As String
    Dim wSelect As String
    Dim wSelectResumo As String
    Dim wSelectQrus As String
    ''' <summary>
    ''' Both totals start at 0. wValorTotal is Decimal, so summing 0.1 and 0.2 gives exactly 0.3,
    ''' with no binary rounding drift.
    ''' </summary>
    Dim wQuantTotal As Integer
    Dim wValorTotal As Decimal
    ''' <summary>
    ''' Every Boolean flag from here to the end of the class starts as False until code sets it.
    ''' </summary>
    Dim PodeAlterarValorDeCorridas As Boolean
    Dim PodeAlterarValorDeCorridasDeConveniadasSemTransbordo As Boolean
    Dim PodeAlterarValorDeCorridasDeConveniadasJaDepositadas As Boolean
    Dim PodeAlterarFormaDePagamento As Boolean
    Dim PodeAlterarQruPrefixoContratoFormaDePagamento As Boolean
    Dim PodeDebitarCreditarDiferencasDeCorridasJaFaturadas As Boolean
    Dim PodeCancelarCorridas As Boolean
    Dim PodeReativarCorridas As Boolean
    Dim PodeAlterarValorDeCorridaAtendidaPorMotoristaProprio As Boolean
    Dim ReativarCorridasComoEletronicoDepositado As Boolean
    Dim IgualarVrCorridaVrQruOrigem As Boolean

    ''' <summary>
    ''' This grid is declared without WithEvents, so a Handles clause cannot name it. Its events can
    ''' only be wired with AddHandler, and the field is Nothing until a grid is assigned.
    ''' </summary>
    Dim DvwFormaPagto As DataGridView
    Dim wWhereFormaPagto As String

    ''' <summary>
    ''' Object references start as Nothing, so member access before assignment throws a
    ''' NullReferenceException.
    ''' </summary>
    Dim cMTR As MTR
    Dim cCLD As CLD
    Dim cCRF As CRF
    Dim cDPT As DPT
    Dim cPFI As PFI
    ''' <summary>
    ''' cMtrDepositante and cCldDepositante are separate fields of the same types as cMTR and cCLD.
    ''' This lets two MTR objects and two CLD objects be held at once without overwriting each
    ''' other.
    ''' </summary>
    Dim cMtrDepositante As MTR
    Dim cCldDepositante As CLD


    Dim wRowIndex As Integer

    Dim wDvwResumoVisible As Boolean
    Dim wPrestador As Integer
    ''' <summary>
    ''' Int16 limits wTipoQru to -32768 through 32767.
    ''' </summary>
    Dim wTipoQru As Int16
    Dim wQru As Integer
    Dim wNovoPrefixo As Integer
    Dim wNovaUnidade As Integer
    Dim wNovoContrato As Integer
    ''' <summary>
    ''' wNovoVoucher is a 64-bit Long, so it holds values beyond the Integer range used by the
    ''' neighbouring fields.
    ''' </summary>
    Dim wNovoVoucher As Long
    Dim wNovaMatricula As String
    Dim wNovoCc As String
    Dim wNovoUsuario As String
    Dim wNovaOrigem As String
    Dim wNovoDestino As String
    Dim wNovoExtra1 As String
    Dim wNovoExtra2 As String
    ''' <summary>
    ''' These amounts are Decimal, which keeps them exact in base 10.
    ''' </summary>
    Dim wNovoVrCorrida As Decimal
    Dim wNovaFormaPagto As Integer
    Dim wNovoVrDescontoMot As Decimal
    Dim wNovoVrDescontoCli As Decimal


    Dim wUpdate As String
    Dim wAlteracoes As String


    Dim EvraVex As SqlServerDb
    Dim ConsultarEvraVex As Boolean

    Dim wStatus As String
    Dim wQruExibidaColumnIndex As Integer
    Dim wQruExibidaRowIndex As Integer
    Dim wImgSrc As String
    Dim PesquisarPorQruId As Boolean

    ''' <summary>
    ''' wOrdemDasColunasNaConsulta is an Int16, with the same -32768 to 32767 range as wTipoQru.
    ''' </summary>
    Dim wOrdemDasColunasNaConsulta As Int16
    Dim PesquisarComissionadas As Boolean

    Dim wComissionadasValorPorCorrida As Decimal

    Dim ImportarSolicitante As Boolean
    Dim PodeAlterarFaturarNaoFaturar As Boolean

    Dim wPrazoInicialParaConsultaEmDias As Integer
    Dim wQrusComObs As Integer

    Dim PodeAlterarValoresCorridasFaturar As Boolean
    ''' <summary>
    ''' An array declared with () and no bound is Nothing until an array is assigned. Reading its
    ''' Length or indexing it before then throws a NullReferenceException, so check it with
    ''' IsNothing or Is Nothing first.
    ''' </summary>
    Dim aContratosQuePermitemAlteracaoNoValorDasCorridas() As String
End Class
