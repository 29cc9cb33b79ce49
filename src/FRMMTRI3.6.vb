' Handles the driver registration form's bank-account, PIX-key and miscellaneous-data validation,
' and generic clearing of controls and building of field/value lists from them. It also covers
' releasing a dismissed unit's prefix and entering debit/credit postings for the loaded driver.
' Each validator starts from a blank wErros/wAlertas, fills it with messages ending in the {0}
' separator and lets JalviRenFuncoes.FSemErrosAlertas decide the Boolean result, which is also
' kept in a form field. The posting flow is driven by LancamentoDeDebitosCreditosChk: checking it
' prepares cHTR and the Ldp inputs, FLdpHistoricoValido fills the description, and LdpGravarBtn
' saves and re-toggles the checkbox to reset the inputs.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.IO
Imports System.Net

Partial Public Class FRMMTRI3
    Inherits System.Windows.Forms.Form

    Private Function FDadosDaContaCorretos() As Boolean
        ' Set to False first so that the early Exit Function below leaves both the field and the
        ' Boolean return value False.
        DadosDaContaCorretos = False

        wAlertas = ""
        wErros = ""

        ' Index 0 means no bank chosen; a chosen bank runs the field checks, the account-validity
        ' call and the company-account lookup, while the Else branch only checks that the bank
        ' data is consistently empty.
        If BancoCbx.SelectedIndex > 0 Then
            If Not JalviRen.FObjCorretos(aDadosDaConta, True) Then Exit Function

            ' Holder index 1 is the unit holding the account itself: the holder type is forced
            ' back to 0 and the holder name and CPF/CNPJ must stay blank.
            If TitularCbx.SelectedIndex = 1 Then
                PessoaTitularCbx.SelectedIndex = 0
                If Not NomeTitularTxt.Text = "" Then
                    wErros += "Se unidade é titular da conta deixe o nome em branco{0}"
                End If
                If Not CpfCnpjTitularTxt.Text = "" Then
                    wErros += "Se unidade é titular da conta deixe o CPF/CNPJ do titular em branco{0}"
                End If
            Else
                If PessoaTitularCbx.SelectedIndex = 0 Then
                    wErros += "Indique o tipo de titular da conta PF ou PJ{0}"
                End If
                If NomeTitularTxt.Text.Length < 5 Then
                    wErros += "Nome do titular da conta com menos de 5 caracteres{0}"
                End If

                If PessoaTitularCbx.SelectedIndex = 1 And Not Funções.FCpfValido(CpfCnpjTitularTxt.Text, True) Then
                    wErros += "CPF do titular da conta com erro{0}"
                End If
                If PessoaTitularCbx.SelectedIndex = 2 And Not Funções.FCnpjValido(CpfCnpjTitularTxt.Text, True) Then
                    wErros += "CNPJ do titular da conta com erro{0}"
                End If
                ' A separate holder may not reuse the driver's own CPF/CNPJ, compared as typed
                ' text.
                If CpfCnpjTitularTxt.Text = CpfCnpjTxt.Text Then
                    wErros += "Não pode ser indicado o CPF/CNPJ do próprio motorista{0}"
                End If
            End If

            Dim wStatus As String = ""

            Dim wBanco As Integer = CInt(lBancoNumero(BancoCbx.SelectedIndex))
            ' Agency and account are split at the hyphen into number and check digit; appending
            ' "-" guarantees a second element, so "1234" gives DV "" while "1234-5" gives "1234"
            ' and "5".
            Dim wAgencia As String = Funções.FSoAlgarismos(AgenciaTxt.Text.Split("-")(0))
            Dim wAgenciaDv As String = (AgenciaTxt.Text & "-").Split("-")(1)
            Dim wConta As String = Funções.FSoAlgarismos(ContaTxt.Text.Split("-")(0))
            Dim wContaDv As String = (ContaTxt.Text & "-").Split("-")(1)
            ' The combo indexes are cast directly to the ETipoConta and ETipoTitular enums, so
            ' their item order must match the enum values.
            Dim wTipoConta As Integer = TipoContaCbx.SelectedIndex
            Dim wTipoTitular As Integer
            ' With no separate holder type selected, the driver's own person type is used as the
            ' holder type.
            If PessoaTitularCbx.SelectedIndex = 0 Then
                wTipoTitular = PessoaCbx.SelectedIndex
            Else
                wTipoTitular = PessoaTitularCbx.SelectedIndex
            End If

            wStatus = JalviRenFunctions.FContaValida(wBanco, CInt(wAgencia), wAgenciaDv, CLng(wConta), wContaDv, CType(wTipoConta, JalviRenFunctions.ETipoConta), CType(wTipoTitular, JalviRenFunctions.ETipoTitular))

            ' Rebuilding the agency from its parts and comparing with the typed text flags
            ' anything FSoAlgarismos dropped or extra hyphens, e.g. "12a4-5" rebuilds as "124-5"
            ' and fails.
            If Not wAgencia & If(wAgenciaDv = "", "", "-") & wAgenciaDv = AgenciaTxt.Text Then
                wErros += "Agência/DV com erro{0}"
            End If

            ' Bank 237 also needs the agency DV, but only when BradescoObrigarDvAgencia is set.
            If wBanco = 237 And wAgenciaDv.Trim = "" And BradescoObrigarDvAgencia Then
                wErros += "Obrigatório informar DV da agência{0}"
            End If

            ' The company-account lookup runs only when FContaValida reported nothing; a matching
            ' TB_CTA row returns the rejection message itself as the status, which is then
            ' appended to wErros.
            If wStatus = "" Then
                wSelect = String.Format("select 'Conta não permitida por ser uma das contas da empresa'[status] from TB_CTA where CtaBcoCodigo={0} and CtaAgencia={1} and CtaBcoConta={2}", wBanco, wAgencia, wConta)
                wStatus = Funções.FTexto(JalviRenFuncoes.FSqlExecuteScalar(wSelect, Publico.JalviRenSql.Connection), 0)
            End If

            wErros += wStatus
        Else
            'Banco
            If Not (AgenciaTxt.Text = "" And ContaTxt.Text = "") Then
                wErros += "Banco (selecione){0}"
            End If

            If TitularCbx.SelectedIndex = 1 Then
                PessoaTitularCbx.SelectedIndex = 0
                If Not CpfCnpjTitularTxt.Text = "" Then
                    wErros += "Se unidade é titular da conta deixe o CPF/CNPJ do titular em branco{0}"
                End If
                If Not NomeTitularTxt.Text = "" Then
                    wErros += "Se unidade é titular da conta deixe o nome em branco{0}"
                End If
            ElseIf TitularCbx.SelectedIndex = 2 Then
                If PessoaTitularCbx.SelectedIndex = 0 Then
                    wErros += "Indique o tipo de titular da conta PF ou PJ{0}"
                End If
                If PessoaTitularCbx.SelectedIndex = 1 And Not Funções.FCpfValido(CpfCnpjTitularTxt.Text, True) Then
                    wErros += "CPF do titular da conta com erro{0}"
                End If
                If PessoaTitularCbx.SelectedIndex = 2 And Not Funções.FCnpjValido(CpfCnpjTitularTxt.Text, True) Then
                    wErros += "CNPJ do titular da conta com erro{0}"
                End If
                If CpfCnpjTitularTxt.Text = CpfCnpjTxt.Text Then
                    wErros += "Não pode ser indicado o CPF/CNPJ do próprio motorista{0}"
                End If
                If NomeTitularTxt.Text.Length < 5 Then
                    wErros += "Nome do titular da conta com menos de 5 caracteres{0}"
                End If
            Else
                ' With no holder option chosen, holder type, CPF/CNPJ and name must all be empty.
                If Not (PessoaTitularCbx.SelectedIndex = 0 And CpfCnpjTitularTxt.Text = "" And NomeTitularTxt.Text = "") Then
                    wErros += "Informar se unidade é titular da conta{0}"
                End If
            End If
        End If

        ' PIX type index 0 means no key type; that is an error only if PIX use is checked or a key
        ' was typed.
        If TipoPixCbx.SelectedIndex = 0 Then
            If UsarPixChk.Checked Or Not ChavePixTxt.Text = "" Then
                wErros += "Informe o tipo de chave PIX{0}"
            End If
        Else
            ' Val reads the leading number of the selected item text, and that code picks the key
            ' rule: 20 needs a bank, 21 mobile, 22 e-mail, 23 CPF/CNPJ, 24 random key.
            If Val(TipoPixCbx.SelectedItem) = 20 Then
                If BancoCbx.SelectedIndex = 0 Then
                    wErros += "Banco (selecione){0}"
                End If
            ElseIf Val(TipoPixCbx.SelectedItem) = 21 Then
                ' An 11-digit mobile gets "+55" prepended, e.g. "(11) 98765-4321" becomes
                ' "+5511987654321" (14 chars); a key already typed with +55 has 13 digits and is
                ' left as is.
                If Funções.FSoAlgarismos(ChavePixTxt.Text).Length = 11 Then ChavePixTxt.Text = $"+55{Funções.FSoAlgarismos(ChavePixTxt.Text)}"
                If Not ChavePixTxt.Text.Length = 14 Then
                    wErros += "Celular incorreto na chave PIX{0}"
                End If
                If ChavePixTxt.Text.Length = 14 Then
                    ' The two characters after "+55" are compared as text, so the area code must
                    ' sort at or above "11".
                    If Not (ChavePixTxt.Text.StartsWith("+55") And ChavePixTxt.Text.Substring(3, 2) >= "11") Then
                        wErros += "Celular incorreto na chave PIX{0}"
                    End If
                End If
            ElseIf Val(TipoPixCbx.SelectedItem) = 22 Then
                ' E-mail and random keys are lowercased in the textbox before validation, so the
                ' saved key is the normalized one.
                ChavePixTxt.Text = ChavePixTxt.Text.ToLower
                If Funções.FEmailValido(ChavePixTxt.Text, True, False) Then
                    If ChavePixTxt.Text.Length > 77 Then
                        wErros += "E-mail com mais de 77 posições na chave PIX{0}"
                    End If
                Else
                    wErros += "E-mail incorreto na chave PIX{0}"
                End If
            ElseIf Val(TipoPixCbx.SelectedItem) = 23 Then
                ' The CPF/CNPJ key is reduced in place to its digits and must have 11 or 14 of
                ' them and pass either the CPF or the CNPJ check.
                ChavePixTxt.Text = Funções.FSoAlgarismos(ChavePixTxt.Text)
                If Not {11, 14}.Contains(ChavePixTxt.Text.Length) Or (Not Funções.FCpfValido(ChavePixTxt.Text, True) And Not Funções.FCnpjValido(ChavePixTxt.Text, True)) Then
                    wErros += "CPF/CNPJ incorreto na chave PIX{0}"
                End If
            ElseIf Val(TipoPixCbx.SelectedItem) = 24 Then
                ChavePixTxt.Text = ChavePixTxt.Text.ToLower
                If Not Funções.FChavePixAleatoriaValida(ChavePixTxt.Text) Then
                    wErros += "Chave PIX aleatória incorreta{0}"
                End If
            End If
        End If

        DadosDaContaCorretos = JalviRenFuncoes.FSemErrosAlertas(wErros, wAlertas)
        Return DadosDaContaCorretos
    End Function

    Private Function FDadosDiversosCorretos() As Boolean
        ' Per-control rules from aDadosDiversos run first; the cross-field checks below run only
        ' if they all pass.
        DadosDiversosCorretos = JalviRen.FObjCorretos(aDadosDiversos, True)

        If DadosDiversosCorretos Then
            wAlertas = ""
            wErros = ""

            ' Years are compared as strings, which orders correctly for four-digit years, e.g.
            ' "2021" > "2020" is rejected.
            wErros += If(AnoFabricacaoTxt.Text > AnoModeloTxt.Text, "Ano fabricação não pode ser posterior ao ano modelo{0}", "")
            ' Model year may exceed fabrication year by at most one: 2020/2021 passes, 2020/2022
            ' fails.
            wErros += If(Val(AnoModeloTxt.Text) - Val(AnoFabricacaoTxt.Text) > 1, "Ano modelo incorreto{0}", "")
            ' Permit-owner checks apply only when any of name, phone or mobile was filled; then a
            ' name of 5+ chars and at least one contact of 8+ chars are required.
            If Not AlvaraNomeTxt.Text & AlvaraTelefoneTxt.Text & AlvaraCelularTxt.Text = "" Then
                wErros += If(AlvaraNomeTxt.Text.Length < 5, "Nome do proprietário do alvará com menos de 5 caracteres{0}", "")
                wErros += If(Not AlvaraTelefoneTxt.Text = "" And AlvaraTelefoneTxt.Text.Length < 8, "Telefone do proprietário do alvará com menos de 8 caracteres{0}", "")
                wErros += If(Not AlvaraCelularTxt.Text = "" And AlvaraCelularTxt.Text.Length < 8, "Celular do proprietário do alvará com menos de 8 caracteres{0}", "")
                wErros += If(AlvaraTelefoneTxt.Text & AlvaraCelularTxt.Text = "", "Informe o telefone ou o celular do proprietário do alvará{0}", "")
            End If

            Dim wPrefixo As String = FVerificarBarraPrefixo()
            ' FVerificarBarraPrefixo returns a pipe-separated string; when it contains "|ERRO" its
            ' third field is the message added to wErros.
            wErros += If(wPrefixo.Contains("|ERRO"), wPrefixo.Split("|")(2), "")

            DadosDiversosCorretos = JalviRenFuncoes.FSemErrosAlertas(wErros, wAlertas)
        End If

        Return DadosDiversosCorretos
    End Function

    ''' <summary>
    ''' Resets each ComboBox in the array to index 0, so every combo passed needs at least one item;
    ''' TextBoxes are emptied and their colours restored to system defaults, and other control types
    ''' are ignored.
    ''' </summary>
    Public Sub FLimparDados(ByRef aObj() As Object)
        For Each wObjeto In aObj
            If TypeOf wObjeto Is ComboBox Then CType(wObjeto, ComboBox).SelectedIndex = 0
            If TypeOf wObjeto Is TextBox Then
                CType(wObjeto, TextBox).Text = ""
                CType(wObjeto, TextBox).ForeColor = SystemColors.WindowText
                CType(wObjeto, TextBox).BackColor = SystemColors.Window
            End If
        Next
    End Sub

    ''' <summary>
    ''' Turns parallel arrays of field specs and controls into lConteudos entries
    ''' "NNNNN║field║sqlValue", where NNNNN is the zero-padded position, e.g. the third entry is
    ''' "00002║…". Each spec is either "field║literal" or "field,type"; aObjetos(wMov)(wCmp) must be
    ''' the control at the same position as its spec. Returns True when all specs are handled,
    ''' otherwise shows wErro and returns FSemErrosAlertas' result with lConteudos partly filled.
    ''' </summary>
    Public Function FMontaInsertUpdate(ByRef lConteudos As List(Of String),
                                       ByRef SqlInsert As String,
                                       ByRef aCampos() As List(Of String),
                                       ByRef aObjetos() As Object) As Boolean
        ' Cleared first so the list holds only this call's entries.
        lConteudos.Clear()
        Dim wCampo As String = ""
        Dim wTipo As String
        Dim wConteudo As String = ""
        Dim wErro As String = "Não foi possível realizar a atualização{0}{0}Entre em contato com o suporte técnico"

        For wMov As Integer = 0 To aCampos.Count - 1
            For wCmp As Integer = 0 To aCampos(wMov).Count - 1
                ' Specs starting with "(*)" produce no entry, but wCmp still advances so later
                ' specs stay aligned with their controls.
                If Not aCampos(wMov)(wCmp).StartsWith("(*)") Then
                    If aCampos(wMov)(wCmp).Contains("║") Or aCampos(wMov)(wCmp).Contains(",") Then
                        ' The ║ form is tested first, so a literal like "field║a,b" keeps its
                        ' comma instead of being read as a typed spec.
                        If aCampos(wMov)(wCmp).Contains("║") Then
                            wCampo = aCampos(wMov)(wCmp).Split("║")(0)
                            wConteudo = aCampos(wMov)(wCmp).Split("║")(1)
                        ElseIf aCampos(wMov)(wCmp).Contains(",") Then
                            wCampo = aCampos(wMov)(wCmp).Split(",")(0)
                            wTipo = aCampos(wMov)(wCmp).Split(",")(1).ToUpper
                            If Not aObjetos(wMov) Is Nothing Then
                                If TypeOf aObjetos(wMov)(wCmp) Is ComboBox Then
                                    If wTipo = "I" Then
                                        wConteudo = Funções.FSqlNumeric(CType(aObjetos(wMov)(wCmp), ComboBox).SelectedIndex, ",", True)
                                    ElseIf wTipo = "V" Then
                                        wConteudo = JalviRenFuncoes.FSqlStr(CStr(CType(aObjetos(wMov)(wCmp), ComboBox).SelectedItem), True, ",")
                                    Else
                                        Return JalviRenFuncoes.FSemErrosAlertas(wErro, "")
                                    End If
                                ElseIf TypeOf aObjetos(wMov)(wCmp) Is TextBox Then
                                    If wTipo = "D" Then 'Data
                                        ' Dates that FSqlDtHr renders as '1/1/1' are stored as
                                        ' NULL.
                                        wConteudo = Funções.FSqlDtHr(CType(aObjetos(wMov)(wCmp), TextBox).Text, False, ",").Replace("'1/1/1'", "NULL")
                                    ElseIf wTipo = "I" Then 'Inteiro
                                        ' Integer text keeps only what FSoAlgarismos returns
                                        ' before Val.
                                        wConteudo = Funções.FSqlNumeric(Val(Funções.FSoAlgarismos(CType(aObjetos(wMov)(wCmp), TextBox).Text)), ",", True)
                                    ElseIf wTipo = "V" Then 'Valor string
                                        wConteudo = JalviRenFuncoes.FSqlStr(CType(aObjetos(wMov)(wCmp), TextBox).Text, True, ",")
                                    ElseIf wTipo = "N" Then
                                        ' Prefixing "0" makes an empty box convert to 0 instead of
                                        ' failing CDec.
                                        wConteudo = Funções.FSqlNumeric(CDec("0" & CType(aObjetos(wMov)(wCmp), TextBox).Text), ",", True)
                                    Else
                                        Return JalviRenFuncoes.FSemErrosAlertas(wErro, "")
                                    End If
                                ElseIf TypeOf aObjetos(wMov)(wCmp) Is CheckBox Then
                                    ' CheckBoxes are stored as 1 or 0.
                                    wConteudo = Funções.FSqlNumeric(If(CType(aObjetos(wMov)(wCmp), CheckBox).Checked, 1, 0), ",", True)
                                Else
                                    Return JalviRenFuncoes.FSemErrosAlertas(wErro, "")
                                End If
                            End If
                        End If

                        lConteudos.Add($"{lConteudos.Count.ToString.PadLeft(5, "0"c)}║{wCampo}║{wConteudo}")
                    Else
                        Return JalviRenFuncoes.FSemErrosAlertas(wErro, "")
                    End If
                End If
            Next
        Next

        Return True
    End Function

    Private Sub CobrarPeloPagarMeBtn_Click(sender As Object, e As EventArgs) Handles CobrarPeloPagarMeBtn.Click
        Try
            ' Does nothing when the boleto grid is empty or has no selected row.
            If DvwBoletos.Rows.Count = 0 Then Exit Sub
            If DvwBoletos.SelectedRows.Count = 0 Then Exit Sub

            wWebRequest = WebRequest.Create("https://api.pagar.me/1/payment_links")
            wWebRequest.Method = "POST"
        Catch ex As Exception
            JalviRenFuncoes.FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub LiberarPrefixoBtn_Click(sender As Object, e As EventArgs)
        ' The same prefix fills both placeholders: the active dismissed unit (situation 3) holding
        ' it gets MtrPrefixo cleared and keeps the value in MtrExPrefixo.
        Dim wExUpdate = "update TB_MTR set MtrPrefixo=NULL, MtrExPrefixo={0} where MtrPrefixo={0} and MtrSituacao=3"

        Try
            ' Whole days since the dismissal date decide the notice: 0 says today, 1 yesterday, up
            ' to 60 shows the count (e.g. "há 10 dias"), beyond 60 no notice before the
            ' confirmation.
            Dim wDiasDecorridos As Integer = CInt((Today.Date - lMTR(0).Desligamento).TotalDays)

            If wDiasDecorridos = 0 Then
                JalviRenFuncoes.FSemErrosAlertas("Esta unidade foi desligada HOJE", "")
            ElseIf wDiasDecorridos = 1 Then
                JalviRenFuncoes.FSemErrosAlertas("Esta unidade foi desligada ONTEM", "")
            ElseIf wDiasDecorridos <= 60 Then
                JalviRenFuncoes.FSemErrosAlertas($"Esta unidade foi desligada há {wDiasDecorridos} dias", "")
            End If

            ' Nothing is updated unless the user answers Yes; No is the default button.
            If JalviRenFuncoes.FYesNo("Confirma a liberação do prefixo?", MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub

            Using cmd As New SqlCommand(String.Format(wExUpdate, lMTR(0).Prefixo), Publico.JalviRenSql.Connection)
                cmd.ExecuteNonQuery()
            End Using

            JalviRenFuncoes.FMsg("Prefixo liberado", MessageBoxIcon.Exclamation)

            ' Reloads the form so it reflects the released prefix.
            Inicializar()
        Catch ex As Exception
            JalviRenFuncoes.FErro(ex, Me, "")
        End Try

    End Sub

    Private Sub LancamentoDeDebitosCreditosChk_CheckedChanged(sender As Object, e As EventArgs)
        Try
            ' Requires a loaded driver and a non-zero StatusLeitura; otherwise the toggle has no
            ' effect.
            If lMTR.Count = 0 Then Exit Sub
            If lMTR(0).StatusLeitura = 0 Then Exit Sub

            If LancamentoDeDebitosCreditosChk.Checked Then
                Tbc.SelectedIndex = 4
                ' A fresh HTR is created on each check, so a new posting starts without a history
                ' from the previous one.
                cHTR = New HTR

                JalviRenFuncoes.FTxtReadOnly({LdpHistoricoTxt, LdpDescricaoTxt, LdpDataTxt, LdpValorTxt}, False, True, True, True, True)
                JalviRenFuncoes.FTxtReadOnly({CtaNomeTxt}, True, True, True, True, True)

                ' Removing before adding keeps exactly one LostFocus handler however often the
                ' checkbox is toggled.
                RemoveHandler LdpHistoricoTxt.LostFocus, AddressOf FLdpHistoricoValido
                AddHandler LdpHistoricoTxt.LostFocus, AddressOf FLdpHistoricoValido

                JalviRenFuncoes.FTxtGotFocus(LdpHistoricoTxt, "Histórico,I,1,9999")
                JalviRenFuncoes.FTxtGotFocus(LdpDescricaoTxt, "Descrição,T,2,100")
                JalviRenFuncoes.FTxtGotFocus(LdpDataTxt, $"Data,D,O,{PrazoLancamentos},0")
                JalviRenFuncoes.FTxtGotFocus(LdpValorTxt, "Valor,N,4,2,,TRUE")

                ' The posting date defaults to today.
                LdpDataTxt.Text = Now.Date.ToShortDateString

                LdpGravarBtn.Enabled = True
                LdpGbx.Visible = True
                DvwLdp.Visible = False

                ' Enter in the posting inputs triggers LdpGravarBtn while posting mode is on.
                AcceptButton = LdpGravarBtn
            Else
                LdpGbx.Visible = False
                ' On leaving posting mode the grid reappears only if it has rows.
                DvwLdp.Visible = DvwLdp.Rows.Count > 0
                AcceptButton = Nothing
            End If
        Catch ex As Exception
            JalviRenFuncoes.FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub FLdpHistoricoValido(sender As Object, e As EventArgs)

        ' Non-numeric or negative text gives history code 0; a new HTR is built from the parsed
        ' code, and its Nome becomes the description.
        cHTR = New HTR(If(UInteger.TryParse(LdpHistoricoTxt.Text, cHTR.Historico), cHTR.Historico, 0))

        ' The code is accepted only if it appears between pipes in wHistoricosDeDebitosCreditos,
        ' e.g. "|15|".
        Dim wOk = wHistoricosDeDebitosCreditos.Contains($"|{cHTR.Historico}|")

        LdpDescricaoTxt.Text = cHTR.Nome
        ' The part of the Tag before the first "|" is kept and the result "|OK" or "|ERRO" is
        ' appended.
        LdpHistoricoTxt.Tag = LdpHistoricoTxt.Tag.ToString.Split("|")(0) & If(wOk, "|OK", "|ERRO")
    End Sub

    Private Sub LdpCtaContaCbx_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' lCtaNome is indexed in step with the combo's items.
        CtaNomeTxt.Text = lCtaNome(LdpCtaContaCbx.SelectedIndex)
    End Sub

    Private Sub LdpGravarBtn_Click(sender As Object, e As EventArgs)
        Try
            If Not JalviRenFuncoes.FTxtCorretos({LdpHistoricoTxt, LdpDescricaoTxt, LdpDataTxt, LdpValorTxt}, True) Then Exit Sub

            ' The description must still start with the history name filled in by
            ' FLdpHistoricoValido; extra text may only follow it.
            If Not LdpDescricaoTxt.Text.StartsWith(cHTR.Nome) Then
                JalviRenFuncoes.FMsg("O início da descrição não pode ser alterado.{0}Para informação adicional acrescente no final", MessageBoxIcon.Exclamation)
                Exit Sub
            ElseIf LdpCtaContaCbx.SelectedIndex = 0 Then
                JalviRenFuncoes.FMsg("Selecione uma conta", MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' aLdpInsert(0) is the command template and aLdpInsert(1) the filled copy; placeholder
            ' 0 is a line break and 1–9 are date, value, history, description, account,
            ' registration, prefix and login.
            aLdpInsert(1) = String.Format(aLdpInsert(0),
                                          vbCrLf,
                                          Funções.FSqlData(LdpDataTxt.Text, ","),
                                          Funções.FSqlNumeric(CDec(LdpValorTxt.Text), ",", True),
                                          Funções.FSqlNumeric(LdpHistoricoTxt.Text, ",", True),
                                          JalviRenFuncoes.FSqlStr(LdpDescricaoTxt.Text, True, ","),
                                          Funções.FSqlNumeric(lCtaConta(LdpCtaContaCbx.SelectedIndex), ",", True),
                                          Funções.FSqlNumeric(lMTR(0).Matricula, ",", True),
                                          Funções.FSqlNumeric(lMTR(0).Prefixo, ",", True),
                                          JalviRenFuncoes.FSqlStr(wpLogin, True, ","))

            wStatus = Funções.FTexto(JalviRenFuncoes.FSqlExecuteScalar(aLdpInsert(1)), 0)

            ' An empty status from the command counts as success; then the balance is refreshed,
            ' and the statement too if the grid is showing it.
            If JalviRenFuncoes.FSemErrosAlertas(wStatus, "") Then
                ExibeSaldoDoMotorista()
                If DvwLdp.Visible Then
                    If DvwLdp.Tag.ToString.StartsWith("Extrato") Then
                        ExibeExtratoDoMotorista()
                    End If
                End If
                If Not DvwDpt.Visible And LancamentoDeDebitosCreditosChk.Checked Then
                    LancamentoDeDebitosCreditosChk.Checked = False
                End If
                ' Unchecking then checking reruns the CheckedChanged handler, which clears the
                ' inputs for the next posting through a new HTR and today's date.
                LancamentoDeDebitosCreditosChk.Checked = False
                LancamentoDeDebitosCreditosChk.Checked = True
            End If
        Catch ex As Exception
            JalviRenFuncoes.FErro(ex, Me, "")
        End Try
    End Sub
End Class
