''' <summary>
''' Reads a DOC/TED tariff history code and value for one company and bank with a single SQL batch.
''' The batch parses both values out of a TB_OCR text entry only when the bank is not among the
''' company's TB_CTA accounts flagged CtaRepasses=1. Otherwise the variables stay NULL.
''' </summary>
Public Class MotoristasTarifaDocTed

    Public Property Historico As Short
    Public Property Valor As Decimal

    ''' <summary>
    ''' Parameterless constructor leaves Historico and Valor at 0.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(wEmpresa As Short, wBanco As Short)
        ' {0} becomes a line break, and {1} and {2} take the formatted company and bank. Historico
        ' is the first 4 characters of OcrOcorrencia, and Valor is the 11 characters starting at
        ' position 6.
        Dim wSQL As String = "declare @Empresa   tinyint={1}{0}" &
                             "        @Banco     smallint={2}{0}" &
                             "        @Historico smallint,{0}" &
                             "        @Valor     numeric(12,2){0}{0}" &
                             "if @Banco not in (select CtaBcoCodigo from TB_CTA where CtaEmpresa=@Empresa and CtaRepasses=1){0}" &
                             "    select @Historico=cast(substring(OcrOcorrencia,1,4) as smallint), @Valor=cast(substring(OcrOcorrencia,6,11) as numeric(12,2)){0}" &
                             "           from TB_OCR where OcrTabela='DIVERSOS' and OcrCHave='Tarifa DOC/TED (histórico, valor)'{0}{0}" &
                             "select @Historico[histórico], @Valor[valor]{0}"
        Using sqlComando As New SqlClient.SqlCommand(String.Format(wSQL, vbCrLf, FSqlNumeric(wEmpresa, ",", True), FSqlNumeric(wBanco, ",", True)), JalviRenSql.Connection)
            Using sqlReader As SqlClient.SqlDataReader = sqlComando.ExecuteReader
                ' The last select always yields one row, so NULL variables still reach FInteiro
                ' and Fdecimal.
                If sqlReader.Read Then
                    Historico = FInteiro(sqlReader("histórico"))
                    Valor = Fdecimal(sqlReader("valor"))
                End If
            End Using
        End Using
    End Sub

End Class
