' Regras bancárias: linhas CNAB de pagamento (Itaú Pix, Febraban/Bradesco), leitura do retorno de
' cobrança, nosso número e boleto (código de barras e linha digitável). Os valores esperados foram
' calculados à mão a partir dos leiautes publicados (FEBRABAN 240, Itaú SISPAG, CNAB 400 Itaú e
' Bradesco) e dos algoritmos de dígito dos bancos.

Friend Module Registros
    ''' <summary>Registro posicional de n espaços com os campos (posição inicial 1, texto) dados.</summary>
    Function Montar(n As Integer, ParamArray campos() As Object) As String
        ' Montar starts from n spaces and reads campos as pairs of position (1-based) and text, so
        ' Montar(6, 2, "ab", 5, "c") gives " ab c ". An odd number of arguments fails on campos(i
        ' + 1), and text that runs past n makes CopyTo throw instead of being cut off.
        Dim r As Char() = Space(n).ToCharArray
        For i As Integer = 0 To campos.Length - 1 Step 2
            Dim t As String = CStr(campos(i + 1))
            ' Later pairs overwrite earlier ones where they overlap, so the order of the arguments
            ' only matters for overlapping fields.
            t.CopyTo(0, r, CInt(campos(i)) - 1, t.Length)
        Next
        Return New String(r)
    End Function

    ''' <summary>As três listas de bancos são paralelas (MontaBoleto lê a mesma posição em todas).</summary>
    Sub GarantirBanco(wNumero As String, wDv As String, wNome As String)
        ' Only lBancoNumero is checked, so repeated calls from several tests add a bank once; if
        ' the number is already there, the other two lists are left as they are.
        If Publico.lBancoNumero.Contains(wNumero) Then Exit Sub
        ' All three lists get their entries in the same call so the new bank sits at the same
        ' index in each, which is the position MontaBoleto reads.
        Publico.lBancoNumero.Add(wNumero) : Publico.lBancoNumeroDv.Add(wDv) : Publico.lBancoNome.Add(wNome)
    End Sub
End Module

