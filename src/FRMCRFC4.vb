''' <summary>
''' Typing statistics: rides deposited (keyed in) per user in a period, from CrfUsuarioDep and
''' CrfDtHrDeposito, and the user's days on a double-click.
''' </summary>
Public Class FRMCRFC4
    ''' <summary>
    ''' Rides with no depositing user fold into one row with an empty name. Rides with no deposit
    ''' time compare as unknown in the between, so they never count. The user with the most rides
    ''' comes first.
    ''' </summary>
    Dim wSelectResumo As String = "select isnull(CrfUsuarioDep,'')[usuário], count(1)[corridas], sum(CrfVrCorrida)[valor] from TB_CRF{0}" &
                                  "       where convert(date, CrfDtHrDeposito) between @De and @Ate{0}" &
                                  "       group by isnull(CrfUsuarioDep,''){0}" &
                                  "       order by count(1) desc"
    Dim wSelectDias As String = "select convert(date, CrfDtHrDeposito)[data], count(1)[corridas], sum(CrfVrCorrida)[valor] from TB_CRF{0}" &
                                "       where isnull(CrfUsuarioDep,'')=@Usuario and convert(date, CrfDtHrDeposito) between @De and @Ate{0}" &
                                "       group by convert(date, CrfDtHrDeposito){0}" &
                                "       order by convert(date, CrfDtHrDeposito)"
    ''' <summary>
    ''' The period of the last search, which the double-click reuses.
    ''' </summary>
    Dim wDe, wAte As Date

    Private Sub FRMCRFC4_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FDvwBotaoDireitoMouse(DvwResumo)
            FDvwBotaoDireitoMouse(DvwDias)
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
            ' The period is kept, so a later double-click shows the days of this search.
            wDe = DePkr.Value.Date
            wAte = AtePkr.Value.Date
            ' Cleared so the days of a user from an earlier search don't stay under a new summary.
            FDvwClear(DvwDias)
            FDvwFillParametros(DvwResumo, String.Format(wSelectResumo, vbCrLf), "Nenhuma corrida digitada no período", "@De", wDe, "@Ate", wAte)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub DvwResumo_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwResumo.CellDoubleClick
        Try
            If e.RowIndex >= 0 Then
                ' The user comes from the clicked row and the period from the last search, not
                ' from the pickers. So after the dates change without a new search, the days still
                ' match the summary on screen.
                FDvwFillParametros(DvwDias, String.Format(wSelectDias, vbCrLf), "", "@Usuario", FTexto(DvwResumo("usuário", e.RowIndex).Value, 0), "@De", wDe, "@Ate", wAte)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub


    Private Sub FRMCRFC4_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Close()
    End Sub
End Class
