' Loads one TB_DFT row, identified by Empresa, Fatura and Historico, into a DFT object through a
' parameterized query on the shared JalviRenSql connection. StatusLeitura tells callers whether a
' matching row was found.
Imports System.Data.SqlClient

Public Class DFT
    Public Property Empresa As Short
    Public Property Fatura As Integer
    Public Property Historico As Short
    Public Property Valor As Decimal
    Public Property Descricao As String
    Public Property AlteradoPor As String
    Public Property AlteradoEm As DateTime
    ''' <summary>
    ''' Starts at 0, so an object from either constructor reads as not loaded until a matching row
    ''' sets it to 1.
    ''' </summary>
    Public Property StatusLeitura As Integer = 0
    Public Sub New()
    End Sub
    Public Sub New(wEmpresa As Short, wFatura As Integer, wHistorico As Short)
        Dim Sql As String = "select * from TB_DFT where DftEmpresa=@Empresa and DftFatura=@Fatura and DftHistorico=@Historico"
        Using Comando As New SqlCommand(Sql, JalviRenSql.Connection)
            Comando.Parameters.AddWithValue("@Empresa", wEmpresa)
            Comando.Parameters.AddWithValue("@Fatura", wFatura)
            Comando.Parameters.AddWithValue("@Historico", wHistorico)
            Using Leitor As SqlDataReader = Comando.ExecuteReader
                ' This loop uses While rather than If. If the key matches several rows, each row
                ' overwrites the properties and the last one read wins. With no match, every
                ' property keeps its default.
                While Leitor.Read
                    Empresa = FInteiro(Leitor("DftEmpresa"))
                    Fatura = FInteiro(Leitor("DftFatura"))
                    Historico = FInteiro(Leitor("DftHistorico"))
                    Valor = Fdecimal(Leitor("DftValor"))
                    Descricao = FTexto(Leitor("DftDescricao"), 0)
                    AlteradoPor = FTexto(Leitor("DftAlteradoPor"), 0)
                    ' A null DftAlteradoEm becomes DateTime.MinValue, so callers test for that
                    ' value instead of Nothing.
                    AlteradoEm = If(IsDBNull(Leitor("DftAlteradoEm")), DateTime.MinValue, CDate(Leitor("DftAlteradoEm")))
                    StatusLeitura = 1
                End While
            End Using
        End Using
    End Sub
End Class
