' Declares the controls of a designer-generated Windows form: buttons, text boxes, grids, date
' pickers, check boxes, radio buttons, combo boxes, a group box and a progress bar. It also
' declares the form-level variables that hold working state, such as prefix lists and ranges, SQL
' clause strings, error and total counters, dates, decimal amounts, an output writer, and
' references to CTA, MTR, FTM, DBT, DDB and HTR objects. None of these variables is initialized
' here, so each starts as Nothing, zero, False or the default Date until code assigns it.
Imports iText.Kernel
Imports System.Data.SqlClient
Imports System.IO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRMDBTI1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control is Friend WithEvents, so any procedure declared with a Handles clause on it is
    ''' attached when an instance is assigned to the field. Assigning a new instance moves those
    ''' handlers to it, and assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PrefixosTxt As System.Windows.Forms.TextBox
    Friend WithEvents PesquisarBtn As System.Windows.Forms.Button
    Friend WithEvents DvwMotoristas As System.Windows.Forms.DataGridView
    Friend WithEvents StatusTxt As System.Windows.Forms.TextBox
    Friend WithEvents EmpresaCbx As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DvwResumo As System.Windows.Forms.DataGridView
    Friend WithEvents DvwPrecos As System.Windows.Forms.DataGridView
    Friend WithEvents EmpresaLbl As System.Windows.Forms.Label
    Friend WithEvents PrecosTxt As System.Windows.Forms.TextBox
    Friend WithEvents PrevisaoTxt As System.Windows.Forms.TextBox
    Friend WithEvents AtualizarLancamentosBtn As System.Windows.Forms.Button
    Friend WithEvents TodosBtn As System.Windows.Forms.Button
    Friend WithEvents DvwLancamentos As System.Windows.Forms.DataGridView
    Friend WithEvents LancamentosTxt As System.Windows.Forms.TextBox
    Friend WithEvents MotoristasTxt As System.Windows.Forms.TextBox
    Friend WithEvents Pgb As System.Windows.Forms.ProgressBar
    Friend WithEvents GerarMensalidadesBtn As System.Windows.Forms.Button
    Friend WithEvents ErrosTxt As System.Windows.Forms.TextBox
    Friend WithEvents VenctoMensalidadePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents DiasTxt As System.Windows.Forms.TextBox
    Friend WithEvents DebitoAvulsoGbx As System.Windows.Forms.GroupBox
    Friend WithEvents GravarValoresAvulsosBtn As System.Windows.Forms.Button
    Friend WithEvents DescricaoAvulsaTxt As System.Windows.Forms.TextBox
    Friend WithEvents ParcelaAvulsaTxt As System.Windows.Forms.TextBox
    Friend WithEvents ValorAvulsoTxt As System.Windows.Forms.TextBox
    Friend WithEvents VencimentoAvulsoPkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents PrefixosAvulsosTxt As System.Windows.Forms.TextBox
    Friend WithEvents CompetenciaAvulsaTxt As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents DiasAvulsosTxt As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents AvulsoMensalBtn As System.Windows.Forms.Button
    Friend WithEvents GerarDebitosAvulsosBtn As System.Windows.Forms.Button
    Friend WithEvents HistoricoCbx As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents AvancarMesChk As System.Windows.Forms.CheckBox
    Friend WithEvents MensalChk As System.Windows.Forms.CheckBox
    Friend WithEvents QuinzenalChk As System.Windows.Forms.CheckBox
    Friend WithEvents SemanalChk As System.Windows.Forms.CheckBox
    Friend WithEvents PeriodoLbl As System.Windows.Forms.Label
    Friend WithEvents TabelaMensalidadeLbl As System.Windows.Forms.Label
    Friend WithEvents TabelaMensalidadeCbx As System.Windows.Forms.ComboBox
    Friend WithEvents ImprimirBoletosBtn As System.Windows.Forms.Button
    Friend WithEvents GerarMensalidadesRdb As System.Windows.Forms.RadioButton
    Friend WithEvents GerarDebitosAvulsosRdb As System.Windows.Forms.RadioButton
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents PeriodoDeLbl As System.Windows.Forms.Label
    Friend WithEvents PeriodoDePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents PeriodoAteLbl As System.Windows.Forms.Label
    Friend WithEvents PeriodoAtePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents CompetenciaPkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents CompetenciaLbl As System.Windows.Forms.Label
    Friend WithEvents ContaCbx As System.Windows.Forms.ComboBox
    Friend WithEvents DvwMensalidade As System.Windows.Forms.DataGridView

    ''' <summary>
    ''' A Dim at class level is Private to the form, so these variables are shared by every method
    ''' of the form and keep their values between events.
    ''' </summary>
    Dim lConta As List(Of Integer)
    Dim aPrefixos() As String
    Dim aPrefixosIF() As String
    ''' <summary>
    ''' UInt16 holds only 0 to 65535. For example, converting a prefix of 70000 into one of these
    ''' fields throws an OverflowException, and so does a negative prefix.
    ''' </summary>
    Dim wPrefixo, wPrefixoI, wPrefixoF As UInt16
    Dim wPrefixos, wExcetoPrefixos, PrefixosIncorretos As String
    Dim wWhere, wWhereParcerias, wOrderBy As String
    Dim PodeAlterarValoresMensalidades As Boolean
    Dim wExecutar As String
    Dim wQtErros, wQtTotal As Integer
    Dim wVrTotal As Decimal
    ''' <summary>
    ''' Short holds only -32768 to 32767. A company or table code of 40000 therefore overflows when
    ''' converted into these fields.
    ''' </summary>
    Dim wEmpresa, wTabela As Short
    Dim wDia, wHistorico As Integer
    Dim wTipo As String
    Dim wNumero As Integer
    Dim wVencimento As Date
    ''' <summary>
    ''' The server date and time are kept as a String rather than a Date, so no date arithmetic or
    ''' comparison applies to this value until it is parsed.
    ''' </summary>
    Dim wDataHoraServidor As String
    Dim wMatricula As Integer
    Dim wMatriculas As String
    Dim wSelect As String
    Dim wUpdate As String
    Dim wStatus As String
    Dim wCdbSelect As String

    Dim MatriculaAnterior As Integer
    Dim wMesAnoAnterior, wMesAnoAtual, wMesAnoPosterior As String
    Dim wMesAnterior, wAnoAnterior, wMesPosterior, wAnoPosterior As Integer
    ''' <summary>
    ''' Decimal is used for money so that sums and discounts keep exact base-10 cents. For example,
    ''' 0.1 added to 0.2 gives exactly 0.3, with no binary rounding drift.
    ''' </summary>
    Dim wVrMensalidade, wPcDesconto, wVrDesconto, wVrPgtoEmDia, wVrSistemaOriginal As Decimal
    Dim wVrTarifaBancaria As Decimal
    Dim Somar As Boolean

    ''' <summary>
    ''' A StreamWriter buffers its output. Text written to it reaches the file only when it is
    ''' flushed, closed or disposed, and the file stays open until then.
    ''' </summary>
    Dim BoletosGeradosSw As StreamWriter

    Dim eListaHtr As Boolean
    Dim wVencimento1aParcela As Date
    Dim wDiaInicialNovaCompetencia As Byte
    Dim wCompetenciaPrazoMinimo As Integer
    Dim wCompetenciaPrazoMaximo As Integer
    ''' <summary>
    ''' These object references are Nothing until assigned. Calling a member on one before that
    ''' raises a NullReferenceException.
    ''' </summary>
    Dim cCTA As CTA
    Dim cMTR As MTR
    Dim cFTM As FTM
    Dim cDBT As DBT
    Dim cDDB As DDB
    Dim cHTR As HTR

    Dim wPesquisadoPara As Byte
    ' - Variáveis para Gerar Mensalidades
    Dim GerarEmpresa As Integer
    ''' <summary>
    ''' This group of variables holds the parameters of a single generation run: company, history,
    ''' group, due date, days, amount, installment numbers, competence month and year, and
    ''' description.
    ''' </summary>
    Dim GerarHistorico As Integer
    Dim GerarGrupo As String
    Dim GerarVencimento As Date
    Dim GerarDias As Integer
    Dim GerarValor As Decimal
    Dim GerarParcela As Integer
    Dim GerarParcelas As Integer
    Dim GerarMesCompetencia As Integer
    Dim GerarAnoCompetencia As Integer
    Dim GerarCompetencia As Date
    Dim GerarDescricao As String

    Dim EmpresaDivergente As Boolean
    Dim wPrefixoSemDiaDeVencimento As Integer

    Dim aHistorico() As String
    Dim aHistoricos() As String
    Dim HistoricosOk As Boolean
    Dim PodeGerarDebitosAvulsos As Boolean
    ''' <summary>
    ''' Byte holds only 0 to 255. A fixed due day from 1 to 31 fits in it, but a negative value or
    ''' one above 255 overflows on conversion.
    ''' </summary>
    Dim VencimentoFixoMensal, VencimentoFixoQuinzenal, VencimentoFixoSemanal As Byte
    Dim wQtPeriodosValidos As Byte
End Class
