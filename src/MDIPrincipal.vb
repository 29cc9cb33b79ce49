' Holds the field declarations for a Windows Forms window: menu items and a few controls that
' raise events, plus the state kept by the form's other code. Most of the state is private. Some
' fields are Shared so that other classes can reach them without an instance, and one copy of each
' is shared by every instance of the form.
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports System.IO
Imports System.Data.OleDb
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    'Necessário pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods attach to these items' events through Handles clauses, and
    ''' the handlers follow the item if the field is given a new object.
    ''' </summary>
    Friend WithEvents TSMLDPP3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMCRFI7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMPGPI2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FornecedoresTsm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMPFJI1_4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FuncionariosTsm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMPFJI1_5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMCRFL1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMCRFI8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMDPTI3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMPGPI3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContabilidadeTsm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMCTBC1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMDBTE1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Ofd As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TSMNFEG2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMLDPI1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMWENC1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CadastrosTsm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMPFJI1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMPFJI2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMCRFI1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMGRPI1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMLDPI4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMLDPI1_2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents T12ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMWEML1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMDMRM1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMDMRM1_09 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ComprasTsm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMDMRM1_11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LembretesTxt As System.Windows.Forms.TextBox

    ''' <summary>
    ''' At class level, Dim declares Private fields. Each array stays Nothing until code assigns it,
    ''' so indexing it or reading its Length before then raises a NullReferenceException.
    ''' </summary>
    Dim aTsmCodigoNome() As String
    Dim aTsmCodigo() As String
    Dim aTsmNome() As String
    Dim wCnpj As Long
    Private wDirectoryInfo As DirectoryInfo
    Private aArquivosIni() As String
    Private wSuporte As String
    Private wUserProfile As String
    ''' <summary>
    ''' Until it is assigned, this holds DateTime.MinValue, so a comparison against it before
    ''' assignment treats the value as the earliest possible date.
    ''' </summary>
    Dim wExpiracao As DateTime
    Private wVersaoChave As String
    Private wVersaoInfo As String
    Private aVersaoInfo() As String
    ''' <summary>
    ''' Byte holds 0 to 255, and with the default overflow checking, storing 256 or more raises an
    ''' OverflowException.
    ''' </summary>
    Private iVersaoInfo As Byte
    Private wDataBaseEspecifico As String
    Private aDataBaseEspecifico() As String

    'Declaracao de campos utilizados para impressão de arquivo Texto
    Private wSelect As String
    Private aImpressoras() As String
    Private iImpressoraLocal As Integer

    Private aTSM() As ToolStripMenuItem

    Private cTFJ As TFJ

    ''' <summary>
    ''' The writer stays open across method calls, and buffered text reaches the file only when it
    ''' is flushed or closed.
    ''' </summary>
    Private swPagina As StreamWriter

    Private wAtualizacaoMinima As System.DateTime
    ''' <summary>
    ''' Shared fields keep one value for the whole application, so every instance and other classes
    ''' read and overwrite the same copy.
    ''' </summary>
    Public Shared ATsmMenu() As ToolStripMenuItem
    Public Shared FrmTag As String

    Public Shared EmitirFaturaNfSubtraindoTarifaBoleto As Boolean

    ''' <summary>
    ''' Both names on this line are Public Shared, including the String field.
    ''' </summary>
    Public Shared AmbienteTeste As Boolean, wOutroDataBase As String

    ''' <summary>
    ''' Like the writer above, this one is held in a field, so whoever opens it must close it to
    ''' flush its output and release the file.
    ''' </summary>
    Private sw As StreamWriter
    Private wQtRegistros As Integer
End Class
