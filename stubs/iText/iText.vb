' Stand-in for iText 7 and its pdfHTML add-on (not served by NuGet): only the types and members
' that FGerarPdf (JalviRenFuncoes.vb) calls. The conversion is handed to Debian's wkhtmltopdf
' (stubs/DinkToPdf/Wkhtmltopdf.vb).
Imports System.IO

Namespace iText.Kernel.Geom

    ''' <summary>A page size in points (1/72 inch).</summary>
    Public Class PageSize
        Public ReadOnly Property Width As Single
        Public ReadOnly Property Height As Single

        Public Sub New(wWidth As Single, wHeight As Single)
            Width = wWidth
            Height = wHeight
        End Sub

        ''' <summary>The size when none is set: A4.</summary>
        Friend Shared ReadOnly A4 As New PageSize(595, 842)

        Friend Function FOpcoes() As String
            Return String.Format(Globalization.CultureInfo.InvariantCulture, "--page-width {0}pt --page-height {1}pt", Width, Height)
        End Function
    End Class

End Namespace

Namespace iText.Kernel.Pdf

    ''' <summary>The PDF file being written; it is created when the writer is.</summary>
    Public Class PdfWriter
        Implements IDisposable

        Friend ReadOnly Stream As Stream

        Public Sub New(wArquivo As String)
            Stream = New FileStream(wArquivo, FileMode.Create, FileAccess.Write)
        End Sub

        Friend Sub Gravar(wPdf As Byte())
            Stream.SetLength(0)
            Stream.Write(wPdf, 0, wPdf.Length)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Stream.Dispose()
        End Sub
    End Class

    Public Class PdfDocument
        Implements IDisposable

        Friend ReadOnly Writer As PdfWriter
        Friend Size As Geom.PageSize = Geom.PageSize.A4

        Public Sub New(wWriter As PdfWriter)
            Writer = wWriter
        End Sub

        Public Sub SetDefaultPageSize(wSize As Geom.PageSize)
            Size = wSize
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Writer.Stream.Flush()
        End Sub
    End Class

End Namespace

Namespace iText.Html2pdf

    Public Class ConverterProperties
    End Class

    Public Class HtmlConverter

        ''' <summary>HTML read from wHtml (UTF-8) into the document, on its default page size.</summary>
        Public Shared Sub ConvertToPdf(wHtml As Stream, wDocumento As Kernel.Pdf.PdfDocument)
            Dim wTexto As String = New StreamReader(wHtml, Text.Encoding.UTF8).ReadToEnd()
            wDocumento.Writer.Gravar(FConverter(wTexto, wDocumento.Size.FOpcoes() & " --encoding UTF-8"))
        End Sub

        ''' <summary>HTML text into the document, on its default page size.</summary>
        Public Shared Sub ConvertToPdf(wHtml As String, wDocumento As Kernel.Pdf.PdfDocument, wPropriedades As ConverterProperties)
            wDocumento.Writer.Gravar(FConverter(wHtml, wDocumento.Size.FOpcoes() & " --encoding UTF-8"))
        End Sub

    End Class

End Namespace
