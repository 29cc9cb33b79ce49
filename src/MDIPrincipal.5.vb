' Adds a nested type, NfDok, to the MDIPrincipal form that carries a flat set of text and decimal
' values with no behaviour of its own. Callers fill the properties they need and read them back
' elsewhere; nothing ties values together, so the order they are set in does not matter.
Partial Public Class MDIPrincipal
    Inherits Form

    ''' <summary>
    ''' NfDok has no constructor, validation or computed member, so unset String properties stay
    ''' Nothing and unset Decimal properties stay 0, and callers must handle both.
    ''' </summary>
    Public Class NfDok
        Public Property N As String
        ''' <summary>
        ''' NumeroNfd is Integer while NumeroNota and NumeroRps are String, so only this number is
        ''' type-checked when assigned.
        ''' </summary>
        Public Property NumeroNfd As Integer
        Public Property Cae As String
        ''' <summary>
        ''' DataEmissao and Competencia are strings, so any date format or parsing is left to the
        ''' code that fills and reads them.
        ''' </summary>
        Public Property DataEmissao As String
        Public Property Competencia As String
        Public Property NaturezaOperacao As String
        Public Property NumeroNota As String
        Public Property NumeroRps As String
        Public Property SituacaoNf As String
        Public Property ChaveValidacao As String
        Public Property ClienteNomeRazaoSocial As String
        Public Property ClienteNomeFantasia As String
        Public Property ClienteCnpjCpf As String
        Public Property ClienteEndereco As String
        Public Property ClienteBairro As String
        Public Property ClienteNumeroLogradouro As String
        Public Property ClienteCidade As String
        Public Property ClienteUF As String
        Public Property ClientePais As String
        Public Property ClienteFone As String
        Public Property ClienteFax As String
        Public Property ClienteInscricaoMunicipal As String
        Public Property ClienteCEP As String
        Public Property ClienteEmail As String
        Public Property ClienteInscricaoEstadual As String
        ''' <summary>
        ''' Amounts from here on are Decimal, keeping exact base-10 values; none is computed from
        ''' the others.
        ''' </summary>
        Public Property BaseCalculo As Decimal
        Public Property ISSQNCliente As Decimal
        Public Property ISSQNSemRetencao As Decimal
        Public Property ISSQNTotal As Decimal
        Public Property IRRF As Decimal
        Public Property COFINS As Decimal
        Public Property INSS As Decimal
        Public Property CSLL As Decimal
        Public Property PIS As Decimal
        Public Property VlrOutros As Decimal
        Public Property ValorTotalNota As Decimal
        Public Property ValorTotalDeducoes As Decimal
        Public Property TotalImpostoAprox As Decimal
        Public Property AliquotaImpostoAprox As Decimal
        Public Property FonteImpostoAprox As String
        Public Property FreteCNPJ As String
        Public Property FreteRazaoSocial As String
        Public Property FreteEndereco As String
        Public Property FreteEmitente As String
        Public Property FreteDestinatario As String
        ''' <summary>
        ''' The freight quantity and weights are strings, unlike Quantidade, so text such as "10,5"
        ''' is kept as given and converting it is up to the caller.
        ''' </summary>
        Public Property FreteQuantidade As String
        Public Property FreteEspecie As String
        Public Property FretePesoLiquido As String
        Public Property FretePesoBruto As String
        Public Property Serie As String
        Public Property SerieSimplificada As String
        Public Property CodigoSerie As String
        Public Property Observacao As String
        Public Property ServicoCidade As String
        Public Property ServicoEstado As String
        Public Property TimbreContribuinteLinha1 As String
        Public Property TimbreContribuinteLinha2 As String
        Public Property TimbreContribuinteLinha3 As String
        Public Property TimbreContribuinteLinha4 As String
        Public Property TimbrePrefeituraLogo As String
        Public Property TimbrePrefeituraLinha1 As String
        Public Property TimbrePrefeituraLinha2 As String
        Public Property TimbrePrefeituraLinha3 As String
        Public Property Quantidade As Decimal
        Public Property CodigoAtividade As String
        Public Property Servico As String
        Public Property ValorUnitario As Decimal
        ''' <summary>
        ''' ValorTotal is stored, not derived: with Quantidade 2 and ValorUnitario 50 it stays 0
        ''' until 100 is assigned.
        ''' </summary>
        Public Property ValorTotal As Decimal
        Public Property ImpostoRetido As Decimal
        Public Property Aliquota As Decimal

    End Class

End Class
