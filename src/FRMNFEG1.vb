''' <summary>
''' The invoices of a period with their NF-e fields (NF, verification code, RPS sequence and
''' remittance), those still without NF or with one. Issuing the NF-e needs the request messages of
''' São Paulo's service, which nothing in the program holds, so the screen only queries.
''' </summary>
Public Class FRMNFEG1
    Dim wSelect As String = "select FtrEmpresa[emp], FtrFatura[fatura], FtrFaturamento[faturamento], FtrContrato[contrato], CldNome[cliente], FtrVrBruto[vr.bruto], FtrVrLiquido[vr.líquido],{0}" &
                            "       FtrNf[NF], FtrNfEmitidaEm[NF emitida em], FtrCodigoVerificacao[cód.verificação], FtrSequenciaRps[seq.RPS], FtrRemessaNf[remessa NF],{0}" &
                            "       FtrRemessaNfGeradaPor[remessa gerada por], FtrRemessaNfGeradaEm[remessa gerada em], FtrCancelamento[cancelamento] from TB_FTR{0}" &
                            "       left join TB_CLD on CldContrato=FtrContrato{0}" &
                            "       where @Empresa in (0, FtrEmpresa) and convert(date, FtrFaturamento) between @De and @Ate{0}" &
                            "         and (@Nf=0 or (@Nf=1 and isnull(FtrNf,0)=0) or (@Nf=2 and isnull(FtrNf,0)>0)){0}" &
                            "       order by FtrEmpresa, FtrFatura"

    Private Sub FRMNFEG1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FDvwBotaoDireitoMouse(Dvw)
            EmpresaCbx.DataSource = taEmpresa
            ' The position is the @Nf filter of the select.
            SituacaoCbx.DataSource = New String() {"Todas", "Sem NF", "Com NF"}
            SituacaoCbx.SelectedIndex = 1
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
            If AtePkr.Value.Date < DePkr.Value.Date Then
                FSemErrosAlertas("Data final anterior à data inicial", "")
            Else
                FDvwFillParametros(Dvw, String.Format(wSelect, vbCrLf), "Nenhuma fatura encontrada", "@Empresa", EmpresaCbx.SelectedIndex, "@De", DePkr.Value.Date, "@Ate", AtePkr.Value.Date, "@Nf", SituacaoCbx.SelectedIndex)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub


    Private Sub FRMNFEG1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Close()
    End Sub
End Class
