' Prepares the "Classificar lançamentos" form and looks up a company's latest closing number. The
' Load handler stacks grids into shared slots, reads permission flags and stored settings into
' form fields, and builds the company/work combo list from TB_PFJ. It also sets default date
' ranges, and leaves action and report buttons disabled or hidden as flagged. FUltimoFechamento
' queries TB_LDP for one company. Both methods write the shared wSelect field, so each call
' overwrites the query text left by the other.
Partial Public Class FRMLDPI4
    Inherits System.Windows.Forms.Form

#Region "Declarações"
#End Region

#Region "Form"
    Private Sub FRMLDPI4_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FDvwBotaoDireitoMouse({DvwContas, DvwGrupos, DvwFavorecido, DvwSintetico, DvwLancamentos, DvwAnalitico, DvwExtrato})
            ' The favorecido grid takes the groups grid's location and size, and the three grids
            ' after it take the lancamentos grid's, so each set shares one screen area.
            FDvwLocationSize(DvwFavorecido, DvwGrupos.Location, DvwGrupos.Size)
            FDvwLocationSize(DvwSintetico, DvwLancamentos.Location, DvwLancamentos.Size)
            FDvwLocationSize(DvwAnalitico, DvwLancamentos.Location, DvwLancamentos.Size)
            FDvwLocationSize(DvwExtrato, DvwLancamentos.Location, DvwLancamentos.Size)
            FTxtReadOnly({StatusTxt}, True, False, True, True, True)

            Text = $"{Name} - Classificar lançamentos"
            AcceptButton = PesquisarBtn 'Passando a propriedade AcceptButton do form para o conhecido PesquisarBtn o evento click do botão é acionado toda vez que ENTER é pressionado
            CancelButton = SairBtn
            EmpresasRdb.Checked = True
            ClassificarRdb.Checked = True

            FTxtGotFocus(FavorecidoTxt, "Favorecido,TA,0,100")
            FFrmLoadWLS(Me, True, True)

            PodeAlterarClassificacao = FPermissaoPara("FRMLDPI4-Pode alterar classificação")
            PodeAlterarDescricao = FPermissaoPara("FRMLDPI4-Pode alterar descrição")
            PodeExcluirAdm = FPermissaoPara("FRMLDPI4-Pode excluir adm")
            PodeExcluirLancamentos = FPermissaoPara("FRMLDPI4-Pode excluir lançamentos")
            PodeFecharMesParcial = FPermissaoPara("FRMLDPI4-pode fechar mês parcial")
            PodeIncluirExcluirLancamentosDoFechamento = FPermissaoPara("FRMLDPI4-Pode incluir/excluir lançamentos do fechamento")
            PodeRealizarFechamento = FPermissaoPara("FRMLDPI4-Pode realizar fechamento")

            ExcluirLancamentoBtn.Enabled = False
            IncluirNoFechamentoBtn.Enabled = False
            RetirarDoFechamentoBtn.Enabled = False

            wHistoricosNaoClassificar = FTexto(FOcrSelect("FRMLDPI4-Históricos que não devem ser classificados"), 0)

            wEmpresasOrderBy = FStringDefault(FTexto(FOcrSelect("FRMLDPI4-ordernar Empresas por"), 0), "isnull(PfjNomeFantasia, PfjNome)")
            wSelect = $"select convert(varchar(9), PfjCadastro)+'[!]'+isnull(PfjNomeFantasia, PfjNome)+'[!]'+PfjDiversos from TB_PFJ where PfjDiversos like '%|C|%' order by {wEmpresasOrderBy}"
            lEmpresas = FSqlSelectListString(wSelect, "Empresas / Obras")
            wWhereContasMarcadasCom = FTexto(FOcrSelectParametroDoUsuario("FRMLDPI1-Lançamentos somente em Contas marcadas com"), 0)
            ' Single quotes are doubled so the setting cannot break the SQL literal; the account
            ' list is only loaded when the setting is non-empty.
            If wWhereContasMarcadasCom <> "" Then lContasMarcadasCom = FSqlSelectListInteger($"select CfjContaId from TB_CFJ where CfjDiversos like '%|{wWhereContasMarcadasCom.Replace("'", "''")}|%' order by CfjContaId", False)
            ' Entries from index 1 onward are rewritten in place, and their numeric codes are
            ' collected into lEmpresa in the same order.
            For x = 1 To lEmpresas.Count - 1
                aNrFechamento = lEmpresas.Item(x).Replace("[!]", "║").Split("║")
                ' "###000" pads the code to at least three digits, so code 7 with name "Obra X"
                ' becomes "007-Obra X".
                lEmpresas.Item(x) = $"{Format(Val(aNrFechamento(0)), "###000")}-{aNrFechamento(1)}"
                If aNrFechamento(2).Contains("|A|") Then lEmpresas(x) &= " [A]"
                ' For PfjDiversos "|C|TA|X12|", replacing "|TA|" gives "|C║X12|", the part after ║
                ' is "X12|", and cutting at "|" leaves "X12", so " [TA] X12" is appended.
                If aNrFechamento(2).Contains("|TA|") Then lEmpresas(x) &= " [TA] " & aNrFechamento(2).Replace("|TA|", "║").Split("║")(1).Split("|")(0)
                lEmpresa.Add(Val(aNrFechamento(0)))
            Next
            EmpresasCbx.DataSource = lEmpresas

            ' Today minus 90 days is passed as the fallback start date.
            wDataDe = FStringDefault(FOcrSelect("FRMLDPI4-empresas/obras a serem classificadas a partir de"), Now.Date.AddDays(-90))
            ImpressaoPersonalizada = FBoolean(FOcrSelect("FRMLDPI4-impressão personalizada"))

            wWhereEmpresasMarcadasCom = FOcrSelectParametroDoUsuario("FRMLDPI1-Lançamentos somente em empresas marcadas com")
            ' Turns the raw mark into a ready-made SQL condition on the E alias, with quotes
            ' doubled.
            If wWhereEmpresasMarcadasCom <> "" Then wWhereEmpresasMarcadasCom = $" and E.PfjDiversos like '%|{wWhereEmpresasMarcadasCom.Replace("'", "''")}|%'"

            FechamentoBtn.Enabled = PodeRealizarFechamento
            ' Subtracting Day-1 gives the first day of the current month, so the 17th becomes the
            ' 1st.
            DataDePkr.Value = Now.Date.AddDays(-Now.Date.Day + 1)
            ' In the first five days the range starts a month earlier, so on 3 March it starts on
            ' 1 February.
            If Now.Date.Day <= 5 Then DataDePkr.Value = DataDePkr.Value.Date.AddMonths(-1)
            DataAtePkr.Value = Now.Date
            If Now.Date.Day <= 5 Then
                ' Subtracting the picker's own day moves it to the last day of the previous month.
                FecharPkr.Value = FecharPkr.Value.AddDays(-FecharPkr.Value.Day)
            End If
            wGRP.Tipo = FInteiro(FOcrSelect("FRMLDPI4-tipo a ser considerado"))

            ImportarBtn.Visible = Master
            SinteticoBtn.Enabled = False
            AnaliticoBtn.Enabled = False
            ExtratoBtn.Enabled = False
            ImprimirBtn.Enabled = False
            DetalharSomenteUltimoFechamentoChk.Checked = True
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
#End Region

#Region "Fechamento"
    Private Function FUltimoFechamento(wEmpresa As Integer) As Integer
        ' Ordering by LdpNrFechamento descending with top 1 yields the highest closing number
        ' stored for that company.
        wSelect = $"select top 1 LdpNrFechamento from TB_LDP where LdpEmpresa={wEmpresa} order by LdpNrFechamento desc"
        Return FInteiro(FSqlExecuteScalar(wSelect))
    End Function

#End Region
End Class
