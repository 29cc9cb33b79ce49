' Regras de documentos: CPF, CNPJ (também alfanumérico), conta bancária por banco, chave Pix
' aleatória, CRC16 do Pix copia-e-cola e a leitura da linha do relatório de DARFs. Os dígitos
' esperados foram calculados à mão pelos algoritmos publicados (Receita Federal e bancos).
Public Class RegrasDocumentosTests

    <Fact>
    Public Sub CpfECnpj_DigitosVerificadores()
        Assert.True(Funções.FCpfValido("529.982.247-25"))
        Assert.False(Funções.FCpfValido("529.982.247-24"))
        Assert.True(Funções.FCpfValido("", False))
        Assert.False(Funções.FCpfValido("", True))
        Assert.True(Funções.FCnpjValido("11.222.333/0001-81"))
        Assert.False(Funções.FCnpjValido("11.222.333/0001-80"))
        ' CNPJ alfanumérico (exemplo da Receita): letras valem o código ASCII menos 48.
        Assert.True(Funções.FCnpjValido("12.ABC.345/01DE-35"))
        Assert.True(Funções.FCpfCnpjValido(2, "12.ABC.345/01DE-35"))
        Assert.True(Funções.FCpfCnpjValido(1, "529.982.247-25"))
    End Sub

    <Fact>
    Public Sub CnpjAlfanumericoFormatadoETelefoneOpcionalEmBranco()
        Assert.Equal("12.ABC.345/01DE-35", Funções.FCpfCnpj(2, "12ABC34501DE35"))
        Assert.True(Funções.FDddTelefoneValido("(  )     -", False))
    End Sub

    ' BB: módulo 11 pesos 9..2 (agência 1234 → 3, conta 210169 → 6); Bradesco: pesos 2..7 da direita
    ' (1234 → 3, 12345 → 5); Itaú: módulo 10 de agência+conta (0057/12345 → 7); Santander: agência +
    ' "00" + conta, pesos 9731 00 9713197 3, unidades dos produtos (0001/13000123 → 7); Citibank: módulo
    ' 11 pesos 11..2 da conta em dez dígitos (2147483648, acima do Integer → 8); os demais bancos só
    ' pedem um dígito.
    <Theory>
    <InlineData(1, 1234, "3", 210169L, "6", "")>
    <InlineData(1, 1234, "3", 210169L, "5", "DV conta incorreto{0}")>
    <InlineData(237, 1234, "3", 12345L, "5", "")>
    <InlineData(341, 57, "", 12345L, "7", "")>
    <InlineData(33, 1, "", 13000123L, "7", "")>
    <InlineData(745, 1, "", 2147483648L, "8", "")>
    <InlineData(260, 1, "", 1234567L, "", "Informar conta-dv{0}")>
    Public Sub ContaBancaria_DigitoPorBanco(banco As Integer, agencia As Integer, dvAgencia As String, conta As Long,
                                            dvConta As String, esperado As String)
        For Each b As String In {"1", "33", "237", "260", "341", "745"}
            GarantirBanco(b, "", "")
        Next
        Assert.Equal(esperado, JalviRenFunctions.FContaValida(banco, agencia, dvAgencia, conta, dvConta,
            JalviRenFunctions.ETipoConta.Corrente, JalviRenFunctions.ETipoTitular.PessoaFisica))
    End Sub

    <Fact>
    Public Sub Pix_ChaveAleatoriaECrc16()
        Assert.True(Funções.FChavePixAleatoriaValida("123e4567-e89b-12d3-a456-426614174000"))
        Assert.False(Funções.FChavePixAleatoriaValida("123e4567-e89b-12d3-a456-42661417400g"))
        Assert.False(Funções.FChavePixAleatoriaValida("123e4567e-89b-12d3-a456-426614174000"))
        ' CRC-16/CCITT-FALSE do BR Code: valor de verificação de "123456789" é 0x29B1 (10673).
        Assert.Equal("10673", Funções.CRC16("123456789"))
    End Sub

    <Fact>
    Public Sub DarfGps_LinhaDoRelatorioDeDarfs()
        Dim v As String = "  1.030,50"
        Dim linha As String = Montar(120, 2, "5952", 9, "IRPJ TRIMESTRAL", 25, "29/02/2024", 37, "15/03/2024",
                                     54, v, 71, v, 111, v)
        Dim d As New DarfGps(linha.PadRight(463))
        Assert.Equal(CInt(Publico.eStatusRegistro.Adaptado), d.StatusRegistro)
        Assert.Equal(5952S, d.CodigoReceita)
        Assert.Equal("IRPJ TRIMESTRAL", d.TipoDeGuia)
        Assert.Equal(#2/29/2024#, d.Apuracao)
        Assert.Equal(#3/15/2024#, d.Vencimento)
        Assert.Equal(1030.5D, d.VrPrincipal)
        Assert.Equal(1030.5D, d.VrTotal)
        ' Valores nas colunas 81-110 deixam a linha fora da importação (status Original).
        Dim comMulta As New DarfGps(Montar(120, 2, "5952", 25, "29/02/2024", 37, "15/03/2024", 54, v, 71, v,
                                           81, "     20,00", 111, v).PadRight(463))
        Assert.Equal(CInt(Publico.eStatusRegistro.Original), comMulta.StatusRegistro)
    End Sub

End Class
