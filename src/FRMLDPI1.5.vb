' Validates and splits payment codes typed or scanned into FormaPagamentoTxt, and imports DARF
' text pasted into DarfTxt. A scan (LeituraOpticaChk) is first recognised by which check digit
' validates, converted to its digitable line and written back into the same box. That assignment
' fires TextChanged again with the scan option off. The boleto or conta/tributo branch, chosen
' from the combo's numeric value, then slices the digits into the CodigoBarra boxes through the
' two Verifica helpers, colours them and derives due date and amount. For DARFs, each document in
' the pasted text is matched to a configured layout, checked, looked up in the database and added
' to DvwPesquisa, and GravarBtn is enabled only when no row has errors.
Partial Public Class FRMLDPI1
    Inherits Form

#Region "Declarações"

#End Region

#Region "Atualização do formato dos dados e verificação"

    Private Sub FormaPagamentoTxt_TextChanged(sender As Object, e As EventArgs) Handles FormaPagamentoTxt.TextChanged

        ' Captured on every call so VerificaCodigoBarraContaTributoTxt can recognise the first box
        ' by name.
        wCodigoBarra1TxtName = CodigoBarra1Txt.Name

        If LeituraOpticaChk.Checked Then

            ' Waits until at least 44 characters, the length of a scanned bar code, have arrived
            ' before trying to classify the input.
            If FormaPagamentoTxt.Text.Length < 44 Then Exit Sub

            ' More than 48 digits fits neither code: the checks below accept 47-digit boleto lines
            ' and 48-digit conta/tributo lines.
            If Funções.FSoAlgarismos(FormaPagamentoTxt.Text).Length > 48 Then
                JalviRenFuncoes.FMsg("Código de barras/linha digitável com mais de 48 algarismos", MessageBoxIcon.Exclamation)
                FormaPagamentoTxt.Text = ""
                Exit Sub
            End If

            Dim wCodigoBarra As String = FormaPagamentoTxt.Text
            Dim wCodigoBarraDv As String = wCodigoBarra.Substring(4, 1)
            ' Three tests decide what was scanned. The first is a bar code whose check digit at
            ' index 4 validates. The others are a code whose check digit at index 3 validates
            ' under modulo 10 or modulo 11 over the other 43 digits. They are tried in that order,
            ' so a code passing more than one takes the first branch.
            Dim wGerouCodigoBarraDv11 = JalviRenFunctions.FCodigoBarrasDv(wCodigoBarra.Remove(4, 1)) = wCodigoBarra.Substring(4, 1)
            Dim wGerouLinhaDigitavelDv10 = Funções.FDcModulo10(wCodigoBarra.Remove(3, 1)) = wCodigoBarra.Substring(3, 1)
            Dim wGerouLinhaDigitavelDv11 = JalviRenFunctions.FCodigoBarrasDv(wCodigoBarra.Remove(3, 1)) = wCodigoBarra.Substring(3, 1)
            If wGerouCodigoBarraDv11 Then

                wLeituraOptica = JalviRenFunctions.FLinhaDigitavel(wCodigoBarra)

                ' The scan box is unchecked before the text is replaced, so the TextChanged raised
                ' by that assignment skips this block and goes straight to the combo-driven
                ' checks.
                FormaPagamentoCbx.SelectedIndex = 4
                LeituraOpticaChk.Checked = False
                FormaPagamentoTxt.Text = wLeituraOptica

            ElseIf wGerouLinhaDigitavelDv10 Then

                ' Appends a modulo 10 digit after each 11-digit block. It inserts at the rightmost
                ' position first, so indexes 33, 22 and 11 still point at the original block
                ' boundaries; 44 digits become 48.
                wLeituraOptica = wCodigoBarra.Insert(44, Funções.FDcModulo10(wCodigoBarra.Substring(33, 11))) _
                                             .Insert(33, Funções.FDcModulo10(wCodigoBarra.Substring(22, 11))) _
                                             .Insert(22, Funções.FDcModulo10(wCodigoBarra.Substring(11, 11))) _
                                             .Insert(11, Funções.FDcModulo10(wCodigoBarra.Substring(0, 11)))

                FormaPagamentoCbx.SelectedIndex = 5
                LeituraOpticaChk.Checked = False
                FormaPagamentoTxt.Text = wLeituraOptica

            ElseIf wGerouLinhaDigitavelDv11 Then

                ' Same 4 × (11 + 1) layout as the branch above, but with modulo 11 block digits.
                wLeituraOptica = wCodigoBarra.Insert(44, Funções.FDcModulo11(wCodigoBarra.Substring(33, 11))) _
                                             .Insert(33, Funções.FDcModulo11(wCodigoBarra.Substring(22, 11))) _
                                             .Insert(22, Funções.FDcModulo11(wCodigoBarra.Substring(11, 11))) _
                                             .Insert(11, Funções.FDcModulo11(wCodigoBarra.Substring(0, 11)))

                FormaPagamentoCbx.SelectedIndex = 5
                LeituraOpticaChk.Checked = False
                FormaPagamentoTxt.Text = wLeituraOptica

            Else

                ' None of the three check digits matched: the text stays as entered, highlighted
                ' in yellow, and nothing further is derived.
                JalviRenFuncoes.FTxtTextoCor(FormaPagamentoTxt, FormaPagamentoTxt.Text, Color.Yellow, True)
                Exit Sub

            End If

        End If

        ' Runs when the combo's selected item, read as a number with Val, equals the boleto type.
        If {Publico.ETipoPixFormaPagamento.C04Boleto}.Contains(Val(FormaPagamentoCbx.SelectedItem)) Then

            Dim wLinhaDigitavel As String

            If LeituraOpticaChk.Checked Then

                Dim wCodigoBarra As String = Funções.FSoAlgarismos(FormaPagamentoTxt.Text)

                ' A scanned boleto must be exactly 44 characters, all digits. Only a wrong length
                ' shows a message; stray non-digits just turn the box yellow.
                If FormaPagamentoTxt.Text.Length <> 44 Then
                    JalviRenFuncoes.FMsg($"Código de barras com tamanho incorreto: {FormaPagamentoTxt.Text.Length}", MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                If wCodigoBarra <> FormaPagamentoTxt.Text Or wCodigoBarra.Length <> 44 Then
                    JalviRenFuncoes.FTxtTextoCor(FormaPagamentoTxt, FormaPagamentoTxt.Text, Color.Yellow, True)
                    Exit Sub
                End If

                Dim wCodigoBarraDv As String = wCodigoBarra.Substring(4, 1)
                Dim wCodigoBarraDv_Calculado As String = JalviRenFunctions.FCodigoBarrasDv(wCodigoBarra.Remove(4, 1))
                If wCodigoBarraDv_Calculado <> wCodigoBarraDv Then
                    JalviRenFuncoes.FTxtTextoCor(FormaPagamentoTxt, FormaPagamentoTxt.Text, Color.Yellow, True)
                    Exit Sub
                End If

                ' The CheckedChanged handler is detached while unchecking, so only the checkbox
                ' state changes, and is then reattached; the following text assignment raises
                ' TextChanged again with the scan option off.
                RemoveHandler LeituraOpticaChk.CheckedChanged, AddressOf LeituraOpticaChk_CheckedChanged
                LeituraOpticaChk.Checked = False
                AddHandler LeituraOpticaChk.CheckedChanged, AddressOf LeituraOpticaChk_CheckedChanged

                wLinhaDigitavel = JalviRenFunctions.FLinhaDigitavel(wCodigoBarra)
                FormaPagamentoTxt.Text = wLinhaDigitavel

            Else

                wLinhaDigitavel = Funções.FSoAlgarismos(FormaPagamentoTxt.Text)
                ' Manual entry may be partial; only more than 47 digits, the full boleto line, is
                ' rejected here, and shorter input is still split into the boxes below.
                If wLinhaDigitavel.Length > 47 Then
                    JalviRenFuncoes.FTxtTextoCor(FormaPagamentoTxt, FormaPagamentoTxt.Text, Color.Yellow, True)
                    Exit Sub
                End If

            End If

            ' Splits the 47-digit line into field 1 (10 digits, dot after 5), fields 2 and 3 (11
            ' digits, dot after 5), the single general check digit, and field 5 (4-digit due-date
            ' factor, dot, 10-digit amount).
            VerificaCodigoBarraBoletoTxt(CodigoBarra1Txt, 0, 10, 5)
            VerificaCodigoBarraBoletoTxt(CodigoBarra2Txt, 10, 11, 5)
            VerificaCodigoBarraBoletoTxt(CodigoBarra3Txt, 21, 11, 5)
            VerificaCodigoBarraBoletoTxt(CodigoBarra4Txt, 32, 1)
            VerificaCodigoBarraBoletoTxt(CodigoBarra5Txt, 33, 14, 4)

            ' Due date, amount and the clearing of highlights happen only for a complete line
            ' whose rebuilt bar code passes its index-4 check digit; otherwise the boxes keep the
            ' colours set above.
            If wLinhaDigitavel.Length = 47 Then

                Dim wCodigoBarra As String = JalviRenFunctions.FCodigoBarras(wLinhaDigitavel)

                Dim wCodigoBarraDv As String = wCodigoBarra.Substring(4, 1)
                Dim wCodigoBarraDv_Calculado As String = JalviRenFunctions.FCodigoBarrasDv(wCodigoBarra.Remove(4, 1))
                If wCodigoBarraDv_Calculado <> wCodigoBarraDv Then Exit Sub

                ' The first four characters of field 5 are the due-date factor; below 1000 no date
                ' is written.
                Dim wVencimento_Ticks As Integer = Val(CodigoBarra5Txt.Text.Substring(0, 4))
                If wVencimento_Ticks >= 1000 Then

                    ' Factors up to 9900 count days from the later base date and larger ones from
                    ' the earlier base. A factor of 1000, for example, gives the later base plus
                    ' 1000 days, shown in the current culture's short date format.
                    PagamentoTxt.Text = If(wVencimento_Ticks <= 9900, New Date(2022, 5, 29), New Date(1997, 10, 7)).AddDays(wVencimento_Ticks).ToShortDateString

                    Dim wVencimento As Date
                    Date.TryParse(PagamentoTxt.Text, wVencimento)

                End If

                ' Skips the dot at index 4 and reads the ten amount digits as cents, so 0000012345
                ' becomes 123.45.
                Dim wValorPagamento As Decimal = Val(CodigoBarra5Txt.Text.Substring(5, 10)) / 100
                VrPagamentoTxt.Text = Format(wValorPagamento, "###,###,##0.00")

                JalviRenFuncoes.FTxtTextoCor(FormaPagamentoTxt, wLinhaDigitavel, SystemColors.Window, True)
                ' VerificaCodigoBarraBoletoTxt always leaves the one-digit general check box
                ' yellow; it returns to normal only here, once the whole code has validated.
                JalviRenFuncoes.FTxtTextoCor(CodigoBarra4Txt, CodigoBarra4Txt.Text, SystemColors.Window, True)

            End If

        End If

        ' Conta/tributo branch, selected the same way through the combo's numeric value.
        If {Publico.ETipoPixFormaPagamento.C05ContaTributo}.Contains(Val(FormaPagamentoCbx.SelectedItem)) Then

            Dim wLinhaDigitavel As String

            If LeituraOpticaChk.Checked Then

                Dim wCodigoBarra As String = Funções.FSoAlgarismos(FormaPagamentoTxt.Text)

                If FormaPagamentoTxt.Text.Length <> 44 Then
                    JalviRenFuncoes.FMsg($"Código de barras com tamanho incorreto: {FormaPagamentoTxt.Text.Length}", MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                If wCodigoBarra <> FormaPagamentoTxt.Text Or wCodigoBarra.Length <> 44 Then
                    JalviRenFuncoes.FTxtTextoCor(FormaPagamentoTxt, FormaPagamentoTxt.Text, Color.Yellow, True)
                    Exit Sub
                End If

                ' Here the check digit sits at index 3 and is accepted under either modulo 11 or
                ' modulo 10.
                Dim wGerouCodigoBarraDv11 = JalviRenFunctions.FCodigoBarrasDv(wCodigoBarra.Remove(3, 1)) = wCodigoBarra.Substring(3, 1)
                Dim wGerouLinhaDigitavelDv10 = Funções.FDcModulo10(wCodigoBarra.Remove(3, 1)) = wCodigoBarra.Substring(3, 1)
                If wGerouCodigoBarraDv11 = False Then
                    If wGerouLinhaDigitavelDv10 = False Then
                        JalviRenFuncoes.FTxtTextoCor(FormaPagamentoTxt, FormaPagamentoTxt.Text, Color.Yellow, True)
                        Exit Sub
                    End If
                End If

                ' Each 11-digit block is shown with a modulo 10 block digit after a hyphen,
                ' whichever modulus validated the index-3 digit.
                CodigoBarra1Txt.Text = $"{wCodigoBarra.Substring(0, 11)}-{Funções.FDcModulo10(wCodigoBarra.Substring(0, 11))}"
                CodigoBarra2Txt.Text = $"{wCodigoBarra.Substring(11, 11)}-{Funções.FDcModulo10(wCodigoBarra.Substring(11, 11))}"
                CodigoBarra3Txt.Text = $"{wCodigoBarra.Substring(22, 11)}-{Funções.FDcModulo10(wCodigoBarra.Substring(22, 11))}"
                CodigoBarra4Txt.Text = $"{wCodigoBarra.Substring(33, 11)}-{Funções.FDcModulo10(wCodigoBarra.Substring(33, 11))}"

                ' Removing the hyphens leaves the 48-digit line, 4 × (11 + 1).
                wLinhaDigitavel = Funções.FSoAlgarismos($"{CodigoBarra1Txt.Text}{CodigoBarra2Txt.Text}{CodigoBarra3Txt.Text}{CodigoBarra4Txt.Text}")

                RemoveHandler LeituraOpticaChk.CheckedChanged, AddressOf LeituraOpticaChk_CheckedChanged
                LeituraOpticaChk.Checked = False
                AddHandler LeituraOpticaChk.CheckedChanged, AddressOf LeituraOpticaChk_CheckedChanged

                FormaPagamentoTxt.Text = wLinhaDigitavel

            Else

                wLinhaDigitavel = Funções.FSoAlgarismos(FormaPagamentoTxt.Text)
                ' Input beyond 48 digits is rejected and the box cleared; shorter input is still
                ' split into the boxes.
                If wLinhaDigitavel.Length > 48 Then
                    JalviRenFuncoes.FTxtTextoCor(FormaPagamentoTxt, FormaPagamentoTxt.Text, Color.Yellow, True)
                    JalviRenFuncoes.FMsg("Código de barras/linha digitável com mais de 48 algarismos", MessageBoxIcon.Exclamation)
                    FormaPagamentoTxt.Text = ""
                    Exit Sub
                End If

            End If

            ' Fields start every 12 digits: 11 data digits plus one block check digit.
            VerificaCodigoBarraContaTributoTxt(CodigoBarra1Txt, 0)
            VerificaCodigoBarraContaTributoTxt(CodigoBarra2Txt, 12)
            VerificaCodigoBarraContaTributoTxt(CodigoBarra3Txt, 24)
            VerificaCodigoBarraContaTributoTxt(CodigoBarra4Txt, 36)

            If wLinhaDigitavel.Length = 48 Then

                If JalviRenFuncoes.FTxtCorretos({CodigoBarra1Txt, CodigoBarra2Txt, CodigoBarra3Txt, CodigoBarra4Txt}, True) Then

                    Dim wVencimento As Date = Nothing
                    Dim wValorPagamento As Decimal = 0D
                    PagamentoTxt.Text = ""
                    VrPagamentoTxt.Text = ""

                    ' Rebuilds the 44-digit bar code by dropping each box's hyphen and block
                    ' digit, so bar-code index n sits in box n \ 11 at position n Mod 11.
                    Dim wCodigoBarra As String = $"{CodigoBarra1Txt.Text.Substring(0, 11)}{CodigoBarra2Txt.Text.Substring(0, 11)}{CodigoBarra3Txt.Text.Substring(0, 11)}{CodigoBarra4Txt.Text.Substring(0, 11)}"
                    ' The second digit of the code decides whether a due date is read: only values
                    ' 1 and 4 are.
                    Dim wIdentificacaoValorReferencia As String = CodigoBarra1Txt.Text.Substring(1, 1)
                    If {"1", "4"}.Contains(wIdentificacaoValorReferencia) Then
                        ' The first try reads a four-digit year from bar-code indexes 19 to 22,
                        ' the month from 23–24 and the day from 25–26, as day/month/year for the
                        ' current culture. If that fails or falls outside the window, the second
                        ' try uses a two-digit year at 19–20 with the current century, the month
                        ' at 21–22 and the day at 23–24.
                        Date.TryParse($"{CodigoBarra3Txt.Text.Substring(3, 2)}/{CodigoBarra3Txt.Text.Substring(1, 2)}/{CodigoBarra2Txt.Text.Substring(8, 3)}{CodigoBarra3Txt.Text.Substring(0, 1)}", wVencimento)
                        If wVencimento.Date < Now.Date.AddDays(-90) Or wVencimento.Date > Now.Date.AddDays(365) Then
                            Date.TryParse($"{wCodigoBarra.Substring(23, 2)}/{wCodigoBarra.Substring(21, 2)}/{Now.Year.ToString.Substring(0, 2)}{wCodigoBarra.Substring(19, 2)}", wVencimento)
                        End If
                    End If
                    ' Accepted dates run from 90 days ago to 365 days ahead. Anything else,
                    ' including a failed parse that leaves the default value, leaves the date box
                    ' empty.
                    If wVencimento.Date < Now.Date.AddDays(-90) Or wVencimento.Date > Now.Date.AddDays(365) Then
                        wVencimento = Nothing
                    End If
                    PagamentoTxt.Text = If(wVencimento = Nothing, "", wVencimento.ToShortDateString)

                    ' Bar-code digits 4 to 14 are the amount: seven from box 1 and four from box 2
                    ' with a comma before the last two. For example, 0000123 and 4567 give
                    ' 000012345,67, read as 12345.67 by a culture using the comma as decimal
                    ' separator.
                    Decimal.TryParse($"{CodigoBarra1Txt.Text.Substring(4, 7)}{CodigoBarra2Txt.Text.Substring(0, 4).Insert(2, ",")}", wValorPagamento)
                    VrPagamentoTxt.Text = Format(wValorPagamento, "###,###,##0.00")

                    JalviRenFuncoes.FTxtTextoCor(FormaPagamentoTxt, wLinhaDigitavel, SystemColors.Window, True)

                    ' Rechecks the index-3 check digit on the rebuilt code and turns the line
                    ' yellow again, right after it was set to normal, if neither modulus matches.
                    Dim wGerouCodigoBarraDv11 = JalviRenFunctions.FCodigoBarrasDv(wCodigoBarra.Remove(3, 1)) = wCodigoBarra.Substring(3, 1)
                    Dim wGerouLinhaDigitavelDv10 = Funções.FDcModulo10(wCodigoBarra.Remove(3, 1)) = wCodigoBarra.Substring(3, 1)
                    If wGerouCodigoBarraDv11 = False Then
                        If wGerouLinhaDigitavelDv10 = False Then
                            JalviRenFuncoes.FTxtTextoCor(FormaPagamentoTxt, FormaPagamentoTxt.Text, Color.Yellow, True)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies one slice of the boleto digits into wTxt and colours it. Padding with 47 spaces keeps
    ''' Substring inside the string on partial input, and FSoAlgarismos strips the spaces again, so
    ''' a short slice fails the length test. A dot goes at wPonto unless it is 0. Slices of 10 or 11
    ''' digits must also end in the digit FLinhaDigitavelDv returns for the preceding digits, and a
    ''' 1-digit slice is always yellow.
    ''' </summary>
    Private Sub VerificaCodigoBarraBoletoTxt(ByRef wTxt As TextBox, wPosicao As Integer, wTamanho As Integer, Optional wPonto As Integer = 0)

        wTxt.Text = (Funções.FSoAlgarismos(FormaPagamentoTxt.Text) & Space(47)).Substring(wPosicao, wTamanho) _
                                                                                .Insert(wPonto, If(wPonto = 0, "", "."))

        Dim wLinhaDigitavel = Funções.FSoAlgarismos(wTxt.Text)

        Dim wCorrreto = wLinhaDigitavel.Length = wTamanho
        If wCorrreto And (wTamanho = 10 Or wTamanho = 11) Then
            If CStr(JalviRenFunctions.FLinhaDigitavelDv(wLinhaDigitavel.Substring(0, wLinhaDigitavel.Length - 1))) <> wLinhaDigitavel.Substring(wLinhaDigitavel.Length - 1, 1) Then
                wCorrreto = False
            End If
        End If

        JalviRenFuncoes.FTxtTextoCor(wTxt, wTxt.Text, If(wCorrreto And wTamanho <> 1, SystemColors.Window, Color.Yellow), True)

    End Sub

    ''' <summary>
    ''' Copies the 12 characters at wPosicao into wTxt with a hyphen before the last one, padding
    ''' with 48 spaces as the boleto helper does. The box is correct when all 12 are digits and the
    ''' twelfth matches the modulo 10 or modulo 11 digit of the first 11; the first box must also
    ''' start with 8. The result sets the colour and is stored in Tag as |OK or |ERRO.
    ''' </summary>
    Private Sub VerificaCodigoBarraContaTributoTxt(ByRef wTxt As TextBox, wPosicao As Integer)

        wTxt.Text = (Funções.FSoAlgarismos(FormaPagamentoTxt.Text) & Space(48)).Substring(wPosicao, 12).Insert(11, "-")

        Dim wLinhaDigitavel = Funções.FSoAlgarismos(wTxt.Text)

        Dim wCorrreto = wLinhaDigitavel.Length = 12
        If wCorrreto Then
            If CStr(Funções.FDcModulo10(wLinhaDigitavel.Substring(0, 11))) <> wLinhaDigitavel.Substring(11, 1) And
               CStr(Funções.FDcModulo11(wLinhaDigitavel.Substring(0, 11))) <> wLinhaDigitavel.Substring(11, 1) Then
                wCorrreto = False
            End If
        End If

        ' The first box is recognised by comparing names with the value captured at the start of
        ' FormaPagamentoTxt_TextChanged.
        If wCorrreto And wTxt.Name = wCodigoBarra1TxtName And Not wTxt.Text.StartsWith("8") Then
            wCorrreto = False
        End If

        JalviRenFuncoes.FTxtTextoCor(wTxt, wTxt.Text, If(wCorrreto, SystemColors.Window, Color.Yellow), True)
        wTxt.Tag = If(wCorrreto, "|OK", "|ERRO")

    End Sub

#End Region

#Region "Processo"

    ''' <summary>
    ''' Handles pasted text holding one or more DARFs: each document is cut out by its header,
    ''' matched to a layout, checked and appended to DvwPesquisa, while wQtdErros counts documents
    ''' with at least one error.
    ''' </summary>
    Private Sub DarfTxt_TextChanged(sender As Object, e As EventArgs) Handles DarfTxt.TextChanged

        Dim wTipo As String = ""
        Dim wQtdErros As Integer = 0

        Try

            ' Clearing the box re-raises this event; the empty check ends that nested call.
            If DarfTxt.Text = "" Then Exit Sub

            If aDarfGpsTipos(0) = "" Then
                JalviRenFuncoes.FMsg("Não há nenhum tipo de DARF configurado", MessageBoxIcon.Exclamation)
                DarfTxt.Text = ""
                Exit Sub
            End If

            ' Both header variants are replaced by one marker and split on it. Element 0 is the
            ' text before the first header and is skipped by the loop, so a count of 1 means no
            ' header was found.
            Dim wDarfs = DarfTxt.Text.Replace($"DARF{vbCrLf}Documento de Arrecadação de Receitas Federais", "║").
                                      Replace($"DARF{vbCrLf}Ministério da Fazenda{vbCrLf}Documento de arrecadação de receitas federais", "║").
                                      Split("║")
            If wDarfs.Count = 1 Then
                JalviRenFuncoes.FMsg("Documento não identificado", MessageBoxIcon.Exclamation)
                DarfTxt.Text = ""
                Exit Sub
            End If

            Dim wPrimeira_DVW_Vazio As Boolean = False

            ' PrimeiroDarf makes the grid be cleared and rebuilt once per paste, just before its
            ' first row is added.
            PrimeiroDarf = True
            wErros = ""
            For wDarf = 1 To wDarfs.Count - 1

                Dim wDarfSplit = wDarfs(wDarf).Replace(vbCrLf, "║").Split("║")

                Dim wNumeroReceita As Integer
                wHistorico = 0
                wPrimeira_DVW_Vazio = False
                wErros = ""
                ' Each configured type is a comma list of exactly 12 fields: type text, revenue
                ' code, history code and minimum line count, then the line indexes of type text,
                ' revenue number, name, period, apuração date, document number, due date and
                ' principal value. The first type whose type line and revenue number both match
                ' stays in aDarfDados.
                For wTipos = 0 To aDarfGpsTipos.Count - 1

                    aDarfDados = aDarfGpsTipos(wTipos).Split(",")
                    If aDarfDados.Count <> 12 Then Continue For

                    wTipo = aDarfDados(0)

                    wCodigoReceita = Val(aDarfDados(1))
                    wHistorico = Val(aDarfDados(2))
                    wTamanhoDarf = Funções.FInteiro(aDarfDados(3))
                    ' Layouts requiring more lines than this document has are skipped.
                    If wDarfSplit.Count < wTamanhoDarf Then Continue For

                    UShort.TryParse(wDarfSplit(Val(aDarfDados(5))), wNumeroReceita)
                    wPrimeira_DVW_Vazio = (wDarfSplit(Val(aDarfDados(4))) = wTipo) And wNumeroReceita = wCodigoReceita
                    If wPrimeira_DVW_Vazio Then Exit For

                Next
                ' An unmatched document aborts the rest of the paste; rows already added remain,
                ' and if any had errors the save button is disabled.
                If wPrimeira_DVW_Vazio = False Then
                    JalviRenFuncoes.FMsg("Tipo de DARF não configurado", MessageBoxIcon.Exclamation)
                    If wQtdErros > 0 Then
                        JalviRenFuncoes.FTxtTextoCor(ErrosTxt, "Existe(m) DARF com erro", Color.Yellow, True)
                        GravarBtn.Enabled = False
                    End If
                    DarfTxt.Text = ""
                    Exit Sub
                End If

                Dim wNomeContribuinte As String = wDarfSplit(Val(aDarfDados(6)))
                Dim wPeriodoApuracao As String = wDarfSplit(Val(aDarfDados(7)))
                Dim wDataApuracao As Date
                Date.TryParse(wDarfSplit(Val(aDarfDados(8))), wDataApuracao)
                Dim wTipoDoc As Integer = 2
                Dim wNumeroDoc As ULong
                ULong.TryParse(Funções.FSoAlgarismos(wDarfSplit(Val(aDarfDados(9)))), wNumeroDoc)
                Dim wNumeroReferencia As String = ""
                Dim wDataVencimento As Date
                Date.TryParse(wDarfSplit(Val(aDarfDados(10))), wDataVencimento)
                Dim wValorPrincipal As Decimal
                Decimal.TryParse(wDarfSplit(Val(aDarfDados(11))), wValorPrincipal)
                Dim wValorMulta As String = ""
                Dim wValorJuros As String = ""
                Dim wValorTotal As String = ""

                ' Each problem appends a line to wErros, which is reset per document and stored in
                ' the row's Erro cell. Failed parses leave dates at their default and numbers at
                ' zero, which these tests catch.
                If wDataApuracao = Nothing Then wErros += $"Data de apuração incorreta{vbCrLf}"
                ' Document type 2 is what the message reports as CNPJ.
                If Not Funções.FCpfCnpjValido(wTipoDoc, wNumeroDoc, True) Then wErros += $"CNPJ incorreto{vbCrLf}"
                If wNumeroReceita = 0 Then wErros += $"Código de receita incorreto{vbCrLf}"
                If wDataVencimento = Nothing Then wErros += $"Data de vencimento incorreta{vbCrLf}"
                If wValorPrincipal = 0 Then wErros += $"Valor principal incorreto{vbCrLf}"

                ' A minimum of zero switches the value check off.
                If wVrMinimoDarf > 0 And wValorPrincipal < wVrMinimoDarf Then
                    wErros += $"DARF com valor abaixo de {Funções.FdecimalMask(wVrMinimoDarf, True, True, 0)}"
                End If

                If PrimeiroDarf Then
                    PrimeiroDarf = False
                    Funções.FDvwClear(DvwPesquisa)
                    Funções.FDvwCreate(DvwPesquisa, aDvwDarfGps, True, wDarfGps)
                End If

                ' The account query template receives a line break, the document number, the
                ' preferred bank and the account group. Its scalar is a count: 0 means no account,
                ' and a negative value -n means n accounts, so -2 reports two.
                wSelect = String.Format(aCfjPesquisarConta(0), vbCrLf, Funções.FSqlNumeric(wNumeroDoc, ",", True), Funções.FSqlNumeric(wBancoPreferencial, ",", True), Funções.FSqlNumeric(wPfjGrupoContas, ",", False))
                Dim wContas As Integer = Funções.FInteiro(JalviRenFuncoes.FSqlExecuteScalar(wSelect))

                ' Slot 0 holds the template; slot 1 receives the query formatted for this
                ' document.
                aSelectPrestador(1) = String.Format(aSelectPrestador(0), wNumeroDoc)
                wPfjPrestador = Funções.FInteiro(JalviRenFuncoes.FSqlExecuteScalar(aSelectPrestador(1)))

                cCfjDarfGps = New CFJ(wContas, True)
                cHtrDarfGps = New HTR(wHistorico)
                cPfjPrestador = New PFJ(wPfjPrestador)

                If wContas = 0 Then wErros += $"CPF/CNPJ sem conta cadastrada{vbCrLf}"
                If wContas < 0 Then wErros += $"CPF/CNPJ tem {Math.Abs(wContas)} contas cadastradas{vbCrLf}"
                If wPfjPrestador = 0 Then wErros += $"CPF/CNPJ prestador não cadastrado{vbCrLf}"

                ' Seq is the 1-based row number; fine and interest are zero and the total equals
                ' the principal.
                Dim wRow As Integer = DvwPesquisa.Rows.Add()

                ' The account cell is highlighted when no single account was found.
                If wContas <= 0 Then DvwPesquisa("Conta", wRow).Style = Publico.DvwCellYellow

                DvwPesquisa("Seq", wRow).Value = wRow + 1
                DvwPesquisa("Conta", wRow).Value = wContas
                DvwPesquisa("Cadastro", wRow).Value = cCfjDarfGps.Cadastro
                DvwPesquisa("Tipo", wRow).Value = wTipo
                DvwPesquisa("CodigoReceita", wRow).Value = wNumeroReceita
                DvwPesquisa("Hist", wRow).Value = wHistorico
                DvwPesquisa("Descricao", wRow).Value = cHtrDarfGps.Descricao
                DvwPesquisa("TipoPix", wRow).Value = cHtrDarfGps.TipoPix
                DvwPesquisa("Prestador", wRow).Value = wPfjPrestador
                DvwPesquisa("Nome", wRow).Value = cPfjPrestador.Nome
                DvwPesquisa("CpfCnpj", wRow).Value = Funções.FCpfCnpj(wTipoDoc, wNumeroDoc, False)
                DvwPesquisa("Telefone", wRow).Value = cPfjPrestador.Telefone
                DvwPesquisa("Apuracao", wRow).Value = wDataApuracao
                DvwPesquisa("NumeroReferencia", wRow).Value = wNumeroReferencia
                DvwPesquisa("Vencimento", wRow).Value = wDataVencimento
                DvwPesquisa("VrPrincipal", wRow).Value = wValorPrincipal
                DvwPesquisa("VrMulta", wRow).Value = 0R
                DvwPesquisa("VrJuros", wRow).Value = 0R
                DvwPesquisa("VrTotal", wRow).Value = wValorPrincipal

                DvwPesquisa("Erro", wRow).Value = wErros
                If wErros <> "" Then wQtdErros += 1

            Next

            If wQtdErros > 0 Then
                JalviRenFuncoes.FTxtTextoCor(ErrosTxt, "Existe(m) DARF com erro", Color.Yellow, True)
            End If
            If wQtdErros = 0 Then JalviRenFuncoes.FTxtTextoCor(ErrosTxt, "", SystemColors.Window, True)

            ' Saving requires at least one row and no document with errors.
            GravarBtn.Enabled = DvwPesquisa.Rows.Count > 0 And wQtdErros = 0
            DvwPesquisa.AutoResizeColumns()
            DvwPesquisa.Refresh()
            ' Clearing the input re-raises TextChanged, which returns at the empty check.
            DarfTxt.Text = ""

        Catch oErr As Exception
            ' Any exception is passed to FErro together with the form.
            JalviRenFuncoes.FErro(oErr, Me, "")
        End Try

    End Sub

    Private Sub TxtBtn_Click(sender As Object, e As EventArgs) Handles TxtBtn.Click
        ' Both buttons share ProcessarArquivosDarfGps and differ only in the file filter and name
        ' they pass.
        ProcessarArquivosDarfGps("Arquivos TXT|*.txt", "Arquivos.txt")
    End Sub

    Private Sub PrnBtn_Click(sender As Object, e As EventArgs) Handles PrnBtn.Click
        ProcessarArquivosDarfGps("Arquivos PRN|*.prn", "Arquivos.prn")
    End Sub

#End Region

End Class
