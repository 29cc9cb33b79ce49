' Reads a single TB_IBL record by IblId into an IBL object, copying each column into its matching
' property and recording the outcome in StatusLeitura. The two nested enums give names to byte
' codes. Origem and Situacao are plain Byte properties, so callers convert between them and the
' enums.
Imports System.Data.SqlClient

Public Class IBL

    ''' <summary>
    ''' UploadFalhou is 1 and UploadRealizado follows implicitly as 2. No name is given to 0.
    ''' </summary>
    Public Enum EIblSituacao As Byte
        UploadFalhou = 1
        UploadRealizado
    End Enum
    ''' <summary>
    ''' LiberacaoPelaImagem is 1 and AlteracaoFormaPagto is 2 by implicit increment.
    ''' </summary>
    Public Enum EIblOrigem As Byte
        LiberacaoPelaImagem = 1
        AlteracaoFormaPagto
    End Enum

    Public Property Id As Long
    Public Property Deposito As Integer
    Public Property VrCorrida As Decimal
    Public Property Url As String
    Public Property DepositadoPor As String
    Public Property DepositadoEm As Date
    Public Property ComProblemas As String
    Public Property Prestador As Integer
    Public Property TipoQru As Byte
    Public Property Qru As Integer
    Public Property Origem As Byte
    Public Property Situacao As Byte
    Public Property StatusLeitura As Integer

    Public Sub New()
    End Sub
    Public Sub New(wId As Long)
        Dim Sql As String = "select * from TB_IBL where IblId=@Id"

        Using Comando As New System.Data.SqlClient.SqlCommand(Sql, JalviRenSql.Connection)
            Comando.Parameters.AddWithValue("@Id", wId)
            Using Leitor As System.Data.SqlClient.SqlDataReader = Comando.ExecuteReader
                ' Only the first row is read. When none matches, the Else branch sets
                ' StatusLeitura to 0 and every other property keeps its type default.
                If Leitor.Read() Then
                    Me.Id = FInteiro(Leitor("IblId"))
                    Me.Deposito = FInteiro(Leitor("IblDeposito"))
                    Me.VrCorrida = Fdecimal(Leitor("IblVrCorrida"))
                    Me.Url = FTexto(Leitor("IblUrl"), 0)
                    Me.DepositadoPor = FTexto(Leitor("IblDepositadoPor"), 0)
                    Me.DepositadoEm = If(IsDBNull(Leitor("IblDepositadoEm")), DateTime.MinValue, CDate(Leitor("IblDepositadoEm")))
                    Me.ComProblemas = FTexto(Leitor("IblComProblemas"), 0)
                    Me.Prestador = FInteiro(Leitor("IblPrestador"))
                    Me.TipoQru = FInteiro(Leitor("IblTipOQru"))
                    Me.Qru = FInteiro(Leitor("IblQru"))
                    Me.Origem = FInteiro(Leitor("IblOrigem"))
                    Me.Situacao = FInteiro(Leitor("IblSituacao"))
                    Me.StatusLeitura = 1
                Else
                    Me.StatusLeitura = 0
                End If
            End Using
        End Using
    End Sub
End Class
