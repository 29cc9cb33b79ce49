''' <summary>
''' Records a tax guide (DARF/GPS, as the load keys name it) for a taxpayer and debits it to a bank
''' account. The LostFocus handlers check each field as the user leaves it and keep the records they
''' read in the form's fields: cPFJ is the taxpayer, cHTR the revenue-code history, cCFJ and
''' cPfjDebito the debit account and its holder, and cGTR the amounts. GravarBtn_Click runs every
''' check again in a fixed order. It then fills an LDP and a GTR, formats both into the shared
''' wInsertLdpGtr template and runs it as one scalar query that returns the new guide id. The shared
''' templates wSelectGtr, wInsertLdpGtr and aCfjselect(0) must be set before the form is used, with
''' the placeholders that the String.Format calls here fill. Preenchendo records whether any field
''' has been validated, and SairBtn uses it to choose between clearing the form and closing it.
''' </summary>
Public Class FRMLDPI3
    Public Shared wSelectGtr As String
    Public Shared wInsertLdpGtr As String
    Public Shared aCfjselect() As String
    Dim wSelect As String
    Dim wInsert As String
    Dim wVrEncontrado As Decimal = 0
    Dim cPfjDebito As New PFJ
    Dim cPFJ As New PFJ
    Dim cCFJ As New CFJ
    Dim cHTR As New HTR
    Dim cLDP As New LDP
    Dim cGTR As New GTR
    Dim Preenchendo As Boolean = False
    Dim wCodigoReceita As Integer
    Dim aCpfCnpjContaId() As String
    Dim aDarfGpsCodigos() As String
    Dim iDarfGpsCodigos As Integer
    Dim aDarfGpsTipos() As String
    Private Sub FRMLDPI3_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The two lists are parallel: the revenue code at index i of the comma list matches
            ' the i-th "|" entry of the types list, and CodigoReceitaValido reads the HTR id from
            ' the third comma field (index 2) of that entry.
            aDarfGpsCodigos = FTexto(FOcrSelect("FRMLDPI1-DARFs (códigos)"), 0).Split(",")
            aDarfGpsTipos = FTexto(FOcrSelect("FRMLDPI1-DARFs (tipos)"), 0).Split("|")
            ' Subtracting the day of the month gives the last day of the previous month; on 15
            ' March this is 15 March minus 15 days, which is 28 or 29 February.
            ApuracaoPkr.Value = Now.Date.AddDays(0 - Now.Date.Day)
            DarfPbx.Load("http://www.guias-fiscais.example/darf.jpg")
            Me.BackgroundImage = DarfPbx.Image
            ' Pinning MaximumSize to the loaded size keeps the form from being enlarged over its
            ' background image.
            Me.MaximumSize = Me.Size
            FTxtReadOnly({NomeTxt, HtrNomeTxt, NumeroReferenciaTxt, VrTotalTxt, StatusTxt, ContaIdNomeTxt}, True, False, True, True, True)
            FTxtGotFocus(CpfCnpjTxt, "CPF/CNPJ,CPF/CNPJ,O")
            FTxtGotFocus(VencimentoTxt, String.Format("Vencimento,D,O,{0},{1}", 30, 180))
            FTxtGotFocus(VrPrincipalTxt, "Vr.principal,N,9,2,,FALSE")
            FTxtGotFocus(VrMultaTxt, "Vr.multa,N,9,2,,TRUE")
            FTxtGotFocus(VrJurosTxt, "Vr.juros,N,9,2,,TRUE")
            ' Enter runs GravarBtn_Click and Esc runs SairBtn_Click, so keyboard use follows the
            ' same save and clear-or-close paths as the buttons.
            Me.AcceptButton = GravarBtn
            Me.CancelButton = SairBtn
            FFrmLoadWLS(Me, True, True)
        Catch ex As Exception
            ' If anything fails while loading, the form closes instead of opening half set up (under
            ' Mono once shown, as AbrirForm closes its screens: a child disposed inside Show takes the
            ' main window down).
            If Type.GetType("Mono.Runtime") IsNot Nothing Then BeginInvoke(New MethodInvoker(AddressOf Close)) Else Me.Close()
        End Try
    End Sub
    Private Sub CpfCnpjTxt_LostFocus(sender As Object, e As EventArgs) Handles CpfCnpjTxt.LostFocus
        Preenchendo = True
        CpfCnpjValido()
    End Sub
    Private Function CpfCnpjValido() As Boolean
        Try
            cPFJ = New PFJ
            NomeTxt.Text = ""
            ' Only the digits of the typed text are kept, so a formatted or a bare CPF/CNPJ gives
            ' the same number.
            cPFJ.CpfCnpj = FInteiro(FSoAlgarismos(CpfCnpjTxt.Text))
            ' Slot 0 holds the template and slot 1 receives the formatted query, so the array must
            ' have at least two elements.
            aCfjselect(1) = String.Format(aCfjselect(0), vbCrLf, FSqlNumeric(cPFJ.CpfCnpj, ",", True))
            ' The scalar is read as "id|account": for example "1234|567" splits into the cadastro
            ' id 1234 and the suggested account 567.
            aCpfCnpjContaId = FTexto(FSqlExecuteScalar(aCfjselect(1)), 0).Split("|")
            ' Or evaluates both sides, which is safe because Split always returns at least one
            ' element; fewer than two parts means no account column came back.
            If FInteiro(aCpfCnpjContaId(0)) = 0 Or
            aCpfCnpjContaId.Length < 2 Then
                FTxtTextoCor(StatusTxt, "CPF/CNPJ incorreto, inativo ou inexistente", Color.Yellow, True)
                Return False
            End If
            cPFJ = New PFJ(CInt(aCpfCnpjContaId(0)))
            If cPFJ.StatusLeitura = 1 Then NomeTxt.Text = String.Format("{0}·{1}", FAjustarNome(cPFJ.Nome, True), cPFJ.Cadastro)
            ' An account is filled in only while none has been read (or the last one was
            ' rejected), so it never overwrites one the user has already validated.
            If FInteiro(aCpfCnpjContaId(1)) > 0 And
           cCFJ.StatusLeitura = 0 Then ContaIdTxt.Text = aCpfCnpjContaId(1)
        Catch ex As Exception
            FErro(ex, Me, "")
            Return False
        End Try
        Return True
    End Function
    Private Sub CodigoReceitaTxt_LostFocus(sender As Object, e As EventArgs) Handles CodigoReceitaTxt.LostFocus
        Preenchendo = True
        CodigoReceitaValido()
    End Sub
    Private Function CodigoReceitaValido() As Boolean
        Try
            cHTR = New HTR
            FTxtTextoCor(StatusTxt, "", SystemColors.Window, True)
            ' A non-numeric code leaves wCodigoReceita at 0, which then matches no list entry in
            ' the usual case.
            Integer.TryParse(CodigoReceitaTxt.Text, wCodigoReceita)
            ' The lookup compares against the code as FValorZ(…, 4, 0) formats it, so the entries
            ' in the codes list must be written in that same form.
            iDarfGpsCodigos = Array.IndexOf(aDarfGpsCodigos, FValorZ(wCodigoReceita, 4, 0))
            If iDarfGpsCodigos >= 0 Then
                cHTR = New HTR(FInteiro(aDarfGpsTipos(iDarfGpsCodigos).Split(",")(2)))
            End If
            ' The warning only sets the status text; the return value below is what blocks saving.
            ' An unlisted code leaves cHTR as the empty instance created at the top.
            If cHTR.TipoPix <> 6 Then
                FTxtTextoCor(StatusTxt, "Código Receita incorreto ou inexistente", Color.Yellow, True)
            End If
            If cHTR.StatusLeitura = 1 Then
                HtrNomeTxt.Text = FAjustarNome(cHTR.Nome, True)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
        ' Only a history whose TipoPix is 6 is accepted, which also makes the FormaPagamento saved
        ' later always 6.
        Return cHTR.TipoPix = 6
    End Function
    Private Sub VrPrincipalTxt_LostFocus(sender As Object, e As EventArgs) Handles VrPrincipalTxt.LostFocus
        VencimentoValoresValidos()
        ' The duplicate warning appears only when leaving the principal field, because the
        ' principal is the last value the duplicate query filters on; the multa and juros handlers
        ' recompute without warning.
        If wVrEncontrado > 0 Then
            FTxtTextoCor(StatusTxt,
            "Atenção: existe guia para o mesmo CPF/CNPJ, cód.receita, apuração, competência e vencimento", Color.Yellow, True)
        End If
    End Sub
    Private Sub VrMultaTxt_LostFocus(sender As Object, e As EventArgs) Handles VrMultaTxt.LostFocus
        VencimentoValoresValidos()
    End Sub
    Private Sub VrJurosTxt_LostFocus(sender As Object, e As EventArgs) Handles VrJurosTxt.LostFocus
        VencimentoValoresValidos()
    End Sub
    Private Function VencimentoValoresValidos() As Boolean
        Try
            Preenchendo = True
            ' A failed parse sets the property to 0, so an empty multa or juros counts as zero in
            ' the total.
            Decimal.TryParse(VrPrincipalTxt.Text, cGTR.VrPrincipal)
            Decimal.TryParse(VrMultaTxt.Text, cGTR.VrMulta)
            Decimal.TryParse(VrJurosTxt.Text, cGTR.VrJuros)
            ' For example, principal 100.00, multa 2.00 and juros 0.50 give a total of 102.50. The
            ' total is shown before the error checks, so it updates even when a field is flagged.
            cGTR.VrTotal = cGTR.VrPrincipal + cGTR.VrMulta + cGTR.VrJuros
            VrTotalTxt.Text = FdecimalMask(cGTR.VrTotal, True, False, 0)
            ' A field whose Tag contains "erro" (in any case) stops the check before the duplicate
            ' query, and wVrEncontrado then keeps its value from the last query that ran.
            If CBool(FTexto(VencimentoTxt.Tag.ToString.ToLower.Contains("erro"), 0)) Then Return False
            If CBool(FTexto(VrPrincipalTxt.Tag.ToString.ToLower.Contains("erro"), 0)) Then Return False
            If CBool(FTexto(VrMultaTxt.Tag.ToString.ToLower.Contains("erro"), 0)) Then Return False
            If CBool(FTexto(VrJurosTxt.Tag.ToString.ToLower.Contains("erro"), 0)) Then Return False
            ' The placeholders are {0} for the line break and then {1} to {7} in this order:
            ' taxpayer, TipoPix, revenue code, apuração date, today, due date and principal.
            wSelect = String.Format(wSelectGtr,
                                vbCrLf,
                                FSqlNumeric(cPFJ.Cadastro, ",", True),
                                FSqlNumeric(cHTR.TipoPix, ",", True),
                                FSqlNumeric(wCodigoReceita, ",", True),
                                FSqlData(ApuracaoPkr.Value.Date, ","),
                                FSqlData(Now.Date, ","),
                                FSqlData(VencimentoTxt.Text, ","),
                                FSqlNumeric(VrPrincipalTxt.Text, ",", True))
            ' A positive result means a matching guide already exists; both the principal handler
            ' and GravarBtn_Click read this value.
            wVrEncontrado = Fdecimal(FSqlExecuteScalar(wSelect))
        Catch ex As Exception
            FErro(ex, Me, "")
            Return False
        End Try
        Return True
    End Function
    Private Sub ContaIdTxt_LostFocus(sender As Object, e As EventArgs) Handles ContaIdTxt.LostFocus
        Preenchendo = True
        ContaIdValida()
    End Sub
    Private Function ContaIdValida() As Boolean
        Try
            cCFJ = New CFJ
            STxtLostFocus(ContaIdTxt)
            ContaIdNomeTxt.Text = ""
            FTxtTextoCor(StatusTxt, "", SystemColors.Window, True)
            ' Or evaluates both sides; a failed parse leaves ContaId at 0, so both conditions lead
            ' to the same rejection.
            If Not UInt32.TryParse(ContaIdTxt.Text, cCFJ.ContaId) Or
           cCFJ.ContaId = 0 Then
                FTxtTextoCor(StatusTxt, "Número de conta incorreto", Color.Yellow, True)
                Return False
            End If
            cCFJ = New CFJ(cCFJ.ContaId, True)
            ' Each check below stops at the first failure and leaves its reason in StatusTxt.
            If cCFJ.StatusLeitura = 0 Then
                FTxtTextoCor(StatusTxt, "Conta inexistente", Color.Yellow, True)
                Return False
            End If
            If cCFJ.Situacao <> 1 Then
                FTxtTextoCor(StatusTxt, "Conta inativa", Color.Yellow, True)
                Return False
            End If
            cPfjDebito = New PFJ(cCFJ.Cadastro)
            ' An empty AgenciaDv leaves out the "-dv" part of the agency, TipoConta 1 shows "cc"
            ' and any other value shows "cp". The line is shown before the holder checks, so a
            ' rejected account still displays its details.
            ContaIdNomeTxt.Text = String.Format("Banco {0} ag {1}{2} {3} {4}-{5}   ·{6}",
                            FValorZ(cCFJ.Banco, 3, 0),
                            cCFJ.Agencia,
                            If(cCFJ.AgenciaDv = "", "", $"-{cCFJ.AgenciaDv}"),
                            If(cCFJ.TipoConta = 1, "cc", "cp"),
                            cCFJ.Conta,
                            cCFJ.ContaDv,
                            cCFJ.ContaId)
            If cPfjDebito.Situacao <> 1 Then
                FTxtTextoCor(StatusTxt, "Conta de titular inativo", Color.Yellow, True)
                ' Resetting StatusLeitura marks the account as not read, which lets the next
                ' CpfCnpjValido call fill in the taxpayer's own account again.
                cCFJ.StatusLeitura = 0
                Return False
            End If
            If cCFJ.ContaMestre = 0 Then
                FTxtTextoCor(StatusTxt, "Conta sem pagamento eletrônico", Color.Yellow, True)
                cCFJ.StatusLeitura = 0
                Return False
            End If
            ' Only bank number 237 passes, matching the bank named in the message.
            If cCFJ.Banco <> 237 Then
                FTxtTextoCor(StatusTxt, "Modalidade de pagamento disponível apenas para o Bradesco", Color.Yellow, True)
                cCFJ.StatusLeitura = 0
                Return False
            End If
            FTxtTextoCor(StatusTxt, $"Titular: {FAjustarNome(cPfjDebito.Nome, True)} {FCpfCnpj(CStr(cPfjDebito.Pessoa), CStr(cPfjDebito.CpfCnpj), False)}", SystemColors.Window, True)
        Catch ex As Exception
            FErro(ex, Me, "")
            Return False
        End Try
        Return True
    End Function
    Private Sub GravarBtn_Click(sender As Object, e As EventArgs) Handles GravarBtn.Click
        Dim wAviso As String = ""
        Try
            ' Every check runs again because a LostFocus event may not have fired for the last
            ' field edited; the order matters, since ContaIdValida and the duplicate query use the
            ' cPFJ and cHTR loaded by the checks before them.
            If Not CpfCnpjValido() Then Exit Sub
            If Not CodigoReceitaValido() Then Exit Sub
            If Not ContaIdValida() Then Exit Sub
            If Not VencimentoValoresValidos() Then Exit Sub
            If Not Date.TryParse(VencimentoTxt.Text, cGTR.Vencimento) Then Exit Sub
            ' Warnings add up: an overdue guide with a duplicate shows both messages, and saving
            ' goes ahead only if the user confirms through FSemErrosAlertas.
            If cGTR.Vencimento < Now.Date Then wAviso = $"Guia vencida (não gerará remessa){vbCrLf}"
            If wVrEncontrado > 0 Then wAviso &= $"Existe guia para o mesmo CPF/CNPJ,{vbCrLf}cód.receita, apuração, competência e vencimento{vbCrLf}"
            If wAviso <> "" Then If Not FSemErrosAlertas("", wAviso) Then Exit Sub
            If Not HorarioEVersaoCorretos(JalviRenSql.Connection) Then Exit Sub
            cLDP = New LDP With {.Data = cGTR.Vencimento,
                         .Valor = VrTotalTxt.Text,
                         .Historico = cHTR.Historico,
                         .Descricao = cHTR.Descricao,
                         .CtaConta = cCFJ.ContaId,
                         .LancadoPor = wpLogin,
                         .LiberadoPor = wpLogin,
                         .PagoPor = wpLogin,
                         .Pagamento = cGTR.Vencimento,
                         .Situacao = If(cGTR.Vencimento < Now.Date, 7, 3),
                         .Empresa = cPfjDebito.Cadastro,
                         .Cadastro = cPFJ.Cadastro,
                         .TipoPix = cHTR.TipoPix}
            cGTR.CadastroTomador = cLDP.Empresa
            cGTR.ContaId = cLDP.CtaConta
            cGTR.FormaPagamento = cLDP.TipoPix
            cGTR.TipoDeGuia = cLDP.Descricao
            cGTR.CodigoReceita = CInt(CodigoReceitaTxt.Text)
            cGTR.Historico = cLDP.Historico
            cGTR.Nome = cPFJ.Nome
            cGTR.Pessoa = cPFJ.Pessoa
            cGTR.CpfCnpj = cPFJ.CpfCnpj
            cGTR.Endereco = cPFJ.Endereco
            cGTR.Numero = cPFJ.Numero
            cGTR.Complemento = cPFJ.Complemento
            cGTR.Bairro = cPFJ.Bairro
            cGTR.Cidade = cPFJ.Cidade
            cGTR.Estado = cPFJ.Estado
            cGTR.Cep = cPFJ.Cep
            cGTR.Telefone = cPFJ.Telefone
            cGTR.Apuracao = ApuracaoPkr.Value.Date
            ' Competência is not entered on this form, so it is saved as Date.MinValue, and the
            ' percentage and other unused amounts are saved as zero.
            cGTR.Competencia = Date.MinValue
            cGTR.Vencimento = cGTR.Vencimento
            cGTR.NumeroReferencia = NumeroReferenciaTxt.Text
            cGTR.PercentualSimples = 0
            cGTR.VrReceita = 0
            cGTR.VrResiduo = 0
            cGTR.VrPrincipal = VrPrincipalTxt.Text
            cGTR.VrEncargos = 0
            cGTR.VrOutros = 0
            ' An empty field gives 0, while text that CDec cannot convert throws and reaches the
            ' Catch below, so nothing is saved.
            cGTR.VrMulta = If(VrMultaTxt.Text = "", 0R, CDec(VrMultaTxt.Text))
            cGTR.VrJuros = If(VrJurosTxt.Text = "", 0R, CDec(VrJurosTxt.Text))
            cGTR.VrTotal = VrTotalTxt.Text
            cGTR.Situacao = 1
            cGTR.AlteradoPor = wpLogin
            ' After {0} for the line break, the 45 values fill {1} to {45} in this exact order:
            ' the LDP fields first, then the GTR fields, ending with the login as AlteradoPor. The
            ' template must use the same positions.
            wInsert = String.Format(wInsertLdpGtr,
                                    vbCrLf,
                                    FSqlData(cLDP.Data, ","),
                                    FSqlNumeric(cLDP.Valor, ",", True),
                                    FSqlNumeric(cLDP.Historico, ",", True),
                                    FSqlStr(cLDP.Descricao, True, ","),
                                    FSqlNumeric(cLDP.CtaConta, ",", True),
                                    FSqlStr(wpLogin, True, ","),
                                    FSqlStr(wpLogin, True, ","),
                                    FSqlStr(wpLogin, True, ","),
                                    FSqlData(cLDP.Pagamento, ","),
                                    FSqlNumeric(cLDP.Situacao, ",", True),
                                    FSqlNumeric(cLDP.Empresa, ",", True),
                                    FSqlNumeric(cLDP.Cadastro, ",", True),
                                    FSqlNumeric(cLDP.TipoPix, ",", True),
                                    FSqlNumeric(cGTR.CadastroTomador, ",", True),
                                    FSqlNumeric(cGTR.ContaId, ",", True),
                                    FSqlNumeric(cGTR.FormaPagamento, ",", True),
                                    FSqlStr(cGTR.TipoDeGuia, True, ","),
                                    FSqlNumeric(cGTR.CodigoReceita, ",", True),
                                    FSqlNumeric(cGTR.Historico, ",", True),
                                    FSqlStr(cGTR.Nome, True, ","),
                                    FSqlNumeric(cGTR.Pessoa, ",", True),
                                    FSqlNumeric(cGTR.CpfCnpj, ",", True),
                                    FSqlStr(cGTR.Endereco, True, ","),
                                    FSqlNumeric(cGTR.Numero, ",", True),
                                    FSqlStr(cGTR.Complemento, True, ","),
                                    FSqlStr(cGTR.Bairro, True, ","),
                                    FSqlStr(cGTR.Cidade, True, ","),
                                    FSqlStr(cGTR.Estado, True, ","),
                                    FSqlStr(cGTR.Cep, True, ","),
                                    FSqlStr(cGTR.Telefone, True, ","),
                                    FSqlData(cGTR.Apuracao, ","),
                                    FSqlData(cGTR.Competencia, ","),
                                    FSqlData(cGTR.Vencimento, ","),
                                    FSqlStr(cGTR.NumeroReferencia, True, ","),
                                    FSqlNumeric(cGTR.PercentualSimples, ",", True),
                                    FSqlNumeric(cGTR.VrReceita, ",", True),
                                    FSqlNumeric(cGTR.VrResiduo, ",", True),
                                    FSqlNumeric(cGTR.VrPrincipal, ",", True),
                                    FSqlNumeric(cGTR.VrEncargos, ",", True),
                                    FSqlNumeric(cGTR.VrOutros, ",", True),
                                    FSqlNumeric(cGTR.VrMulta, ",", True),
                                    FSqlNumeric(cGTR.VrJuros, ",", True),
                                    FSqlNumeric(cGTR.VrTotal, ",", True),
                                    FSqlNumeric(cGTR.Situacao, ",", True),
                                    FSqlStr(wpLogin, True, ","))
            cGTR.GuiaId = FInteiro(FSqlExecuteScalar(wInsert))
            ' A zero, negative or non-numeric result means the insert failed; the fields stay
            ' filled so the user can retry.
            If cGTR.GuiaId <= 0 Then
                FTxtTextoCor(StatusTxt, "Não foi possível gravar as informações", Color.Yellow, True)
                FMsg(StatusTxt.Text, MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' Fields are cleared before the success text is set, because LimparCampos also clears
            ' StatusTxt.
            LimparCampos()
            FTxtTextoCor(StatusTxt, "Lançamento gravado com sucesso", Color.LightGreen, True)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    Private Sub LimparCampos()
        ' Focus moves to the date picker first, which appears meant to keep a text box's LostFocus
        ' validation from running while the boxes are being cleared.
        ApuracaoPkr.Focus()
        For Each wTxt As TextBox In {NomeTxt, CpfCnpjTxt, CodigoReceitaTxt, HtrNomeTxt, NumeroReferenciaTxt,
                     VencimentoTxt, VrPrincipalTxt, VrMultaTxt, VrJurosTxt, VrTotalTxt,
                     StatusTxt, ContaIdTxt, ContaIdNomeTxt}
            FTxtTextoCor(wTxt, "", SystemColors.Window, True)
        Next
        ' New records replace every loaded object, so the next entry cannot reuse a taxpayer,
        ' account or amounts from the previous one; ApuracaoPkr keeps its date.
        cPfjDebito = New PFJ
        cPFJ = New PFJ
        cCFJ = New CFJ
        cHTR = New HTR
        cLDP = New LDP
        cGTR = New GTR
        Preenchendo = False
    End Sub
    Private Sub FRMLDPI3_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Called here in pairing with FFrmLoadWLS in the Load handler.
        FFrmSaveWLS(Me, "")
    End Sub
    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        ' The first press (or Esc) while a field has been validated clears the form; a press on a
        ' clear form closes it.
        If Preenchendo Then
            LimparCampos()
        Else
            Me.Close()
        End If
    End Sub
End Class
