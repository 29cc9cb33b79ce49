' Stand-in part shared by stubs/DinkToPdf and stubs/iText: runs Debian's wkhtmltopdf
' (/usr/bin/wkhtmltopdf, found on the PATH) and returns the PDF it writes.
' wkhtmltopdf reads http_proxy from the environment for the images the HTML names.
Imports System.Diagnostics
Imports System.IO
Imports System.Text

Friend Module Wkhtmltopdf

    ''' <summary>Converts wHtml (text) to PDF with the given wkhtmltopdf options; returns the PDF's bytes.</summary>
    Friend Function FConverter(wHtml As String, wOpcoes As String) As Byte()
        Dim wPdf As String = Path.GetTempFileName()
        Try
            Dim wInfo As New ProcessStartInfo("wkhtmltopdf", $"-q {wOpcoes} - ""{wPdf}""") With {
                .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardError = True}
            ' Without a display Qt needs its offscreen platform.
            If String.IsNullOrEmpty(Environment.GetEnvironmentVariable("DISPLAY")) Then wInfo.EnvironmentVariables("QT_QPA_PLATFORM") = "offscreen"
            Using wProcesso As Process = Process.Start(wInfo)
                Dim wBytes As Byte() = New UTF8Encoding(False).GetBytes(wHtml)
                wProcesso.StandardInput.BaseStream.Write(wBytes, 0, wBytes.Length)
                wProcesso.StandardInput.Close()
                Dim wErros As String = wProcesso.StandardError.ReadToEnd()
                wProcesso.WaitForExit()
                ' Exit code 1 also means "an image could not be loaded"; the PDF is written all the same.
                If New FileInfo(wPdf).Length = 0 Then Throw New IOException($"wkhtmltopdf ({wProcesso.ExitCode}): {wErros}")
            End Using
            Return File.ReadAllBytes(wPdf)
        Finally
            File.Delete(wPdf)
        End Try
    End Function

End Module
