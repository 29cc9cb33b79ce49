''' <summary>
''' FRMLDPP1's remittance (GerarRemessa): the CNAB 240 lines its builders give for one driver's
''' payment, read at the Febraban layout's positions, and the "seu número" FRMLDPP2 reads back.
''' </summary>
Public Class RemessaPagamentosTests

    ''' <summary>Positions from..to of the layout, counted from 1.</summary>
    Private Shared Function FPosicoes(wLinha As String, wDe As Integer, wAte As Integer) As String
        ' Converts the layout's 1-based inclusive range to Substring's 0-based start and length,
        ' so positions 18..32 become Substring(17, 15), which is fifteen characters.
        Return wLinha.Substring(wDe - 1, wAte - wDe + 1)
    End Function

    ''' <summary>
    ''' Builds the records in file order (file header, batch header, segments A and B, batch
    ''' trailer, file trailer) and checks each one for width and for fields at fixed Febraban
    ''' positions.
    ''' </summary>
    <Fact>
    Public Sub UmPagamentoDeMotoristaPorTedGeraAsLinhasNasPosicoesFebraban()
        ' CedentePessoa 2 is written as the digit before the 14-digit CNPJ at 18..32, giving
        ' "212345678000199".
        Dim cCTA As New CTA With {.Conta = 7, .BcoCodigo = 237, .BcoNome = "BANCO BRADESCO", .Agencia = 1234, .AgenciaDc = "5", .BcoConta = 98765, .BcoContaDc = "4",
                                  .CodigoPagamentos = "123456", .CedentePessoa = 2, .CedenteCpfCnpj = 12345678000199, .CedenteNome = "Cooperativa Açaí"}
        ' The same date is used for payment, effective date and due date, so "15122026" (ddMMyyyy)
        ' appears in both segments.
        Dim wData As New Date(2026, 12, 15)

        Dim wHeaderArquivo As New Pagamentos.Febraban.HeaderArquivo(cCTA)
        wHeaderArquivo.RemessaRetorno = 3
        Dim wLinha As String = Pagamentos.Febraban.FRemessaHeaderArquivo(wHeaderArquivo)
        Assert.Equal(240, wLinha.Length)
        ' Positions 1..8 hold bank 237, batch "0000" and record type "0".
        Assert.Equal("23700000", FPosicoes(wLinha, 1, 8))
        Assert.Equal("212345678000199", FPosicoes(wLinha, 18, 32))
        Assert.Equal("00000000000000123456", FPosicoes(wLinha, 33, 52))
        Assert.Equal("012345000000098765", FPosicoes(wLinha, 53, 70))
        ' The name is trimmed and uppercased before the comparison, and "Açaí" is expected as
        ' "ACAI", so the builder writes it without accents.
        Assert.Equal("COOPERATIVA ACAI", FPosicoes(wLinha, 73, 102).Trim.ToUpper)
        Assert.Equal("1", FPosicoes(wLinha, 143, 143))
        Assert.Equal("000003087", FPosicoes(wLinha, 158, 166))

        Dim wHeaderLote As New Pagamentos.Febraban.HeaderLote(1, 20, 3, cCTA)
        wLinha = Pagamentos.Febraban.FRemessaHeaderLote(wHeaderLote)
        Assert.Equal(240, wLinha.Length)
        ' Reads as bank 237, batch 0001, record type 1, "C", payment type 20, form 03 and "045".
        Assert.Equal("23700011C2003045", FPosicoes(wLinha, 1, 16))
        Assert.Equal("212345678000199", FPosicoes(wLinha, 18, 32))
        Assert.Equal("012345000000098765", FPosicoes(wLinha, 53, 70))
        Assert.Equal("4", FPosicoes(wLinha, 71, 71))
        Assert.Equal("01", FPosicoes(wLinha, 223, 224))

        ' Payee at Itaú: TED, clearing 018, purpose 00010 CC; Itaú's account digit goes to 43.
        Dim wSegmentoA As New Pagamentos.Febraban.SegmentoA With {
            .TipoPagamento = 20, .FormaPagamento = 3, .Banco = 237, .TipoRegistro = 3, .Sequencia = 1, .Segmento = "A", .Compensacao = 18,
            .FavorecidoBanco = 341, .FavorecidoAgencia = 321, .FavorecidoAgenciaDv = "", .FavorecidoConta = 12345, .FavorecidoContaDv = "", .FavorecidoAgenciaContaDv = "6",
            .FavorecidoNome = "JOSE DA SILVA", .SeuNumero = "RD 0012 LC 0345", .Pagamento = wData, .Moeda = "BRL", .VrPagamento = 150.75D,
            .Efetivacao = wData, .VrEfetivacao = 150.75D, .FinalidadeTed = "00010", .FinalidadeCompl = "CC"}
        ' FSegmentoA returns four characters ahead of the 240-character record, here "2003" from
        ' TipoPagamento 20 and FormaPagamento 3. They are removed before positions are read, and
        ' FSegmentoB is handled the same way.
        wLinha = Pagamentos.Febraban.FSegmentoA(wSegmentoA)
        Assert.Equal("2003", wLinha.Substring(0, 4))
        wLinha = wLinha.Substring(4)
        Assert.Equal(240, wLinha.Length)
        ' Compensacao 18 is padded to "018" at 18..20, followed by payee bank 341 at 21..23.
        Assert.Equal("2370000300001A000018341", FPosicoes(wLinha, 1, 23))
        ' The empty agency and account digits stay blank, and the single combined digit "6" lands
        ' at position 43.
        Assert.Equal("00321 000000012345 6", FPosicoes(wLinha, 24, 43))
        Assert.Equal("JOSE DA SILVA", FPosicoes(wLinha, 44, 73).Trim)
        Assert.Equal("RD 0012 LC 0345     ", FPosicoes(wLinha, 74, 93))
        Assert.Equal("15122026BRL", FPosicoes(wLinha, 94, 104))
        ' Amounts are written in cents over 15 digits, so 150.75 becomes "000000000015075".
        Assert.Equal("000000000015075", FPosicoes(wLinha, 120, 134))
        Assert.Equal("15122026000000000015075", FPosicoes(wLinha, 155, 177))
        Assert.Equal("00010CC", FPosicoes(wLinha, 220, 226))

        Dim wSegmentoB As New Pagamentos.Febraban.SegmentoB With {
            .TipoPagamento = 20, .FormaPagamento = 3, .Banco = 237, .TipoRegistro = 3, .Sequencia = 2, .Segmento = "B", .Pessoa = 1, .CpfCnpj = 12345678909, .Vencimento = wData}
        wLinha = Pagamentos.Febraban.FSegmentoB(wSegmentoB).Substring(4)
        Assert.Equal(240, wLinha.Length)
        Assert.Equal("2370000300002B", FPosicoes(wLinha, 1, 14))
        ' Pessoa 1 comes before the CPF, which is zero-padded to 14 digits: "1" &
        ' "00012345678909".
        Assert.Equal("100012345678909", FPosicoes(wLinha, 18, 32))
        Assert.Equal("15122026", FPosicoes(wLinha, 128, 135))

        ' The batch trailer counts 4 records (batch header, A, B, trailer) in 6 digits, then gives
        ' the 150.75 total in cents over 18 digits.
        wLinha = Pagamentos.Febraban.FTrailerLote(New Pagamentos.Febraban.TrailerLote(237, 1, 4, 150.75D))
        Assert.Equal(240, wLinha.Length)
        Assert.Equal("23700015", FPosicoes(wLinha, 1, 8))
        Assert.Equal("000004000000000000015075", FPosicoes(wLinha, 18, 41))

        ' The file trailer uses batch 9999 and record type 9, with 1 batch and 6 records.
        wLinha = Pagamentos.Febraban.FTrailerArquivo(New Pagamentos.Febraban.TrailerArquivo(237, 1, 6))
        Assert.Equal(240, wLinha.Length)
        Assert.Equal("23799999", FPosicoes(wLinha, 1, 8))
        Assert.Equal("000001000006", FPosicoes(wLinha, 18, 29))

        ' FRMLDPP2 reads the seu número back as a driver's (RD) document with its entry.
        Dim wSegmentoPagamento As New Pagamentos.Febraban.SegmentoPagamento(wSegmentoA.SeuNumero.Trim)
        ' "RD 0012 LC 0345" splits into four parts, and its numeric parts lose their leading
        ' zeros: 12 and 345.
        Assert.Equal("RD", wSegmentoPagamento.TipoDocumento)
        Assert.Equal(12, wSegmentoPagamento.Documento)
        Assert.Equal("LC", wSegmentoPagamento.TipoLancamento)
        Assert.Equal(345, wSegmentoPagamento.Lancamento)
    End Sub

End Class
