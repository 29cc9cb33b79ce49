' Computes totals for one IblDeposito in a single query. It counts the rows whose IblVrCorrida is
' zero or null, counts the rows with a nonzero IblVrCorrida, and sums those nonzero values.
Imports System.ComponentModel.Design
Imports System.Data.SqlClient
Imports System.Net.WebRequestMethods

Public Class IblTotais
    Public Property Deposito As Integer
    Public Property SemValor As Integer
    Public Property ComValor As Integer
    Public Property Valor As Decimal
    Public Sub New(wDeposito As Integer)
        Dim Fr As String = vbNewLine
        ' Each union branch returns one aggregate row even when nothing matches, and the outer
        ' sums merge them. Sum skips the NULL an empty first branch yields, so a deposit with no
        ' rows gives 0, 0, 0. For example, values 10, 20, 0 and NULL give com valor 2, sem valor 2
        ' and valor 30.
        Dim Sql As String = $"declare @Deposito int=@wDeposito{Fr}select sum([sem valor])[sem valor], sum([com valor])[com valor], sum([valor])[valor] from{Fr}(select        0[sem valor],count(1)[com valor],  sum(IblVrCorrida)[valor] from TB_IBL where IblDeposito=@Deposito and IsNull(IblVrCorrida,0)<>0 union all{Fr} select count(1)[sem valor],       0[com valor],                  0[valor] from TB_IBL where IblDeposito=@Deposito and IsNull(IblVrCorrida,0)=0) as TMP{Fr}"
        Deposito = wDeposito
        Using Comando As New SqlClient.SqlCommand(Sql, JalviRenSql.Connection)
            Comando.Parameters.AddWithValue("@wDeposito", wDeposito)
            Using Leitor As SqlClient.SqlDataReader = Comando.ExecuteReader()
                If Leitor.Read Then
                    Me.SemValor = FInteiro(Leitor("sem valor"))
                    Me.ComValor = FInteiro(Leitor("com valor"))
                    Me.Valor = Fdecimal(Leitor("valor"))
                End If
            End Using
        End Using
    End Sub
End Class
