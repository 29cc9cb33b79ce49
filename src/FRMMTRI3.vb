' Validates and saves a motor unit's data on a form: bank account and PIX key checks, vehicle and
' permit checks, and building SQL field lists from screen controls. It also handles releasing a
' unit's prefix and entering debit/credit postings. The two validators collect messages in the
' shared wErros and wAlertas, hand them to FSemErrosAlertas, and keep its result in a form-level
' flag. FMontaInsertUpdate turns parallel arrays of field specs and controls into ordered
' "index║field║value" lines. The posting flow needs the checkbox handler first: it creates cHTR
' and wires the LostFocus check that the save button then relies on.
Imports System.Data.SqlClient
Imports System.Net
Partial Public Class FRMMTRI3
	Inherits Form

	Private Function FDadosDaContaCorretos() As Boolean
		' The result flag and both message buffers are reset so a previous call's messages never
		' leak into this one; each message ends with a {0} placeholder left for later formatting.
		DadosDaContaCorretos = False
		wAlertas = ""
		wErros = ""
		'
		If BancoCbx.SelectedIndex > 0 Then
			' A failure in the generic field check ends validation at once, before any account or
			' PIX rule runs.
			If Not FObjCorretos(aDadosDaConta, True) Then Return False
			'
			Dim wContaEhValida = ""   '...Retorno da função FContaValida
			'
			'...Verifica se unidade é titular
			If TitularCbx.SelectedIndex = 1 Then	'...É titular!
				' When the unit itself holds the account, the holder-type choice is forced back to
				' the first item so no separate holder type is saved.
				PessoaTitularCbx.SelectedIndex = 0
				If NomeTitularTxt.Text <> "" Then wErros += "Se unidade é titular da conta deixe o nome em branco{0}"
				If CpfCnpjTitularTxt.Text <> "" Then wErros += "Se unidade é titular da conta deixe o CPF/CNPJ do titular em branco{0}"
			Else	'...Não é titular!
				If PessoaTitularCbx.SelectedIndex = 0 Then wErros += "Indique o tipo de titular da conta PF ou PJ{0}"
				If NomeTitularTxt.Text.Length < 5 Then wErros += "Nome do titular da conta com menos de 5 caracteres{0}"
				If PessoaTitularCbx.SelectedIndex = 1 And Not FCpfValido(CpfCnpjTitularTxt.Text, True) Then wErros += "CPF do titular da conta com erro{0}"
				If PessoaTitularCbx.SelectedIndex = 2 And Not FCnpjValido(CpfCnpjTitularTxt.Text, True) Then wErros += "CNPJ do titular da conta com erro{0}"
				' The holder must be a third party, so the driver's own document is refused here.
				If CpfCnpjTitularTxt.Text = CpfCnpjTxt.Text Then wErros += "Não pode ser indicado o CPF/CNPJ do próprio motorista{0}"
			End If
			'
			'...Obtém o resultado da função de validação da conta
			wContaEhValida = ""
			'
			Dim wBanco As Integer = lBancoNumero(BancoCbx.SelectedIndex)
			' Splitting on "-" gives number and check digit; for "1234-5" the number comes from
			' "1234" and the digit is "5".
			Dim wAgencia = FSoAlgarismos(AgenciaTxt.Text.Split("-")(0))
			' A "-" is appended so index 1 always exists: "1234" becomes "1234-" and the check
			' digit is empty.
			Dim wAgenciaDv = (AgenciaTxt.Text & "-").Split("-")(1)
			Dim wConta = FSoAlgarismos(ContaTxt.Text.Split("-")(0))
			Dim wContaDv = (ContaTxt.Text & "-").Split("-")(1)
			Dim wTipoConta = TipoContaCbx.SelectedIndex
			' With no holder type chosen (unit is holder), the unit's own person type is used for
			' the check.
			Dim wTitular = If(PessoaTitularCbx.SelectedIndex = 0, PessoaCbx.SelectedIndex, PessoaTitularCbx.SelectedIndex)
			wContaEhValida = FContaValida(wBanco, wAgencia, wAgenciaDv, wConta, wContaDv, wTipoConta, wTitular)
			'
			'...Avisar se não for informado o DV ou se a conta for inválida, tratando Bco 237 que o DV é opcional!
			If wAgencia & If(wAgenciaDv = "", "", "-") & wAgenciaDv <> AgenciaTxt.Text Then
				wErros += "Agência/DV com erro{0}"
			End If
			' For bank 237 the agency digit may be left out unless BradescoObrigarDvAgencia
			' requires it.
			If wBanco = 237 And wAgenciaDv.Trim = "" And BradescoObrigarDvAgencia Then
				wErros += "Obrigatório informar DV da agência{0}"
			End If
			'
			'...Trata resultado da validação
			If wContaEhValida = "" Then
				' Only when FContaValida found nothing wrong is the account checked against the
				' company's own accounts in TB_CTA; a match returns the refusal text as the
				' scalar.
				wSelect = String.Format("select 'Conta não permitida por ser uma das contas da empresa'[status] from TB_CTA where {0}{1}{2}", $"CtaBcoCodigo={wBanco} and ", $"CtaAgencia={wAgencia} and ", $"CtaBcoConta={wConta}")
				wContaEhValida = FTexto(FSqlExecuteScalar(wSelect, JalviRenSql.Connection), 0)
			End If
			'
			wErros += wContaEhValida
			'
		Else
			' No bank chosen, so any typed agency or account is an error; the holder rules below
			' still apply.
			If AgenciaTxt.Text <> "" Or ContaTxt.Text <> "" Then wErros += "Banco (selecione){0}"
			'
			If TitularCbx.SelectedIndex = 1 Then	'...É titular!
				PessoaTitularCbx.SelectedIndex = 0
				If CpfCnpjTitularTxt.Text <> "" Then wErros += "Se unidade é titular da conta deixe o CPF/CNPJ do titular em branco{0}"
				If NomeTitularTxt.Text <> "" Then wErros += "Se unidade é titular da conta deixe o nome em branco{0}"
			ElseIf TitularCbx.SelectedIndex = 2 Then	'...Não é titular!
				If PessoaTitularCbx.SelectedIndex = 0 Then	'...Não selecionou tipo de titular
					wErros += "Indique o tipo de titular da conta PF ou PJ{0}"
				End If
				'
				If PessoaTitularCbx.SelectedIndex = 1 And Not FCpfValido(CpfCnpjTitularTxt.Text, True) Then wErros += "CPF do titular da conta com erro{0}"
				If PessoaTitularCbx.SelectedIndex = 2 And Not FCnpjValido(CpfCnpjTitularTxt.Text, True) Then wErros += "CNPJ do titular da conta com erro{0}"
				If CpfCnpjTitularTxt.Text = CpfCnpjTxt.Text Then wErros += "Não pode ser indicado o CPF/CNPJ do próprio motorista{0}"
				If NomeTitularTxt.Text.Length < 5 Then wErros += "Nome do titular da conta com menos de 5 caracteres{0}"
			Else
				' Holder data was filled in without saying whether the unit is the holder.
				If PessoaTitularCbx.SelectedIndex <> 0 Or CpfCnpjTitularTxt.Text <> "" Or NomeTitularTxt.Text <> "" Then wErros += "Informar se unidade é titular da conta{0}"
			End If
		End If
		'
		'...Avisar erro no PIX
		If TipoPixCbx.SelectedIndex = 0 Then
			' An empty key type is only an error when PIX is enabled or a key was typed.
			If UsarPixChk.Checked Or ChavePixTxt.Text <> "" Then wErros += "Informe o tipo de chave PIX{0}"
		Else
			' Val reads the leading number of the item text, so the key types are told apart by
			' codes 20 to 24.
			If Val(TipoPixCbx.SelectedItem) = 20 Then	'...Agência/Conta PIX
				If BancoCbx.SelectedIndex = 0 Then wErros += "Banco (selecione){0}"
			ElseIf Val(TipoPixCbx.SelectedItem) = 21 Then	'...Celular PIX
				' Eleven digits get the country prefix: "(11) 91234-5678" becomes
				' "+5511912345678", 14 characters.
				If FSoAlgarismos(ChavePixTxt.Text).Length = 11 Then ChavePixTxt.Text = $"+55{FSoAlgarismos(ChavePixTxt.Text)}"
				If ChavePixTxt.Text.Length <> 14 Then wErros += "Celular incorreto na chave PIX{0}"
				If ChavePixTxt.Text.Length = 14 Then
					' Characters 4 and 5 are the area code, compared as text, so "+5510..." is
					' refused.
					If Not ChavePixTxt.Text.StartsWith("+55") Or ChavePixTxt.Text.Substring(3, 2) < "11" Then wErros += "Celular incorreto na chave PIX{0}"
				End If
			ElseIf Val(TipoPixCbx.SelectedItem) = 22 Then	'...E-mail PIX
				ChavePixTxt.Text = ChavePixTxt.Text.ToLower
				If FEmailValido(ChavePixTxt.Text, True, False) Then
					If ChavePixTxt.Text.Length > 77 Then wErros += "E-mail com mais de 77 posições na chave PIX{0}"
				Else
					wErros += "E-mail incorreto na chave PIX{0}"
				End If
			ElseIf Val(TipoPixCbx.SelectedItem) = 23 Then	'...CPF/CNPJ PIX
				' The key is stored as digits only; 11 digits must pass as CPF or 14 as CNPJ, and
				' any other length fails.
				ChavePixTxt.Text = FSoAlgarismos(ChavePixTxt.Text)
				If Not {11, 14}.Contains(ChavePixTxt.Text.Length) Or (Not FCpfValido(ChavePixTxt.Text, True) And Not FCnpjValido(ChavePixTxt.Text, True)) Then
					wErros += "CPF/CNPJ incorreto na chave PIX{0}"
				End If
			ElseIf Val(TipoPixCbx.SelectedItem) = 24 Then	'...Chave aleatória PIX
				ChavePixTxt.Text = ChavePixTxt.Text.ToLower
				If Not FChavePixAleatoriaValida(ChavePixTxt.Text) Then
					wErros += "Chave PIX aleatória incorreta{0}"
				End If
			End If
		End If
		'
		DadosDaContaCorretos = FSemErrosAlertas(wErros, wAlertas)
		Return DadosDaContaCorretos
	End Function
	'
	Private Function FDadosDiversosCorretos() As Boolean
		' The specific checks run only after the generic field check passes; otherwise its False
		' is returned unchanged.
		DadosDiversosCorretos = FObjCorretos(aDadosDiversos, True)
		If DadosDiversosCorretos Then
			wAlertas = ""
			wErros = ""
			'
			wErros += If(AnoFabricacaoTxt.Text > AnoModeloTxt.Text, "Ano fabricação não pode ser posterior ao ano modelo{0}", "")
			'
			wErros += If(Val(AnoModeloTxt.Text) - Val(AnoFabricacaoTxt.Text) > 1, "Ano modelo incorreto{0}", "")
			'
			If AlvaraNomeTxt.Text & AlvaraTelefoneTxt.Text & AlvaraCelularTxt.Text <> "" Then
				wErros += If(AlvaraNomeTxt.Text.Length < 5, "Nome do proprietário do alvará com menos de 5 caracteres{0}", "")
				wErros += If(AlvaraTelefoneTxt.Text <> "" And AlvaraTelefoneTxt.Text.Length < 8, "Telefone do proprietário do alvará com menos de 8 caracteres{0}", "")
				wErros += If(AlvaraCelularTxt.Text <> "" And AlvaraCelularTxt.Text.Length < 8, "Celular do proprietário do alvará com menos de 8 caracteres{0}", "")
				wErros += If(AlvaraTelefoneTxt.Text & AlvaraCelularTxt.Text = "", "Informe o telefone ou o celular do proprietário do alvará{0}", "")
			End If
			'
			'...A WebAPI deve retornar o prefixo contido no webaatch ou o 1o disponível, conforme opção na JanelaOpções.
			'...Geralmente o prefixo aparece no formato PPP.BB|0|Prefixo. |OK|Liberado
			Dim wRetorno As String = FVerificarBarraPrefixo()
			' On "|ERRO" the third "|"-separated field holds the message to show.
			wErros += If(wRetorno.Contains("|ERRO"), wRetorno.Split("|")(2), "")	'...Pode retornar ERRO em MTR por ser de outra franquia
			'
			DadosDiversosCorretos = FSemErrosAlertas(wErros, wAlertas)
		End If
		Return DadosDiversosCorretos
	End Function
	''' <summary>
	''' Resets each combo to its first item and clears each text box, restoring default colors;
	''' other control types are left as they are.
	''' </summary>
	Public Sub FLimparDados(ByRef aObj() As Object)
		For Each wObj In aObj
			If TypeOf (wObj) Is ComboBox Then DirectCast(wObj, ComboBox).SelectedIndex = 0
			If TypeOf (wObj) Is TextBox Then
				DirectCast(wObj, TextBox).Text = ""
				DirectCast(wObj, TextBox).ForeColor = SystemColors.WindowText
				DirectCast(wObj, TextBox).BackColor = SystemColors.Window
			End If
		Next
	End Sub
	''' <summary>
	''' Each spec in aCampos(I)(J) pairs with the control in aObjetos(I)(J). Specs starting with
	''' "(*)" are skipped, "field║value" carries a ready SQL value, and "field,type" reads the
	''' control by type I, V, D or N. Any other spec or control type stops the build and returns
	''' what FSemErrosAlertas reports for the support message.
	''' </summary>
	Public Function FMontaInsertUpdate(ByRef lConteudos As List(Of String), ByRef SqlInsert As String, ByRef aCampos() As List(Of String), ByRef aObjetos() As Object) As Boolean
		' The list is cleared first, so only this call's fields are returned.
		lConteudos.Clear()
		'
		Dim wCampo = ""
		Dim wTipo As String
		Dim wConteudoPronto = ""	'...Texto pronto para ser inserido no INSERT/UPDATE. Ex.: 4+'12,34'+'AAA BBB'
		Dim wMsg = "Não foi possível realizar a atualização{0}{0}" &
					"Entre em contato com o suporte técnico"
		'
		'...Loop para cada aba da janela
		For I = 0 To aCampos.Count - 1	'...Tabela do SQL
			For J = 0 To aCampos(I).Count - 1	'...Campos da tabela
				If Not aCampos(I)(J).StartsWith("(*)") Then	'...Campos que não fazem parte do SQL são marcados com (*)
					If aCampos(I)(J).Contains("║") Or aCampos(I)(J).Contains(",") Then	'...Caracteres de separação
						If aCampos(I)(J).Contains("║") Then
							wCampo = aCampos(I)(J).Split("║")(0)
							wConteudoPronto = aCampos(I)(J).Split("║")(1)
						ElseIf aCampos(I)(J).Contains(",") Then
							wCampo = aCampos(I)(J).Split(",")(0)
							wTipo = aCampos(I)(J).Split(",")(1).ToUpper
							'
							'...Caracteres diferentes de separação não devem ser utilizados nos objetos!
							If aObjetos(I) IsNot Nothing Then
								If TypeOf (aObjetos(I)(J)) Is ComboBox Then
									If wTipo = "I" Then	'...Integer
										wConteudoPronto = FSqlNumeric(DirectCast(aObjetos(I)(J), ComboBox).SelectedIndex, ",", True)
									ElseIf wTipo = "V" Then	'...Varchar
										wConteudoPronto = FSqlStr(DirectCast(aObjetos(I)(J), ComboBox).SelectedItem, True, ",")
									Else
										Return FSemErrosAlertas(wMsg, "")
									End If
								ElseIf TypeOf (aObjetos(I)(J)) Is TextBox Then
									If wTipo = "D" Then	'...DateTime
										' A date rendered as '1/1/1' is written as NULL instead.
										wConteudoPronto = FSqlDtHr(DirectCast(aObjetos(I)(J), TextBox).Text, False, ",").Replace("'1/1/1'", "NULL")
									ElseIf wTipo = "I" Then	'...Integer (Só números)
										wConteudoPronto = FSqlNumeric(Val(FSoAlgarismos(DirectCast(aObjetos(I)(J), TextBox).Text)), ",", True)
									ElseIf wTipo = "V" Then	'...Varchar
										wConteudoPronto = FSqlStr(DirectCast(aObjetos(I)(J), TextBox).Text, True, ",")
									ElseIf wTipo = "N" Then	'...Numérico (ou Decimal, Float, Real...)
										' The "0" prefix makes an empty box give 0; "12,5" becomes
										' "012,5".
										wConteudoPronto = FSqlNumeric(CDec("0" & DirectCast(aObjetos(I)(J), TextBox).Text), ",", True)
									Else
										Return FSemErrosAlertas(wMsg, "")
									End If
								ElseIf TypeOf (aObjetos(I)(J)) Is CheckBox Then	'...CheckBox
									wConteudoPronto = FSqlNumeric(If(DirectCast(aObjetos(I)(J), CheckBox).Checked, 1, 0), ",", True)
								Else
									Return FSemErrosAlertas(wMsg, "")
								End If
							End If
						End If
						' The running count is zero-padded, so the third line reads
						' "00002║field║value" and lines keep their order when sorted as text.
						lConteudos.Add($"{lConteudos.Count.ToString.PadLeft(5, "0"c)}║{wCampo}║{wConteudoPronto}")
					Else
						Return FSemErrosAlertas(wMsg, "")
					End If
				End If
			Next
		Next
		Return True
	End Function
	Private Sub CobrarPeloPagarMeBtn_Click(sender As Object, e As EventArgs) Handles CobrarPeloPagarMeBtn.Click
		Try
			' Nothing is requested without a grid row and a selected row.
			If DvwBoletos.Rows.Count = 0 Then Exit Sub
			If DvwBoletos.SelectedRows.Count = 0 Then Exit Sub
			'
			wWebRequest = WebRequest.Create("https://api.pagar.me/1/payment_links")
			wWebRequest.Method = "POST"
			'
		Catch Ex As Exception
			FErro(Ex, Me, "")
		End Try
	End Sub
	Private Sub LiberarPrefixoBtn_Click(sender As Object, e As EventArgs) Handles LiberarPrefixoBtn.Click
		' The prefix is cleared and kept in MtrExPrefixo only for rows whose situation is 3; other
		' rows are left unchanged.
		Dim wSql = "update TB_MTR set MtrPrefixo=NULL, MtrExPrefixo=@Prefixo where MtrPrefixo=@Prefixo and MtrSituacao=3"
		'
		Try
			' Whole days since shutdown; 0, 1 and up to 60 get a notice, and anything older gets
			' none.
			Dim wDiasDesligado As Integer = CInt((Today.Date - lMTR(0).Desligamento).TotalDays)
			'
			If wDiasDesligado = 0 Then
				FSemErrosAlertas("Esta unidade foi desligada HOJE", "")
			ElseIf wDiasDesligado = 1 Then
				FSemErrosAlertas("Esta unidade foi desligada ONTEM", "")
			ElseIf wDiasDesligado <= 60 Then
				FSemErrosAlertas($"Esta unidade foi desligada há {wDiasDesligado} dias", "")
			End If
			' Button2 makes "No" the default, so pressing Enter doesn't release the prefix.
			If FYesNo("Confirma a liberação do prefixo?", MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
				Using wCmd As New SqlCommand(wSql, JalviRenSql.Connection)
					wCmd.Parameters.AddWithValue("@Prefixo", lMTR(0).Prefixo)
					wCmd.ExecuteNonQuery()
				End Using
				FMsg("Prefixo liberado", MessageBoxIcon.Warning)
				' The form is reloaded so it reflects the cleared prefix.
				Inicializar()
			End If
		Catch Ex As Exception
			FErro(Ex, Me, "")
		End Try
	End Sub
	Private Sub LancamentoDeDebitosCreditosChk_CheckedChanged(sender As Object, e As EventArgs) Handles LancamentoDeDebitosCreditosChk.CheckedChanged
		Try
			' Posting needs a loaded unit that was found.
			If lMTR.Count = 0 Then Exit Sub
			If lMTR(0).StatusLeitura = EStatusLeitura.NaoEncontrado Then Exit Sub
			If LancamentoDeDebitosCreditosChk.Checked Then
				Tbc.SelectedIndex = 4
				' A fresh cHTR is created for each entry session; the LostFocus check replaces it
				' as codes are typed.
				cHTR = New HTR
				FTxtReadOnly({LdpHistoricoTxt, LdpDescricaoTxt, LdpDataTxt, LdpValorTxt}, False, True, True, True, True)
				FTxtReadOnly({CtaNomeTxt}, True, True, True, True, True)
				' Removing before adding keeps one handler attached however often the box is
				' checked.
				RemoveHandler LdpHistoricoTxt.LostFocus, AddressOf FLdpHistoricoValido
				AddHandler LdpHistoricoTxt.LostFocus, AddressOf FLdpHistoricoValido
				FTxtGotFocus(LdpHistoricoTxt, "Histórico,I,1,9999")
				FTxtGotFocus(LdpDescricaoTxt, "Descrição,T,2,100")
				FTxtGotFocus(LdpDataTxt, $"Data,D,O,{PrazoLancamentos},0")
				FTxtGotFocus(LdpValorTxt, "Valor,N,4,2,,TRUE")
				'
				LdpDataTxt.Text = Now.Date.ToShortDateString
				LdpGravarBtn.Enabled = True
				LdpGbx.Visible = True
				DvwLdp.Visible = False
				Me.AcceptButton = LdpGravarBtn
			Else
				LdpGbx.Visible = False
				DvwLdp.Visible = DvwLdp.Rows.Count > 0
				Me.AcceptButton = Nothing
			End If
		Catch Ex As Exception
			FErro(Ex, Me, "")
		End Try
	End Sub
	Private Sub FLdpHistoricoValido(sender As Object, e As System.EventArgs)
		Dim wHistoricoEhValido As Boolean
		'
		cHTR = New HTR(If(UInteger.TryParse(LdpHistoricoTxt.Text, cHTR.Historico), cHTR.Historico, 0))
		' The pipe-delimited list is matched with both delimiters, so code 12 matches "|12|" but
		' not "|120|".
		wHistoricoEhValido = wHistoricosDeDebitosCreditos.Contains($"|{cHTR.Historico}|")
		LdpDescricaoTxt.Text = cHTR.Nome
		' Only the part of Tag before the first "|" is kept, so repeated checks replace the status
		' marker instead of stacking it.
		LdpHistoricoTxt.Tag = LdpHistoricoTxt.Tag.ToString.Split("|")(0) + If(wHistoricoEhValido, "|OK", "|ERRO")
	End Sub
	Private Sub LdpCtaContaCbx_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles LdpCtaContaCbx.SelectedIndexChanged
		CtaNomeTxt.Text = lCtaNome(LdpCtaContaCbx.SelectedIndex)
	End Sub
	Private Sub LdpGravarBtn_Click(sender As Object, e As System.EventArgs) Handles LdpGravarBtn.Click
		Try
			If Not FTxtCorretos({LdpHistoricoTxt, LdpDescricaoTxt, LdpDataTxt, LdpValorTxt}, True) Then Exit Sub
			' The description must keep the history name as its start; extra text may only be
			' added after it.
			If Not LdpDescricaoTxt.Text.StartsWith(cHTR.Nome) Then
				FMsg("O início da descrição não pode ser alterado.{0}Para informação adicional acrescente no final", MessageBoxIcon.Exclamation)
				Exit Sub
			End If
			If LdpCtaContaCbx.SelectedIndex = 0 Then
				FMsg("Selecione uma conta", MessageBoxIcon.Exclamation)
				Exit Sub
			End If
			'
			aLdpInsert(1) =
				String.Format(aLdpInsert(0), vbCrLf,
							  FSqlData(LdpDataTxt.Text, ","),
							  FSqlNumeric(CDec(LdpValorTxt.Text), ",", True),
							  FSqlNumeric(LdpHistoricoTxt.Text, ",", True),
							  FSqlStr(LdpDescricaoTxt.Text, True, ","),
							  FSqlNumeric(lCtaConta(LdpCtaContaCbx.SelectedIndex), ",", True),
							  FSqlNumeric(lMTR(0).Matricula, ",", True),
							  FSqlNumeric(lMTR(0).Prefixo, ",", True),
							  FSqlStr(wpLogin, True, ","))
			'
			wStatus = FTexto(FSqlExecuteScalar(aLdpInsert(1)), 0)
			'
			If FSemErrosAlertas(wStatus, "") Then
				ExibeSaldoDoMotorista()
				If DvwLdp.Visible Then
					' The statement is refreshed only when the grid is showing it.
					If DvwLdp.Tag.ToString.StartsWith("Extrato") Then ExibeExtratoDoMotorista()
				End If
				If Not DvwDpt.Visible And LancamentoDeDebitosCreditosChk.Checked Then LancamentoDeDebitosCreditosChk.Checked = False
				' Turning the box off and on runs the handler twice, closing and reopening the
				' entry panel with a fresh cHTR and today's date for the next posting.
				LancamentoDeDebitosCreditosChk.Checked = False
				LancamentoDeDebitosCreditosChk.Checked = True
			End If
		Catch Ex As Exception
			FErro(Ex, Me, "")
		End Try
	End Sub
End Class
