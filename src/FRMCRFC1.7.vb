Partial Public Class FRMCRFC1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the search lists (indexes: CampoCbx = aCampo, EmpresaCbx = company, FormaPagtoCbx =
    ''' CrfFormaPagto, SituacaoCbx = CrfSituacao with 7 for all), the permissions and settings the
    ''' handlers read, the query layout and the payment-form grid of the summary.
    ''' </summary>
    Private Sub FRMCRFC1_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            CampoCbx.DataSource = aCampo
            EmpresaCbx.DataSource = aEmpresa
            ' Formas de pagamento das corridas: as mesmas linhas de TB_OCR (tabela aFormaPagto) da consulta aDvwFormaPagto.
            Dim lFormaPagto = FSqlStringList("select OcrOcorrencia from TB_OCR where OcrTabela='aFormaPagto' order by convert(int, OcrChave)", "")
            ' Each combo gets its own array from ToArray; bound to one shared array, both would
            ' share a currency manager in the form's binding context and move their selections
            ' together.
            FormaPagtoCbx.DataSource = lFormaPagto.ToArray
            NovaFormaPagtoCbx.DataSource = lFormaPagto.ToArray
            ' Each entry's position matches the code before its dash, so SelectedIndex is the
            ' situation code; the last entry, 7, stands for every situation.
            SituacaoCbx.DataSource = New String() {"0-Em aberto", "1-Cancelada", "2-Finalizada", "3-Depositada", "4-Não faturar", "5-Faturada", "6-", "7-Todas"}
            SituacaoCbx.SelectedIndex = 7
            DataDePkr.Value = Today
            DataAtePkr.Value = Today

            ' The rights and settings below are read once, on load, into fields the handlers test,
            ' so a change made while the form is open takes effect only when it is opened again.
            PodeAlterarValorDeCorridas = FPermissaoPara("FRMCRFC1-Pode alterar valor de corridas")
            PodeAlterarValorDeCorridasDeConveniadasSemTransbordo = FPermissaoPara("FRMCRFC1-Pode alterar valor de corridas de conveniadas sem transbordo")
            PodeAlterarValorDeCorridasDeConveniadasJaDepositadas = FPermissaoPara("FRMCRFC1-Pode alterar valor de corridas de conveniadas já depositadas")
            PodeAlterarFormaDePagamento = FPermissaoPara("FRMCRFC1-Pode alterar forma de pagamento")
            PodeAlterarQruPrefixoContratoFormaDePagamento = FPermissaoPara("FRMCRFC1-Pode alterar QRU, prefixo, contrato e forma de pagamento")
            PodeDebitarCreditarDiferencasDeCorridasJaFaturadas = FPermissaoPara("FRMCRFC1-Pode debitar/creditar diferenças de corridas já faturadas")
            PodeCancelarCorridas = FPermissaoPara("FRMCRFC1-Pode cancelar corridas")
            PodeReativarCorridas = FPermissaoPara("FRMCRFC1-Pode reativar corridas")
            PodeAlterarValorDeCorridaAtendidaPorMotoristaProprio = FPermissaoPara("FRMCRFC1-Pode alterar valor de corrida atendida por motorista próprio")
            PodeAlterarFaturarNaoFaturar = FPermissaoPara("FRMCRFC1-Pode alterar faturar/não faturar")
            PodeAlterarValoresCorridasFaturar = FPermissaoPara("FRMCRFC1-Pode alterar valores de corridas a faturar")
            ReativarCorridasComoEletronicoDepositado = FBoolean(FOcrSelect("FRMCRFC1-Reativar corridas como eletrônico depositado"))
            IgualarVrCorridaVrQruOrigem = FBoolean(FOcrSelect("FRMCRFC1-Igualar valor da corrida ao valor da QRU"))
            ImportarSolicitante = FBoolean(FOcrSelect("FRMCRFC1-Importar solicitante"))
            ' The contract list is split at commas and kept as text, so entries are compared as
            ' strings, and a space after a comma stays part of the next entry.
            aContratosQuePermitemAlteracaoNoValorDasCorridas = FTexto(FOcrSelect("FRMCRFC1-Contratos que permitem alteração no valor das corridas"), 0).Split(",")
            ' Layout 1 shows date, voucher and QRU first; any other value keeps the QRU layout.
            wOrdemDasColunasNaConsulta = CShort(FInteiro(FOcrSelect("FRMCRFC1-Ordem das colunas na consulta")))
            ' Example: a setting of 1 takes aSelectQrus(1); a setting of 0, 2 or any other value
            ' takes aSelectQrus(0).
            SelectQrus = aSelectQrus(If(wOrdemDasColunasNaConsulta = 1, 1, 0))

            ' The summary's payment-form totals: a grid of its own over the rides list.
            DvwFormaPagto = New DataGridView With {.Name = "DvwFormaPagto", .Visible = False, .Location = DvwQrus.Location, .Size = DvwQrus.Size, .Anchor = DvwQrus.Anchor}
            ' The grid shows only once it is added to the form's controls; it starts hidden in
            ' DvwQrus's place, so the two can be swapped by visibility alone.
            Controls.Add(DvwFormaPagto)
            ' The grids, the ride details and the buttons that act on a ride stay hidden or off
            ' until a search gives them something to act on.
            DvwResumo.Visible = False
            DvwQrus.Visible = False
            DadosCorridaGbx.Visible = False
            ValoresQruBtn.Visible = False
            ValoresMotBtn.Visible = False
            ReativarCorridaBtn.Enabled = False
            QtaBtn.Enabled = False
            FDvwBotaoDireitoMouse(DvwResumo)
            FDvwBotaoDireitoMouse(DvwQrus)
            ' Enter runs the search and Esc closes the form.
            Me.AcceptButton = PesquisarBtn
            Me.CancelButton = SairBtn
            FFrmLoadWLS(Me, True, True)
        Catch ex As Exception
            ' An error stops the load at the failing step, so the steps after it don't run and the
            ' form opens with their defaults.
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub FRMCRFC1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close, including Esc through SairBtn, and pairs with the FFrmLoadWLS call
        ' on load.
        FFrmSaveWLS(Me, "")
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Close()
    End Sub

End Class
