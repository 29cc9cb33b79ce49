<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FRMMTRI3
    Inherits System.Windows.Forms.Form

    'Necessário pelo Windows Form Designer

    ''' <summary>
    ''' wCpfCnpj is a Long, so leading zeros are dropped: a CPF typed as 01234567890 is held as
    ''' 1234567890, and any display or comparison with text must pad back to 11 digits for CPF or 14
    ''' for CNPJ. A Long holds up to 19 digits, enough for 14; an Integer stops at 2,147,483,647 and
    ''' would overflow. The prefix is held twice, as an Integer in wPrefixo and wPrefixoBase and as
    ''' text in w1oPrefixo and w2oPrefixo, so conversions between them need care.
    ''' </summary>
    Private lPFI As List(Of PFI),
            wPrefixoBase As Integer,
            w1oPrefixo As String,
            w2oPrefixo As String,
            wCpfCnpj As Long,
            wNome As String,
            wPesquisa As EPesquisa,
            wWhere As String,
            wOrderBy As String,
            wUpdate As String,
            wStatus As String,
            wMsgErro As String,
            iRowIndex As Integer

    ''' <summary>
    ''' The Correto flags start as False, so the data counts as not correct until code sets them to
    ''' True; the arrays stay Nothing until assigned or ReDim'd, and reading them before that
    ''' throws.
    ''' </summary>
    Private aDadosDoMotorista() As Object,
            DadosDaContaCorretos As Boolean

    ''' <summary>
    ''' wAlertas and wErros start as Nothing, so appending to them with &amp; yields just the
    ''' appended text.
    ''' </summary>
    Private aDadosDiversos() As Object,
            DadosDiversosCorretos As Boolean

    ''' <summary>
    ''' wMtrDesligamento is a Date, a structure that is never Nothing; until assigned it reads as
    ''' Date.MinValue (1 January of year 1, midnight), so an empty dismissal date has to be tested
    ''' against that value, not against Nothing.
    ''' </summary>
    Private wQtPrefixosDoCpf As Integer

    ' Variáveis globais para definição das permissões do usuário
    Dim GestorAdm As Boolean

    ''' <summary>
    ''' Class-typed fields start as Nothing, so any member access before assignment throws
    ''' NullReferenceException.
    ''' </summary>
    Private cMtrBase As MTR,
            Dados1oMotorista As MTR,
            cLDP As LDP,
            cFTM As FTM,
            cDBT As DBT,
            lFtmDbtDdbDfj As List(Of FtmDbtDdbDfj),
            wCorrecoesNoRd As Integer

    ''' <summary>
    ''' wTamanhoInicial is a Size structure, so before assignment it is 0 by 0, not Nothing.
    ''' </summary>
    Private wPastaFotos As String


    ''' <summary>
    ''' Booleans here start as False and Integers as 0, so a permission or limit read before being
    ''' loaded acts as denied or zero.
    ''' </summary>
    Private PodeVariarOpcaoDeRegistro As Boolean,
              wQtLdpMatricula As Integer ' Variável para guardar a quantidade de ldps encontrados ao SELECIONAR o motorista; Usada para exibição paginada dos ldps;

    ' VARIÁVEIS PARA OS PREFIXOS COM LETRAS
    Private PrazoLancamentos As Integer

    ''' <summary>
    ''' A WebRequest serves one request only; each call needs a newly created instance, and this
    ''' field is Nothing until one is created.
    ''' </summary>
    Private wWebRequest As Net.WebRequest
    Dim cHTR As HTR ' IMPLEMENTANDO USO DE HTR
End Class
