' Declares the controls of a Windows Forms window together with the private fields its methods
' share as state between calls. Each control field is Friend and WithEvents, so any method of the
' class can subscribe to its events with a Handles clause. Assigning a new control to such a field
' moves those subscriptions to the new control. The plain Dim fields keep their values for the
' life of the form instance, so a value one handler sets is what the next handler reads. Nothing
' is initialized here: strings, arrays, lists and streams begin as Nothing, numbers at zero and
' Booleans at False.
Imports System.ComponentModel
Imports System.IO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRMLDPI4
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend access makes these grids reachable from any code in the same assembly, not only from
    ''' this form.
    ''' </summary>
    Friend WithEvents DvwContas As System.Windows.Forms.DataGridView
    Friend WithEvents DvwLancamentos As System.Windows.Forms.DataGridView
    Friend WithEvents DvwGrupos As System.Windows.Forms.DataGridView
    Friend WithEvents ImportarBtn As System.Windows.Forms.Button
    Friend WithEvents Ofd As System.Windows.Forms.OpenFileDialog
    Friend WithEvents StatusTxt As System.Windows.Forms.TextBox
    Friend WithEvents FecharLbl As System.Windows.Forms.Label
    Friend WithEvents FecharPkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents DvwSintetico As System.Windows.Forms.DataGridView
    Friend WithEvents EmpresasCbx As System.Windows.Forms.ComboBox
    Friend WithEvents ImprimirBtn As System.Windows.Forms.Button
    Friend WithEvents AnaliticoBtn As System.Windows.Forms.Button
    Friend WithEvents DvwAnalitico As System.Windows.Forms.DataGridView
    Friend WithEvents DataAtePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents FechamentoBtn As System.Windows.Forms.Button
    Friend WithEvents DetalharSomenteUltimoFechamentoChk As System.Windows.Forms.CheckBox
    Friend WithEvents AdmChk As System.Windows.Forms.CheckBox
    Friend WithEvents DvwExtrato As System.Windows.Forms.DataGridView
    Friend WithEvents ExtratoBtn As System.Windows.Forms.Button
    Friend WithEvents SinteticoBtn As System.Windows.Forms.Button
    Friend WithEvents DvwFavorecido As System.Windows.Forms.DataGridView
    Friend WithEvents DataDePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents DataAteLbl As System.Windows.Forms.Label
    Friend WithEvents DataDeLbl As System.Windows.Forms.Label
    Friend WithEvents FavorecidoLbl As System.Windows.Forms.Label
    Friend WithEvents FavorecidoTxt As System.Windows.Forms.TextBox
    Friend WithEvents PesquisarBtn As System.Windows.Forms.Button
    Friend WithEvents NrFechamentoCbx As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' These short type names resolve only because System.Windows.Forms is imported at project
    ''' level, since this file imports only ComponentModel and IO.
    ''' </summary>
    Friend WithEvents FechamentoPrevioChk As CheckBox
    Friend WithEvents ClassificarPnl As Panel
    Friend WithEvents ClassificadosRdb As RadioButton
    Friend WithEvents ClassificarRdb As RadioButton
    Friend WithEvents TodosRdb As RadioButton
    Friend WithEvents EmpresasFavorecidosGbx As Panel
    Friend WithEvents FavorecidosRdb As RadioButton
    Friend WithEvents EmpresasRdb As RadioButton
    Friend WithEvents ContasFavorecidosLbl As Label
    Friend WithEvents IncluirNoFechamentoBtn As Button
    Friend WithEvents RetirarDoFechamentoBtn As Button
    Friend WithEvents ExcluirLancamentoBtn As Button

    ''' <summary>
    ''' Class-level Dim fields are Private and persist between event handlers, so code that reads
    ''' them cannot assume they were reset after an earlier run.
    ''' </summary>
    Dim wHistoricosNaoClassificar As String
    Dim wFavorecido As String
    Dim wWhereFavorecido As String
    ''' <summary>
    ''' Like lWhereGrupo and lWhereSubGrupo, this list starts as Nothing. It must be assigned a New
    ''' List before Add or a For Each, or a NullReferenceException is thrown.
    ''' </summary>
    Dim lEmpresas As List(Of String)
    ''' <summary>
    ''' The array stays Nothing until it is assigned, so its Length cannot be read before then.
    ''' </summary>
    Dim aNrFechamento As String()
    Dim wContaId As Integer
    Dim wLdpEmpresa As Integer
    Dim wTitular As String
    Dim wDataDe As DateTime
    ''' <summary>
    ''' A single trailing As clause gives both names the String type.
    ''' </summary>
    Dim wSelect, wWhere As String
    Dim wLancamento As Integer
    Dim wGrupoIdContabil As Integer
    ''' <summary>
    ''' All the Pode flags start as False, so each permission stays off until code sets it to True.
    ''' </summary>
    Dim PodeAlterarClassificacao As Boolean
    Dim PodeAlterarDescricao As Boolean
    Dim PodeExcluirAdm As Boolean
    Dim PodeExcluirLancamentos As Boolean
    Dim PodeFecharMesParcial As Boolean
    Dim PodeIncluirExcluirLancamentosDoFechamento As Boolean
    Dim PodeRealizarFechamento As Boolean
    Dim wStatus As String
    Dim wEmpresa As Integer
    Dim wTituloTaxaAdm As String
    Dim wTitulo As String
    ''' <summary>
    ''' These Decimal totals start at 0D and keep accumulating across calls unless they are reset
    ''' before a new sum.
    ''' </summary>
    Dim wTotalDaConta As Decimal
    Dim wTotalAnterior As Decimal
    Dim wTotalAcumulado As Decimal
    Dim wBaseCalculoAdm As Decimal
    Dim wTotalExclusaoAdm As Decimal
    Dim wTaxaAdministracao As Decimal
    Dim wValorAdministracao As Decimal
    Dim wTituloRelatoriosEmpresa As String
    Dim wTituloRelatorio As String
    Dim wNrFechamento As Integer
    Dim wDvwName As String
    ''' <summary>
    ''' Until it is assigned, this holds Date.MinValue, so date comparisons against it succeed
    ''' trivially.
    ''' </summary>
    Dim wDataUltimoLancamento As Date
    Dim wWhereGrupoZero As String
    Dim wWhereGrupo As String
    Dim lWhereGrupo As List(Of Integer)
    Dim wWhereSubGrupoZero As String
    Dim wWhereSubGrupo As String
    Dim lWhereSubGrupo As List(Of Integer)
    Dim wSaldo As Decimal
    ''' <summary>
    ''' Held as fields, an opened StreamReader or StreamWriter keeps its file handle across method
    ''' calls until Close or Dispose runs on it.
    ''' </summary>
    Dim fi As FileInfo
    Dim sr As StreamReader
    Dim sw As StreamWriter
    Dim wDPRC As String
    Dim wLan As String
    Dim wCon As String
    Dim wObr As String
    Dim wCta As String
    Dim wMes As String
    Dim wAno As String
    Dim wDat As String
    Dim wCdh As String
    Dim wHis As String
    Dim wChi As String
    Dim wHif As String
    Dim wDeb As String
    Dim wCre As String
    Dim wAdm As String
    Dim wGru As String
    Dim wSgr As String
    Dim wPed As String
    Dim wAdi As String
    Dim wTip As String
    Dim wCas As String
    ''' <summary>
    ''' The counters start at 0 and are not cleared automatically between runs.
    ''' </summary>
    Dim wRegistro As Integer
    Dim wRegistroInicial As Integer
    Dim sRegistroInicial As String
    Dim wPergunta As String
    Dim wResposta As String
    Dim wIncluidos As Integer
    Dim wAlterados As Integer
    Dim wDesconsiderados As Integer
    Dim wComErro As Integer
    Dim AlertarInexistenciaDeLancamentos As Boolean
    Dim wArquivoComOsErros As String
    Dim ImpressaoPersonalizada As Boolean
    Dim UsarFontCourier As Boolean
    Dim wArquivoImp As String
    Dim wArquivoBat As String
    Dim wConteudoBat As String
    ''' <summary>
    ''' As with wSelect and wWhere, the one As clause makes all three names Integer.
    ''' </summary>
    Dim wPagina, wLinha, wLinhasPorPagina As Integer
    Dim aTituloBalanceteAnalitico As String()
    Dim wWhereEmpresasMarcadasCom As String
    Dim wQtLancamentos As Integer
    Dim wHtml As String
    Dim wWhereContasMarcadasCom As String
    Dim wEmpresasOrderBy As String
    Dim PrimeiroFechamento As Boolean
End Class
