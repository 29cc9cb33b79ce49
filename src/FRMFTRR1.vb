''' <summary>
''' Prints a contract invoice by filling a text template and copying it straight to a printer port.
''' Load converts the template once, builds the output file paths and sets up field validation. The
''' print button first validates the fields and loads the contract, refusing unknown contracts and
''' those in situation 2 or 3. It then asks for confirmation and takes the next invoice number from
''' a stored procedure. Finally it fills a copy of the template, writes a text file and a batch
''' file, and runs the batch to send the text to lpt2.
''' </summary>
Public Class FRMFTRR1


    Dim cCLD As CLD
    ''' <summary>
    ''' The {0} markers are filled with newlines before execution, so the procedure's result is
    ''' returned as a single scalar.
    ''' </summary>
    Dim ProximaFatura As String = "declare @Fatura int{0}exec @Fatura=JALVIREN_PROXIMO_CODIGO_SELECT @NomeTabela='TB_FTR/1'{0}select @Fatura{0}"
    Dim wFatura As Integer
    Dim wValor As String
    Dim wExtenso As String
    ''' <summary>
    ''' Bracketed markers are replaced on each print; Replace substitutes every occurrence, so the
    ''' two [Fatura] and three [Valor] markers all get the same value.
    ''' </summary>
    Dim Fatura As String = "[Esc]@[Esc]2[Esc]CB[Esc]x0[Esc]E[DC18][Esc]M[L][L][L][L][L][L][SP59][Emissao][L][L][L][L][L][SP16][Fatura][SP8][Valor][SP8][Fatura][SP3][Vencimento][L][L][L][SP25][Nome] ([Contrato])[L][SP25][Endereco][L][L][SP25][Cidade][SP7][Estado][L][L][SP27][CpfCnpj][SP24][RgInscr][L][L][SP25][Extenso1][L][SP25][Extenso2][L][SP25][Extenso3][L][L][L][L][L][L][L][SP79][Valor][L][L][L][L][L][L][L][L][L][L][L][L][L][L][L][L][L][L][L][L][L][L][L][L][L][L][SP79][Valor][FF]"
    ''' <summary>
    ''' Holds the filled copy so the converted template in Fatura stays intact for the next invoice.
    ''' </summary>
    Dim iFatura As String
    Dim ArquivoBat As String
    Dim ArquivoTxt As String

    Private Sub FRMFTRR1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Converted once here rather than per print, so each click works on the already-converted
        ' text.
        Fatura = FTextoImpressora(Fatura)
        ArquivoBat = String.Format("{0}\Arquivo.bat", wpPastaDocumentos)
        ArquivoTxt = String.Format("{0}\Arquivo.txt", wpPastaDocumentos)

        FTxtGotFocus(ContratoTxt, "Contrato,I,1,999999")
        FTxtReadOnly(NomeTxt, True, False, True, True, True)
        FTxtGotFocus(VencimentoTxt, "Vencimento,D,O,0,60")
        FTxtGotFocus(ValorTxt, "Valor,N,9,2,,FALSE")

        MdiParent = MDIPrincipal
        MinimumSize = Size
        MaximumSize = Size

        AcceptButton = ImprimirBtn
        CancelButton = SairBtn
        Show()
        FFrmLoadWLS(Me, True, True)

    End Sub

    Private Sub ImprimirBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImprimirBtn.Click

        Try

            ' Any invalid field ends the click before the contract is read or a number is
            ' consumed.
            If FTxtCorretos(New System.Windows.Forms.TextBox() {ContratoTxt, VencimentoTxt, ValorTxt}, True) = False Then Exit Sub

            cCLD = New CLD(ContratoTxt.Text)
            If cCLD.StatusLeitura = 0 Then
                FMsg("Contrato inexistente", Windows.Forms.MessageBoxIcon.Exclamation)
                Exit Sub
            Else
                NomeTxt.Text = cCLD.Nome
            End If
            ' Situations 2 and 3 block printing, and the message names the situation from
            ' aCldSituacao.
            If cCLD.Situacao = 3 Or cCLD.Situacao = 2 Then
                FMsg("Contrato " + aCldSituacao(cCLD.Situacao), Windows.Forms.MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' Declining here leaves the invoice number untouched, because the number is fetched
            ' only after this point.
            If FYesNo("Envia a FATURA para a impressora?", Windows.Forms.MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then Exit Sub

            'obtém a proxima fatura 
            wFatura = FSqlExecuteScalar(String.Format(ProximaFatura, vbNewLine), JalviRenSql.Connection)
            'obtém os dados da fatura
            wValor = Format(CDec(ValorTxt.Text), "###,##0.00").PadLeft(10)
            wExtenso = FExtenso(CDec(ValorTxt.Text), "real", "reais")
            ' Fixed widths keep the printed columns aligned: a 60-character name is cut to 56, a
            ' shorter one is padded to 56, and the amount is right-aligned in 10 characters.
            iFatura = Fatura.Replace("[Emissao]", Now.ToShortDateString) _
                         .Replace("[Fatura]", wFatura.ToString.PadLeft(7)) _
                         .Replace("[Valor]", wValor) _
                         .Replace("[Vencimento]", VencimentoTxt.Text) _
                         .Replace("[Nome]", (cCLD.Nome.PadRight(56).Substring(0, 56))) _
                         .Replace("[Contrato]", (cCLD.Contrato.ToString.PadLeft(5))) _
                         .Replace("[Endereco]", ((cCLD.EnderecoNumeroCompl + "-" + cCLD.Bairro).PadRight(64).Substring(0, 64))) _
                         .Replace("[Cidade]", (cCLD.Cidade.PadRight(30).Substring(0, 30))) _
                         .Replace("[Estado]", (cCLD.Estado)) _
                         .Replace("[CpfCnpj]", (cCLD.CpfCnpjMask.PadRight(18))) _
                         .Replace("[RgInscr]", (cCLD.RgInscr)) _
                         .Replace("[Extenso1]", FMemoLine(wExtenso, 1, 64)) _
                         .Replace("[Extenso2]", FMemoLine(wExtenso, 2, 64)) _
                         .Replace("[Extenso3]", FMemoLine(wExtenso, 3, 64))
            'grava arquivo
            IO.File.WriteAllText(ArquivoTxt, FSemAcentos(iFatura, 0, False))
            ' Both files are overwritten on every print; copy /b sends the bytes unchanged to
            ' lpt2.
            IO.File.WriteAllText(ArquivoBat, String.Format("@echo off{0}copy /b ""{1}"" lpt2{0}exit{0}", vbNewLine, ArquivoTxt))

            'executa programa gravado
            Shell("""" & ArquivoBat & """", AppWinStyle.NormalNoFocus, False, -1)

            'pronto para próxima fatura
            ContratoTxt.SelectAll()
            ' Selecting the contract text lets the next contract number be typed over it.
            ContratoTxt.Focus()

        Catch ex As Exception
            ' Any failure, including in the query, file writes or Shell, is passed to FErro.
            FErro(ex, Me, "")
        End Try

    End Sub

    Private Sub FRMFTRR1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

    End Sub

    Private Sub SairBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SairBtn.Click
        Close()
        ' Runs after Close has been called on the form.
        FFrmSaveWLS(Me, "")
    End Sub
End Class
