''' <summary>
''' Windows form that looks up invoices by client code and by issue, due and payment date ranges. It
''' shows a per-client summary grid, a per-invoice grid and a row of read-only totals boxes. The
''' search button builds one filter in wWhere from the controls and puts it into both SQL templates,
''' so the two grids always use the same criteria. After filling, the summary rows are summed into
''' the w* totals, average value per boleto is computed and cells are rounded. Each start date
''' picker drives its end picker through a ValueChanged handler.
''' </summary>
Public Class ConsultaFaturasFrm

	''' <summary>
	''' Receives the TryParse result for the client code; only the success of the parse is used.
	''' </summary>
	Private wCodigo As UInteger
	Private wWhere As String
	Private wClientes As UInteger
	Private wFaturas As UInteger
	Private wBoletos As UInteger
	''' <summary>
	''' Running totals over the summary rows, reset on every search before summing.
	''' </summary>
	Private wBruto, wLiquido, wMedia, wTxAdm, wIrrf, wIss, wMulta, wJuros As Double
	''' <summary>
	''' {0} takes wWhere; the média column is a 0.00 placeholder that PesquisarBtn_Click fills with
	''' bruto divided by boletos.
	''' </summary>
	Dim wSelectResumo As String = "use financeiro select contrato[cliente],count(1)[faturas],sum(QuantBoletos)[boletos],sum(valor)[bruto],sum(ValorLiquido)[líquido],0.00[média],sum(TaxaAdmim)[tx.adm],sum(IRRF)[IRRF],sum(ISS)[ISS],sum(Multa)[multa],sum(Juros)[juros] from fatura where {0} group by contrato order by contrato"
	Dim wSelectFaturas As String = "select contrato[cliente],cad[fatura],QuantBoletos[boletos],valor[bruto],ValorLiquido[líquido],0.00[média],TaxaAdmim[tx.adm],irrf[IRRF],iss[ISS],multa[multa],juros[juros] from fatura where {0} order by contrato,cad"
	Private Sub ConsultaFaturasFrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		Try
			EmissaoChk.Checked = True
			DaEmissaoPkr.Value = DaEmissaoPkr.Value.AddDays(-DoVencimentoPkr.Value.Day + 1)
			' Adding 1 minus the day moves a date to the 1st of its month (the 17th minus 16 days
			' is the 1st). Changing a start picker fires its ValueChanged handler, which also
			' moves the matching end picker.
			DoVencimentoPkr.Value = DoVencimentoPkr.Value.AddDays(-DoVencimentoPkr.Value.Day + 1)
			DoPagamentoPkr.Value = DoPagamentoPkr.Value.AddDays(-DoPagamentoPkr.Value.Day + 1)
			DvwResumo.Visible = False
			DvwFaturas.Visible = False
			MdiParent = My.Forms.MDIPrincipal
			Me.AcceptButton = PesquisarBtn
			Me.CancelButton = SairBtn
			Me.Show()
			Call FTxtGotFocus(Me.ClienteTxt, "")
			Call FTxtReadOnly(Me.FaturasTxt, True, False, True, True, True)
			Call FTxtReadOnly(Me.BoletosTxt, True, False, True, True, True)
			Call FTxtReadOnly(Me.BrutoTxt, True, False, True, True, True)
			Call FTxtReadOnly(Me.LiquidoTxt, True, False, True, True, True)
			Call FTxtReadOnly(Me.MediaTxt, True, False, True, True, True)
			Call FTxtReadOnly(Me.TxAdmTxt, True, False, True, True, True)
			Call FTxtReadOnly(Me.IrrfTxt, True, False, True, True, True)
			Call FTxtReadOnly(Me.IssTxt, True, False, True, True, True)
			Call FTxtReadOnly(Me.MultaTxt, True, False, True, True, True)
			Call FTxtReadOnly(Me.JurosTxt, True, False, True, True, True)
			Call FDvwBotaoDireitoMouse(DvwResumo)
			Call FDvwBotaoDireitoMouse(DvwFaturas)
			ClienteTxt.Focus()
		Catch ex As Exception
			Call FErro(ex, Me, "")
		End Try
	End Sub

	Private Sub EmissaoChk_CheckedChanged(sender As Object, e As EventArgs) Handles EmissaoChk.CheckedChanged
		DaEmissaoPkr.Enabled = EmissaoChk.Checked
		aEmissaoPkr.Enabled = EmissaoChk.Checked
	End Sub

	Private Sub DaEmissaoPkr_ValueChanged(sender As Object, e As EventArgs) Handles DaEmissaoPkr.ValueChanged
		' Adds days-in-month minus day to reach the month's last day: 10 Feb 2024 plus 29 minus 10
		' gives 29 Feb 2024.
		aEmissaoPkr.Value = DaEmissaoPkr.Value.AddDays(-DaEmissaoPkr.Value.Day + Date.DaysInMonth(DaEmissaoPkr.Value.Year, DaEmissaoPkr.Value.Month))
	End Sub

	Private Sub VencimentoChk_CheckedChanged(sender As Object, e As EventArgs) Handles VencimentoChk.CheckedChanged
		DoVencimentoPkr.Enabled = VencimentoChk.Checked
		AoVencimentoPkr.Enabled = VencimentoChk.Checked
	End Sub

	Private Sub DoVencimentoPkr_ValueChanged(sender As Object, e As EventArgs) Handles DoVencimentoPkr.ValueChanged
		AoVencimentoPkr.Value = DoVencimentoPkr.Value.AddDays(-DoVencimentoPkr.Value.Day + Date.DaysInMonth(DoVencimentoPkr.Value.Year, DoVencimentoPkr.Value.Month))
	End Sub

	Private Sub PagamentoChk_CheckedChanged(sender As Object, e As EventArgs) Handles PagamentoChk.CheckedChanged
		DoPagamentoPkr.Enabled = PagamentoChk.Checked
		AoPagamentoPkr.Enabled = PagamentoChk.Checked
	End Sub

	Private Sub DoPagamentoPkr_ValueChanged(sender As Object, e As EventArgs) Handles DoPagamentoPkr.ValueChanged
		AoPagamentoPkr.Value = DoPagamentoPkr.Value.AddDays(-DoPagamentoPkr.Value.Day + Date.DaysInMonth(DoPagamentoPkr.Value.Year, DoPagamentoPkr.Value.Month))
	End Sub

	Private Sub SoEmAbertoChk_CheckedChanged(sender As Object, e As EventArgs) Handles SoEmAbertoChk.CheckedChanged
		' The two checkboxes exclude each other. Clearing the other one fires its handler, which
		' does nothing because that box is then unchecked. Both may be left clear, and then no
		' paid/open filter is added.
		If SoEmAbertoChk.Checked Then
			SoPagosChk.Checked = False
		End If
	End Sub

	Private Sub SoPagosChk_CheckedChanged(sender As Object, e As EventArgs) Handles SoPagosChk.CheckedChanged
		If SoPagosChk.Checked Then
			SoEmAbertoChk.Checked = False
		End If
	End Sub

	Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
		Try
			DvwResumo.Visible = False
			DvwFaturas.Visible = False
			' The base filter drops invoices whose value and boleto count are both zero. Every
			' later criterion is appended with " and ".
			wWhere = "(Valor<>0 or QuantBoletos<>0)"
			' A blank code means all clients. Non-numeric text aborts the search with an error,
			' and so does a negative number or one too big for UInteger.
			If UInteger.TryParse(ClienteTxt.Text, wCodigo) Then
				wWhere &= String.Format(" and Contrato={0}", FSqlNumeric(ClienteTxt.Text, "", True))
			Else
				If ClienteTxt.Text <> "" Then
					MessageBox.Show("Código incorreto", wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Error)
					Return
				End If
			End If
			If VencimentoChk.Checked Then
				' The range is accepted when start equals end. BETWEEN includes both ends.
				If Not DoVencimentoPkr.Value > AoVencimentoPkr.Value Then
					wWhere &= String.Format(" and DtaV between {0} and {1}", FSqlDtHr(DoVencimentoPkr.Value, False, ""), FSqlDtHr(AoVencimentoPkr.Value, False, ""))
				Else
					MessageBox.Show("Vencimento final anterior ao inicial", wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Error)
					AoVencimentoPkr.Focus()
					Return
				End If
			End If
			If EmissaoChk.Checked Then
				If Not DaEmissaoPkr.Value > aEmissaoPkr.Value Then
					wWhere &= String.Format(" and Dta between {0} and {1}", FSqlDtHr(DaEmissaoPkr.Value, False, ""), FSqlDtHr(aEmissaoPkr.Value, False, ""))
				Else
					MessageBox.Show("Emissão final anterior à inicial", wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Error)
					aEmissaoPkr.Focus()
					Return
				End If
			End If
			If PagamentoChk.Checked Then
				If Not DoPagamentoPkr.Value > AoPagamentoPkr.Value Then
					wWhere &= String.Format(" and DtaB between {0} and {1}", FSqlDtHr(DoPagamentoPkr.Value, False, ""), FSqlDtHr(AoPagamentoPkr.Value, False, ""))
				Else
					MessageBox.Show("Pagamento final anterior ao inicial", wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Error)
					AoPagamentoPkr.Focus()
					Return
				End If
			End If
			' DtaB being null is what separates open invoices from paid ones.
			If SoEmAbertoChk.Checked Then
				wWhere &= " and DtaB is null"
			End If
			If SoPagosChk.Checked Then
				wWhere &= " and DtaB is not null"
			End If
			' When the summary fill reports failure, the search stops. The detail grid is not
			' filled and the totals boxes keep their previous text.
			If Not FDvwFill(DvwResumo, JalviRenSql.Connection, String.Format(wSelectResumo, wWhere), "Nenhuma fatura encontrada", True, False, True, "") Then
				Return
			End If
			DvwResumo.Tag = "Resumo.do.faturamento.por.cliente.xls"
			Call FDvwFill(DvwFaturas, JalviRenSql.Connection, String.Format(wSelectFaturas, wWhere), "Nenhuma fatura encontrada", True, False, True, "")
			DvwFaturas.Tag = "Relação.de.faturas.xls"

			' wClientes holds one count per grouped contract row.
			wClientes = CUInt(DvwResumo.RowCount)
			wFaturas = 0
			wBoletos = 0
			wBruto = 0
			wLiquido = 0
			wMedia = 0
			wTxAdm = 0
			wIrrf = 0
			wIss = 0
			wMulta = 0
			wJuros = 0
			For Each Column As DataGridViewColumn In DvwResumo.Columns
				Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
			Next
			' Totals are summed from the raw values before the Round calls below, so they are not
			' sums of the rounded cells.
			For x As Integer = 0 To DvwResumo.RowCount - 1
				wFaturas += Valor(DvwResumo, "faturas", x)
				wBoletos += Valor(DvwResumo, "boletos", x)
				wBruto += Valor(DvwResumo, "bruto", x)
				wLiquido += Valor(DvwResumo, "líquido", x)
				' Rows with no boletos keep the 0.00 placeholder. Example: bruto 1500 over 4
				' boletos gives 375.00.
				If Valor(DvwResumo, "boletos", x) > 0 Then
					Try
						DvwResumo.Item("média", x).Value = FRound(CDec(Valor(DvwResumo, "bruto", x) / Valor(DvwResumo, "boletos", x)), 2)
					Catch ex As Exception
						DvwResumo.Item("média", x).Value = 0
					End Try
					' Computed from the running totals, so it ends as total bruto over total
					' boletos up to the last row that had boletos.
					wMedia = CDbl(FRound(CDec(wBruto / wBoletos), 2))
				End If
				wTxAdm += Valor(DvwResumo, "tx.adm", x)
				wIrrf += Valor(DvwResumo, "IRRF", x)
				wIss += Valor(DvwResumo, "ISS", x)
				wMulta += Valor(DvwResumo, "multa", x)
				wJuros += Valor(DvwResumo, "juros", x)
				Round(DvwResumo, "bruto", x)
				Round(DvwResumo, "líquido", x)
				Round(DvwResumo, "tx.adm", x)
				Round(DvwResumo, "IRRF", x)
				Round(DvwResumo, "ISS", x)
				Round(DvwResumo, "multa", x)
				Round(DvwResumo, "juros", x)
			Next
			For x As Integer = 0 To DvwFaturas.RowCount - 1
				If Valor(DvwFaturas, "boletos", x) > 0 Then
					' Invoices without boletos keep the 0.00 placeholder.
					DvwFaturas.Item("média", x).Value = FRound(CDec(Valor(DvwFaturas, "bruto", x) / Valor(DvwFaturas, "boletos", x)), 2)
				End If
			Next
			' The pattern groups thousands and shows at least one digit, so zero prints as 0.
			FaturasTxt.Text = Format(wFaturas, "###,###,###,##0")
			BoletosTxt.Text = Format(wBoletos, "###,###,###,##0")
			BrutoTxt.Text = Format(wBruto, "###,###,##0.00")
			LiquidoTxt.Text = Format(wLiquido, "###,###,##0.00")
			MediaTxt.Text = Format(wMedia, "###,###,##0.00")
			TxAdmTxt.Text = Format(wTxAdm, "###,###,##0.00")
			IrrfTxt.Text = Format(wIrrf, "###,###,##0.00")
			IssTxt.Text = Format(wIss, "###,###,##0.00")
			MultaTxt.Text = Format(wMulta, "###,###,##0.00")
			JurosTxt.Text = Format(wJuros, "###,###,##0.00")
		Catch ex As Exception
			Call FErro(ex, Me, "")
		End Try
	End Sub

	''' <summary>
	''' Rounds one summary-grid cell to two decimals in place and leaves DBNull cells null.
	''' </summary>
	Private Sub Round(ByRef Dvw As DataGridView, Column As String, RowIndex As Integer)
		If Not IsDBNull(DvwResumo.Item(Column, RowIndex).Value) Then
			DvwResumo.Item(Column, RowIndex).Value = FRound(CDec(DvwResumo.Item(Column, RowIndex).Value), 2)
		End If
	End Sub

	Private Function Valor(ByRef Dvw As DataGridView, Column As String, RowIndex As Integer) As Object
		' DBNull becomes 0, so the sums and the boletos > 0 tests work on missing values.
		Return If(IsDBNull(Dvw.Item(Column, RowIndex).Value), 0, Dvw.Item(Column, RowIndex).Value)
	End Function

	Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
		Me.Close()
	End Sub
End Class
