' Stand-in for EvraVex's SOAP "Web Service Faturas" (contract EvraVexFatura.WsFaturaSoap, namespace
' http://tempuri.org/) at /evravex/WsFatura.asmx. FaturaRegistra, FaturaAnexo, FaturaPaga and FaturaCancela
' read the dsXML that FRMFTRC1 builds, check branch and password against data/evravex.xml, keep the
' invoices they register (in memory) and answer an ObStatus: Status 1 done, 0 refused (Msg says why).
Module EvraVex

    Private ReadOnly wNs As XNamespace = "http://tempuri.org/"
    Private xDados As XElement
    Private ReadOnly lFaturas As New Dictionary(Of String, XElement)
    Private ReadOnly lVouchers As New Dictionary(Of String, String)
    Private wUltimoId As Integer

    Sub Carregar(wPasta As String)
        xDados = XElement.Load(IO.Path.Combine(wPasta, "evravex.xml"))
    End Sub

    Function FResponder(wOperacao As String, xPedido As XElement) As XElement
        If Not {"FaturaRegistra", "FaturaAnexo", "FaturaPaga", "FaturaCancela"}.Contains(wOperacao) Then Throw New NotSupportedException($"Operação {wOperacao} não atendida por este stand-in")
        Dim xDs As XElement = XElement.Parse(FValor(xPedido, "dsXML"))
        Dim wFilial As String = FValor(xDs, "cdFilial"), wContrato As String = FValor(xDs, "nrContrato"), wFatura As String = FValor(xDs, "nrFatura")
        Dim wChave As String = $"{wFilial}/{wContrato}/{wFatura}"
        Dim xFatura As XElement = Nothing
        lFaturas.TryGetValue(wChave, xFatura)
        Dim wAtiva As Boolean = xFatura IsNot Nothing AndAlso xFatura.@situacao <> "cancelada"
        Dim wStatus As Integer = 0, wMsg As String = "", wId As Integer = If(xFatura Is Nothing, 0, CInt(xFatura.@id))
        Dim lData As New List(Of XElement)
        If Not xDados.Elements("filial").Any(Function(x) x.@cdFilial = wFilial AndAlso x.@dsSenha = FValor(xDs, "dsSenha")) Then
            wMsg = "Filial ou senha inválida"
        ElseIf Val(wContrato) <= 0 OrElse Val(wFatura) <= 0 Then
            wMsg = "Contrato ou fatura inválidos"
        ElseIf wOperacao <> "FaturaRegistra" AndAlso Not wAtiva Then
            wMsg = $"Fatura {wFatura} não registrada"
        Else
            Select Case wOperacao
                Case "FaturaRegistra"
                    Dim lItens = xDs.Elements().Where(Function(x) x.Name.LocalName = "VOUCHER").ToList
                    For Each xVoucher As XElement In lItens
                        Dim wVoucher As String = FValor(xVoucher, "cdVoucher"), wOutra As String = Nothing
                        Dim wErro As String = If(Val(wVoucher) <= 0, "voucher inválido", If(lVouchers.TryGetValue(wVoucher, wOutra) AndAlso wOutra <> wChave, $"voucher já faturado na fatura {wOutra}", ""))
                        lData.Add(New XElement(wNs + "CorridaResultado", New XElement(wNs + "Msg", If(wErro = "", "OK", wErro)),
                                               New XElement(wNs + "CdCorrida", CInt(Val(wVoucher))), New XElement(wNs + "Status", If(wErro = "", 1, 0))))
                    Next
                    If wAtiva Then
                        wMsg = $"Fatura {wFatura} já registrada"
                    ElseIf lItens.Count = 0 OrElse lData.Any(Function(x) x.Element(wNs + "Status").Value = "0") Then
                        wMsg = "Fatura sem vouchers ou com vouchers recusados"
                    Else
                        wUltimoId += 1 : wId = wUltimoId : wStatus = 1 : wMsg = $"Fatura {wFatura} registrada com {lItens.Count} voucher(s)"
                        lFaturas(wChave) = New XElement("fatura", New XAttribute("id", wId), New XAttribute("situacao", "registrada"), xDs)
                        For Each xVoucher As XElement In lItens
                            lVouchers(FValor(xVoucher, "cdVoucher")) = wChave
                        Next
                    End If
                Case "FaturaAnexo"
                    Dim aAnexo As Byte() = Convert.FromBase64String(FValor(xPedido, "binAnexo"))
                    If aAnexo.Length = 0 Then
                        wMsg = "Anexo vazio"
                    Else
                        xFatura.Add(New XElement("anexo", New XAttribute("nome", FValor(xDs, "dsNomeArquivo").Trim("'"c)), New XAttribute("bytes", aAnexo.Length)))
                        wStatus = 1 : wMsg = $"Anexo {FValor(xDs, "dsNomeArquivo").Trim("'"c)} ({aAnexo.Length} bytes) recebido"
                    End If
                Case "FaturaPaga"
                    Dim wPagamento As Date
                    If xFatura.@situacao = "paga" Then
                        wMsg = $"Fatura {wFatura} já consta como paga"
                    ElseIf Not Date.TryParseExact(FValor(xDs, "dtPagamento"), "dd/MM/yyyy", CultureInfo.InvariantCulture, DateTimeStyles.None, wPagamento) OrElse FDecimal(FValor(xDs, "vlPago")) <= 0 Then
                        wMsg = "Data ou valor de pagamento inválidos"
                    Else
                        xFatura.@situacao = "paga" : xFatura.@pagamento = FValor(xDs, "dtPagamento") : xFatura.@vlPago = FValor(xDs, "vlPago")
                        wStatus = 1 : wMsg = $"Pagamento da fatura {wFatura} registrado"
                    End If
                Case "FaturaCancela"
                    xFatura.@situacao = "cancelada"
                    For Each wVoucher In lVouchers.Where(Function(v) v.Value = wChave).Select(Function(v) v.Key).ToList
                        lVouchers.Remove(wVoucher)
                    Next
                    wStatus = 1 : wMsg = $"Fatura {wFatura} cancelada"
            End Select
        End If
        Dim xStatus As New XElement(wNs + (wOperacao & "Result"), New XElement(wNs + "Status", wStatus), New XElement(wNs + "Msg", wMsg),
                                    New XElement(wNs + "Id", wId), New XElement(wNs + "Data", lData))
        Return New XElement(wNs + (wOperacao & "Response"), xStatus)
    End Function

End Module
