Imports System.IO

    ''' <summary>
''' Início do programa: configurações lidas por MdiPrincipal_Load e as funções que ele chama.
''' </summary>
Partial Module Funções

#Region "Configurações do início"
    Public LocaWebSettings As String = ""
    Public JalviRenIni As String = ""
    Public JalviRenLogin As String = ""
    Public DvwCellWhite As New DataGridViewCellStyle
    Public DvwCellTomato As New DataGridViewCellStyle
    Public lBancoIndex As New List(Of String)
    Public lBancoAceitaTedPoupanca As New List(Of String)
    Public aUrlExecutavelAtualizado As String()
    Public wpUrlExecutavelAtualizado As String = ""
    Public wpNomeExecutavelAtualizado As String = ""
    Public wpFtpPort As Integer = 21
    Public aEmpresaSituacao As String() = {}
    Public wpArquivoIni As String = ""
    Public wpCidade As String = ""
    Public wpEstado As String = ""
    Public aCldTributosOk As String() = {}
    Public aMtrCombustivel As String() = {}
    Public aTipoContaTxt As String() = {}
    Public aTipoPix As String() = {}
    Public wpPadraoPlacasValidas As String = ""
    ''' <summary>Chave (DIVERSOS) de MDIPrincipal.EmitirFaturaNfSubtraindoTarifaBoleto.</summary>
    Public Const cEmitirFaturaNfSubtraindoTarifaBoleto As String = "EmitirFaturaNfSubtraindoTarifaBoleto"
#End Region

    ''' <summary>
    ''' Texto das configurações publicado em wUrl; "" quando não é possível obtê-lo (o início então
    ''' as pede ao usuário).
    ''' </summary>
    Public Function FOlaMundoLoad(wUrl As String) As String
        Return FHttp(wUrl).Trim
    End Function

    ''' <summary>
    ''' Cria %UserProfile%\JalviRen&lt;CNPJ&gt;.ini ("CNPJ·Nome·Banco de dados") e retorna o seu caminho.
    ''' wCnpj: "CNPJ" ou "CNPJ@banco"; vazio com PrimeiraVez pede o CNPJ ao usuário. Retorna "" quando
    ''' não há CNPJ ou banco de dados.
    ''' </summary>
    Public Function FNovoCnpj(wCnpj As String, PrimeiraVez As Boolean) As String
        If wCnpj = "" And PrimeiraVez Then wCnpj = InputBox($"Nenhum ambiente configurado.{vbCrLf}{vbCrLf}CNPJ (ou CNPJ@banco de dados):", wpProjeto)
        Dim wNumero As String = FSoAlgarismos(wCnpj.Split("@"c)(0))
        If wNumero = "" Then Return ""
        Dim wArquivoIni As String = $"{My.Application.GetEnvironmentVariable("UserProfile")}\JalviRen{wNumero}.ini"
        If File.Exists(wArquivoIni) Then Return wArquivoIni
        Dim wBanco As String = If(wCnpj.Contains("@"), wCnpj.Split("@"c)(1).Trim, "")
        If wBanco = "" Then wBanco = InputBox($"CNPJ {wNumero}{vbCrLf}{vbCrLf}Banco de dados:", wpProjeto).Trim
        If wBanco = "" Then Return ""
        File.WriteAllText(wArquivoIni, $"{wNumero}·{wBanco}·{wBanco}")
        Return wArquivoIni
    End Function

    ''' <summary>
    ''' Repete a verificação de licença, atualização mínima e horário (HorarioEVersaoCorretos), no
    ''' início e antes de abrir cada tela; encerra o programa quando ela falha.
    ''' </summary>
    Public Sub FVerificarDataHoraVersao()
        If Not HorarioEVersaoCorretos() Then End
    End Sub

    ' MdiPrincipal_Load chama as três abaixo só quando o sinalizador de mesmo nome
    ' (MDIPrincipal.Atualizar...NaHospedagem) é True; nada no programa o liga e o código não diz o
    ' que enviar para a hospedagem, por isso não fazem nada.
    Public Sub FAtualizarIndicesNaHospedagem()
    End Sub
    Public Sub FAtualizarPaginasNaHospedagem()
    End Sub
    Public Sub FAtualizarAtendimentoNaHospedagem()
    End Sub

    ''' <summary>
    ''' FDvwFill com parâmetros (aParametros: nome, valor, nome, valor...): preenche Dvw com o resultado
    ''' de wSelect e exibe wMensagem quando não há linhas. Retorna se há linhas.
    ''' </summary>
    Public Function FDvwFillParametros(ByRef Dvw As DataGridView, wSelect As String, wMensagem As String, ParamArray aParametros() As Object) As Boolean
        Dim wDta As New DataTable
        Using wCmd As New SqlClient.SqlCommand(wSelect, JalviRenSql.Connection)
            For i As Integer = 0 To aParametros.Length - 2 Step 2
                wCmd.Parameters.AddWithValue(CStr(aParametros(i)), aParametros(i + 1))
            Next
            Using wAdp As New SqlClient.SqlDataAdapter(wCmd) : wAdp.Fill(wDta) : End Using
        End Using
        Dvw.AllowUserToAddRows = False
        Dvw.DataSource = wDta
        Dvw.Visible = True
        Dvw.BringToFront()
        Dvw.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        If wDta.Rows.Count = 0 And wMensagem <> "" Then FMsg(wMensagem, MessageBoxIcon.Exclamation)
        Return wDta.Rows.Count > 0
    End Function

End Module
