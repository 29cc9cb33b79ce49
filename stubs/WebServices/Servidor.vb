' Stand-in for the web services SolnoLor calls: one HTTP server on 127.0.0.1 that routes by path to
' TaxiMachine (/taximachine/...), NF-e São Paulo SOAP (/nfe/lotenfe.asmx), EvraVex SOAP
' (/evravex/WsFatura.asmx) and the CEP lookup (/cep/<8 digits>/json). Each answers from the request
' and from the XML files of its data folder. Usage: dotnet WebServices.dll [port, default 8090] [data folder]
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module Servidor

    ReadOnly wTrava As New Object
    ReadOnly wSoap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"

    Sub Main(wArgs As String())
        Dim wPasta As String = If(wArgs.Length > 1, wArgs(1), Path.Combine(AppContext.BaseDirectory, "data"))
        TaxiMachine.Carregar(wPasta)
        NfeSaoPaulo.Carregar(wPasta)
        EvraVex.Carregar(wPasta)
        Cep.Carregar(wPasta)
        Dim wServidor As New TcpListener(IPAddress.Loopback, If(wArgs.Length > 0, CInt(wArgs(0)), 8090))
        wServidor.Start()
        Do
            Dim wCliente As TcpClient = wServidor.AcceptTcpClient()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Atender(wCliente))
        Loop
    End Sub

    Private Function FLinha(wStream As Stream) As String
        Dim wLinha As New StringBuilder
        Do
            Dim b As Integer = wStream.ReadByte()
            If b < 0 OrElse b = 10 Then Return wLinha.ToString.TrimEnd(ChrW(13))
            wLinha.Append(ChrW(b))
        Loop
    End Function

    Private Function FLer(wStream As Stream, wTamanho As Integer) As Byte()
        Dim aBytes(wTamanho - 1) As Byte, wLidos As Integer = 0
        Do While wLidos < wTamanho
            Dim n As Integer = wStream.Read(aBytes, wLidos, wTamanho - wLidos)
            If n = 0 Then Exit Do
            wLidos += n
        Loop
        Return aBytes
    End Function

    Private Sub Atender(wCliente As TcpClient)
        Try
            Using wConexao As TcpClient = wCliente, wStream As NetworkStream = wCliente.GetStream()
                Dim aPedido As String() = FLinha(wStream).Split(" "c)
                Dim lCabecalhos As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                Do
                    Dim wLinha As String = FLinha(wStream)
                    If wLinha = "" Then Exit Do
                    Dim i As Integer = wLinha.IndexOf(":"c)
                    If i > 0 Then lCabecalhos(wLinha.Substring(0, i).Trim) = wLinha.Substring(i + 1).Trim
                Loop
                If lCabecalhos.GetValueOrDefault("Expect", "").ToLower = "100-continue" Then
                    wStream.Write(Encoding.ASCII.GetBytes("HTTP/1.1 100 Continue" & vbCrLf & vbCrLf))
                End If
                Dim wCorpo As New MemoryStream
                If lCabecalhos.GetValueOrDefault("Transfer-Encoding", "").ToLower = "chunked" Then
                    Do
                        Dim wTamanho As Integer = Convert.ToInt32(FLinha(wStream).Split(";"c)(0).Trim, 16)
                        If wTamanho = 0 Then Exit Do
                        wCorpo.Write(FLer(wStream, wTamanho))
                        FLinha(wStream)
                    Loop
                ElseIf lCabecalhos.ContainsKey("Content-Length") Then
                    wCorpo.Write(FLer(wStream, CInt(lCabecalhos("Content-Length"))))
                End If
                Dim wUri As New Uri(New Uri("http://127.0.0.1/"), aPedido(1))
                Dim wResposta As (Status As Integer, Tipo As String, Texto As String)
                SyncLock wTrava
                    wResposta = FResponder(wUri, Encoding.UTF8.GetString(wCorpo.ToArray))
                End SyncLock
                Dim aConteudo As Byte() = Encoding.UTF8.GetBytes(wResposta.Texto)
                Dim wCabecalho As String = $"HTTP/1.1 {wResposta.Status} {If(wResposta.Status = 200, "OK", "Erro")}{vbCrLf}Content-Type: {wResposta.Tipo}; charset=utf-8{vbCrLf}Content-Length: {aConteudo.Length}{vbCrLf}Connection: close{vbCrLf}{vbCrLf}"
                wStream.Write(Encoding.ASCII.GetBytes(wCabecalho))
                If aPedido(0) <> "HEAD" Then wStream.Write(aConteudo)
                Console.WriteLine($"{aPedido(0)} {aPedido(1)} -> {wResposta.Status}")
            End Using
        Catch ex As Exception
            Console.WriteLine("erro: " & ex.Message)
        End Try
    End Sub

    ''' <summary>Routes by the first segment of the path.</summary>
    Private Function FResponder(wUri As Uri, wCorpo As String) As (Integer, String, String)
        Dim aPartes As String() = wUri.AbsolutePath.Trim("/"c).Split("/"c)
        Try
            Select Case aPartes(0).ToLower
                Case "taximachine"
                    Return (200, "text/xml", TaxiMachine.FResponder(aPartes(aPartes.Length - 1), Web.HttpUtility.ParseQueryString(wUri.Query)).ToString)
                Case "cep"
                    Return (200, "application/json", Cep.FResponder(aPartes(1)))
                Case "nfe", "evravex"
                    ' Only the SOAP 1.1 envelope namespace is read here, so a SOAP 1.2 request
                    ' finds no Body and ends in the fault below. ASMX services, by contrast,
                    ' answer both SOAP 1.1 and SOAP 1.2 by default.
                    Dim xPedido As XElement = XDocument.Parse(wCorpo).Root.Element(wSoap + "Body").Elements().First()
                    Dim wOperacao As String = xPedido.Name.LocalName
                    If wOperacao.EndsWith("Request") Then wOperacao = wOperacao.Substring(0, wOperacao.Length - 7)
                    Dim xResposta As XElement = If(aPartes(0).ToLower = "nfe", NfeSaoPaulo.FResponder(wOperacao, xPedido), EvraVex.FResponder(wOperacao, xPedido))
                    Return (200, "text/xml", FEnvelope(xResposta))
            End Select
            Return (404, "text/plain", "Not found")
        Catch ex As Exception
            ' Every exception comes back with faultcode soap:Client, including failures in this
            ' stub's own handling. SOAP 1.1 uses soap:Server for errors on the service's side.
            Dim xFalha = New XElement(wSoap + "Fault", New XElement("faultcode", "soap:Client"), New XElement("faultstring", ex.Message))
            Return (500, "text/xml", FEnvelope(xFalha))
        End Try
    End Function

    Private Function FEnvelope(xConteudo As XElement) As String
        Dim xEnvelope As New XElement(wSoap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", wSoap), New XElement(wSoap + "Body", xConteudo))
        Return "<?xml version=""1.0"" encoding=""utf-8""?>" & xEnvelope.ToString(SaveOptions.DisableFormatting)
    End Function

    ''' <summary>The text of the descendant reached by a path of local names ("Cabecalho/CPFCNPJRemetente/CNPJ"), namespaces ignored; "" when absent.</summary>
    Function FValor(x As XElement, wCaminho As String) As String
        For Each wNome As String In wCaminho.Split("/"c)
            If x Is Nothing Then Exit For
            x = x.Elements().FirstOrDefault(Function(e) e.Name.LocalName = wNome)
        Next
        Return If(x Is Nothing, "", x.Value.Trim)
    End Function

    Function FDecimal(wTexto As String) As Decimal
        Dim wValor As Decimal
        Decimal.TryParse(wTexto, NumberStyles.Number, CultureInfo.InvariantCulture, wValor)
        Return wValor
    End Function

End Module
