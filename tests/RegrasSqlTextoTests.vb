' Regras dos auxiliares que montam texto SQL: aspas e NULL, número com ponto decimal, datas nos
' formatos que o SQL Server lê, e a leitura de valores digitados em pt-BR.
Public Class RegrasSqlTextoTests

    <Fact>
    Public Sub FSqlStr_AspasNullEQuebraDeLinha()
        Assert.Equal("'O''Brien',", JalviRenFuncoes.FSqlStr("O'Brien"))
        Assert.Equal("NULL,", JalviRenFuncoes.FSqlStr("   "))
        Assert.Equal("'',", JalviRenFuncoes.FSqlStr(Nothing, False))
        ' A quebra de linha vira {0}, que o chamador troca no String.Format.
        Assert.Equal("'a{0}b'", JalviRenFuncoes.FSqlStr("a" & vbNewLine & "b", True, ""))
    End Sub

    <Fact>
    Public Sub FdecimalEFSqlNumeric_ValorDigitadoVaiComPonto()
        Assert.Equal(1234.56D, Funções.Fdecimal("1.234,56"))
        Assert.Equal(0D, Funções.Fdecimal(DBNull.Value))
        Assert.Equal(0D, Funções.Fdecimal("abc"))
        Assert.Equal("1234.56,", Funções.FSqlNumeric(Funções.Fdecimal("1.234,56")))
        Assert.Equal("NULL,", Funções.FSqlNumeric(0))
        Assert.Equal("0,", Funções.FSqlNumeric(0, ",", False))
        Assert.Equal("NULL,", Funções.FSqlNumeric(Nothing))
    End Sub

    <Fact>
    Public Sub FSqlDtHr_AnoMesDiaComMilesimos()
        Assert.Equal("'2024/3/5 7:8:9.045',", Funções.FSqlDtHr(New DateTime(2024, 3, 5, 7, 8, 9, 45)))
        Assert.Equal("'2024/3/5 14:30:0.000',", Funções.FSqlDtHr(#3/5/2024 2:30:00 PM#))
        Assert.Equal("'2024/3/5'", Funções.FSqlDtHr(#3/5/2024 2:30:00 PM#, False, ""))
        Assert.Equal("NULL,", Funções.FSqlDtHr(Nothing))
    End Sub

    <Fact>
    Public Sub FSqlDataHoraEFSqlData_FormatoIso()
        Assert.Equal("'2024-03-05 07:08:09.045',", Funções.FSqlDataHora(New DateTime(2024, 3, 5, 7, 8, 9, 45)))
        Assert.Equal("'2024-03-05 07:08:09',", Funções.FSqlDataHora(New DateTime(2024, 3, 5, 7, 8, 9, 45), ",", False))
        ' Data digitada como texto (dd/MM/yyyy) não leva milésimos.
        Assert.Equal("'2024-03-05 14:30:00',", Funções.FSqlDataHora("05/03/2024 14:30"))
        Assert.Equal("NULL,", Funções.FSqlDataHora(Nothing))
        Assert.Equal("'2024-03-05',", Funções.FSqlData(#3/5/2024 2:30:00 PM#))
    End Sub

    <Fact>
    Public Sub FSqlDatas_CampoDbNullViraNull()
        Assert.Equal("NULL,", Funções.FSqlDtHr(DBNull.Value))
        Assert.Equal("NULL,", Funções.FSqlDataHora(DBNull.Value))
        Assert.Equal("NULL,", Funções.FSqlData(DBNull.Value))
    End Sub

End Class
