''' <summary>
''' Loads one TB_GRP row, selected by its id, into the properties and passes each column through the
''' Funções converters. StatusLeitura records the outcome: 1 when a row was read and 0 otherwise.
''' Callers should check it before relying on the other properties.
''' </summary>
Public Class GRP
    Public Property GrupoId As Integer
    Public Property Tipo As Short
    Public Property Grupo As Short
    Public Property SubGrupo As Short
    Public Property Nome As String
    Public Property Substitutos As String
    Public Property AlteradoPor As String
    Public Property AlteradoEm As Date
    Public Property Situacao As Byte
    Public Property StatusLeitura As Short
    ''' <summary>
    ''' Creates an empty instance with StatusLeitura at 0, the same state a failed lookup leaves.
    ''' </summary>
    Public Sub New()
        StatusLeitura = 0
    End Sub
    ''' <summary>
    ''' wWhere is appended verbatim, so it must start with a space and a connector. For example, "
    ''' and GrpSituacao=1" with id 5 gives "...GrpGrupoId=5 and GrpSituacao=1".
    ''' </summary>
    Public Sub New(wGrupoId As Integer, Optional wWhere As String = "")
        Dim wSql As String = String.Format("select * from TB_GRP where GrpGrupoId={0}", wGrupoId)
        wSql &= wWhere
        ' JalviRenSql.Connection must already be open, or ExecuteReader throws.
        Using wCmd As New SqlClient.SqlCommand(wSql, JalviRenSql.Connection)
            Using SqlDr As SqlClient.SqlDataReader = wCmd.ExecuteReader
                ' Only the first matching row is read. With no match, every property except
                ' StatusLeitura keeps its default.
                If SqlDr.Read Then
                    GrupoId = Funções.FInteiro(SqlDr("GrpGrupoId"))
                    Tipo = Funções.FInteiro(SqlDr("GrpTipo"))
                    Grupo = Funções.FInteiro(SqlDr("GrpGrupo"))
                    SubGrupo = Funções.FInteiro(SqlDr("GrpSubGrupo"))
                    Nome = Funções.FTexto(SqlDr("GrpNome"), 0)
                    Substitutos = Funções.FTexto(SqlDr("GrpSubstitutos"), 0)
                    AlteradoPor = Funções.FTexto(SqlDr("GrpAlteradoPor"), 0)
                    AlteradoEm = CDate(Funções.FDataHora(SqlDr("GrpAlteradoEm"), True))
                    Situacao = Funções.FInteiro(SqlDr("GrpSituacao"))
                    StatusLeitura = 1
                Else
                    StatusLeitura = 0
                End If
            End Using
        End Using

    End Sub

End Class
