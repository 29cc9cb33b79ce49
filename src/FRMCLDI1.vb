' Declares the instance state of a designer-generated Windows Forms class: an operation mode,
' permission flags, query strings, values for a selected invoice row and settings, all kept for
' the form's lifetime. No logic runs here, so every field starts at its type's default until
' assigned.
Imports DinkToPdf
Imports zxing
Imports System.Net.Mail

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FRMCLDI1
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

#Region "Variáveis"

    Private wEmpresaPadrao, wContrato, wPessoa As Integer

    Private wCpfCnpj As Long

    Private wNome As String

    Private aExibir() As String

    Private iPesquisarPor As Integer

    Private wSelect, wWhere, wOrderBy, wErro As String

    Private wOperacao As EOPeracao
    ''' <summary>
    ''' Without explicit values the members are numbered from zero, so Consulta is 0 and wOperacao
    ''' starts as Consulta.
    ''' </summary>
    Private Enum EOPeracao
        Consulta
        Inclusao
        Alteracao
    End Enum

    ''' <summary>
    ''' Every flag starts False, so each permission is off until set.
    ''' </summary>
    Private BloquearDescontos, RestringirAlteracoes, PodeRealizarAlteracoes, PodeIncluirAlterarClientes, PodeAlterarVencimentoDeFaturas As Boolean
    Private PodeObterPlanilhaCompletaDeClientes, PodeDesconsiderarNfMesmoComRemessa, PodeEstornarPagamentoDeFatura As Boolean
    Private PodeAlterarContratoDeCobranca As Boolean
    Private wPrazoVencimentoFaturas As Integer

    ''' <summary>
    ''' Stays Nothing until dimensioned, so indexing it earlier throws NullReferenceException.
    ''' </summary>
    Private aCldCobranca() As TextBox

    Private CldContratoFaturar, CldGrupo, CldAnterior, CldAtual As CLD

    Private cCldCobranca As CLD
    Private wCobrancaDe, wCobrancaPara As Integer
    Private sCobrancaPara As String
    Private wTabela, wChave, wOcorrencia As String

    Private aMultaMora() As String

    Private wFtrRowIndex, wFtrEmpresa, wFtrFatura, wFtrNf As Integer
    Private wFtrCodigoVerificacao As String
    ''' <summary>
    ''' Defaults to Date.MinValue, not Nothing, so an unset value must be tested against that.
    ''' </summary>
    Private wFtrNfEmitidaEm As Date
    Private wFtrRemessaNf As Integer
    Private wFtrGravarDadosNf, wFtrApagarDadosNf As String

    Private wUpdate, wStatus As String

    Private wTamanhoMinimoNomeFantasia, wDiasLimiteDadosNf As Integer
    Private ReterTributosAutomaticamente As Boolean
    Private PadraoLinkNfe As String

    Private wContratadaTitulo, wConveniadaTitulo As String

    Private wComplementoParaVerificarCep As String

    Private aContasAdicionaisPermitidasParaCredito() As String

    Private wPrazoMaximoParaEstornoDePagamentos As Integer

    Private PodeRegistrarFaturaNaEvraVex, PodeCancelarFaturaNaEvraVex As Boolean

#End Region

End Class
