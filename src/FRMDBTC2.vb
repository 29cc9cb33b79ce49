Imports System.Math
Imports itext.kernel.pdf
Imports itext.html2pdf
Imports System.Runtime.CompilerServices
Imports SolnoLor.Faturas
Imports System.Drawing.Printing
Imports QRCoder

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRMDBTC2
    Inherits System.Windows.Forms.Form

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so that methods with Handles clauses can bind to these controls' events;
    ''' each field holds Nothing until InitializeComponent assigns it.
    ''' </summary>
    Friend WithEvents DvwResumo As DataGridView
    Friend WithEvents DvwTitulos As DataGridView
    Friend WithEvents EmpresaCbx As ComboBox
    Friend WithEvents SituacaoCbx As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents SairBtn As Button
    Friend WithEvents PesquisarBtn As Button
    Friend WithEvents VencimentoDeLbl As Label
    Friend WithEvents VencimentoAtePkr As DateTimePicker
    Friend WithEvents VencimentoDePkr As DateTimePicker
    Friend WithEvents VencimentoAteLbl As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents PagamentoCreditoDeLbl As Label
    Friend WithEvents PagamentoCreditoAtePkr As DateTimePicker
    Friend WithEvents PagamentoCreditoDePkr As DateTimePicker
    Friend WithEvents PagamentoCreditoAteLbl As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents ResumirPorCbx As ComboBox
    Friend WithEvents TipoLbl As Label
    Friend WithEvents TipoCbx As ComboBox
    Friend WithEvents TotaisTxt As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents ContaLbl As Label
    Friend WithEvents ContaCbx As ComboBox
    Friend WithEvents ResumoAnualBtn As Button
    Friend WithEvents FechamentoChk As CheckBox
    Friend WithEvents Label13 As Label
    Friend WithEvents PreviasCbx As ComboBox
    Friend WithEvents BxRetChk As CheckBox
    Friend WithEvents FechamentoPnl As Panel
    Friend WithEvents TaxaAdmSemFujiLbl As Label
    Friend WithEvents TsmAdmSpLbl As Label
    Friend WithEvents TaxaForaSpLbl As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents MultaJurosLbl As Label
    Friend WithEvents InvestidorLiquidoLbl As Label
    Friend WithEvents TaxaAdmSemFujiTxt As TextBox
    Friend WithEvents TaxaForaSpTxt As TextBox
    Friend WithEvents TaxaAdmSpTxt As TextBox
    Friend WithEvents InvestidorLiquidoTxt As TextBox
    Friend WithEvents MultaJurosTxt As TextBox
    Friend WithEvents ConveniadasTxt As TextBox
    Friend WithEvents TotalTxt As TextBox
    Friend WithEvents CobrarCbx As ComboBox
    Friend WithEvents CobrarLbl As Label
    Friend WithEvents DvwResumoFaturas As DataGridView
    Friend WithEvents DvwLancamentos As DataGridView
    Friend WithEvents DvwRecebimentos As DataGridView
    Friend WithEvents DvwBoletos As DataGridView
    Friend WithEvents AtivosLbl As Label
    Friend WithEvents AtivosCbx As ComboBox
    Friend WithEvents ContatoChk As CheckBox
    Friend WithEvents EmissaoDeLbl As Label
    Friend WithEvents EmissaoAtePkr As DateTimePicker
    Friend WithEvents EmissaoDePkr As DateTimePicker
    Friend WithEvents EmissaoAteLbl As Label
    Friend WithEvents DvwQRT As DataGridView
    Friend WithEvents SaldoMotoristasBtn As Button
    Friend WithEvents DvwOcorrencias As DataGridView

    ''' <summary>
    ''' Each option starts with its numeric code before the dash.
    ''' </summary>
    Private aResumirPor() As String = {"1-Vencimento", "2-Pagamento", "3-Crédito", "4-Contrato", "5-Prefixo"}
    ''' <summary>
    ''' Unlike the neighbouring arrays, these options carry no numeric code before a dash.
    ''' </summary>
    Private aPrevias() As String = {"Desconsiderar", "Considerar", "Somente prévias"}
    ''' <summary>
    ''' Has no initializer, so it is Nothing until something assigns it, and reading its Length or
    ''' items before then throws NullReferenceException.
    ''' </summary>
    Private aTipo() As String
    Private aCobrar() As String = {"Todos", "1-Cobrar", "2-Não cobrar"}
    Private aAtivos() As String = {"Todos", "1-Ativos", "2-Em QRT", "3-Inativos"}

    ''' <summary>
    ''' The text is formatted with {0} between lines and {1} as the filter. The DbtTipo test inside
    ''' each join means a type 1 debit only matches TB_FTR and a type 2 debit only matches TB_FTM,
    ''' so conveniadas sums come from type 1 rows alone.
    ''' </summary>
    Private wSelectTotais As String = {
      "select count(1)[quant], sum(DbtVrDebito)[vr.emitido], sum(DbtVrPagamento)[vr.recebido], sum(FtrVrConveniadas)[conveniadas] from TB_DBT{0}" &
      "left join TB_FTR on DbtTipo=1 and FtrEmpresa=DbtEmpresa and FtrFatura=DbtDocumento{0}" &
      "left join TB_CLD on CldContrato=FtrContrato{0}" &
      "left join TB_FTM on DbtTipo=2 and FtmNumero=DbtDocumento{0}" &
      "left join TB_MTR on MtrMatricula=FtmMatricula{0}" &
      "where {1}"
    }(0)

    ''' <summary>
    ''' Formatted with {0} between lines, {1} as the filter and {2} as the sort list. The prévia
    ''' column picks one character from ' S' at FtrPrevia+1, so a null or 0 gives a blank and 1
    ''' gives S. [pagamento] falls back to the due date when no payment date exists. [comp] can only
    ''' be filled for type 2 debits, because the D101 join requires DbtTipo=2. The query itself
    ''' always returns NULL for [contatado em] and empty text for [contatado por] and [obs contato].
    ''' </summary>
    Private wSelectTitulos As String = {
      "declare @ContatadoEm datetime=NULL{0}{0}" &
      "select DbtEmpresa[empresa], DbtDocumento[fatura], substring(' S',isnull(FtrPrevia,0)+1,1)[prévia], FtrContrato[contrato], FtmPrefixo[prefixo], IsNull(CldNome, MtrNome)[sacado],{0}" &
      "       ltrim(str(D101.DdbMesCompetencia))+'/'+ltrim(str(D101.DdbAnoCompetencia))[comp], DbtVencimento[vencimento], IsNull(DbtPagamento, DbtVencimento)[pagamento], DbtCredito[crédito],{0}" &
      "       FtrQtBoletos[vouchers], DbtVrDebito[vr.emitido], DbtVrPagamento[vr.recebido], JalviRen.dbo.fValorMenor(DbtVrDebito,DbtVrPagamento)[a menor], DbtVrMultaMora[multa/mora],{0}" &
      "       DbtVrDiferenca[vr.diferença], DbtPcDiferenca[% dif], DbtConta[conta], DbtTipo[tipo], DbtFormaPagamento[forma pgto], FtrVrConveniadas[conveniadas], @ContatadoEm[contatado em],{0}" &
      "       ''[contatado por], ''[obs contato], DbtUsuarioPgt[baixada por], DbtDtHrPgt[baixada em], FtrFaturamento[faturado em], FtrNf[NF], convert(varchar(10), FtrNfEmitidaEm,103)[emitida em]{0}" &
      "       from TB_DBT{0}" &
      "       left join TB_FTR on DbtTipo=1 and FtrEmpresa=DbtEmpresa and FtrFatura=DbtDocumento{0}" &
      "       left join TB_CLD on CldContrato=FtrContrato{0}" &
      "       left join TB_FTM on DbtTipo=2 and FtmNumero=DbtDocumento{0}" &
      "       left join TB_MTR on MtrMatricula=FtmMatricula{0}" &
      "       left join TB_DDB[D101] on DbtTipo=2 and D101.DdbMatricula=FtmMatricula and D101.DdbNumero=FtmNumero and D101.DdbHistorico=101{0}" &
      "       where {1}{0}" &
      "       order by {2}"
    }(0)

    ''' <summary>
    ''' Item 0 is the query. A driver is listed only if active and holding at least one open
    ''' positive debit due before today. For example, with créd/déb 100 and débitos 150, saldo is
    ''' -50 and the driver is marked QRT. Sorting on [QRT] puts unmarked drivers before marked ones.
    ''' </summary>
    Private aQRT() As String = {
      "declare @Data date=SysDateTime(){0} select *, [créd/déb]-[vr.débitos][saldo], case when [créd/déb]<[vr.débitos] then 'QRT' else '' end[QRT] from{0}" &
      "(select [pref], [matr], dbo.fDbtMtrValorVencido([matr])[vr.débitos], dbo.fSaldoMotorista([matr], @Data)[créd/déb] from{0}" &
      "(select [pref], [matr] from{0}" &
      "(select MtrPrefixo[pref], MtrMatricula[matr], count(1)[qt.débitos] from TB_DBT{0}" &
      "        left join TB_FTM on DbtTipo=2 and FtmNumero=DbtDocumento{0}" &
      "        left join TB_MTR on MtrMatricula=FtmMatricula{0}" &
      "        where MtrSituacao=1 and DbtSituacao=1 and DbtVrDebito>0.00 and DbtVencimento<@Data{0}" &
      "        group by MtrPrefixo, MtrMatricula) [T1]) [T2]) [T3]{0}" &
      "        order by [QRT], [pref], [matr]{0}", "---", "I║#000|I|V|V|V|T",
      "Nenhum débito encontrado", "Relação de saldos de motoristas com débitos"
    }

    Private aOcorrencias() As String = {
      "declare @DataDe date=convert(date, dateadd(m, -12, dateadd(d, -day(SysDateTime())+1, SysDateTime()))){0}" &
      "select  substring(OcrChave,5,99)[fat/bol/hist], OcrUsuario[usuário], convert(smalldatetime, OcrDataHora)[ocorrido em],{0}" &
      "        replace(OcrOcorrencia, '{0}', char(13)+char(10))[ocorrência] from TB_OCR{0}" &
      "        where OcrTabela='TB_DBT' and OcrDataHora>=@DataDe union all{0}" &
      "select  OcrChave[fat/bol/hist], OcrUsuario[usuário], convert(smalldatetime, OcrDataHora)[ocorrido em],{0}" &
      "        replace(OcrOcorrencia, '{0}', char(13)+char(10))[ocorrência] from TB_OCR{0}" &
      "        where OcrTabela='TB_DDB' and OcrDataHora>=@DataDe{0}" &
      "        order by [ocorrido em] desc", "---", "T|T|DH|T"
    }

    ''' <summary>
    ''' Filter values read from the form, kept in fields so they stay available after the search has
    ''' run.
    ''' </summary>
    Private wVencimentoDe As Date
    Private wVencimentoAte As Date
    Private wEmpresa As Integer
    Private wTipo As Integer
    Private wSituacao As Integer
    ''' <summary>
    ''' Starts as Nothing, so it must be filled before use.
    ''' </summary>
    Private lConta As List(Of CTA)
    ''' <summary>
    ''' Starts as Todas, so the account filter means all accounts until a specific account is
    ''' chosen.
    ''' </summary>
    Private wContas As String = "Todas"
    Private wConta As Integer
    Private wPagamentoCreditoDe As Date
    Private wPagamentoCreditoAte As Date

    ''' <summary>
    ''' Query text, style and where/order-by parts that are built at run time.
    ''' </summary>
    Private wSelect As String
    Private wStyle As String
    Private wSelectOcr As String
    Private wUpdate As String
    Private wWhere As String
    Private wOrderBy As String

    ''' <summary>
    ''' Their types line up with the four columns of wSelectTotais: an Integer for the count and a
    ''' Decimal for each of the three sums.
    ''' </summary>
    Private wQuant As Integer
    Private wVrDevido As Decimal
    Private wVrPago As Decimal
    Private wVrConveniadas As Decimal
    ''' <summary>
    ''' The permission flags below start as False, so each right stays denied until something sets
    ''' it.
    ''' </summary>
    Private wLimiteDeConsulta As Integer
    Private PodeExecederLimiteDeConsulta As Boolean
    Private PodeAlterarDataPagamentoFaturas As Boolean
    Private PodeEstornarPagamentos As Boolean
    Private PermitirFechamento As Boolean
    Private wDvwFechamento As String

    ''' <summary>
    ''' Commas separate the two columns, descrição and valor. Pipes separate each column's four
    ''' attributes. The last attribute uses the same T and V codes that appear in the aQRT layout.
    ''' </summary>
    Private wDvwResumoFaturas As String = "descrição|descrição|E|T,valor|valor|D|V"
    ''' <summary>
    ''' Like aTipo, it starts as Nothing.
    ''' </summary>
    Private aDvwFechamento() As String

    ''' <summary>
    ''' Fixed captions that label credit dates and payment dates.
    ''' </summary>
    Private cCredito As String = "Crédito"
    Private cPagamento As String = "Pagamento"

    Private wStatus As String
    Private PodeAlterarDatasDePagamentoEdeCredito As Boolean
    Private PodeConsultarOcorrencias As Boolean
    ''' <summary>
    ''' Both limits default to 0 until assigned.
    ''' </summary>
    Private wPrazoMaximoPagamentoCredito As Integer
    Private wPrazoMaximoParaAlteracao As Integer

    ''' <summary>
    ''' InitializeComponent must run first, because it creates the controls that every WithEvents
    ''' field refers to.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Dispose run even if disposing the components throws.
        Try
            ' Managed components are released only when disposing is True, meaning Dispose was
            ' called directly. When disposing is False the call comes from finalization, and other
            ' managed objects must not be touched. The Nothing test covers forms whose components
            ' container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
