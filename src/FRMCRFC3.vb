''' <summary>
''' The rides already invoiced for one client contract (the menu names SENAC's), by invoice date,
''' with their count and total. Read-only; the grid's right-click menu copies or saves it.
''' </summary>
Public Class FRMCRFC3
    ''' <summary>
    ''' The inner join keeps only rides whose invoice has a TB_FTR row for the same billing company.
    ''' The period is tested on the invoice date cut to a day, so an invoice at 15:00 on the last
    ''' day still falls inside it.
    ''' </summary>
    Dim wSelect As String = "select CrfFatura[fatura], FtrFaturamento[faturamento], FtrVencimento[vencimento], CrfData[data], CrfVoucher[voucher], CrfMatricula[matrícula], CrfCc[cc],{0}" &
                            "       CrfOrigem[origem], CrfDestino[destino], CrfExtra1[extra 1], CrfExtra2[extra 2], CrfVrCorrida[valor] from TB_CRF{0}" &
                            "       inner join TB_FTR on FtrEmpresa=CrfEmpresaFtr and FtrFatura=CrfFatura{0}" &
                            "       where CrfContrato=@Contrato and CrfFatura>0 and convert(date, FtrFaturamento) between @De and @Ate{0}" &
                            "       order by CrfFatura, CrfData, CrfVoucher"

    Private Sub FRMCRFC3_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FDvwBotaoDireitoMouse(Dvw)
            DePkr.Value = FPkrDataDe(Today)
            AtePkr.Value = Today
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
            ' The total is cleared first, so a refused or empty search never shows the previous
            ' one.
            TotalTxt.Text = ""
            Dim wContrato As Integer = FInteiro(ContratoTxt.Text)
            If AtePkr.Value.Date < DePkr.Value.Date Then
                FSemErrosAlertas("Data final anterior à data inicial", "")
            ElseIf wContrato = 0 OrElse New CLD(wContrato).StatusLeitura <> 1 Then
                FSemErrosAlertas("Contrato inexistente", "")
            ElseIf FDvwFillParametros(Dvw, String.Format(wSelect, vbCrLf), "Nenhuma corrida faturada no período", "@Contrato", wContrato, "@De", DePkr.Value.Date, "@Ate", AtePkr.Value.Date) Then
                ' The total is the sum of the valor cells in the grid, shown with the row count.
                ' Example: rides of 20.00, 35.50 and 44.50 give 3 rides and 100.00 before
                ' FdecimalMask formats it.
                Dim wValor As Decimal = 0
                For Each wRow As DataGridViewRow In Dvw.Rows
                    wValor += Fdecimal(wRow.Cells("valor").Value)
                Next
                TotalTxt.Text = $"{Dvw.RowCount} corridas - {FdecimalMask(wValor, False, True, 0)}"
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub


    Private Sub FRMCRFC3_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Close()
    End Sub
End Class
