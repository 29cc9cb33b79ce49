''' <summary>
''' Discounts and fees per contract (TB_DMC): the contract's rules by start date, read through DMC, and
''' a new or changed rule for a start date. With the "FRMDMCI1-Início único" setting every rule
''' takes that start date, the one FRMDPTI1 applies to electronic rides.
''' </summary>
Public Class FRMDMCI1
    ''' <summary>
    ''' Lists every rule of the contract, for all providers, with each provider's newest start date
    ''' first.
    ''' </summary>
    Dim wSelect As String = "select DmcPrestador[prestador], DmcInicio[início], DmcDescVoucher[% desc.mot.voucher], DmcDescEletronico[% desc.mot.eletr.], DmcCliVoucher[% desc.cli.voucher],{0}" &
                            "       DmcCliEletronico[% desc.cli.eletr.], DmcTxCorridaMot[tx.corrida mot.], DmcTxCorridaCli[tx.corrida cli.], DmcContratoFaturar[contrato a faturar],{0}" &
                            "       DmcAlteradoPor[alterado por], DmcAlteradoEm[alterado em] from TB_DMC{0}" &
                            "       where DmcContrato=@Contrato{0}" &
                            "       order by DmcPrestador, DmcInicio desc"
    ''' <summary>
    ''' Writes one rule keyed by provider, contract and start date. A row with that key is updated;
    ''' otherwise a new row is inserted, so saving with a new start date adds a rule and keeps the
    ''' old ones. The change time comes from the server clock.
    ''' </summary>
    Dim wGravar As String = "if exists (select 1 from TB_DMC where DmcPrestador=@Prestador and DmcContrato=@Contrato and DmcInicio=@Inicio){0}" &
                            "    update TB_DMC set DmcDescVoucher=@DescVoucher, DmcDescEletronico=@DescEletronico, DmcCliVoucher=@CliVoucher, DmcCliEletronico=@CliEletronico,{0}" &
                            "                      DmcTxCorridaMot=@TxCorridaMot, DmcTxCorridaCli=@TxCorridaCli, DmcContratoFaturar=@ContratoFaturar, DmcAlteradoPor=@AlteradoPor, DmcAlteradoEm=SysDateTime(){0}" &
                            "           where DmcPrestador=@Prestador and DmcContrato=@Contrato and DmcInicio=@Inicio{0}" &
                            "else{0}" &
                            "    insert TB_DMC (DmcPrestador, DmcContrato, DmcInicio, DmcDescVoucher, DmcDescEletronico, DmcCliVoucher, DmcCliEletronico, DmcTxCorridaMot, DmcTxCorridaCli,{0}" &
                            "                   DmcContratoFaturar, DmcAlteradoPor, DmcAlteradoEm){0}" &
                            "           values (@Prestador, @Contrato, @Inicio, @DescVoucher, @DescEletronico, @CliVoucher, @CliEletronico, @TxCorridaMot, @TxCorridaCli,{0}" &
                            "                   @ContratoFaturar, @AlteradoPor, SysDateTime())"
    ''' <summary>
    ''' The contract of the last successful search. A value of 0 blocks saving, and each search
    ''' resets it first, so a failed search cannot leave the previous contract to be saved.
    ''' </summary>
    Dim wContrato As Integer
    ''' <summary>
    ''' The start date fixed by the setting. It stays at Nothing, the default date, when the setting
    ''' gives none, and then the picker stays free.
    ''' </summary>
    Dim wInicioUnico As Date

    Private Sub FRMDMCI1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FDvwBotaoDireitoMouse(Dvw)
            InicioPkr.Value = Today
            wInicioUnico = FData(FOcrSelect("FRMDMCI1-Início único"), True)
            ' With a fixed date the picker is locked, so every save writes that start date.
            If wInicioUnico <> Nothing Then
                InicioPkr.Value = wInicioUnico
                InicioPkr.Enabled = False
            End If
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
            Pesquisar()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub Pesquisar()
        ' Reset before the read, so a missing contract leaves nothing to save and no old rules on
        ' screen.
        wContrato = 0
        ClienteTxt.Text = ""
        FDvwClear(Dvw)
        Dim cCLD As New CLD(CInt(FInteiro(ContratoTxt.Text)))
        If cCLD.StatusLeitura <> 1 Then
            FSemErrosAlertas("Contrato inexistente", "")
            Exit Sub
        End If
        wContrato = cCLD.Contrato
        ClienteTxt.Text = cCLD.Nome
        ' The rule in force for this provider and contract, as DMC reads it, fills the fields.
        Dim cDMC As New DMC(CInt(FInteiro(PrestadorTxt.Text)), wContrato)
        ' When no rule reads, the fields keep whatever they held, whether typed or left from an
        ' earlier contract, and a save writes those values.
        If cDMC.StatusLeitura = 1 Then
            ' Only a free picker takes the rule's start date; a fixed one keeps its date.
            If wInicioUnico = Nothing Then InicioPkr.Value = cDMC.Inicio
            DescVoucherTxt.Text = cDMC.DescVoucher.ToString
            DescEletronicoTxt.Text = cDMC.DescEletronico.ToString
            CliVoucherTxt.Text = cDMC.CliVoucher.ToString
            CliEletronicoTxt.Text = cDMC.CliEletronico.ToString
            TxCorridaMotTxt.Text = cDMC.TxCorridaMot.ToString
            TxCorridaCliTxt.Text = cDMC.TxCorridaCli.ToString
            ContratoFaturarTxt.Text = cDMC.ContratoFaturar.ToString
        End If
        ' The grid lists every rule of the contract, not only the one shown in the fields.
        Using wCmd As New SqlClient.SqlCommand(String.Format(wSelect, vbCrLf), JalviRenSql.Connection)
            wCmd.Parameters.AddWithValue("@Contrato", wContrato)
            Dim wDta As New DataTable
            Using wAdp As New SqlClient.SqlDataAdapter(wCmd) : wAdp.Fill(wDta) : End Using
            Dvw.DataSource = wDta
            Dvw.Visible = True
            Dvw.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        End Using
    End Sub

    Private Sub GravarBtn_Click(sender As Object, e As EventArgs) Handles GravarBtn.Click
        Try
            ' A save needs a contract found by Pesquisar; a number typed in the box is not enough.
            If wContrato = 0 Then
                FSemErrosAlertas("Pesquise o contrato antes de gravar", "")
                Exit Sub
            End If
            Using wCmd As New SqlClient.SqlCommand(String.Format(wGravar, vbCrLf), JalviRenSql.Connection)
                With wCmd.Parameters
                    ' The provider and the contract to invoice are read from text through
                    ' FInteiro, and the rates through Fdecimal.
                    .AddWithValue("@Prestador", CInt(FInteiro(PrestadorTxt.Text)))
                    .AddWithValue("@Contrato", wContrato)
                    ' Only the date is used, so the key matches the stored start date whatever
                    ' time the picker holds.
                    .AddWithValue("@Inicio", InicioPkr.Value.Date)
                    .AddWithValue("@DescVoucher", Fdecimal(DescVoucherTxt.Text))
                    .AddWithValue("@DescEletronico", Fdecimal(DescEletronicoTxt.Text))
                    .AddWithValue("@CliVoucher", Fdecimal(CliVoucherTxt.Text))
                    .AddWithValue("@CliEletronico", Fdecimal(CliEletronicoTxt.Text))
                    .AddWithValue("@TxCorridaMot", Fdecimal(TxCorridaMotTxt.Text))
                    .AddWithValue("@TxCorridaCli", Fdecimal(TxCorridaCliTxt.Text))
                    .AddWithValue("@ContratoFaturar", CInt(FInteiro(ContratoFaturarTxt.Text)))
                    .AddWithValue("@AlteradoPor", wpLogin)
                End With
                wCmd.ExecuteNonQuery()
            End Using
            FMsg("Desconto gravado", MessageBoxIcon.Information)
            ' Re-runs the search to show the saved rule. It reads the contract again from
            ' ContratoTxt, so if the box was edited after the search, the refresh shows that
            ' contract while the save went to wContrato.
            Pesquisar()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub FRMDMCI1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Close()
    End Sub
End Class