''' <summary>
''' Each expected line is built by concatenating its fields in order, so a field of the wrong width
''' shifts every field after it and the whole string no longer matches.
''' </summary>
Public Class RegrasBancariasTests

    <Fact>
    Public Sub ItauPix_SegmentosAeB_SaoLinhasSispagDe240ComChaveDeOrdem()
        Dim a As New Pagamentos.Itau.SegmentoA With {.TipoPagamento = 20, .FormaPagamento = 45, .CodigoBanco = 341,
            .NumeroRegistro = 2, .Segmento = "A", .Camara = 9, .AgenciaContaFavorecido = Space(20),
            .NomeFavorecido = "José da Silva", .SeuNumero = "PFJ 0015 LC 0123", .DataPagamento = "15032024",
            .Moeda = "009", .TipoTransferenciaPix = "04", .ValorPagamento = 1234.56D, .NossoNumero = "",
            .CpfCnpjFavorecido = 52998224725, .TipoIdentificacaoLiquidacao = "0", .AvisoFavorecido = "0", .Ocorrencias = ""}
        Dim linhaA As String = Pagamentos.Itau.FRemessaSegmentoA(a)
        ' The leading "2045" is TipoPagamento 20 followed by FormaPagamento 45. "José da Silva" is
        ' expected upper-cased and without the accent. 1234.56 becomes 15 digits in cents, and the
        ' CPF 52998224725 becomes 14 digits with zeros on the left.
        Dim esperadoA As String = "2045" & "341" & "0000" & "3" & "00002" & "A" & "000" & "009" & "000" & Space(20) &
            "JOSE DA SILVA".PadRight(30) & "PFJ 0015 LC 0123".PadRight(20) & "15032024" & "009" & "00000000" & "04" &
            "00000" & "000000000123456" & Space(15) & Space(5) & "00000000" & "000000000000000" & "0".PadRight(14) &
            Space(6) & "000000" & "00052998224725" & "0" & Space(11) & "0" & Space(10)
        Assert.Equal(esperadoA, linhaA)
        ' A remessa lê o valor do lote nas posições 120-134 do registro, depois da chave de 4.
        Assert.Equal("000000000123456", linhaA.Substring(4).Substring(119, 15))

        Dim b As New Pagamentos.Itau.SegmentoB With {.TipoPagamento = 20, .FormaPagamento = 45, .Banco = 341,
            .Sequencia = 3, .Segmento = "B", .TipoPix = "03", .Pessoa = 1, .CpfCnpj = 52998224725,
            .I_ChavePix = "52998224725", .I_Ocorrencias = ""}
        ' TipoPix "03" and Pessoa 1 are written as given, the CPF is padded to 14 digits, and the
        ' Pix key is padded with spaces to 100 characters.
        Dim esperadoB As String = "2045" & "341" & "0000" & "3" & "00003" & "B" & "03" & " " & "1" & "00052998224725" &
            Space(30) & Space(65) & "52998224725".PadRight(100) & Space(3) & Space(10)
        Assert.Equal(esperadoB, Pagamentos.Itau.FRemessaSegmentoB(b))
    End Sub

    <Fact>
    Public Sub Febraban_SegmentoA_TedComConta_EscreveELeDeVolta()
        Dim a As New Pagamentos.Febraban.SegmentoA With {.Conta = 7, .TipoPagamento = 20, .FormaPagamento = 3, .Banco = 237,
            .TipoRegistro = 3, .Sequencia = 2, .Segmento = "A", .Compensacao = 18, .FavorecidoBanco = 341,
            .FavorecidoAgencia = "57", .FavorecidoAgenciaDv = "", .FavorecidoConta = 12345, .FavorecidoContaDv = "7",
            .FavorecidoAgenciaContaDv = "", .FavorecidoNome = "JOSE DA SILVA", .SeuNumero = "PFJ 0015 LC 0123",
            .Pagamento = #3/15/2024#, .Moeda = "BRL", .VrPagamento = 1234.56D, .NossoNumero = "",
            .Efetivacao = #3/15/2024#, .VrEfetivacao = 1234.56D, .Informacao2Mensagem = "", .P218a219 = "",
            .FinalidadeTed = "00010", .FinalidadeCompl = "CC", .P227a229 = "", .Ocorrencias = ""}
        Dim linha As String = Pagamentos.Febraban.FSegmentoA(a, True)
        ' Agency "57" becomes "00057", account 12345 becomes 12 digits, and the dates are written
        ' ddMMyyyy ("15032024").
        Dim registro As String = "237" & "0000" & "3" & "00002" & "A" & "0" & "00" & "018" & "341" & "00057" & " " &
            "000000012345" & "7" & " " & "JOSE DA SILVA".PadRight(30) & "PFJ 0015 LC 0123".PadRight(20) & "15032024" &
            "BRL" & "000000000000000" & "000000000123456" & Space(20) & "15032024" & "000000000123456" & Space(40) &
            Space(2) & "00010" & "CC" & Space(3) & "0" & Space(10)
        ' With True, the record is preceded by the 13-character key: account 7 in nine digits,
        ' then TipoPagamento "20" and FormaPagamento "03".
        Assert.Equal("000000007" & "20" & "03" & registro, linha)

        ' O retorno do banco traz o mesmo registro, já com o número do lote.
        Dim r As New Pagamentos.Febraban.SegmentoA(registro.Remove(3, 4).Insert(3, "0001"))
        Assert.Equal(1, r.StatusRegistro)
        Assert.Equal(1234.56D, r.VrPagamento)
        Assert.Equal("PFJ 0015 LC 0123", r.SeuNumero)
        Assert.Equal(#3/15/2024#, r.Pagamento)
        Assert.Equal(12345L, r.FavorecidoConta)
    End Sub

    <Fact>
    Public Sub Febraban_SegmentoN_DarfEGps_CamposDeTributo()
        Dim darf As New Pagamentos.Febraban.SegmentoN2_DARF With {.CodigoReceita = 5952, .TipoIdentificacao = 2,
            .Identificacao = 11222333000181, .CodigoTributo = 16, .Apuracao = #2/29/2024#, .NumeroReferencia = 0,
            .VrPrincipal = 1000D, .VrMulta = 20D, .VrJuros = 10.5D, .Vencimento = #3/15/2024#, .P213a230 = ""}
        Dim n As New Pagamentos.Febraban.SegmentoN_TributosSemCodigoDeBarras With {.Conta = 7, .TipoPagamento = 22,
            .FormaPagamento = 16, .Banco = 237, .TipoRegistro = 3, .Sequencia = 2, .Segmento = "N",
            .SeuNumero = "PFJ 0015 LC 0123", .NossoNumero = "", .NomeContribuinte = "EMPRESA TESTE LTDA",
            .Pagamento = #3/20/2024#, .VrPagamento = 1030.5D, .Ocorrencias = ""}
        n.Informacoes = Pagamentos.Febraban.FSegmentoN2_DARF(darf)
        ' Code 5952 becomes "005952" and identification type 2 becomes "02". The reference number
        ' 0 fills 17 zeros. Principal, fine and interest are in cents in 15 digits: 1000 → 100000,
        ' 20 → 2000, 10.50 → 1050. The empty P213a230 becomes 18 spaces.
        Dim informacoes As String = "005952" & "02" & "11222333000181" & "16" & "29022024" & "00000000000000000" &
            "000000000100000" & "000000000002000" & "000000000001050" & "15032024" & Space(18)
        Assert.Equal("000000007" & "22" & "16" & "237" & "0000" & "3" & "00002" & "N" & "0" & "00" &
            "PFJ 0015 LC 0123".PadRight(20) & Space(20) & "EMPRESA TESTE LTDA".PadRight(30) & "20032024" &
            "000000000103050" & informacoes & Space(10), Pagamentos.Febraban.FSegmentoN(n))

        Dim gps As New Pagamentos.Febraban.SegmentoN1_GPS With {.CodigoReceita = 2100, .TipoIdentificacao = 1,
            .Identificacao = 11222333000181, .CodigoTributo = 17, .Competencia = #3/1/2024#, .VrInss = 500D,
            .VrEntidades = 100D, .VrJurosMulta = 12.34D, .P186a230 = ""}
        ' The competence #3/1/2024# is written as MMyyyy ("032024"), unlike the ddMMyyyy dates of
        ' the DARF.
        Assert.Equal("002100" & "01" & "11222333000181" & "17" & "032024" & "000000000050000" & "000000000010000" &
            "000000000001234" & Space(45), Pagamentos.Febraban.FSegmentoN1_GPS(gps))
    End Sub

    <Fact>
    Public Sub Febraban_Trailers_DeLoteEDeArquivo()
        ' TrailerLote(237, 1, 4, 1234.56) yields lot "0001", type 5, record count "000004" and the
        ' total 1234.56 in cents over 18 digits.
        Assert.Equal("237" & "0001" & "5" & Space(9) & "000004" & "000000000000123456" & "000000000000000000" &
            "000000" & Space(165) & Space(10),
            Pagamentos.Febraban.FTrailerLote(New Pagamentos.Febraban.TrailerLote(237, 1, 4, 1234.56D)))
        ' The file trailer always carries lot "9999" and type 9, followed by the lot count (1) and
        ' the record count (6) in six digits each.
        Assert.Equal("237" & "9999" & "9" & Space(9) & "000001" & "000006" & "000000" & Space(205),
            Pagamentos.Febraban.FTrailerArquivo(New Pagamentos.Febraban.TrailerArquivo(237, 1, 6), ""))
    End Sub

    ''' <summary>Registros de pagamento de uma empresa no leiaute Bradesco (PAGFOR) lidos de volta: o CNPJ volta com a filial.</summary>
    <Fact>
    Public Sub BradescoPagfor_CnpjDaEmpresaVoltaComAFilial()
        Dim cCTA As New CTA With {.Conta = 7, .BcoCodigo = 237, .CodigoPagamentos = "123456", .CedentePessoa = 2, .CedenteCpfCnpj = 11222333000181, .CedenteNome = "Cooperativa"}
        Dim h As New Pagamentos.Bradesco.Header(cCTA) With {.Remessa = 1}
        Dim linha As String = Pagamentos.Bradesco.FRemessaHeader(h)
        ' The CNPJ 11222333000181 includes the branch "0001"; the round trip checks that all 14
        ' digits come back.
        Assert.Equal(11222333000181L, New Pagamentos.Bradesco.Header(linha).CpfCnpj)
        Dim t As New Pagamentos.Bradesco.Transacao(2, 11222333000181, "EMPRESA TESTE", 341, 1234, "5", 12345, "6", 7, #3/15/2024#, 100D, 1, #3/15/2024#, "", 0, "", 0, 0, 2)
        Assert.Equal(11222333000181L, New Pagamentos.Bradesco.Transacao(Pagamentos.Bradesco.FRemessaTransacao(t)).CpfCnpj)
    End Sub

    ''' <summary>Segmento O e trailer Bradesco escritos pelos próprios montadores são lidos de volta como foram escritos.</summary>
    <Fact>
    Public Sub SegmentoOETraillerBradesco_LidosComoForamEscritos()
        Dim o As New Pagamentos.Febraban.SegmentoO_ContasTributosComCodigoDeBarras With {.Conta = 7, .TipoPagamento = 22, .FormaPagamento = 11,
            .Banco = 237, .Lote = 1, .TipoRegistro = 3, .Sequencia = 2, .Segmento = "O", .CodigoBarras = New String("8"c, 44),
            .NomeConcessionariaOrgao = "SANEAMENTO", .Vencimento = #3/15/2024#, .Pagamento = #3/15/2024#, .VrPagamento = 1234.56D,
            .SeuNumero = "PFJ 0015 LC 0123", .NossoNumero = "", .P163a230 = "", .Ocorrencias = "00"}
        ' Substring(13) drops the key (nine-digit account plus type and form of payment) that the
        ' writer puts in front of the record, so the constructor receives only the record.
        Dim lido As New Pagamentos.Febraban.SegmentoO_ContasTributosComCodigoDeBarras(Pagamentos.Febraban.FSegmentoO(o).Substring(13))
        Assert.Equal(1, lido.StatusRegistro)
        Assert.Equal(1234.56D, lido.VrPagamento)
        Assert.Equal("PFJ 0015 LC 0123", lido.SeuNumero)
        ' The trailer is written from a count of 3 and a total of 1234.56, then read back from the
        ' line that was produced.
        Dim trailler As New Pagamentos.Bradesco.Trailler(Pagamentos.Bradesco.FRemessaTrailler(New Pagamentos.Bradesco.Trailler(3, 1234.56D)))
        Assert.Equal(1, trailler.StatusRegistro)
        Assert.Equal(1234.56D, trailler.VrPagamentos)
    End Sub

    <Fact>
    Public Sub RetornoCobranca_Itau_HeaderEDetalhe()
        ' Numeric fields come back without leading zeros ("0057" → 57), and the credit date
        ' "180324" at position 114 is read as ddMMyy.
        Dim h As New Cobranca.RetornoHeader(Montar(400, 1, "0", 2, "2", 3, "RETORNO", 10, "01", 12, "COBRANCA",
            27, "0057", 31, "00", 33, "12345", 38, "7", 47, "EMPRESA TESTE LTDA", 77, "341", 80, "BANCO ITAU S.A.",
            95, "150324", 101, "01600", 106, "BPI", 109, "00042", 114, "180324", 395, "000001"))
        Assert.Equal(1UI, h.StatusRegistro)
        Assert.Equal(341, h.CodigoBanco)
        Assert.Equal(57UI, h.Agencia)
        Assert.Equal(12345UI, h.Conta)
        Assert.Equal(42UI, h.NumeroRetorno)
        Assert.Equal(#3/18/2024#, h.DataCredito)

        Dim z13 As String = New String("0"c, 13)
        ' Nosso número "00000123" and its digit "8" are placed at 63, 86 and 94, and the portfolio
        ' "109" at 83. Title value at 153 is 1234.56 and fee at 176 is 2.50. The net value at 254
        ' is 1232.06, which is 1234.56 − 2.50.
        Dim t As New Cobranca.RetornoTransacao(341, Montar(400, 1, "1", 2, "02", 4, "11222333000181", 18, "0057",
            22, "00", 24, "12345", 29, "7", 38, "PFJ 0015 LC 0123", 63, "00000123", 83, "109", 86, "00000123", 94, "8",
            108, "I", 109, "06", 111, "150324", 117, "0000000123", 127, "00000123", 147, "100324", 153, "0000000123456",
            166, "341", 169, "1234", 173, "5", 174, "01", 176, "0000000000250", 189, New String("0"c, 26), 215, z13,
            228, z13, 241, z13, 254, "0000000123206", 267, z13, 280, z13, 296, "180324", 302, "0000", 306, z13,
            319, "000000", 325, "FULANO DE TAL", 395, "000002"))
        Assert.Equal(1UI, t.StatusRegistro)
        Assert.Equal(123UL, t.NossoNumeroA)
        Assert.Equal(109UI, t.Carteira)
        Assert.Equal("8", t.NossoNumeroDv)
        Assert.Equal(CInt(Cobranca.RetornoTransacao.EOcorrencias341.LiquidacaoNormal), t.Ocorrencia)
        Assert.Equal(#3/15/2024#, t.DataOcorrencia)
        Assert.Equal(#3/10/2024#, t.Vencimento)
        Assert.Equal(1234.56D, t.VrTitulo)
        Assert.Equal(2.5D, t.VrTarifa)
        Assert.Equal(1232.06D, t.VrPrincipal)
        Assert.Equal(#3/18/2024#, t.DataCredito)
    End Sub

    <Fact>
    Public Sub RetornoCobranca_Bradesco_Detalhe()
        Dim z13 As String = New String("0"c, 13)
        ' Portfolio "009" at 22 is expected as 9, agency "01234" at 25 as 1234, and account
        ' "0012345" at 30 as 12345. Nosso número "00000000002" at 71 carries the digit "P" at 82.
        Dim t As New Cobranca.RetornoTransacao(237, Montar(400, 1, "1", 2, "02", 4, "11222333000181", 18, "000", 21, "0",
            22, "009", 25, "01234", 30, "0012345", 37, "5", 38, "PFJ 0015 LC 0123", 63, "00000000", 71, "00000000002",
            82, "P", 83, New String("0"c, 25), 108, "9", 109, "06", 111, "150324", 117, "0000000123",
            127, New String("0"c, 20), 147, "100324", 153, "0000000123456", 166, "237", 169, "01234", 174, "01",
            176, "0000000000250", 189, New String("0"c, 26), 215, z13, 228, z13, 241, z13, 254, "0000000123456",
            267, z13, 280, z13, 296, "180324", 302, "000", 395, "000003"))
        Assert.Equal(1UI, t.StatusRegistro)
        Assert.Equal(9UI, t.Carteira)
        Assert.Equal(1234UI, t.Agencia)
        Assert.Equal(12345UI, t.Conta)
        Assert.Equal(2UL, t.NossoNumeroA)
        Assert.Equal("P", t.NossoNumeroDv)
        Assert.Equal(CInt(Cobranca.RetornoTransacao.EOcorrencias237.LiquidacaoNormal), t.Ocorrencia)
        Assert.Equal(1234.56D, t.VrTitulo)
        Assert.Equal(1234.56D, t.VrPrincipal)
        Assert.Equal(#3/18/2024#, t.DataCredito)
    End Sub

    ' BB: convênio de 4 dígitos + 7, DV = resto do módulo 11 (pesos 9..2 da direita); Santander:
    ' módulo 11 pesos 2..9; Bradesco: carteira + número, pesos 2..7 (exemplo do manual: 19/2 → 8);
    ' Itaú: DAC módulo 10 de agência+conta+carteira+número (exemplo do manual: 0057/12345/110/12345678 → 8).
    <Theory>
    <InlineData(1, 0, 0, 0, 5678L, 1234, "12340005678-5")>
    <InlineData(33, 0, 0, 0, 1234L, 0, "000000001234-3")>
    <InlineData(237, 0, 0, 19, 2L, 0, "00000000002-8")>
    <InlineData(341, 57, 12345, 110, 12345678L, 0, "110/12345678-8")>
    Public Sub NossoNumero_ComDigitoDoBanco(banco As Integer, agencia As Integer, conta As Integer, carteira As Integer,
                                            numero As Long, cobranca As Integer, esperado As String)
        ' Bradesco row traced: "19" + "00000000002" with weights 2..7 from the right gives 2×2 +
        ' 9×7 + 1×2 = 69. 69 mod 11 = 3, and 11 − 3 = 8. BB row: 12340005678 with weights 9..2
        ' from the right sums to 258, and 258 mod 11 = 5.
        Assert.Equal(esperado, JalviRenFunctions.FNossoNumero(banco, agencia, conta, carteira, numero, cobranca))
    End Sub

    <Fact>
    Public Sub Boleto_CodigoDeBarrasELinhaDigitavel_EmDiaEVencido()
        ' MontaBoleto looks up bank 237 in the parallel bank lists, so the bank must be present
        ' before it is called.
        GarantirBanco("237", "2", "Bradesco")
        Dim b As New BoletoBancario With {.BancoNumero = 237, .Agencia = 1234, .AgenciaDv = "3", .Conta = 12345,
            .ContaDv = "5", .Carteira = 9, .NossoNumero = "00000000002-P", .Vencimento = #3/15/2024#,
            .Valor = 1234.56D, .PagadorPessoa = 1, .PagadorCpfCnpj = 52998224725}
        b.MontaBoleto()
        ' Fator 9656 (dias desde 07/10/1997), valor em centavos, campo livre Bradesco
        ' agência/carteira/nosso número/conta/0 e DV geral módulo 11 na 5ª posição.
        Assert.Equal("23792965600001234561234090000000000200123450", b.CodigoBarras)
        ' The first three groups spread the bank, currency and free field, each with its own check
        ' digit. They are followed by the general check digit 2 and by factor plus value.
        Assert.Equal("23791.23405 90000.000001 02001.234505 2 96560000123456", b.LinhaDigitavel)
        ' Agency and account are shown as number-digit separated by " / ".
        Assert.Equal("1234-3 / 12345-5", b.CodCedente)
        ' PagadorPessoa 1 selects the "CPF: " prefix and the 000.000.000-00 mask.
        Assert.Equal("CPF: 529.982.247-25", b.PagadorCpfCnpjStr)
        ' A remessa de pagamentos converte a linha digitável de volta no código de barras.
        Assert.Equal(b.CodigoBarras, JalviRenFunctions.FCodigoBarras(b.LinhaDigitavel))

        ' Vencido: multa 2% (20,00) + mora 0,033% ao dia (0,33 × 9 dias) entram no valor, e o fator
        ' de 01/03/2025 recomeça em 1000 depois de 9999 (21/02/2025).
        Dim v As New BoletoBancario With {.BancoNumero = 237, .Agencia = 1234, .AgenciaDv = "3", .Conta = 12345,
            .ContaDv = "5", .Carteira = 9, .NossoNumero = "00000000002-P", .Vencimento = #2/20/2025#,
            .Valor = 1000D, .PcMulta = 2D, .PcMora = 0.033D, .AtualizarPara = #3/1/2025#, .PagadorPessoa = 1,
            .PagadorCpfCnpj = 52998224725}
        v.MontaBoleto()
        ' Fine 1000 × 2% = 20.00. Interest 1000 × 0.033% = 0.33 per day over the 9 days from 20/02
        ' to 01/03/2025 = 2.97. Total 1022.97.
        Assert.Equal(1022.97D, v.Valor)
        ' AtualizarPara replaces the due date, so the factor and the barcode are calculated for
        ' 01/03/2025.
        Assert.Equal(#3/1/2025#, v.Vencimento)
        ' Factor 1007 is 7 days after 22/02/2025, where the count restarts at 1000. The value
        ' becomes 0000102297 and the general check digit changes to 1, while the free field stays
        ' the same as in the boleto paid on time.
        Assert.Equal("23791100700001022971234090000000000200123450", v.CodigoBarras)
        ' Since the free field has not changed, the first three groups match those of the boleto
        ' paid on time; only the general check digit, the factor and the value differ.
        Assert.Equal("23791.23405 90000.000001 02001.234505 1 10070000102297", v.LinhaDigitavel)
    End Sub

End Class
