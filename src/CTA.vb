''' <summary>
''' One bank account of the company (TB_CTA). The loaders take a select of TB_CTA joined with
''' TB_EPR (EprPessoa, EprCpfCnpj, EprNome), which stand in for the assignor when the account has
''' no CtaCedente* of its own.
''' </summary>
Public Class CTA
    Public Property Conta As Integer
    Public Property Empresa As Integer
    Public Property Nome As String = ""
    Public Property Tipo As Integer
    Public Property BcoCodigo As Integer
    Public Property BcoNome As String = ""
    Public Property Agencia As Integer
    Public Property AgenciaDc As String = ""
    Public Property AgenciaEdc As String = ""
    Public Property BcoConta As Long
    Public Property BcoContaDc As String = ""
    Public Property BcoContaEdc As String = ""
    Public Property Cobranca As Integer
    Public Property Carteiras As String = ""
    Public Property Carteira As Integer
    Public Property CodigoPagamentos As String = ""
    Public Property RetornoCobranca As Integer
    Public Property CedentePessoa As Integer
    Public Property CedenteCpfCnpj As Long
    Public Property CedenteCpfCnpjMask As String = ""
    Public Property CedenteNome As String = ""
    ''' <summary>1 when a row was read, 0 otherwise.</summary>
    Public Property StatusLeitura As Integer

    Public Sub New()
        StatusLeitura = 0
    End Sub

    Public Sub New(wConta As Integer)
        Using cmd As New SqlClient.SqlCommand("select TB_CTA.*, EprPessoa, EprCpfCnpj, EprNome from TB_CTA left join TB_EPR on EprEmpresa=CtaEmpresa where CtaConta=@Conta", JalviRenSql.Connection)
            cmd.Parameters.AddWithValue("@Conta", wConta)
            Ler(cmd)
        End Using
    End Sub

    ''' <summary>
    ''' The caller's select is run as it is; only its first row is read.
    ''' </summary>
    Public Sub New(wSelect As String)
        Using cmd As New SqlClient.SqlCommand(wSelect, JalviRenSql.Connection)
            Ler(cmd)
        End Using
    End Sub

    Private Sub Ler(cmd As SqlClient.SqlCommand)
        Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader
            StatusLeitura = 0
            If dr.Read Then FCtaLoad(dr, Me)
        End Using
    End Sub

    Private Shared Sub FCtaLoad(dr As SqlClient.SqlDataReader, cCTA As CTA)
        With cCTA
            .Conta = FInteiro(dr("CtaConta"))
            .Empresa = FInteiro(dr("CtaEmpresa"))
            .Nome = FTexto(dr("CtaNome"), 0)
            .Tipo = FInteiro(dr("CtaTipo"))
            .BcoCodigo = FInteiro(dr("CtaBcoCodigo"))
            Dim iBanco As Integer = lBancoNumero.IndexOf(.BcoCodigo.ToString)
            .BcoNome = If(iBanco < 0 Or iBanco >= lBancoNome.Count, "", lBancoNome(iBanco))
            .Agencia = FInteiro(dr("CtaAgencia"))
            .AgenciaDc = FTexto(dr("CtaAgenciaDC"), 0)
            .AgenciaEdc = If(.Agencia = 0, "", .Agencia & If(.AgenciaDc = "", "", "-" & .AgenciaDc))
            .BcoConta = FInteiro(dr("CtaBcoConta"))
            .BcoContaDc = FTexto(dr("CtaBcoContaDC"), 0)
            .BcoContaEdc = If(.BcoConta = 0, "", .BcoConta & If(.BcoContaDc = "", "", "-" & .BcoContaDc))
            .Cobranca = FInteiro(dr("CtaCobranca"))
            ' "109/1,175": the wallets, each with its variation; the first one is the default.
            .Carteiras = FTexto(dr("CtaCarteiras"), 0)
            .Carteira = Val(.Carteiras.Split(","c)(0).Split("/"c)(0))
            .CodigoPagamentos = FTexto(dr("CtaCodigoPagamentos"), 0)
            .RetornoCobranca = FInteiro(dr("CtaRetornoCobranca"))
            ' Same fallback as the accounts grid of FRMLDPI1: isnull(CtaCedente…, Epr…).
            .CedentePessoa = FInteiroDefault(dr("CtaCedentePessoa"), FInteiro(dr("EprPessoa")))
            .CedenteCpfCnpj = FInteiroDefault(dr("CtaCedenteCpfCnpj"), FInteiro(dr("EprCpfCnpj")))
            .CedenteCpfCnpjMask = FCpfCnpj(.CedentePessoa, .CedenteCpfCnpj)
            .CedenteNome = FTexto(If(IsDBNull(dr("CtaCedenteNome")), dr("EprNome"), dr("CtaCedenteNome")), 0)
            .StatusLeitura = 1
        End With
    End Sub

    Public Shared Function LCtaLoad(wSelect As String) As List(Of CTA)
        Dim lCTA As New List(Of CTA)
        Using cmd As New SqlClient.SqlCommand(wSelect, JalviRenSql.Connection)
            Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader
                Do While dr.Read
                    Dim cCTA As New CTA
                    FCtaLoad(dr, cCTA)
                    lCTA.Add(cCTA)
                Loop
            End Using
        End Using
        Return lCTA
    End Function

    ''' <summary>
    ''' "conta-nome" of each account, for a combo. With no account the array holds one empty item,
    ''' which the callers take to mean that none is configured.
    ''' </summary>
    Public Shared Function FaCTA(wSelect As String) As String()
        Dim aCTA As String() = LCtaLoad(wSelect).Select(Function(c) $"{c.Conta}-{c.Nome}").ToArray
        Return If(aCTA.Length = 0, {""}, aCTA)
    End Function
End Class
