' Stand-in for the DinkToPdf library (not served by NuGet): only the types and members that
' FRMFTRC1.FDinkToPdf calls. The conversion is handed to Debian's wkhtmltopdf (Wkhtmltopdf.vb).
Imports System.Collections.Generic
Imports System.IO

Namespace DinkToPdf.Contracts

    Public Interface IConverter
        Sub Convert(wDocumento As HtmlToPdfDocument)
    End Interface

End Namespace

Namespace DinkToPdf

    Public Enum ColorMode
        Color
        Grayscale
    End Enum

    Public Enum Orientation
        Landscape
        Portrait
    End Enum

    Public Enum PaperKind
        A4
    End Enum

    ''' <summary>The converter's tools: here the wkhtmltopdf program.</summary>
    Public Class PdfTools
    End Class

    Public Class GlobalSettings
        Public Property ColorMode As ColorMode = ColorMode.Color
        Public Property Orientation As Orientation = Orientation.Portrait
        Public Property PaperSize As PaperKind = PaperKind.A4
        ''' <summary>The PDF file to write.</summary>
        Public Property Out As String
    End Class

    Public Class WebSettings
        Public Property DefaultEncoding As String
    End Class

    Public Class ObjectSettings
        ''' <summary>wkhtmltopdf always counts the pages of what it converts.</summary>
        Public Property PagesCount As Boolean
        Public Property HtmlContent As String
        Public Property WebSettings As New WebSettings
    End Class

    Public Class HtmlToPdfDocument
        Public Property GlobalSettings As New GlobalSettings
        Public Property Objects As New List(Of ObjectSettings)
    End Class

    Public Class SynchronizedConverter
        Implements Contracts.IConverter

        ''' <summary>wTools names the converter (wkhtmltopdf); it holds nothing.</summary>
        Public Sub New(wTools As PdfTools)
        End Sub

        ''' <summary>Writes the document's objects, one after the other, into GlobalSettings.Out.</summary>
        Public Sub Convert(wDocumento As HtmlToPdfDocument) Implements Contracts.IConverter.Convert
            With wDocumento.GlobalSettings
                Dim wOpcoes As String = $"-s {.PaperSize} -O {.Orientation}" & If(.ColorMode = ColorMode.Grayscale, " -g", "")
                Dim wEncoding As String = wDocumento.Objects.Select(Function(o) o.WebSettings?.DefaultEncoding).FirstOrDefault(Function(e) Not String.IsNullOrEmpty(e))
                If wEncoding IsNot Nothing Then wOpcoes &= $" --encoding {wEncoding}"
                File.WriteAllBytes(.Out, FConverter(String.Concat(wDocumento.Objects.Select(Function(o) o.HtmlContent)), wOpcoes))
            End With
        End Sub
    End Class

End Namespace
