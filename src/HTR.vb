''' <summary>
''' One history code of TB_HTR (the accounting event of a ledger entry). TipoPix is the guide or
''' payment type the code stands for (6 DARF, 8 GPS, as FRMLDPI2/FRMLDPI3 test it).
''' </summary>
Public Class HTR
    ''' <summary>History codes the screens compare with stored LdpHistorico/DdbHistorico values.</summary>
    Public Enum EHtr
        Mensalidade = 101           ' @Mensalidade of FRMDBTI1.2
        Isencao = 421               ' @Desconto of FRMDBTI1.2, the other monthly-fee line
        Dinheiro = 204              ' @HPgDinheiro of FRMDPTI3.6
        Cheque = 205                ' @HPgCheque
        DebitoNaFicha = 501         ' 'Débito na ficha' of FRMDPTI1.10
        Voucher = 505               ' @HVoucher
        Wappa = 506                 ' VOUCHERS INFORMADO(S) of FRMDPTI1.6 (QtWappa/VrWappa)
    End Enum

    Public Property Historico As Integer
    Public Property Nome As String = ""
    Public Property Descricao As String = ""
    Public Property TipoPix As Integer
    ''' <summary>1 when the constructor found the row, 0 otherwise.</summary>
    Public Property StatusLeitura As Integer

    Public Sub New()
        StatusLeitura = 0
    End Sub

    Public Sub New(wHistorico As Integer)
        Using cmd As New SqlClient.SqlCommand("select * from TB_HTR where HtrHistorico=@Historico", JalviRenSql.Connection)
            cmd.Parameters.AddWithValue("@Historico", wHistorico)
            Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader
                If dr.Read Then
                    Historico = FInteiro(dr("HtrHistorico"))
                    Nome = FTexto(dr("HtrNome"), 0)
                    Descricao = FTexto(dr("HtrDescricao"), 0)
                    TipoPix = FInteiro(dr("HtrTipoPix"))
                    StatusLeitura = 1
                Else
                    StatusLeitura = 0
                End If
            End Using
        End Using
    End Sub
End Class
