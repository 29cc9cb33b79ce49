''' <summary>
''' Holds one row of TB_BLT, which describes a range of boletos identified by type and starting
''' number. The object is either left empty or filled from the database by the two-argument
''' constructor. StatusLeitura records the outcome: 1 when a matching row was read and 0 otherwise,
''' so callers should check it before relying on the other properties.
''' </summary>
Public Class BLT
    Public Property TipoBol As Byte
    Public Property BoletoInicial As Long
    Public Property BoletoFinal As Long
    Public Property QtBoletos As Short
    Public Property Contrato As Integer
    Public Property Cc As String
    Public Property Solicitante As String
    Public Property Matricula As Integer
    Public Property Prefixo As Short
    Public Property DtHrAlt As DateTime
    Public Property UsuarioAlt As String
    Public Property Obs As String
    Public Property StatusLeitura As Byte

    ''' <summary>
    ''' An instance built this way counts as not read.
    ''' </summary>
    Public Sub New()
        StatusLeitura = 0
    End Sub

    ''' <summary>
    ''' Looks up the row through the shared JalviRenSql.Connection, which must already be open for
    ''' ExecuteReader to succeed; both keys are passed as parameters.
    ''' </summary>
    Public Sub New(wTipoBol As Byte, wBoletoInicial As Long)

        Dim SqlQuery As String =
                "select * from TB_BLT where BltTipoBol=@TipoBol and BltBoletoInicial=@BoletoInicial"

        Using SqlCommand = New SqlClient.SqlCommand(SqlQuery, JalviRenSql.Connection)
            SqlCommand.Parameters.AddWithValue("@TipoBol", wTipoBol)
            SqlCommand.Parameters.AddWithValue("@BoletoInicial", wBoletoInicial)
            Using SqlDataReader As SqlClient.SqlDataReader = SqlCommand.ExecuteReader
                ' Only the first matching row is loaded; any further rows are ignored.
                If SqlDataReader.Read Then
                    TipoBol = FInteiro(SqlDataReader.Item("BltTipoBol"))
                    BoletoInicial = FInteiro(SqlDataReader.Item("BltBoletoInicial"))
                    BoletoFinal = FInteiro(SqlDataReader.Item("BltBoletoFinal"))
                    QtBoletos = FInteiro(SqlDataReader.Item("BltQtBoletos"))
                    Contrato = FInteiro(SqlDataReader.Item("BltContrato"))
                    Cc = FTexto(SqlDataReader.Item("BltCc"), 0)
                    Solicitante = FTexto(SqlDataReader.Item("BltSolicitante"), 0)
                    Matricula = FInteiro(SqlDataReader.Item("BltMatricula"))
                    Prefixo = FInteiro(SqlDataReader.Item("BltPrefixo"))
                    DtHrAlt = FDataHora(SqlDataReader.Item("BltDtHrAlt"), True)
                    UsuarioAlt = FTexto(SqlDataReader.Item("BltUsuarioAlt"), 0)
                    Obs = FTexto(SqlDataReader.Item("BltObs"), 0)
                    StatusLeitura = 1
                Else
                    ' When nothing matches, every other property keeps its default value.
                    StatusLeitura = 0
                End If
            End Using
        End Using
    End Sub

End Class
