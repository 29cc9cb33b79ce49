' Stand-in for São Paulo's NFS-e SOAP service (contract NfServicoSaoPauloSP.LoteNFeSoap, namespace
' http://www.prefeitura.sp.gov.br/nfe) at /nfe/lotenfe.asmx. Each operation reads the MensagemXML of the
' request (PedidoEnvioLoteRPS, PedidoCancelamentoNFe, PedidoConsultaNFe...) and answers RetornoXML:
' RPS become NF-e numbered from the taxpayer's next number in data/nfe.xml, with a verification code;
' the notes issued (kept in memory) are what the consultations and the cancellation see.
' Signatures are not checked.
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Answers the São Paulo NFS-e operations from state kept only in process memory. Carregar must run
''' first to load the taxpayers. FResponder then parses the request's MensagemXML, checks the
''' sender's CNPJ against those taxpayers and dispatches on the operation name. FEnviar and FEmitir
''' append lots and notes to the two lists that later consultations and cancellations read. Issuing
''' a note advances proximaNfe only on the loaded element, so nothing is written back to nfe.xml and
''' each restart begins again from the file's numbers, unlike the real service, whose issued notes
''' persist.
''' </summary>
Module NfeSaoPaulo

    Private ReadOnly wNs As XNamespace = "http://www.prefeitura.sp.gov.br/nfe"
    Private xDados As XElement
    Private ReadOnly lNotas As New List(Of XElement)
    Private ReadOnly lLotes As New List(Of XElement)

    Sub Carregar(wPasta As String)
        xDados = XElement.Load(IO.Path.Combine(wPasta, "nfe.xml"))
    End Sub

    Function FResponder(wOperacao As String, xPedido As XElement) As XElement
        Dim xMensagem As XElement = XElement.Parse(FValor(xPedido, "MensagemXML"))
        Dim wRemetente As String = FDocumento(xMensagem.Elements().First(Function(x) x.Name.LocalName = "Cabecalho"), "CPFCNPJRemetente")
        Dim lContribuintes = xDados.Elements("contribuinte").Where(Function(x) x.@cnpj = wRemetente).ToList
        Dim lErros As New List(Of XElement), lItens As New List(Of XElement), wRetorno As String = "RetornoConsulta"
        If lContribuintes.Count = 0 Then
            lErros.Add(FErro(1, $"Remetente {wRemetente} não autorizado"))
        Else
            Select Case wOperacao
                Case "EnvioRPS", "EnvioLoteRPS", "TesteEnvioLoteRPS"
                    wRetorno = If(wOperacao = "EnvioRPS", "RetornoEnvioRPS", "RetornoEnvioLoteRPS")
                    lItens = FEnviar(xMensagem, lContribuintes, wOperacao <> "TesteEnvioLoteRPS", lErros)
                Case "CancelamentoNFe"
                    wRetorno = "RetornoCancelamentoNFe"
                    For Each xDetalhe In xMensagem.Elements().Where(Function(x) x.Name.LocalName = "Detalhe")
                        Dim xNota As XElement = FNota(xDetalhe, lContribuintes)
                        If xNota Is Nothing Then
                            lErros.Add(FErro(2, $"NF-e {FValor(xDetalhe, "ChaveNFe/NumeroNFe")} inexistente"))
                        ElseIf xNota.Element("StatusNFe").Value = "C" Then
                            lErros.Add(FErro(3, $"NF-e {FValor(xDetalhe, "ChaveNFe/NumeroNFe")} já cancelada"))
                        Else
                            xNota.Element("StatusNFe").Value = "C"
                            xNota.Element("StatusNFe").AddAfterSelf(New XElement("DataCancelamento", Now.ToString("yyyy-MM-ddTHH:mm:ss")))
                        End If
                    Next
                Case "ConsultaNFe"
                    For Each xDetalhe In xMensagem.Elements().Where(Function(x) x.Name.LocalName = "Detalhe")
                        Dim xNota As XElement = FNota(xDetalhe, lContribuintes)
                        If xNota Is Nothing Then lErros.Add(FErro(2, "NF-e inexistente")) Else lItens.Add(xNota)
                    Next
                Case "ConsultaNFeEmitidas", "ConsultaNFeRecebidas"
                    Dim wDocumento As String = FDocumento(xMensagem.Elements().First(), "CPFCNPJ")
                    Dim wDe As String = FValor(xMensagem, "Cabecalho/dtInicio"), wAte As String = FValor(xMensagem, "Cabecalho/dtFim")
                    lItens = lNotas.Where(Function(x) FDocumento(x, If(wOperacao = "ConsultaNFeEmitidas", "CPFCNPJPrestador", "CPFCNPJTomador")) = wDocumento AndAlso
                                              x.Element("DataEmissaoNFe").Value.Substring(0, 10) >= wDe AndAlso x.Element("DataEmissaoNFe").Value.Substring(0, 10) <= wAte).ToList
                Case "ConsultaLote"
                    lItens = lNotas.Where(Function(x) x.Element("NumeroLote").Value = FValor(xMensagem, "Cabecalho/NumeroLote") AndAlso FDocumento(x, "CPFCNPJPrestador") = wRemetente).ToList
                Case "ConsultaInformacoesLote"
                    wRetorno = "RetornoInformacoesLote"
                    Dim wLote As String = FValor(xMensagem, "Cabecalho/NumeroLote")
                    Dim xLote As XElement = lLotes.LastOrDefault(Function(x) FDocumento(x, "CPFCNPJRemetente") = wRemetente AndAlso (wLote = "" OrElse x.Element("NumeroLote").Value = wLote))
                    If xLote Is Nothing Then lErros.Add(FErro(4, $"Lote {wLote} inexistente"))
                    If xLote IsNot Nothing Then lItens.Add(xLote)
                Case "ConsultaCNPJ"
                    wRetorno = "RetornoConsultaCNPJ"
                    Dim wConsultado As String = FDocumento(xMensagem, "CNPJContribuinte")
                    lItens = xDados.Elements("contribuinte").Where(Function(x) x.@cnpj = wConsultado).
                             Select(Function(x) New XElement("Detalhe", New XElement("InscricaoMunicipal", x.@inscricao), New XElement("EmiteNFe", (x.@emiteNfe = "1").ToString.ToLower))).ToList
                    If lItens.Count = 0 Then lErros.Add(FErro(5, $"CNPJ {wConsultado} sem inscrição municipal"))
            End Select
        End If
        ' The lot information goes inside the header; every other item follows it.
        Dim xCabecalho As New XElement("Cabecalho", New XAttribute("Versao", 1), New XElement("Sucesso", (lErros.Count = 0).ToString.ToLower))
        If wRetorno <> "RetornoConsulta" AndAlso wRetorno <> "RetornoConsultaCNPJ" AndAlso wRetorno <> "RetornoCancelamentoNFe" Then
            xCabecalho.Add(lItens.Where(Function(x) x.Name = "InformacoesLote"))
        End If
        Dim xRetorno As New XElement(wNs + wRetorno, xCabecalho, lItens.Where(Function(x) x.Name <> "InformacoesLote").Select(Function(x) New XElement(x)), lErros)
        Return New XElement(wNs + (wOperacao & "Response"), New XElement(wNs + "RetornoXML", xRetorno.ToString(SaveOptions.DisableFormatting)))
    End Function

    ''' <summary>Validates the RPS of a send; with no error (or transacao false) issues them and returns ChaveNFeRPS items and the lot.</summary>
    Private Function FEnviar(xMensagem As XElement, lContribuintes As List(Of XElement), wEmitir As Boolean, lErros As List(Of XElement)) As List(Of XElement)
        Dim lRps = xMensagem.Elements().Where(Function(x) x.Name.LocalName = "RPS").ToList
        Dim lItens As New List(Of XElement), lValidos As New List(Of XElement)
        Dim wQtd As String = FValor(xMensagem, "Cabecalho/QtdRPS")
        If wQtd <> "" AndAlso CInt(wQtd) <> lRps.Count Then lErros.Add(FErro(10, $"QtdRPS {wQtd} difere dos {lRps.Count} RPS enviados"))
        Dim wTotal As String = FValor(xMensagem, "Cabecalho/ValorTotalServicos")
        If wTotal <> "" AndAlso FDecimal(wTotal) <> lRps.Sum(Function(x) FDecimal(FValor(x, "ValorServicos"))) Then lErros.Add(FErro(11, "ValorTotalServicos difere da soma dos RPS"))
        If lRps.Count = 0 Then lErros.Add(FErro(12, "Nenhum RPS enviado"))
        For Each xRps In lRps
            Dim wChaveRps As String = $"{FValor(xRps, "ChaveRPS/InscricaoPrestador")}/{FValor(xRps, "ChaveRPS/SerieRPS")}/{FValor(xRps, "ChaveRPS/NumeroRPS")}"
            Dim wErros As Integer = lErros.Count
            If Not lContribuintes.Any(Function(x) x.@inscricao = FValor(xRps, "ChaveRPS/InscricaoPrestador") AndAlso x.@emiteNfe = "1") Then lErros.Add(FErro(13, $"RPS {wChaveRps}: prestador não é o remetente ou não emite NF-e"))
            If FDecimal(FValor(xRps, "ValorServicos")) <= 0 Then lErros.Add(FErro(14, $"RPS {wChaveRps}: ValorServicos inválido"))
            If FValor(xRps, "DataEmissao") = "" OrElse FDocumento(xRps, "CPFCNPJTomador") = "" Then lErros.Add(FErro(15, $"RPS {wChaveRps}: sem DataEmissao ou tomador"))
            If lErros.Count = wErros Then lValidos.Add(xRps)
        Next
        If Not wEmitir OrElse (lErros.Count > 0 AndAlso FValor(xMensagem, "Cabecalho/transacao") <> "false") Then Return lItens
        Dim xLote As New XElement("InformacoesLote", New XElement("NumeroLote", lLotes.Count + 1), New XElement("InscricaoPrestador", lContribuintes(0).@inscricao),
                                  New XElement("CPFCNPJRemetente", New XElement("CNPJ", lContribuintes(0).@cnpj)), New XElement("DataEnvioLote", Now.ToString("yyyy-MM-ddTHH:mm:ss")),
                                  New XElement("QtdNotasProcessadas", lValidos.Count), New XElement("TempoProcessamento", 0),
                                  New XElement("ValorTotalServicos", lValidos.Sum(Function(x) FDecimal(FValor(x, "ValorServicos"))).ToString(CultureInfo.InvariantCulture)))
        lLotes.Add(xLote)
        For Each xRps In lValidos
            Dim xNota As XElement = lNotas.FirstOrDefault(Function(x) XNode.DeepEquals(x.Element("ChaveRPS"), FSemNamespace(xRps.Elements().First(Function(e) e.Name.LocalName = "ChaveRPS"))))
            If xNota Is Nothing Then xNota = FEmitir(xRps, lContribuintes, xLote.Element("NumeroLote").Value)
            lItens.Add(New XElement("ChaveNFeRPS", xNota.Element("ChaveNFe"), xNota.Element("ChaveRPS")))
        Next
        lItens.Add(xLote)
        Return lItens
    End Function

    ''' <summary>Turns an RPS into a note as ConsultaNFe returns it, taking the provider's next number.</summary>
    Private Function FEmitir(xRps As XElement, lContribuintes As List(Of XElement), wLote As String) As XElement
        Dim xPrestador As XElement = lContribuintes.First(Function(x) x.@inscricao = FValor(xRps, "ChaveRPS/InscricaoPrestador"))
        Dim wNumero As Integer = CInt(xPrestador.@proximaNfe)
        xPrestador.@proximaNfe = (wNumero + 1).ToString
        Dim wVerificacao As String = Convert.ToHexString(SHA1.HashData(Encoding.UTF8.GetBytes($"{xPrestador.@inscricao}/{wNumero}/{Now.Ticks}"))).Substring(0, 8)
        Dim xR As XElement = FSemNamespace(xRps)
        Dim wBase As Decimal = FDecimal(FValor(xR, "ValorServicos")) - FDecimal(FValor(xR, "ValorDeducoes"))
        Dim xNota As New XElement("NFe",
            New XElement("ChaveNFe", New XElement("InscricaoPrestador", xPrestador.@inscricao), New XElement("NumeroNFe", wNumero), New XElement("CodigoVerificacao", wVerificacao)),
            New XElement("DataEmissaoNFe", Now.ToString("yyyy-MM-ddTHH:mm:ss")), New XElement("NumeroLote", wLote), xR.Element("ChaveRPS"),
            New XElement("TipoRPS", FValor(xR, "TipoRPS")), New XElement("DataEmissaoRPS", FValor(xR, "DataEmissao")),
            New XElement("CPFCNPJPrestador", New XElement("CNPJ", xPrestador.@cnpj)), New XElement("RazaoSocialPrestador", xPrestador.@razaoSocial),
            New XElement("StatusNFe", "N"), New XElement("TributacaoNFe", FValor(xR, "TributacaoRPS")),
            New XElement("ValorISS", Math.Round(wBase * FDecimal(FValor(xR, "AliquotaServicos")), 2).ToString(CultureInfo.InvariantCulture)),
            xR.Elements().Where(Function(x) Not {"Assinatura", "ChaveRPS", "TipoRPS", "DataEmissao", "StatusRPS", "TributacaoRPS"}.Contains(x.Name.LocalName)))
        lNotas.Add(xNota)
        Return xNota
    End Function

    ''' <summary>The note a Detalhe names by ChaveNFe or ChaveRPS, among the remetente's.</summary>
    Private Function FNota(xDetalhe As XElement, lContribuintes As List(Of XElement)) As XElement
        Dim wInscricao As String = FValor(xDetalhe, "ChaveNFe/InscricaoPrestador") & FValor(xDetalhe, "ChaveRPS/InscricaoPrestador")
        If Not lContribuintes.Any(Function(x) x.@inscricao = wInscricao) Then Return Nothing
        Return lNotas.FirstOrDefault(Function(x) x.Element("ChaveNFe").Element("InscricaoPrestador").Value = wInscricao AndAlso
            If(FValor(xDetalhe, "ChaveNFe/NumeroNFe") <> "", x.Element("ChaveNFe").Element("NumeroNFe").Value = FValor(xDetalhe, "ChaveNFe/NumeroNFe"),
               FValor(x, "ChaveRPS/SerieRPS") = FValor(xDetalhe, "ChaveRPS/SerieRPS") AndAlso FValor(x, "ChaveRPS/NumeroRPS") = FValor(xDetalhe, "ChaveRPS/NumeroRPS")))
    End Function

    Private Function FDocumento(x As XElement, wNome As String) As String
        Return FValor(x, wNome & "/CNPJ") & FValor(x, wNome & "/CPF")
    End Function

    Private Function FErro(wCodigo As Integer, wDescricao As String) As XElement
        Return New XElement("Erro", New XElement("Codigo", wCodigo), New XElement("Descricao", wDescricao))
    End Function

    Private Function FSemNamespace(x As XElement) As XElement
        Return New XElement(x.Name.LocalName, x.Attributes().Where(Function(a) Not a.IsNamespaceDeclaration), x.Nodes().Select(Function(n) If(TypeOf n Is XElement, FSemNamespace(n), n)))
    End Function

End Module
