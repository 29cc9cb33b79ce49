''' <summary>
''' One bank account of a TB_PFJ entry (TB_CFJ). Pagamentos is the electronic-payment agreement
''' of the bank account, kept with the company's account in TB_CTA (CtaCodigoPagamentos).
''' </summary>
Public Class CFJ
    Public Enum EStatusLeitura
        NãoEncontrado = 0
    End Enum

    Public Property ContaId As Integer
    Public Property Cadastro As Integer
    Public Property Banco As Integer
    Public Property Agencia As Integer
    Public Property AgenciaDv As String = ""
    Public Property Conta As Long
    Public Property ContaDv As String = ""
    Public Property TipoConta As Integer
    Public Property ContaMestre As Integer
    Public Property Situacao As Integer
    Public Property Pessoa As Integer
    Public Property CpfCnpj As Long
    Public Property Nome As String = ""
    Public Property Pagamentos As String = ""
    ''' <summary>1 when a row was read, 0 otherwise; callers reset it to 0 to refuse an account.</summary>
    Public Property StatusLeitura As Integer

    Public Sub New()
        StatusLeitura = 0
    End Sub

    ''' <summary>
    ''' Reads the account. With ComTitular the holder's person type, CPF/CNPJ and name fall back to
    ''' its TB_PFJ entry where the account has none of its own.
    ''' </summary>
    Public Sub New(wContaId As Integer, ComTitular As Boolean)
        Dim wSelect As String = "select TB_CFJ.*, CtaCodigoPagamentos, PfjPessoa, PfjCpfCnpj, PfjNome, PfjNomeFantasia from TB_CFJ" & vbCrLf &
                                "       left join TB_PFJ on PfjCadastro=CfjCadastro" & vbCrLf &
                                "       left join TB_CTA on CtaBcoCodigo=CfjBanco and CtaAgencia=CfjAgencia and CtaBcoConta=CfjConta" & vbCrLf &
                                "       where CfjContaId=@ContaId"
        Using cmd As New SqlClient.SqlCommand(wSelect, JalviRenSql.Connection)
            cmd.Parameters.AddWithValue("@ContaId", wContaId)
            Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader
                StatusLeitura = 0
                If dr.Read Then
                    ContaId = FInteiro(dr("CfjContaId"))
                    Cadastro = FInteiro(dr("CfjCadastro"))
                    Banco = FInteiro(dr("CfjBanco"))
                    Agencia = FInteiro(dr("CfjAgencia"))
                    AgenciaDv = FTexto(dr("CfjAgenciaDv"), 0)
                    Conta = FInteiro(dr("CfjConta"))
                    ContaDv = FTexto(dr("CfjContaDv"), 0)
                    TipoConta = FInteiro(dr("CfjTipoConta"))
                    ContaMestre = FInteiro(dr("CfjContaMestre"))
                    Situacao = FInteiro(dr("CfjSituacao"))
                    Pessoa = FInteiro(dr("CfjPessoa"))
                    CpfCnpj = FInteiro(dr("CfjCpfCnpj"))
                    Nome = FTexto(dr("CfjNome"), 0)
                    Pagamentos = FTexto(dr("CtaCodigoPagamentos"), 0)
                    If ComTitular Then
                        ' As the accounts grid of FRMLDPI1: isnull(CfjNome, isnull(PfjNomeFantasia, PfjNome)).
                        If Pessoa = 0 Then Pessoa = FInteiro(dr("PfjPessoa"))
                        If CpfCnpj = 0 Then CpfCnpj = FInteiro(dr("PfjCpfCnpj"))
                        If Nome = "" Then Nome = FTexto(If(IsDBNull(dr("PfjNomeFantasia")), dr("PfjNome"), dr("PfjNomeFantasia")), 0)
                    End If
                    StatusLeitura = 1
                End If
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The company account of a bank file that has no TB_CFJ row of its own.
    ''' </summary>
    Public Sub New(cCTA As CTA)
        ContaId = cCTA.Conta
        Banco = cCTA.BcoCodigo
        Agencia = cCTA.Agencia
        AgenciaDv = cCTA.AgenciaDc
        Conta = cCTA.BcoConta
        ContaDv = cCTA.BcoContaDc
        Pessoa = cCTA.CedentePessoa
        CpfCnpj = cCTA.CedenteCpfCnpj
        Nome = cCTA.CedenteNome
        Pagamentos = cCTA.CodigoPagamentos
        StatusLeitura = cCTA.StatusLeitura
    End Sub
End Class
