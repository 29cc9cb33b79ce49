' Lets the user pick the debit account, reference registration, payee, history code and group
' through one shared search routine, and checks the chosen payment method against what was picked.
' Each lookup handler resets its record objects, fills the shared six-slot aWhere array with
' clause templates and calls FRealizarPesquisa. That routine builds the filter from the typed
' text, fills the DvwPesquisa grid and reports success only when exactly one row remains. The
' fields wCodigo, wId, wCpfCnpj, wNome, PesquisarTodos and aImpressaoDvw are shared and
' overwritten by every search. The payment-method handler reads cCfjDebito, cCfjFavorecido and
' cPfjFavorecido, so the account and payee lookups must run before a transfer or boleto method is
' chosen.
Imports DinkToPdf
Imports Microsoft.VisualBasic.FileIO
Imports System.Runtime.InteropServices
Imports System.ComponentModel.DataAnnotations
Imports QRCoder
Imports System.Drawing.Imaging
Partial Public Class FRMLDPI1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when the grid ends with exactly one row. aWhere layout: slot 0 is the code
    ''' template with [Codigo], 1 the CPF/CNPJ template with [CpfCnpj], 2 the name template with
    ''' [Nome], 3 a filter always added, 4 a filter dropped on "|T", and 5 receives the built
    ''' clause. aDvw(0) is a format string where {0} is a line break and {1} is the clause. aDvw(1)
    ''' receives the query, and aDvw(4) is matched against the grid's Tag.
    ''' </summary>
    Function FRealizarPesquisa(ByRef wForm As Form, ByRef wCodigoTxt As TextBox, ByRef wNomeTxt As TextBox, ByRef wDvw As DataGridView, ByRef aDvw() As String, ByRef wCodigo As Long, ByRef wId As Long, ByRef wCpfCnpj As Long, ByRef wNome As String, ByRef PesquisarTodos As Boolean, ByRef aWhere() As String, ByRef aImpressaoDvw() As String, wCodigoDvw As String, wIdDvw As String, wNomeDvw As String) As Boolean
        Dim wRet As Boolean = False
        ' Taken before "|" and "|T" are stripped, so an input of "|" still searches with empty
        ' text and lists every row that passes filters 3 and 4.
        Dim wPesquisar As Boolean = (wCodigoTxt.Text <> "")
        If wDvw.Tag IsNot Nothing Then
            ' When the grid holds more than one row from another search (its Tag is not aDvw(4))
            ' and the code box is empty, this returns early and leaves every output parameter as
            ' it was.
            If wDvw.Tag.ToString <> aDvw(4) And wDvw.Rows.Count > 1 And wCodigoTxt.Text = "" Then
                Return False
            End If
        End If
        If wCodigoTxt.Text = "|" Then wCodigoTxt.Text = ""
        ' A "|T" or "|t" suffix is cut off and drops filter 4 from the clause. For example,
        ' "123|T" searches code 123 without that filter.
        PesquisarTodos = wCodigoTxt.Text.EndsWith("|T") Or wCodigoTxt.Text.EndsWith("|t")
        If PesquisarTodos Then wCodigoTxt.Text = wCodigoTxt.Text.Substring(0, wCodigoTxt.Text.Length - 2)
        ' Outputs are cleared before searching, so a search that fails leaves zeros, an empty name
        ' and an empty name box.
        wId = 0
        wCodigo = 0
        wCpfCnpj = 0
        wNome = ""
        wNomeTxt.Text = ""
        If wPesquisar Then
            ' Positive numbers are codes. Above 999999, when a CPF/CNPJ template exists, the
            ' number is moved to wCpfCnpj: "12345678901" gives wCpfCnpj=12345678901 and wCodigo=0.
            ' With the "ID conta" id column the number stays a code. Zero or negative numbers fall
            ' to the name branch, so "-5" is searched as a name.
            If Long.TryParse(wCodigoTxt.Text, wCodigo) And wCodigo > 0 Then
                If wIdDvw <> "ID conta" Then
                    If Math.Abs(wCodigo) > 999999 And aWhere(1) <> "" Then
                        wCpfCnpj = wCodigo
                    End If
                    If Math.Abs(wCodigo) > 999999 And aWhere(1) <> "" Then
                        wCodigo = 0
                    End If
                End If
            Else
                wNome = wCodigoTxt.Text
                wCodigo = 0
            End If
            ' Each of the next three checks overwrites slot 5 rather than appending to it. Code
            ' and CPF/CNPJ exclude each other, and a name is set only for non-numeric text, so at
            ' most one of the three applies.
            If aWhere.Count = 6 Then
                aWhere(5) = ""
                If wCodigo <> 0 Then
                    aWhere(5) = aWhere(0).Replace("[Codigo]", Math.Abs(wCodigo).ToString)
                End If
                If wCpfCnpj <> 0 Then
                    aWhere(5) = aWhere(1).Replace("[CpfCnpj]", Math.Abs(wCpfCnpj).ToString)
                End If
                If wNome <> "" Then
                    ' The name is trimmed and its spaces turned into %, then it is wrapped in %
                    ' and quoted by FSqlStr. "joao silva" becomes the pattern %joao%silva%.
                    aWhere(5) = aWhere(2).Replace("[Nome]", $"{JalviRenFuncoes.FSqlStr("%" & Funções.FTrim(wNome, 0).Replace(" ", "%") & "%", True, "")}")
                End If
                If aWhere(3) <> "" Then
                    ' Filters are joined with " and ", with no leading "and" when slot 5 is still
                    ' empty.
                    aWhere(5) &= If(aWhere(5) = "", "", " and ") & aWhere(3)
                End If
                If aWhere(4) <> "" And Not PesquisarTodos Then
                    aWhere(5) &= If(aWhere(5) = "", "", " and ") & aWhere(4)
                End If
            End If
            aDvw(1) = String.Format(aDvw(0), vbCrLf, aWhere(5))
            ' This assigns the array reference, so aImpressaoDvw and aDvw name the same array
            ' afterwards.
            aImpressaoDvw = aDvw
            If Funções.FDvwFill(wForm, wDvw, aDvw) Then
                ' On a single match, the id, code and name are read from the columns named by the
                ' last three parameters, and the name box shows "name·id".
                If wDvw.Rows.Count = 1 Then
                    wId = Funções.FInteiro(wDvw.Item(wIdDvw, 0).Value)
                    wCodigo = Funções.FInteiro(wDvw.Item(wCodigoDvw, 0).Value)
                    wNome = Funções.FTexto(wDvw.Item(wNomeDvw, 0).Value, 0)
                    wCodigoTxt.Text = wCodigo.ToString
                    wNomeTxt.Text = $"{wNome}·{wId.ToString}"
                End If
            End If
            wRet = wDvw.Rows.Count = 1
        End If
        ' Both boxes turn yellow when the name box is empty (no single match) and return to the
        ' window color otherwise.
        JalviRenFuncoes.FTxtTextoCor(wCodigoTxt, wCodigoTxt.Text, If(wNomeTxt.Text = "", Color.Yellow, SystemColors.Window), True)
        JalviRenFuncoes.FTxtTextoCor(wNomeTxt, wNomeTxt.Text, If(wNomeTxt.Text = "", Color.Yellow, SystemColors.Window), True)
        If wDvw.Visible Then OcultarImagem()
        FRealizarPesquisa = wRet
    End Function
    Private Sub ContaIdBtn_Click(sender As Object, e As EventArgs) Handles ContaIdBtn.Click
        ContaIdCfj()
    End Sub
    ''' <summary>
    ''' Debit-account lookup. Both the code column and the id column are "ID conta", so large
    ''' numbers stay account ids instead of becoming CPF/CNPJ.
    ''' </summary>
    Private Sub ContaIdCfj()
        Try
            cCfjDebito = New CFJ
            cPfjDebito = New PFJ
            cPfjRef = New PFJ
            aWhere = New String() {
                $"CfjContaId=[Codigo]",
                $"isnull(CfjCpfCnpj, PfjCpfCnpj)=[CpfCnpj]",
                $"PfjNome like [Nome]",
                $"PfjGrupo={wPfjGrupoContas}{wWhereContasMarcadasCom}",
                $"PfjSituacao=1 and CfjSituacao=1",
                ""}
            If Me.FRealizarPesquisa(Me, ContaIdTxt, ContaIdNomeTxt, DvwPesquisa, aContasCfjDvw, wCodigo, wId, wCpfCnpj, wNome, PesquisarTodos, aWhere, aImpressaoDvw, "ID conta", "ID conta", "nome") Then
                ' The account is loaded by its id. The debit and reference registrations both come
                ' from the account's Cadastro. The reference fields and the payee combo then lose
                ' their tab stops because the reference is now fixed by the account.
                cCfjDebito = New CFJ(wId, True)
                cPfjDebito = New PFJ(cCfjDebito.Cadastro)
                cPfjRef = New PFJ(cCfjDebito.Cadastro)
                CadastroRefTxt.Text = Funções.FInteiroMask(cPfjRef.Codigo, 0, False)
                CadastroRefTxt.TabStop = False
                CadastroRefNomeTxt.Text = $"{cPfjRef.Nome}·{cPfjRef.Cadastro}"
                CadastroRefBtn.TabStop = False
                FavorecidoCbx.TabStop = False
            End If
            ' Clears the name box whenever the code box is empty.
            ContaIdNomeTxt.Text = IIf(ContaIdTxt.Text = "", "", ContaIdNomeTxt.Text)
        Catch ex As Exception
            JalviRenFuncoes.FErro(ex, Me, "")
        End Try
    End Sub
    Private Sub CadastroRefBtn_Click(sender As Object, e As EventArgs) Handles CadastroRefBtn.Click
        CadastroRef()
    End Sub
    ''' <summary>
    ''' Reference registration lookup among active registrations of the accounts group, limited by
    ''' wWhereEmpresasMarcadasCom.
    ''' </summary>
    Private Sub CadastroRef()
        Try
            cPfjRef = New PFJ
            aWhere = New String() {
                $"PfjCodigo=[Codigo]",
                $"PfjCpfCnpj=[CpfCnpj]",
                $"PfjNome Like [Nome]",
                $"PfjGrupo={wPfjGrupoContas}{wWhereEmpresasMarcadasCom}",
                $"PfjSituacao=1",
                "" _
                }
            If Me.FRealizarPesquisa(Me, CadastroRefTxt, CadastroRefNomeTxt, DvwPesquisa, aEmpresasDvw, wCodigo, wId, wCpfCnpj, wNome, PesquisarTodos, aWhere, aImpressaoDvw, "cód", "ID", "nome") Then
                cPfjRef = New PFJ(wId)
            End If
        Catch ex As Exception
            JalviRenFuncoes.FErro(ex, Me, "")
        End Try
    End Sub
    ''' <summary>
    ''' A new payee type clears the payee fields, since the payee shown was searched under the
    ''' previous group.
    ''' </summary>
    Private Sub FavorecidoCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles FavorecidoCbx.SelectedIndexChanged
        FavorecidoTxt.Text = ""
        FavorecidoNomeTxt.Text = ""
    End Sub
    Private Sub FavorecidoBtn_Click(sender As Object, e As EventArgs) Handles FavorecidoBtn.Click
        Try
            cPfjFavorecido = New PFJ
            cCfjFavorecido = New CFJ
            aWhere = New String() {
                $"PfjCodigo=[Codigo]",
                $"isnull(CfjCpfCnpj, PfjCpfCnpj)=[CpfCnpj]",
                $"PfjNome Like [Nome]",
                $"PfjGrupo={Val(FavorecidoCbx.SelectedItem)}",
                $"PfjSituacao=1 And isnull(CfjSituacao, 1)=1",
                ""}
            ' A negative number is read as an account id: "-57" loads account 57, then its holder.
            ' Failures are reported in CtaNomeTxt and leave the payee objects as loaded.
            If Int32.TryParse(FavorecidoTxt.Text, wId) And wId < 0 Then
                cCfjFavorecido = New CFJ(-wId, True)
                If cCfjFavorecido.StatusLeitura = 0 Then
                    JalviRenFuncoes.FTxtTextoCor(CtaNomeTxt, "Conta não encontrada", Color.Yellow)
                    Exit Sub
                End If
                cPfjFavorecido = New PFJ(cCfjFavorecido.Cadastro)
                If cPfjFavorecido.StatusLeitura = 0 Then
                    JalviRenFuncoes.FTxtTextoCor(CtaNomeTxt, "Titular da conta não encontrado", Color.Yellow)
                    Exit Sub
                End If
                JalviRenFuncoes.FTxtTextoCor(FavorecidoTxt, CType(cPfjFavorecido.Cadastro, String))
                JalviRenFuncoes.FTxtTextoCor(FavorecidoNomeTxt, $"{cPfjFavorecido.Nome}·{cPfjFavorecido.Cadastro}·{cCfjFavorecido.ContaId}")
                ' The combo is set to the holder's group with this handler detached, so the payee
                ' fields just filled are not cleared by FavorecidoCbx_SelectedIndexChanged.
                If cPfjFavorecido.Grupo < FavorecidoCbx.Items.Count Then
                    RemoveHandler FavorecidoCbx.SelectedIndexChanged, AddressOf FavorecidoCbx_SelectedIndexChanged
                    FavorecidoCbx.SelectedIndex = cPfjFavorecido.Grupo
                    AddHandler FavorecidoCbx.SelectedIndexChanged, AddressOf FavorecidoCbx_SelectedIndexChanged
                End If
                Exit Sub
            Else
                ' Index 0 means no payee type is chosen. The group filter is built from Val of the
                ' selected item, so a type is required before searching.
                If FavorecidoCbx.SelectedIndex = 0 Then
                    JalviRenFuncoes.FTxtTextoCor(CtaNomeTxt, "Selecione o tipo de favorecido", Color.Yellow)
                    Exit Sub
                Else
                    If Me.FRealizarPesquisa(Me, FavorecidoTxt, FavorecidoNomeTxt, DvwPesquisa, aFavorecidosDvw, wCodigo, wId, wCpfCnpj, wNome, PesquisarTodos, aWhere, aImpressaoDvw, "cód", "ID", "nome") Then
                        cPfjFavorecido = New PFJ(wId)
                        ' The payee's account comes from the "ID conta" column of the single
                        ' matched row. It is shown in the name box only when it is nonzero.
                        cCfjFavorecido = New CFJ(Funções.FInteiro(DvwPesquisa.Item("ID conta", 0).Value), True)
                        If cPfjFavorecido.StatusLeitura = 1 Then
                            FavorecidoTxt.Text = cPfjFavorecido.Codigo
                            FavorecidoNomeTxt.Text = $"{cPfjFavorecido.Nome}·{cPfjFavorecido.Cadastro}{If(cCfjFavorecido.ContaId <> 0, $"·{cCfjFavorecido.ContaId}", "")}"
                        End If
                        Exit Sub
                    End If
                End If
            End If
        Catch ex As Exception
            JalviRenFuncoes.FErro(ex, Me)
        End Try
    End Sub
    Private Sub HistoricoBtn_Click(sender As Object, e As EventArgs) Handles HistoricoBtn.Click
        Try
            cHTR = New HTR
            ' Slot 1 is empty, so numeric input is always a history code. Results are limited to
            ' the aHistoricos(0)–aHistoricos(1) range and to codes not restricted to the system.
            aWhere = New String() {
                $"HtrHistorico=[Codigo]",
                "",
                "HtrNome like [Nome]",
                $"isnull(HtrRestritoSistema,0)=0 and HtrHistorico between {aHistoricos(0)} and {aHistoricos(1)}",
                $"HtrSituacao=1",
                ""}
            If Me.FRealizarPesquisa(Me, HistoricoTxt, HistoricoNomeTxt, DvwPesquisa, aHistoricosDvw, wCodigo, wId, wCpfCnpj, wNome, PesquisarTodos, aWhere, aImpressaoDvw, "hist", "hist", "nome") Then
                cHTR = New HTR(wId)
            End If
        Catch ex As Exception
            JalviRenFuncoes.FErro(ex, Me, "")
        End Try
    End Sub
    Private Sub GrupoIdBtn_Click(sender As Object, e As EventArgs) Handles GrupoIdBtn.Click
        Try
            cGRP = New GRP
            ' Group lookup, with wGrupoWhere as the filter that is always applied.
            aWhere = New String() {
                $"GrpGrupoId=[Codigo]",
                "",
                "GrpNome like [Nome]",
                wGrupoWhere,
                $"GrpSituacao=1",
                ""}
            If Me.FRealizarPesquisa(Me, GrupoIdTxt, GrupoIdNomeTxt, DvwPesquisa, aGruposDvw, wCodigo, wId, wCpfCnpj, wNome, PesquisarTodos, aWhere, aImpressaoDvw, "grupo", "grupo", "nome") Then
                cGRP = New GRP(wId, "")
            End If
        Catch ex As Exception
            JalviRenFuncoes.FErro(ex, Me, "")
        End Try
    End Sub
    Private Sub FormaPagamentoCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles FormaPagamentoCbx.SelectedIndexChanged
        ' The method number is the leading number of the selected item, taken by Val. The index is
        ' its position in aFormaPagamentoNum, or -1 if absent, in which case MaxLength is left
        ' unchanged.
        Dim TipoFormaPgto As Integer = Val(FormaPagamentoCbx.SelectedItem)
        Dim iFormaPagamento As Integer = Array.IndexOf(Publico.aFormaPagamentoNum, TipoFormaPgto)
        Try
            ' Index 2 is refused with a message and reset to 0, which raises this handler again
            ' for index 0.
            If FormaPagamentoCbx.SelectedIndex = 2 Then
                JalviRenFuncoes.FMsg("A forma de pagamento DOC foi encerrada em 29/02/2024", MessageBoxIcon.Exclamation)
                FormaPagamentoCbx.SelectedIndex = 0
                Exit Sub
            End If
            FormaPagamentoTxt.Text = ""
            FormaPagamentoTxt.Multiline = False
            ' While AlteracaoTxt is visible, the payment text and amount are kept.
            If Not AlteracaoTxt.Visible Then PagamentoTxt.Text = ""
            If Not AlteracaoTxt.Visible Then VrPagamentoTxt.Text = ""
            JalviRenFuncoes.FTxtReadOnly({CodigoBarra1Txt, CodigoBarra2Txt, CodigoBarra3Txt, CodigoBarra4Txt, CodigoBarra5Txt}, True, True, True, False, True)
            If iFormaPagamento >= 0 Then
                FormaPagamentoTxt.MaxLength = Publico.aFormaPagamentoTam(iFormaPagamento)
            End If
            ' Barcode boxes 1–4 show for boleto and account/tax payments, and box 5 only for
            ' boleto. Box 4 takes its stored width when box 5 shows, and box 3's width otherwise.
            CodigoBarra1Txt.Visible = New Publico.ETipoPixFormaPagamento() {Publico.ETipoPixFormaPagamento.C04Boleto, Publico.ETipoPixFormaPagamento.C05ContaTributo}.Contains(CType(TipoFormaPgto, Publico.ETipoPixFormaPagamento))
            CodigoBarra2Txt.Visible = New Publico.ETipoPixFormaPagamento() {Publico.ETipoPixFormaPagamento.C04Boleto, Publico.ETipoPixFormaPagamento.C05ContaTributo}.Contains(CType(TipoFormaPgto, Publico.ETipoPixFormaPagamento))
            CodigoBarra3Txt.Visible = New Publico.ETipoPixFormaPagamento() {Publico.ETipoPixFormaPagamento.C04Boleto, Publico.ETipoPixFormaPagamento.C05ContaTributo}.Contains(CType(TipoFormaPgto, Publico.ETipoPixFormaPagamento))
            CodigoBarra4Txt.Visible = New Publico.ETipoPixFormaPagamento() {Publico.ETipoPixFormaPagamento.C04Boleto, Publico.ETipoPixFormaPagamento.C05ContaTributo}.Contains(CType(TipoFormaPgto, Publico.ETipoPixFormaPagamento))
            CodigoBarra5Txt.Visible = New Publico.ETipoPixFormaPagamento() {Publico.ETipoPixFormaPagamento.C04Boleto}.Contains(CType(TipoFormaPgto, Publico.ETipoPixFormaPagamento))
            CodigoBarra4Txt.Size = New Size(If(CodigoBarra5Txt.Visible, wCodigoBarra4TxtSizeWidth, CodigoBarra3Txt.Size.Width), CodigoBarra3Txt.Size.Height)
            ' Transfer, DOC and TED need both accounts loaded. Method 1 requires the same bank,
            ' and DOC/TED require different banks. Each failure resets the combo to index 0.
            If New Publico.ETipoPixFormaPagamento() {Publico.ETipoPixFormaPagamento.C01Transferencia, Publico.ETipoPixFormaPagamento.C02DOC, Publico.ETipoPixFormaPagamento.C03TED}.Contains(CType(TipoFormaPgto, Publico.ETipoPixFormaPagamento)) Then
                If cCfjDebito.ContaId = 0 Then
                    JalviRenFuncoes.FMsg("Não foi indicada a conta a ser debitada", MessageBoxIcon.Exclamation)
                    FormaPagamentoCbx.SelectedIndex = 0
                    Exit Sub
                End If
                If cCfjFavorecido.ContaId = 0 Then
                    JalviRenFuncoes.FMsg("Favorecido não tem conta cadastrada", MessageBoxIcon.Exclamation)
                    FormaPagamentoCbx.SelectedIndex = 0
                    Exit Sub
                End If
                If TipoFormaPgto = 1 And cCfjDebito.Banco <> cCfjFavorecido.Banco Then
                    JalviRenFuncoes.FMsg($"Banco a debitar {Format(cCfjDebito.Banco, "#000")}{vbCrLf}diferente Do banco Do favorecido {Format(cCfjFavorecido.Banco, "#000")}", MessageBoxIcon.Exclamation)
                    FormaPagamentoCbx.SelectedIndex = 0
                    Exit Sub
                End If
                If New Publico.ETipoPixFormaPagamento() {Publico.ETipoPixFormaPagamento.C02DOC, Publico.ETipoPixFormaPagamento.C03TED}.Contains(CType(TipoFormaPgto, Publico.ETipoPixFormaPagamento)) And cCfjDebito.Banco = cCfjFavorecido.Banco Then
                    JalviRenFuncoes.FMsg($"Banco a debitar {Format(cCfjDebito.Banco, "#000")}{vbCrLf}é o mesmo banco Do favorecido {Format(cCfjFavorecido.Banco, "#000")}", MessageBoxIcon.Exclamation)
                    FormaPagamentoCbx.SelectedIndex = 0
                    Exit Sub
                End If
                ' Builds a read-only account description. For example, bank 1 and agency 12 print
                ' as "Banco 001 Agência 0012".
                FormaPagamentoTxt.Text = $"Banco {Format(cCfjFavorecido.Banco, "#000")} Agência {Format(cCfjFavorecido.Agencia, "#0000")} Conta/dv {cCfjFavorecido.Conta}-{cCfjFavorecido.ContaDv}"
                JalviRenFuncoes.FTxtReadOnly(FormaPagamentoTxt, True, False, True, True, True)
            Else
                JalviRenFuncoes.FTxtReadOnly(FormaPagamentoTxt, False, False, True, True, True)
            End If
            If New Publico.ETipoPixFormaPagamento() {Publico.ETipoPixFormaPagamento.C04Boleto}.Contains(CType(TipoFormaPgto, Publico.ETipoPixFormaPagamento)) Then
                ' Boleto needs a payee with Pessoa and CPF/CNPJ both nonzero.
                If cPfjFavorecido.Pessoa = 0 Or cPfjFavorecido.CpfCnpj = 0 Then
                    JalviRenFuncoes.FMsg("É obrigatório que o favorecido tenha CPF/CNPJ cadastrado", MessageBoxIcon.Exclamation)
                    FormaPagamentoCbx.SelectedIndex = 0
                    Exit Sub
                End If
            End If
            ' The optical-reading option shows only for boleto or account/tax payments, and only
            ' when ComLeituraOptica is set.
            LeituraOpticaChk.Visible = New Publico.ETipoPixFormaPagamento() {Publico.ETipoPixFormaPagamento.C04Boleto, Publico.ETipoPixFormaPagamento.C05ContaTributo}.Contains(CType(TipoFormaPgto, Publico.ETipoPixFormaPagamento)) And ComLeituraOptica
        Catch ex As Exception
            JalviRenFuncoes.FErro(ex, Me, "")
        End Try
    End Sub
    Private Sub LeituraOpticaChk_CheckedChanged(sender As Object, e As EventArgs) Handles LeituraOpticaChk.CheckedChanged
        ' Checking clears the amount, barcode and payment fields and focuses FormaPagamentoTxt,
        ' which becomes multiline while the box stays checked. Unchecking only turns multiline off
        ' and keeps any text.
        If LeituraOpticaChk.Checked Then
            PagamentoTxt.Text = ""
            VrPagamentoTxt.Text = ""
            CodigoBarra1Txt.Text = ""
            CodigoBarra2Txt.Text = ""
            CodigoBarra3Txt.Text = ""
            CodigoBarra4Txt.Text = ""
            CodigoBarra5Txt.Text = ""
            FormaPagamentoTxt.Text = ""
            FormaPagamentoTxt.Focus()
        End If
        FormaPagamentoTxt.Multiline = LeituraOpticaChk.Checked
    End Sub
End Class
