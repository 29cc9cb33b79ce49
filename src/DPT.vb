''' <summary>
''' One deposit receipt ("RD") of TB_DPT. TpDepositante 1 is a driver (Matricula is the MTR
''' matrícula), 2 a client (Matricula is the CLD contract).
''' </summary>
Public Class DPT
    ''' <summary>
    ''' Deposito is the RD number and the only lookup key of the loading constructor.
    ''' </summary>
    Public Property Deposito As Integer
    Public Property TpDepositante As Integer
    Public Property DtDeposito As Date
    Public Property DtVencimento As Date
    Public Property Matricula As Integer
    Public Property Prefixo As Integer
    Public Property PrefixoStr As String = ""
    Public Property Empresa As Integer
    Public Property Perfil As Integer
    Public Property Situacao As Integer
    Public Property Lancado As Integer
    Public Property ComImagens As Boolean
    Public Property QtBoletosInf As Integer
    Public Property VrBoletosInf As Decimal
    Public Property TxBoletosInf As Decimal
    Public Property VrDepositoInf As Decimal
    Public Property QtBoletos As Integer
    Public Property VrBoletos As Decimal
    Public Property PcBoletos As Decimal
    Public Property TxBoletos As Decimal
    Public Property VrDeposito As Decimal
    Public Property QtWappaInf As Integer
    Public Property VrWappaInf As Decimal
    Public Property TxWappaInf As Decimal
    Public Property QtWappa As Integer
    Public Property VrWappa As Decimal
    Public Property TxWappa As Decimal
    Public Property FaturaNumero As Integer
    Public Property FaturaEmitidaEm As Date
    Public Property FaturaRecebidaEm As Date
    Public Property FaturaVencimento As Date
    Public Property FaturaVrLiquido As Decimal
    Public Property UsuarioAlt As String = ""
    ''' <summary>Highest LdpSituacao of the deposit's ledger entries; 0 when it has none.</summary>
    Public Property StatusFinanceiro As Integer
    ''' <summary>1 when the deposit was read, 0 otherwise.</summary>
    Public Property StatusLeitura As Integer

    ''' <summary>
    ''' Reads at most one deposit by its RD number, together with the derived StatusFinanceiro. The
    ''' class has no parameterless constructor, so every DPT comes from this query. A missing RD
    ''' shows only as StatusLeitura 0, with every other property at its default.
    ''' </summary>
    Public Sub New(wDeposito As Integer)
        ' The correlated subquery takes the highest LdpSituacao among the TB_LDP rows of this
        ' deposit. Max yields null when there are none, and isnull turns that into 0. For example,
        ' entries at 1 and 3 give 3, and no entries give 0.
        Using cmd As New SqlClient.SqlCommand("select *, (select isnull(max(LdpSituacao),0) from TB_LDP where LdpDeposito=DptDeposito)[StatusFinanceiro] from TB_DPT where DptDeposito=@Deposito", JalviRenSql.Connection)
            cmd.Parameters.AddWithValue("@Deposito", wDeposito)
            Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader
                If dr.Read Then
                    Deposito = FInteiro(dr("DptDeposito"))
                    TpDepositante = FInteiro(dr("DptTpDepositante"))
                    DtDeposito = FData(dr("DptDtDeposito"), True)
                    DtVencimento = FData(dr("DptDtVencimento"), True)
                    Matricula = FInteiro(dr("DptMatricula"))
                    Prefixo = FInteiro(dr("DptPrefixo"))
                    ' Zero-padded to at least three digits: 7 becomes "007" and 42 becomes "042",
                    ' while 1234 stays "1234" because PadLeft never shortens a string.
                    PrefixoStr = Prefixo.ToString.PadLeft(3, "0"c)
                    Empresa = FInteiro(dr("DptEmpresa"))
                    Perfil = FInteiro(dr("DptPerfil"))
                    Situacao = FInteiro(dr("DptSituacao"))
                    Lancado = FInteiro(dr("DptLancado"))
                    ComImagens = FBoolean(dr("DptComImagens"))
                    QtBoletosInf = FInteiro(dr("DptQtBoletosInf"))
                    VrBoletosInf = Fdecimal(dr("DptVrBoletosInf"))
                    TxBoletosInf = Fdecimal(dr("DptTxBoletosInf"))
                    VrDepositoInf = Fdecimal(dr("DptVrDepositoInf"))
                    QtBoletos = FInteiro(dr("DptQtBoletos"))
                    VrBoletos = Fdecimal(dr("DptVrBoletos"))
                    PcBoletos = Fdecimal(dr("DptPcBoletos"))
                    TxBoletos = Fdecimal(dr("DptTxBoletos"))
                    VrDeposito = Fdecimal(dr("DptVrDeposito"))
                    QtWappaInf = FInteiro(dr("DptQtWappaInf"))
                    VrWappaInf = Fdecimal(dr("DptVrWappaInf"))
                    TxWappaInf = Fdecimal(dr("DptTxWappaInf"))
                    QtWappa = FInteiro(dr("DptQtWappa"))
                    VrWappa = Fdecimal(dr("DptVrWappa"))
                    TxWappa = Fdecimal(dr("DptTxWappa"))
                    FaturaNumero = FInteiro(dr("DptFaturaNumero"))
                    FaturaEmitidaEm = FData(dr("DptFaturaEmitidaEm"), True)
                    FaturaRecebidaEm = FData(dr("DptFaturaRecebidaEm"), True)
                    FaturaVencimento = FData(dr("DptFaturaVencimento"), True)
                    FaturaVrLiquido = Fdecimal(dr("DptFaturaVrLiquido"))
                    UsuarioAlt = FTexto(dr("DptUsuarioAlt"), 0)
                    ' StatusFinanceiro is the alias of the subquery, not a TB_DPT column.
                    StatusFinanceiro = FInteiro(dr("StatusFinanceiro"))
                    StatusLeitura = 1
                Else
                    StatusLeitura = 0
                End If
            End Using
        End Using
    End Sub
End Class
