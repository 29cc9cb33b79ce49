' Stand-in for the fixed web hosts the program reads files from (www.imagens.example,
' www.vendor-site.example, www.guias-fiscais.example, the update URLs): a plain
' HTTP proxy on 127.0.0.1 that the program reaches through http_proxy. Each GET for
' http://<host>/<path> is answered with the file <hosting folder>/<host>/<path>, else 404.
' Usage: mono HttpHost.exe <hosting folder> [port, default 8089]
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module HttpHost

    Sub Main(wArgs As String())
        Dim wPasta As String = Path.GetFullPath(wArgs(0))
        Dim wServidor As New TcpListener(IPAddress.Loopback, If(wArgs.Length > 1, CInt(wArgs(1)), 8089))
        wServidor.Start()
        Do
            Dim wCliente As TcpClient = wServidor.AcceptTcpClient()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Atender(wCliente, wPasta))
        Loop
    End Sub

    Private Sub Atender(wCliente As TcpClient, wPasta As String)
        Try
            Using wStream As NetworkStream = wCliente.GetStream(), wLeitor As New StreamReader(wStream, Encoding.ASCII)
                Dim wPedido As String = wLeitor.ReadLine()
                Do While wLeitor.ReadLine() <> ""
                Loop
                Dim aPedido As String() = If(wPedido, "").Split(" "c)
                Dim wUri As Uri = Nothing
                Dim wArquivo As String = ""
                ' Only a GET or HEAD in proxy form with an absolute http URL can reach a file.
                ' Every other request, including https and other methods, gets 404 where a real
                ' host would answer with another status.
                If aPedido.Length = 3 AndAlso (aPedido(0) = "GET" OrElse aPedido(0) = "HEAD") AndAlso Uri.TryCreate(aPedido(1), UriKind.Absolute, wUri) AndAlso wUri.Scheme = "http" Then
                    wArquivo = Path.Combine(wPasta, wUri.Host, Uri.UnescapeDataString(wUri.AbsolutePath).TrimStart("/"c))
                End If
                Dim wConteudo As Byte() = If(File.Exists(wArquivo), File.ReadAllBytes(wArquivo), Encoding.ASCII.GetBytes("Not found"))
                Dim wStatus As String = If(File.Exists(wArquivo), "200 OK", "404 Not Found")
                Dim wCabecalho As Byte() = Encoding.ASCII.GetBytes($"HTTP/1.1 {wStatus}{vbCrLf}Content-Type: {FTipo(wArquivo)}{vbCrLf}Content-Length: {wConteudo.Length}{vbCrLf}Connection: close{vbCrLf}{vbCrLf}")
                wStream.Write(wCabecalho, 0, wCabecalho.Length)
                If aPedido(0) <> "HEAD" Then wStream.Write(wConteudo, 0, wConteudo.Length)
                Console.WriteLine($"{wPedido} -> {wStatus}")
            End Using
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    Private Function FTipo(wArquivo As String) As String
        Select Case Path.GetExtension(wArquivo).ToLower()
            Case ".html", ".htm" : Return "text/html; charset=utf-8"
            Case ".png" : Return "image/png"
            Case ".jpg", ".jpeg" : Return "image/jpeg"
            Case ".gif" : Return "image/gif"
            Case Else : Return "application/octet-stream"
        End Select
    End Function

End Module
