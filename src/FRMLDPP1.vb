' Declares the private instance state of a designer-generated Windows Forms class, split across
' partial files. The fields hold query filter text, counters and totals, feature flags, a text
' writer, date ranges and a saved control layout. They are ordinary instance fields, so their
' values last as long as the form instance.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Data.Common

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRMLDPP1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Dim wInsert As String
    Dim wQtPagamentosConsulta As Integer
    Dim wWhereRejeicoes As String

    Dim cMTR As MTR
    Dim cCLD As CLD

    ''' <summary>
    ''' These two are unsigned, unlike the Integer fields below, so they cannot hold negative
    ''' values; assigning a negative raises an OverflowException.
    ''' </summary>
    Dim wPrefixo As UInteger
    Dim wConta As UInteger
    Dim iConta As Integer
    Dim iBanco As Integer

    ''' <summary>
    ''' Like the other Integer and Decimal tallies here, this count and total start at zero for each
    ''' new form instance.
    ''' </summary>
    Dim wQtDepositos As Integer
    Dim wVrDepositos As Decimal

    Dim PesquisarUnidades As String
    Dim PesquisarConveniadas As String
    Dim EmpresaPesquisada As Integer
    Dim SituacaoPesquisada As Integer

    ''' <summary>
    ''' Both dates stay Date.MinValue until they are assigned.
    ''' </summary>
    Dim DePesquisada As Date
    Dim AtePesquisada As Date

    Dim PodeCreditarEmConta As Boolean
    Dim PodeLiberarIndicacaoDePagamentoMotorista As Boolean
    Dim PodeDebitarSaldoDevedor As Boolean
    Dim BradescoObrigarDvAgencia As Boolean

    Dim wQuantOutros As Integer
    Dim wValorOutros As Decimal
    Dim wQuantLiberados As Integer
    Dim wValorLiberados As Decimal

    Dim iRowIndex As Integer

    Dim wLancamento As Integer
    Dim wValor As Decimal
    Dim wSituacao As Integer

    Dim wLancamentos As String
    Dim wUpdate As String

    Dim RemessaSw As System.IO.StreamWriter

    Dim ArquivoRemessa As String

    Dim wValorMinimoTed As Decimal
    Dim wValorMaximoDoc As Decimal

    ''' <summary>
    ''' This array is declared without bounds, so it is Nothing until assigned; the other array
    ''' fields below behave the same way.
    ''' </summary>
    Dim aQuantValor() As String

    Dim PastaRemessas As String
    Dim wQtRejeitados As Integer

    Dim wOcorrencias As String

    Dim wCampoResumo As String
    Dim wCampoOrderBy As String

    Dim wStatus As String

    Dim aEletronicoPagar() As String
    Dim wCampoQru As String

    Dim MotoristasDeTerceiros As Boolean
    Dim EmailComHorarioNasCorridas As Boolean
    Dim OmitirNumeroDeContrato As Boolean

    Dim wPrazoParaInformarPagamento As Integer
    Dim wPrazoParaPagamento As Integer

    Dim wTituloReciboEmail As String
    Dim EnvioDeEmail As Boolean
    Dim ConfirmacaoParaPagamentoIndividualDeBoleteiro As Boolean

    Dim wDiaUtilAnterior As Date
    Dim wValorVencidoSql As String
    Dim wSaldoMotoristaSql As String
    Dim wInibirConsultaConveniadasSqlI As String
    Dim wInibirConsultaConveniadasSqlF As String

    ''' <summary>
    ''' Together, a location, size and anchor describe a control's placement, so saving all three is
    ''' enough to restore that layout.
    ''' </summary>
    Dim wDvwFinanceiroLocation As Point
    Dim wDvwFinanceiroSize As Size
    Dim wDvwFinanceiroAnchor As AnchorStyles

    Dim EletronicoIndicarEmpresaPagadora As Boolean
    Dim wCampoEmpresa As String

    Dim UtilizarOcorrenciasPadronizadas As Boolean

    Dim aBancosComPIx() As String

End Class
