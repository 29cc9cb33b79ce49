''' <summary>
''' Rides and vouchers deposited and not yet invoiced, summed per contract as in FRMDPTI1's "Resumo
''' de corridas a faturar por contrato", and the rides of the contract double-clicked. Read-only.
''' </summary>
Public Class FRMCRFC2
    ''' <summary>
    ''' The filter of both selects; @Empresa and @Contrato at 0 take every company and contract.
    ''' </summary>
    Dim wWhereAfaturar As String = "isnull(CrfFatura,0)=0 and isnull(CrfVrCorrida,0.00)<>0.00 and CrfSituacao in (3, 4) and CrfData between @De and @Ate and @Empresa in (0, CldEmpresa) and @Contrato in (0, CrfContrato)"
    ''' <summary>
    ''' The inner query gives, per contract, the sum and count of matching rides along with the
    ''' client's company, name, closing and cut-off day. The outer query adds the client fee from
    ''' the TB_DMC row with DmcPrestador 0. Example: 10 rides worth 500.00 with a fee of 2.50 give
    ''' tx.corridas 25.00 and vr.total 525.00. Without such a row the fee is null, so tx.corridas
    ''' and vr.total are null too. {0} is the line break and {1} the filter.
    ''' </summary>
    Dim wSelectResumo As String = "select T.*, DmcTxCorridaCli[tx.p/corrida], DmcTxCorridaCli*Quant[tx.corridas], isnull(valor,0)+(DmcTxCorridaCli*Quant)[vr.total] from{0}" &
                                  "       (select sum(CrfVrCorrida)[valor], count(1)[quant], CldEmpresa[emp], CrfContrato[contrato], CldNome[cliente], CldFechamento[fechamento], CldDiaDeCorte[corte] from TB_CRF left join TB_CLD on CldContrato=CrfContrato{0}" &
                                  "               where {1}{0}" &
                                  "               group by CldEmpresa, CrfContrato, CldNome, CldFechamento, CldDiaDeCorte) as T{0}" &
                                  "       left join TB_DMC on DmcPrestador=0 and DmcContrato=contrato{0}" &
                                  "       order by contrato"
    ''' <summary>
    ''' It uses the same filter as the summary, so the rides listed add up to the summary row they
    ''' were opened from.
    ''' </summary>
    Dim wSelectCorridas As String = "select CrfData[data], CrfVoucher[voucher], CrfPrestador[prestador], CrfQru[qru], CrfPrefixo[prefixo], CrfMatricula[matrícula], CrfCc[cc], CrfVrCorrida[valor],{0}" &
                                    "       CrfDeposito[RD], CrfDtHrDeposito[depositada em] from TB_CRF left join TB_CLD on CldContrato=CrfContrato{0}" &
                                    "       where {1}{0}" &
                                    "       order by CrfData, CrfVoucher"
    ''' <summary>
    ''' These are the filters of the last search. ExibirCorridas reuses them instead of the
    ''' controls' current values, which may have changed since.
    ''' </summary>
    Dim wEmpresa, wContrato As Integer
    Dim wDe, wAte As Date

    Private Sub FRMCRFC2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FDvwBotaoDireitoMouse(DvwResumo)
            FDvwBotaoDireitoMouse(DvwCorridas)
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
            If AtePkr.Value.Date < DePkr.Value.Date Then
                FSemErrosAlertas("Data final anterior à data inicial", "")
                Exit Sub
            End If
            ' The filters are kept, so a later double-click lists the rides of this search.
            wEmpresa = EmpresaCbx.SelectedIndex
            ' The company goes in as the combo index, so index 0 takes every company; a contract
            ' of 0 takes every contract.
            wContrato = FInteiro(ContratoTxt.Text)
            wDe = DePkr.Value.Date
            wAte = AtePkr.Value.Date
            ' The ride grid is cleared first, so rides from an earlier search never sit beside a
            ' new summary.
            FDvwClear(DvwCorridas)
            If FDvwFillParametros(DvwResumo, String.Format(wSelectResumo, vbCrLf, wWhereAfaturar), "Nenhuma corrida encontrada", "@De", wDe, "@Ate", wAte, "@Empresa", wEmpresa, "@Contrato", wContrato) Then
                ' When the summary holds a single contract, its rides open at once with no
                ' double-click.
                If DvwResumo.RowCount = 1 Then ExibirCorridas(0)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub DvwResumo_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwResumo.CellDoubleClick
        Try
            ' A negative row index is the header, which has no contract.
            If e.RowIndex >= 0 Then ExibirCorridas(e.RowIndex)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub ExibirCorridas(wRow As Integer)
        FDvwFillParametros(DvwCorridas, String.Format(wSelectCorridas, vbCrLf, wWhereAfaturar), "", "@De", wDe, "@Ate", wAte, "@Empresa", wEmpresa, "@Contrato", CInt(FInteiro(DvwResumo("contrato", wRow).Value)))
    End Sub


    Private Sub FRMCRFC2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Close()
    End Sub
End Class
