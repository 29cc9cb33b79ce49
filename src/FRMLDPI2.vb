' Lets an operator key in a tax payment guide for a person or company, charged to a registered
' account, and saves it as one payment entry plus its guide. Leaving each field runs its check:
' the CPF/CNPJ lookup fills cPFJ and may propose an account, the revenue code fills cHTR, the
' account fills cCFJ and cPfjDebito, and the value fields total the amounts and look for a
' matching guide. GravarBtn repeats every check in that order, since the value check reads cPFJ
' and cHTR. It then fills cLDP and cGTR and runs one insert. A success clears all fields and
' objects for the next guide.
Option Explicit On

Public Class FRMLDPI2

    ''' <summary>
    ''' Shared SQL templates filled with String.Format, where {0} is always a line break. They must
    ''' be assigned before the form runs; aCfjselect needs at least two slots, with slot 0 as the
    ''' template and slot 1 as its filled copy.
    ''' </summary>
    Public Shared wSelectGtr As String
    Public Shared wInsertLdpGtr As String
    Public Shared aCfjselect() As String
    Dim wSelect As String
    Dim wInsert As String
    ''' <summary>
    ''' Result of the duplicate lookup in VencimentoValoresValidos; above zero it triggers a warning
    ''' on leaving the principal field and a confirmation before saving.
    ''' </summary>
    Dim wVrEncontrado As Decimal = 0
    Dim cPfjDebito As New PFJ
    Dim cPFJ As New PFJ
    Dim cCFJ As New CFJ
    Dim cHTR As New HTR
    Dim cLDP As New LDP
    Dim cGTR As New GTR
    ''' <summary>
    ''' Set on leaving any input field, so SairBtn clears a form in progress instead of closing it.
    ''' </summary>
    Dim Preenchendo As Boolean = False
    Dim wCodigoReceita As Integer
    ''' <summary>
    ''' Lookup result split on "|": slot 0 is the registry id, slot 1 an account id.
    ''' </summary>
    Dim aCpfCnpjContaId() As String
    'DARFs e GPS Códigos
    Dim aDarfGpsCodigos() As String
    Dim iDarfGpsCodigos As Integer
    ''' <summary>
    ''' Runs parallel to aDarfGpsCodigos by index; each entry is a comma list whose third item is
    ''' the HTR id for that code.
    ''' </summary>
    Dim aDarfGpsTipos() As String


    Private Sub FRMLDPI2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            'DARF códigos
            aDarfGpsCodigos = FTexto(FOcrSelect("FRMLDPI1-DARFs (códigos)"), 0).Split(CChar(","))
            aDarfGpsTipos = FTexto(FOcrSelect("FRMLDPI1-DARFs (tipos)"), 0).Split(CChar("|"))
            ' Defaults the competence to the last day of the previous month, for example 10 May
            ' minus 10 days gives 30 April.
            CompetenciaPkr.Value = Now.Date.AddDays(0 - Now.Day)
            GpsPbx.Load("http://www.vendor-site.example/gps.jpg")
            Me.BackgroundImage = GpsPbx.Image
            Me.MaximumSize = Me.Size
            FTxtReadOnly({NomeTxt, HtrNomeTxt, IdentificadorTxt, VrTotalTxt, StatusTxt, ContaIdNomeTxt}, True, False, True, True, True)
            FTxtGotFocus(CpfCnpjTxt, "CPF/CNPJ,CPF/CNPJ,O")
            FTxtGotFocus(VencimentoTxt, String.Format("Vencimento,D,O,{0},{1}", 30, 180))
            FTxtGotFocus(VrPrincipalTxt, "Vr.principal,N,9,2,,FALSE")
            FTxtGotFocus(VrOutrosTxt, "Vr.outros,N,9,2,,TRUE")
            FTxtGotFocus(VrMultaTxt, "Vr.multa,N,9,2,,TRUE")
            Me.AcceptButton = GravarBtn
            Me.CancelButton = SairBtn
            FFrmLoadWLS(Me, True, True)
        Catch ex As Exception
            ' Any failure while loading the code lists or setting up the fields closes the form (under
            ' Mono once shown, as AbrirForm closes its screens: a child disposed inside Show takes the
            ' main window down).
            If Type.GetType("Mono.Runtime") IsNot Nothing Then BeginInvoke(New MethodInvoker(AddressOf Close)) Else Me.Close()
        End Try
    End Sub

    Private Sub CpfCnpjTxt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CpfCnpjTxt.LostFocus
        Preenchendo = True
        CpfCnpjValido()
    End Sub
    Private Function CpfCnpjValido() As Boolean
        Try
            cPFJ = New PFJ
            NomeTxt.Text = ""
            cPFJ.CpfCnpj = FInteiro(FSoAlgarismos(CpfCnpjTxt.Text))
            ' Fills the CPF/CNPJ template into slot 1; the scalar comes back as "id|account", and
            ' any failure here ends in the Catch and returns False.
            aCfjselect(1) = String.Format(aCfjselect(0), vbCrLf, FSqlNumeric(cPFJ.CpfCnpj, ",", True))
            aCpfCnpjContaId = FTexto(FSqlExecuteScalar(aCfjselect(1)), 0).Split(CChar("|"))
            'Valida CPF/CNPJ e conta id
            If FInteiro(aCpfCnpjContaId(0)) = 0 Or aCpfCnpjContaId.Length < 2 Then
                FTxtTextoCor(StatusTxt, "CPF/CNPJ incorreto, inativo ou inexistente", Color.Yellow, True)
                Return False
            End If
            cPFJ = New PFJ(CInt(aCpfCnpjContaId(0)))
            If cPFJ.StatusLeitura = 1 Then NomeTxt.Text = String.Format("{0}·{1}", FAjustarNome(cPFJ.Nome, True), cPFJ.Cadastro)
            ' The looked-up account is offered only while no account is loaded, so a typed account
            ' is not overwritten; ContaIdValida zeroes StatusLeitura on rejection to allow this
            ' again.
            If FInteiro(aCpfCnpjContaId(1)) > 0 And cCFJ.StatusLeitura = 0 Then ContaIdTxt.Text = aCpfCnpjContaId(1)
        Catch ex As Exception
            FErro(ex, Me, "")
            Return False
        End Try
        Return True
    End Function

    Private Sub CodigoReceitaTxt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodigoReceitaTxt.LostFocus
        Preenchendo = True
        CodigoReceitaValido()
    End Sub
    Private Function CodigoReceitaValido() As Boolean
        Try
            cHTR = New HTR
            FTxtTextoCor(StatusTxt, "", SystemColors.Window, True)
            ' An unparsable code leaves wCodigoReceita at 0, which matches no code in the list.
            UInteger.TryParse(CodigoReceitaTxt.Text, wCodigoReceita)
            ' The code is formatted through FValorZ before the search, so it must match the text
            ' form stored in the code list.
            iDarfGpsCodigos = Array.IndexOf(aDarfGpsCodigos, FValorZ(wCodigoReceita, 4, 0))
            If iDarfGpsCodigos >= 0 Then cHTR = New HTR(CInt(FInteiro((aDarfGpsTipos(iDarfGpsCodigos).Split(CChar(",")))(2))))
            ' Only a type with TipoPix 8 is accepted; a code that is not in the list keeps the
            ' empty HTR and fails here as well.
            If Not cHTR.TipoPix = 8 Then
                FTxtTextoCor(StatusTxt, "Código Receita incorreto ou inexistente", Color.Yellow, True)
            End If
            If cHTR.StatusLeitura = 1 Then HtrNomeTxt.Text = FAjustarNome(cHTR.Nome, True)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
        ' The result comes from TipoPix even after an exception, so a type loaded before the
        ' failure still counts as valid.
        Return (cHTR.TipoPix = 8)
    End Function

    Private Sub VrPrincipalTxt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles VrPrincipalTxt.LostFocus
        VencimentoValoresValidos()
        'Consistência não travável
        If wVrEncontrado > 0 Then FTxtTextoCor(StatusTxt, "Atenção: existe guia para o mesmo CPF/CNPJ, cód.receita, apuração, competência e vencimento", Color.Yellow, True)
    End Sub

    Private Sub VrOutrosTxt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles VrOutrosTxt.LostFocus
        VencimentoValoresValidos()
    End Sub

    Private Sub VrMultaTxt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles VrMultaTxt.LostFocus
        VencimentoValoresValidos()
    End Sub
    Private Function VencimentoValoresValidos() As Boolean
        Try
            Preenchendo = True
            ' Unparsable or empty amounts become 0, so the total is always computed. For example
            ' 100 + empty + 2.50 gives 102.50.
            Decimal.TryParse(VrPrincipalTxt.Text, cGTR.VrPrincipal)
            Decimal.TryParse(VrOutrosTxt.Text, cGTR.VrOutros)
            Decimal.TryParse(VrMultaTxt.Text, cGTR.VrMulta)
            cGTR.VrTotal = cGTR.VrPrincipal + cGTR.VrOutros + cGTR.VrMulta
            VrTotalTxt.Text = FdecimalMask(cGTR.VrTotal, True, False, 0)
            'Lê guia para avisar usuário
            If FTexto(VencimentoTxt.Tag.ToString.ToLower.Contains("erro"), 0) Then Return False
            If FTexto(VrPrincipalTxt.Tag.ToString.ToLower.Contains("erro"), 0) Then Return False
            If FTexto(VrOutrosTxt.Tag.ToString.ToLower.Contains("erro"), 0) Then Return False
            If FTexto(VrMultaTxt.Tag.ToString.ToLower.Contains("erro"), 0) Then Return False
            ' Moves the competence to the first of its month, for example 15 March - 15 + 1 gives
            ' 1 March, so it matches stored competences.
            CompetenciaPkr.Value = CompetenciaPkr.Value.Date.AddDays(0 - CompetenciaPkr.Value.Day + 1)
            ' Placeholders {1} to {7} are, in order, the registry id, TipoPix, revenue code,
            ' today, competence, due date and principal; it depends on cPFJ and cHTR from the
            ' earlier checks.
            wSelect = String.Format(wSelectGtr, vbCrLf, FSqlNumeric(cPFJ.Cadastro, ",", True), FSqlNumeric(cHTR.TipoPix, ",", True), FSqlNumeric(wCodigoReceita, ",", True), FSqlData(Now.Date, ","), FSqlData(CompetenciaPkr.Value.Date, ","), FSqlData(VencimentoTxt.Text, ","), FSqlNumeric(VrPrincipalTxt.Text, ",", True))
            wVrEncontrado = Fdecimal(FSqlExecuteScalar(wSelect))
        Catch ex As Exception
            FErro(ex, Me, "")
            Return False
        End Try
        Return True
    End Function

    Private Sub ContaIdTxt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContaIdTxt.LostFocus
        Preenchendo = True
        ContaIdValida()
    End Sub
    Private Function ContaIdValida() As Boolean
        Try
            cCFJ = New CFJ
            STxtLostFocus(ContaIdTxt)
            ContaIdNomeTxt.Text = ""
            FTxtTextoCor(StatusTxt, "", SystemColors.Window, True)
            ' Zero is refused as well as non-numeric text.
            If Not UInteger.TryParse(ContaIdTxt.Text, cCFJ.ContaId) Or cCFJ.ContaId = 0 Then
                FTxtTextoCor(StatusTxt, "Número de conta incorreto", Color.Yellow, True)
                Return False
            End If
            cCFJ = New CFJ(cCFJ.ContaId, True)
            If cCFJ.StatusLeitura = 0 Then
                FTxtTextoCor(StatusTxt, "Conta inexistente", Color.Yellow, True)
                Return False
            End If
            If Not cCFJ.Situacao = 1 Then
                FTxtTextoCor(StatusTxt, "Conta inativa", Color.Yellow, True)
                Return False
            End If
            cPfjDebito = New PFJ(cCFJ.Cadastro)
            ContaIdNomeTxt.Text = String.Format("Banco {0} ag {1}{2} {3} {4}-{5}   ·{6}", _
                                                FValorZ(cCFJ.Banco, 3, 0), cCFJ.Agencia, If(cCFJ.AgenciaDv = "", "", String.Format("-{0}", cCFJ.AgenciaDv)), _
                                                If(cCFJ.TipoConta = 1, "cc", "cp"), cCFJ.Conta, cCFJ.ContaDv, cCFJ.ContaId)
            ' Checks run in order: titular active, ContaMestre set, bank code 237; each failure
            ' zeroes StatusLeitura so the account no longer counts as loaded.
            If Not cPfjDebito.Situacao = 1 Then
                FTxtTextoCor(StatusTxt, "Conta de titular inativo", Color.Yellow, True)
                cCFJ.StatusLeitura = 0
                Return False
            ElseIf cCFJ.ContaMestre = 0 Then
                FTxtTextoCor(StatusTxt, "Conta sem pagamento eletrônico", Color.Yellow, True)
                cCFJ.StatusLeitura = 0
                Return False
            ElseIf Not cCFJ.Banco = 237 Then
                FTxtTextoCor(StatusTxt, "Modalidade de pagamento disponível apenas para o Bradesco", Color.Yellow, True)
                cCFJ.StatusLeitura = 0
                Return False
            Else
                ' On success the status line shows the titular's name and CPF/CNPJ instead of an
                ' error.
                FTxtTextoCor(StatusTxt,
                    String.Format("Titular: {0} {1}", FAjustarNome(cPfjDebito.Nome, True),
                    FCpfCnpj(CStr(cPfjDebito.Pessoa), CStr(cPfjDebito.CpfCnpj), False)), SystemColors.Window, True)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
            Return False
        End Try
        Return True
    End Function

    Private Sub GravarBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GravarBtn.Click
        Dim wMsg As String = ""
        Try
            'Valida
            If Not CpfCnpjValido() Then Exit Sub
            If Not CodigoReceitaValido() Then Exit Sub
            If Not ContaIdValida() Then Exit Sub
            If Not VencimentoValoresValidos() Then Exit Sub
            If Not Date.TryParse(VencimentoTxt.Text, cGTR.Vencimento) Then Exit Sub
            'GPS
            If cGTR.Vencimento < Date.Now.Date Then wMsg = String.Format("Guia vencida (não gerará remessa){0}", vbCrLf)
            If wVrEncontrado > 0 Then wMsg &= String.Format("Existe guia para o mesmo CPF/CNPJ,{0}cód.receita, apuração, competência e vencimento{1}", vbCrLf, vbCrLf)
            ' Both warnings are shown together, and a False answer from FSemErrosAlertas stops the
            ' save.
            If Not wMsg = "" Then If Not FSemErrosAlertas("", wMsg) Then Exit Sub
            If Not HorarioEVersaoCorretos(JalviRenSql.Connection) Then Exit Sub
            'LDP & GTR
            cLDP = New LDP With
                {.Data = cGTR.Vencimento, .Valor = CDec(VrTotalTxt.Text), .Historico = cHTR.Historico, .Descricao = cHTR.Descricao,
                  .CtaConta = cCFJ.ContaId, .LancadoPor = wpLogin, .LiberadoPor = wpLogin, .PagoPor = wpLogin, .Pagamento = cGTR.Vencimento,
                  .Situacao = If(cGTR.Vencimento < Date.Now.Date, 7, 3), .Empresa = cPfjDebito.Cadastro, .Cadastro = cPFJ.Cadastro, .TipoPix = cHTR.TipoPix}
            ' The guide copies payer, account, payment form and type from the entry so both rows
            ' agree.
            cGTR.CadastroTomador = cLDP.Empresa
            cGTR.ContaId = cLDP.CtaConta
            cGTR.FormaPagamento = cLDP.TipoPix
            cGTR.TipoDeGuia = cLDP.Descricao
            ' A code above the Short range throws and ends in the Catch without saving.
            cGTR.CodigoReceita = CShort(CInt(CodigoReceitaTxt.Text))
            cGTR.Historico = CShort(cLDP.Historico)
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
            cGTR.Apuracao = Nothing
            cGTR.Competencia = CompetenciaPkr.Value.Date
            cGTR.Vencimento = cGTR.Vencimento
            cGTR.NumeroReferencia = IdentificadorTxt.Text
            cGTR.PercentualSimples = 0
            cGTR.VrReceita = 0
            cGTR.VrResiduo = 0
            ' The principal must parse here, while empty other and fine fields count as 0.
            cGTR.VrPrincipal = CDec(VrPrincipalTxt.Text)
            cGTR.VrEncargos = 0
            cGTR.VrOutros = CDec(If(VrOutrosTxt.Text = "", 0.0, CDec(VrOutrosTxt.Text)))
            cGTR.VrMulta = CDec(If(VrMultaTxt.Text = "", 0.0, CDec(VrMultaTxt.Text)))
            cGTR.VrJuros = 0
            cGTR.VrTotal = CDec(VrTotalTxt.Text)
            cGTR.Situacao = 1
            cGTR.AlteradoPor = wpLogin
            ' Values follow the template's placeholder order: entry columns first, then guide
            ' columns, with the login last; reordering either list shifts every value.
            wInsert = String.Format(wInsertLdpGtr, vbCrLf,
                FSqlData(cLDP.Data, ","), FSqlNumeric(cLDP.Valor, ",", True), FSqlNumeric(cLDP.Historico, ",", True), FSqlStr(cLDP.Descricao, True, ","), FSqlNumeric(cLDP.CtaConta, ",", True),
                FSqlStr(wpLogin, True, ","), FSqlStr(wpLogin, True, ","), FSqlStr(wpLogin, True, ","),
                FSqlData(cLDP.Pagamento, ","), FSqlNumeric(cLDP.Situacao, ",", True), FSqlNumeric(cLDP.Empresa, ",", True), FSqlNumeric(cLDP.Cadastro, ",", True), FSqlNumeric(cLDP.TipoPix, ",", True),
                FSqlNumeric(cGTR.CadastroTomador, ",", True), FSqlNumeric(cGTR.ContaId, ",", True), FSqlNumeric(cGTR.FormaPagamento, ",", True), FSqlStr(cGTR.TipoDeGuia, True, ","),
                FSqlNumeric(cGTR.CodigoReceita, ",", True), FSqlNumeric(cGTR.Historico, ",", True), FSqlStr(cGTR.Nome, True, ","), FSqlNumeric(cGTR.Pessoa, ",", True), FSqlNumeric(cGTR.CpfCnpj, ",", True),
                FSqlStr(cGTR.Endereco, True, ","), FSqlNumeric(cGTR.Numero, ",", True), FSqlStr(cGTR.Complemento, True, ","), FSqlStr(cGTR.Bairro, True, ","),
                FSqlStr(cGTR.Cidade, True, ","), FSqlStr(cGTR.Estado, True, ","), FSqlStr(cGTR.Cep, True, ","), FSqlStr(cGTR.Telefone, True, ","),
                FSqlData(cGTR.Apuracao, ","), FSqlData(cGTR.Competencia, ","), FSqlData(cGTR.Vencimento, ","), FSqlStr(cGTR.NumeroReferencia, True, ","),
                FSqlNumeric(cGTR.PercentualSimples, ",", True), FSqlNumeric(cGTR.VrReceita, ",", True), FSqlNumeric(cGTR.VrResiduo, ",", True), FSqlNumeric(cGTR.VrPrincipal, ",", True),
                FSqlNumeric(cGTR.VrEncargos, ",", True), FSqlNumeric(cGTR.VrOutros, ",", True), FSqlNumeric(cGTR.VrMulta, ",", True), FSqlNumeric(cGTR.VrJuros, ",", True),
                FSqlNumeric(cGTR.VrTotal, ",", True), FSqlNumeric(cGTR.Situacao, ",", True),
                FSqlStr(wpLogin, True, ","))
            ' The insert returns the new guide id, and anything not above zero is taken as a
            ' failed save.
            cGTR.GuiaId = CInt(FInteiro(FSqlExecuteScalar(wInsert)))
            If Not cGTR.GuiaId > 0 Then
                FTxtTextoCor(StatusTxt, "Não foi possível gravar as informações", Color.Yellow, True)
                FMsg(StatusTxt.Text, MessageBoxIcon.Exclamation)
            Else
                ' Clearing first and then writing the success status keeps the message visible on
                ' the empty form.
                LimparCampos()
                FTxtTextoCor(StatusTxt, "Lançamento gravado com sucesso", Color.LightGreen, True)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    Private Sub LimparCampos()
        ' Focus moves to the first field before clearing, so the next guide starts there.
        CpfCnpjTxt.Focus()
        For Each vControl As TextBox In {NomeTxt, CpfCnpjTxt, CodigoReceitaTxt, HtrNomeTxt, IdentificadorTxt,
                                         VencimentoTxt, VrPrincipalTxt, VrOutrosTxt, VrMultaTxt, VrTotalTxt, StatusTxt,
                                         ContaIdTxt, ContaIdNomeTxt}
            FTxtTextoCor(vControl, "", SystemColors.Window, True)
        Next
        cPfjDebito = New PFJ
        cPFJ = New PFJ
        cCFJ = New CFJ
        cHTR = New HTR
        cLDP = New LDP
        cGTR = New GTR
        ' Reset so the next SairBtn press closes the form.
        Preenchendo = False
    End Sub

    Private Sub FRMLDPI2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub
    Private Sub SairBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SairBtn.Click
        ' A first press clears a form in progress, and a second press closes it.
        If Preenchendo Then LimparCampos() Else Me.Close()
    End Sub

End Class
