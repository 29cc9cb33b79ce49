''' <summary>
''' An invoice's retentions, deductions and additions (TB_DFT lines by history). A line is written,
''' or removed with value 0, only while the invoice is open, and FTR.FFtrVerificarTributos then
''' rewrites the invoice's fixed lines (fees, taxes and discounts) and its FtrTributosOk.
''' </summary>
Public Class FRMFTRV1
    ''' <summary>
    ''' Placeholder 0 becomes a line break; company and invoice are passed as parameters.
    ''' </summary>
    Dim wSelect As String = "select DftHistorico[histórico], HtrNome[nome], DftDescricao[descrição], DftValor[valor], DftAlteradoPor[alterado por], DftAlteradoEm[alterado em] from TB_DFT{0}" &
                            "       left join TB_HTR on HtrHistorico=DftHistorico{0}" &
                            "       where DftEmpresa=@Empresa and DftFatura=@Fatura{0}" &
                            "       order by DftHistorico"
    ''' <summary>The line is kept by dbo.JalviRenDftUpdate, as FTR.FFtrVerificarTributos keeps its lines (value 0 removes it).</summary>
    Dim wGravar As String = "declare @Status int{0}exec @Status=dbo.JalviRenDftUpdate @Empresa, @Fatura, @Historico, @Descricao, @Valor, @AlteradoPor{0}select @Status"
    ''' <summary>
    ''' Remains empty until PesquisarBtn replaces it; the guards in GravarBtn and RecalcularBtn rely
    ''' on its StatusLeitura.
    ''' </summary>
    Dim cFTR As New FTR

    Private Sub FRMFTRV1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FDvwBotaoDireitoMouse(Dvw)
            ' The list index doubles as the company number that PesquisarBtn passes to FTR.
            EmpresaCbx.DataSource = taEmpresa
            MdiParent = MDIPrincipal
            AcceptButton = PesquisarBtn
            CancelButton = SairBtn
            FFrmLoadWLS(Me, True, True)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
        Try
            ' Company "Todas" (0) takes the invoice number in any company.
            cFTR = New FTR(EmpresaCbx.SelectedIndex, CInt(FInteiro(FaturaTxt.Text)))
            Exibir()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub Exibir()
        FaturaDadosTxt.Text = ""
        FDvwClear(Dvw)
        ' An invoice not found leaves the data box and grid empty.
        If cFTR.StatusLeitura <> 1 Then
            FSemErrosAlertas("Fatura inexistente", "")
            Exit Sub
        End If
        ' The invoice is read again so its totals and paid state reflect what GravarBtn and
        ' FFtrVerificarTributos have just written, under the company actually found.
        cFTR = New FTR(cFTR.Empresa, cFTR.Fatura)
        ' Any nonzero VrPagamento counts as paid, which is also what blocks writing in GravarBtn.
        FaturaDadosTxt.Text = $"Empresa {cFTR.Empresa}   fatura {cFTR.Fatura}   contrato {cFTR.Contrato}   bruto {FdecimalMask(cFTR.VrBruto, False, True, 0)}   líquido {FdecimalMask(cFTR.VrLiquido, False, True, 0)}   {If(cFTR.VrPagamento <> 0, "paga", "em aberto")}"
        Using wCmd As New SqlClient.SqlCommand(String.Format(wSelect, vbCrLf), JalviRenSql.Connection)
            wCmd.Parameters.AddWithValue("@Empresa", cFTR.Empresa)
            wCmd.Parameters.AddWithValue("@Fatura", cFTR.Fatura)
            Dim wDta As New DataTable
            Using wAdp As New SqlClient.SqlDataAdapter(wCmd) : wAdp.Fill(wDta) : End Using
            Dvw.DataSource = wDta
            Dvw.Visible = True
            Dvw.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        End Using
    End Sub

    Private Sub Dvw_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles Dvw.CellClick
        Try
            If e.RowIndex >= 0 Then
                ' The line is read again from the database by its history, rather than copied from
                ' the grid cells.
                Dim cDFT As New DFT(cFTR.Empresa, cFTR.Fatura, CShort(FInteiro(Dvw("histórico", e.RowIndex).Value)))
                HistoricoTxt.Text = cDFT.Historico.ToString
                ValorTxt.Text = cDFT.Valor.ToString
                DescricaoTxt.Text = cDFT.Descricao
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub GravarBtn_Click(sender As Object, e As EventArgs) Handles GravarBtn.Click
        Try
            Dim wHistorico As Integer = FInteiro(HistoricoTxt.Text)
            ' The order of checks matters: an invoice must have been searched, be unpaid, and the
            ' history must exist.
            If cFTR.StatusLeitura <> 1 Then
                FSemErrosAlertas("Pesquise a fatura antes de gravar", "")
            ElseIf cFTR.VrPagamento <> 0 Then
                FSemErrosAlertas("Fatura não está em aberto", "")
            ElseIf New HTR(wHistorico).StatusLeitura <> 1 Then
                FSemErrosAlertas("Histórico inexistente", "")
            Else
                Using wCmd As New SqlClient.SqlCommand(String.Format(wGravar, vbCrLf), JalviRenSql.Connection)
                    With wCmd.Parameters
                        .AddWithValue("@Empresa", cFTR.Empresa)
                        .AddWithValue("@Fatura", cFTR.Fatura)
                        .AddWithValue("@Historico", wHistorico)
                        ' Fdecimal turns the typed text into the value; 0 makes the procedure
                        ' remove the line.
                        .AddWithValue("@Valor", Fdecimal(ValorTxt.Text))
                        .AddWithValue("@Descricao", DescricaoTxt.Text)
                        .AddWithValue("@AlteradoPor", wpLogin)
                    End With
                    ' A negative status ends the click without recalculating the taxes.
                    If FInteiro(wCmd.ExecuteScalar()) < 0 Then FSemErrosAlertas("Não foi possível gravar", "") : Exit Sub
                End Using
                ' After every successful write, the fixed lines are rebuilt and the grid is
                ' refreshed.
                VerificarTributos()
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub RecalcularBtn_Click(sender As Object, e As EventArgs) Handles RecalcularBtn.Click
        Try
            If cFTR.StatusLeitura <> 1 Then
                FSemErrosAlertas("Pesquise a fatura antes de recalcular", "")
            Else
                VerificarTributos()
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub VerificarTributos()
        ' A non-empty status is only shown as a warning; Exibir still refreshes the display.
        Dim wStatus As String = FTR.FFtrVerificarTributos(cFTR.Empresa, cFTR.Fatura, wpLogin)
        If wStatus <> "" Then FMsg(wStatus, MessageBoxIcon.Exclamation)
        Exibir()
    End Sub

    Private Sub FRMFTRV1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Close()
    End Sub
End Class
