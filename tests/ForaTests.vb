''' <summary>
''' O que o programa entrega fora dele: PDF, impressora lpt2, e-mail, FTP e as imagens dos
''' hosts fixos, cada um pelo código do programa, conferido no que chegou aos substitutos
''' ($SOLNOLOR_OUT: mail/new e printer/lpt2.prn; $SOLNOLOR_HOST: a pasta da hospedagem).
''' </summary>
<Collection("Programa")>
Public Class ForaTests

    ''' <summary>
    ''' These paths come from the environment of the test run. If a variable is unset, the value is
    ''' Nothing and every IO.Path.Combine that uses it throws. The tests only read what the
    ''' substitutes left there (mail/new, printer/lpt2.prn) or write into what the hosting
    ''' substitute serves.
    ''' </summary>
    Private Shared ReadOnly wSaida As String = Environment.GetEnvironmentVariable("SOLNOLOR_OUT")
    Private Shared ReadOnly wHospedagem As String = Environment.GetEnvironmentVariable("SOLNOLOR_HOST")

    ''' <summary>
    ''' Builds paths inside a shared folder under the system temp directory. Nothing here creates
    ''' that folder, so the writes that use these paths need it to exist already.
    ''' </summary>
    Private Shared Function FArquivo(wNome As String) As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), "solnolor-testes", wNome)
    End Function

    <Fact>
    Public Sub FGerarPdfGravaOPdfComAsPaginasDoHtml()
        Dim wHtml = FArquivo("fora-fatura.html"), wPdf = FArquivo("fora-fatura.pdf")
        ' The first two paragraphs end in page-break-after:always, so three pages are expected.
        ' The /Count 3 check below reads that page count from the PDF page tree.
        IO.File.WriteAllText(wHtml, "<html><body><p style='page-break-after:always'>Fatura 1</p><p style='page-break-after:always'>Fatura 2</p><p>Fatura 3</p></body></html>")
        ' The file is first filled with "anterior". The %PDF- prefix check then shows the
        ' generator replaced an existing file rather than leaving the old text.
        IO.File.WriteAllText(wPdf, "anterior")
        Dim wOk As Boolean
        ' FResponder runs the call while answering any dialog it raises, and returns the dialog
        ' texts, which become the failure message. With "R", 630 and 891 come out as width and
        ' height in that order, as the third test checks.
        Dim lMsg = ProgramaFixture.FResponder(Sub() wOk = FGerarPdf(wHtml, wPdf, "R", 630, 891))
        Assert.True(wOk, String.Join(" / ", lMsg))
        ' Code page 28591 (ISO-8859-1) maps each byte to one character. This lets the binary PDF
        ' be searched as text without any byte being lost or replaced.
        Dim wTexto = Text.Encoding.GetEncoding(28591).GetString(IO.File.ReadAllBytes(wPdf))
        Assert.StartsWith("%PDF-", wTexto)
        Assert.Contains("/Count 3", wTexto)
    End Sub

    <Fact>
    Public Sub FGerarPdfGravaOPdfNaOrientacaoENoTamanhoPedidos()
        Dim wHtml = FArquivo("fora-paisagem.html"), wPdf = FArquivo("fora-paisagem.pdf")
        IO.File.WriteAllText(wHtml, "<html><body><p>Fatura paisagem</p></body></html>")
        Dim wOk As Boolean
        Dim lMsg = ProgramaFixture.FResponder(Sub() wOk = FGerarPdf(wHtml, wPdf, "P", 630, 891))
        Assert.True(wOk, String.Join(" / ", lMsg))
        ' With "P" the MediaBox is 891 wide and 630 high, the reverse of the arguments passed. So
        ' "P" turns the same page size to landscape.
        Assert.Contains("/MediaBox [0 0 891.000000 630.000000]", Text.Encoding.GetEncoding(28591).GetString(IO.File.ReadAllBytes(wPdf)))
    End Sub

    <Fact>
    Public Sub FGerarPdfDoTextoGravaOPdfNoTamanhoPedido()
        Dim wPdf = FArquivo("fora-texto.pdf")
        Dim wOk As Boolean
        ' This overload takes the HTML as a StringBuilder instead of a file path. With "R" the box
        ' keeps the given order: [0 0 630 891].
        Dim lMsg = ProgramaFixture.FResponder(Sub() wOk = FGerarPdf(New Text.StringBuilder("<html><body><p>Fatura texto</p></body></html>"), wPdf, "R", 630, 891))
        Assert.True(wOk, String.Join(" / ", lMsg))
        Assert.Contains("/MediaBox [0 0 630.000000 891.000000]", Text.Encoding.GetEncoding(28591).GetString(IO.File.ReadAllBytes(wPdf)))
    End Sub

    <Fact>
    Public Sub FaturaAvulsaImpressaChegaAoArquivoDaImpressora()
        ' Deleting first lets contract 94711 be inserted again on every run without colliding with
        ' a row left by an earlier run.
        ProgramaFixture.FEscalar("delete TB_CLD where CldContrato=94711")
        ProgramaFixture.FEscalar("insert TB_CLD (CldContrato, CldEmpresa, CldNome, CldEndereco, CldNumero, CldBairro, CldCidade, CldEstado, CldPessoa, CldCpfCnpj, CldRgInscr, CldSituacao) values (94711, 1, 'Transportes Fora Impressao', 'Rua B', 10, 'Centro', 'Sao Paulo', 'SP', 2, 11222333000181, 'ISENTO', 1)")
        Dim wImpressora = IO.Path.Combine(wSaida, "printer", "lpt2.prn")
        ' The printer file keeps all earlier output. Only the text written after this length is
        ' examined below.
        Dim wAntes = If(IO.File.Exists(wImpressora), IO.File.ReadAllText(wImpressora).Length, 0)
        Dim wFrm As FRMFTRR1 = CType(ProgramaFixture.FAbrir("TSMFTRR1"), FRMFTRR1)
        wFrm.ContratoTxt.Text = "94711"
        wFrm.VencimentoTxt.Text = Today.AddDays(10).ToString("dd/MM/yyyy")
        wFrm.ValorTxt.Text = "123,45"
        Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.ImprimirBtn))
        Dim wImpresso = ""
        ' Printing can finish after the click returns, so FEsperar polls. It waits until the file
        ' has grown and contains "reais", which is part of the amount written out in words.
        Assert.True(ProgramaFixture.FEsperar(Function()
                                 wImpresso = If(IO.File.Exists(wImpressora), IO.File.ReadAllText(wImpressora), "")
                                 Return wImpresso.Length > wAntes AndAlso wImpresso.Contains("reais")
                             End Function), $"{wImpressora} sem a fatura; diálogos: {String.Join(" / ", lMsg)}")
        ' Cuts off earlier output, so the assertions see only this invoice.
        wImpresso = wImpresso.Substring(wAntes)
        Assert.Contains("Transportes Fora Impressao", wImpresso)
        Assert.Contains("123,45", wImpresso)
        ' 123,45 must appear written out in full. ToLower makes the check ignore the letter case
        ' the program prints in.
        Assert.Contains("cento e vinte e tres reais e quarenta e cinco centavos", wImpresso.ToLower)
        wFrm.Close()
    End Sub

    <Fact>
    Public Sub EmailComPdfAnexoChegaAoServidorSmtp()
        Dim wAnexo = FArquivo("fora-anexo.pdf")
        IO.File.WriteAllText(wAnexo, "%PDF-1.4 anexo fora 4711")
        ' The ticks make the recipient unique. The search in mail/new then finds this run's
        ' message even when messages from earlier runs remain.
        Dim wPara = $"fora{Now.Ticks}@cooperativa.example"
        Dim wFrm As FRMWEML1 = CType(ProgramaFixture.FAbrir("TSMWEML1"), FRMWEML1)
        ' Index 1 picks the company whose sender name and address are expected in the From header
        ' below.
        wFrm.EmpresaCbx.SelectedIndex = 1
        wFrm.ArquivosLbx.Items.Add(wAnexo)
        wFrm.ParaTxt.Text = wPara
        wFrm.AssuntoTxt.Text = "Faturas"
        wFrm.MensagemTxt.Text = "Seguem as faturas"
        Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.EnviarBtn))
        ' The form is closed before waiting. Delivery is judged only by what the SMTP substitute
        ' wrote to the mail folder.
        wFrm.Close()
        Dim wMensagem = ""
        Assert.True(ProgramaFixture.FEsperar(Function()
                                 ' Each poll reads every file in mail/new and keeps the first one
                                 ' containing the recipient. FirstOrDefault yields Nothing until
                                 ' the message arrives.
                                 wMensagem = IO.Directory.GetFiles(IO.Path.Combine(wSaida, "mail", "new")).Select(Function(f) IO.File.ReadAllText(f)).FirstOrDefault(Function(t) t.Contains(wPara))
                                 Return wMensagem IsNot Nothing
                             End Function), String.Join(" / ", lMsg))
        Assert.Contains("From: ""Coop Demo"" <financeiro@cooperativa.example>", wMensagem)
        Assert.Contains("Subject: Faturas", wMensagem)
        Assert.Contains("fora-anexo.pdf", wMensagem)
        ' The 24-byte attachment encodes to 32 base64 characters. That fits on one line of the
        ' message, so the whole encoding can be found with a single Contains.
        Assert.Contains(Convert.ToBase64String(IO.File.ReadAllBytes(wAnexo)), wMensagem)
    End Sub

    <Fact>
    Public Sub FFtpUpLoadFileSubstituiOArquivoNaHospedagem()
        Dim wNome = $"fora{Now.Ticks}.html"
        ' The target is pre-created with "anterior", so the content check below proves the upload
        ' replaced the file.
        IO.File.WriteAllText(IO.Path.Combine(wHospedagem, "faturas", wNome), "anterior")
        Dim wOrigem = FArquivo(wNome)
        IO.File.WriteAllText(wOrigem, "<html>Fatura 4711 enviada</html>")
        ' An empty string from FFtpUpLoadFile means success. The remote path "faturas/" plus the
        ' name is relative to the hosting root, which is why it lands in wHospedagem\faturas.
        Assert.Equal("", FFtpUpLoadFile(lEmpresaDados(1), wOrigem, "faturas/" & wNome))
        Assert.Equal("<html>Fatura 4711 enviada</html>", IO.File.ReadAllText(IO.Path.Combine(wHospedagem, "faturas", wNome)))
    End Sub

    <Fact>
    Public Sub FRMLDPI3AbreComAImagemDoDarf()
        ' The folder named as a host lives inside the hosting substitute. The darf.jpg saved here
        ' is what the size check below ties the loaded image to.
        Dim wPasta = IO.Path.Combine(wHospedagem, "www.guias-fiscais.example")
        IO.Directory.CreateDirectory(wPasta)
        ' 321×123 is distinctive, so an equal Size proves this bitmap, and not some other image,
        ' was loaded.
        Using wImagem As New Bitmap(321, 123)
            wImagem.Save(IO.Path.Combine(wPasta, "darf.jpg"), Imaging.ImageFormat.Jpeg)
        End Using
        Dim wFrm As FRMLDPI1 = Nothing, wDarf As FRMLDPI3 = Nothing
        ' Both opening the form and clicking run inside FResponder, so dialogs from either are
        ' answered. The DARF form is looked up among the MDI parent's children, because it opens
        ' as a sibling, not as a child of FRMLDPI1.
        Dim lMsg = ProgramaFixture.FResponder(Sub()
                                                   wFrm = CType(ProgramaFixture.FAbrir("TSMLDPI1"), FRMLDPI1)
                                                   ProgramaFixture.SClicar(wFrm.DarfBtn)
                                                   wDarf = wFrm.MdiParent.MdiChildren.OfType(Of FRMLDPI3).SingleOrDefault
                                               End Sub)
        Try
            Assert.True(wDarf IsNot Nothing, String.Join(" / ", lMsg))
            Assert.Equal(New Size(321, 123), wDarf.DarfPbx.Image.Size)
            ' Assert.Same requires the same Image instance, not a copy, to serve as both the
            ' picture box image and the form background.
            Assert.Same(wDarf.DarfPbx.Image, wDarf.BackgroundImage)
        Finally
            ' Closing in Finally keeps a failed assertion from leaving forms in the MDI parent
            ' shared by the collection's other tests.
            If wDarf IsNot Nothing Then ProgramaFixture.SFechar(wDarf)
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub
End Class
