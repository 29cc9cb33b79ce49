''' <summary>
''' Rides on invoices that no RD (deposit) holds yet: CrfFatura set and CrfDeposito empty, by invoice
''' date and company, with their count and total. Read-only.
''' </summary>
Public Class FRMCRFC5
    Dim wSelect As String = "select CrfEmpresaFtr[emp], CrfFatura[fatura], FtrFaturamento[faturamento], FtrPagamento[pagamento], CrfContrato[contrato], CrfData[data],{0}" &
                            "       CrfPrestador[prestador], CrfQru[qru], CrfPrefixo[prefixo], CrfVoucher[voucher], CrfSituacao[sit], CrfVrCorrida[valor] from TB_CRF{0}" &
                            "       inner join TB_FTR on FtrEmpresa=CrfEmpresaFtr and FtrFatura=CrfFatura{0}" &
                            "       where CrfFatura>0 and isnull(CrfDeposito,0)=0 and @Empresa in (0, CrfEmpresaFtr) and convert(date, FtrFaturamento) between @De and @Ate{0}" &
                            "       order by CrfEmpresaFtr, CrfFatura, CrfData"

    Private Sub FRMCRFC5_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FDvwBotaoDireitoMouse(Dvw)
            EmpresaCbx.DataSource = taEmpresa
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
            ' Cleared first, so a refused or empty search never shows the previous total.
            TotalTxt.Text = ""
            If AtePkr.Value.Date < DePkr.Value.Date Then
                FSemErrosAlertas("Data final anterior à data inicial", "")
            ElseIf FDvwFillParametros(Dvw, String.Format(wSelect, vbCrLf), "Nenhuma corrida encontrada", "@Empresa", EmpresaCbx.SelectedIndex, "@De", DePkr.Value.Date, "@Ate", AtePkr.Value.Date) Then
                ' The total is the sum of the valor cells over the grid rows, shown with their
                ' count.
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


    Private Sub FRMCRFC5_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Close()
    End Sub
End Class
