' Searches client contracts by contract number, CPF/CNPJ or free text, and fills a grid with the
' matches. When exactly one contract matches, it loads that record into the form for editing. When
' a search by contract number finds nothing and the user may add clients, it sets the form up for
' a new contract with default values. Pesquisar builds the SQL from the search text and the
' ExibirCbx filter, then hands a single match to PreencherCampos, which fills the controls and
' then the billing and bank-account sections. Form-level fields such as wContrato, wCobrancaDe,
' cCldCobranca and CldAtual carry state from the search to the handler that changes the billing
' contract.
Imports System.Data.SqlClient

Partial Public Class FRMCLDI1
    Inherits System.Windows.Forms.Form

#Region "CD - Consultar Descontos"
    ''' <summary>
    ''' Picks the search mode from ContratoTxt: 0 for a contract number, 1 for a CPF/CNPJ, 2 for
    ''' name text. The result decides whether the form opens a new contract, loads a single contract
    ''' or shows the grid.
    ''' </summary>
    Private Sub Pesquisar()
        Dim wDefaultWhere As String = "where CldSituacao in (1, 2)"
        Try
            ' Clears the previous search so that wContrato is non-zero only for a search by
            ' contract number.
            wContrato = 0 : wCpfCnpj = 0 : wNome = ""
            Call FTxtReadOnly({EnderecoTxt, NumeroTxt, ComplTxt, BairroTxt, CidadeTxt, EstadoTxt, CepTxt}, False, False, False)
            If UInt64.TryParse(ContratoTxt.Text, wCpfCnpj) Then
                ' Numbers up to 999999 are taken as contract numbers and longer ones as CPF/CNPJ,
                ' e.g. "1234" searches contract 1234 and "12345678901" searches that CPF.
                If wCpfCnpj <= 999999 Then
                    iPesquisarPor = 0
                    wContrato = wCpfCnpj
                    wWhere = $"where CldContrato={wContrato}" : wOrderBy = "" : wErro = ""
                Else
                    iPesquisarPor = 1
                    wWhere = $"where CldCpfCnpj={wCpfCnpj}" : wOrderBy = "" : wErro = "CPF/CNPJ inexistente"
                End If
            Else
                iPesquisarPor = 2
                wNome = FTrim(ContratoTxt.Text)
                If wNome = "" And Gestor Then
                    If FYesNo("Exibir também ex-clientes?", MessageBoxDefaultButton.Button2) = vbYes Then wDefaultWhere = ""
                End If
                ' Spaces become % wildcards, so "joao sp" becomes '%joao%sp%' and matches those
                ' words in that order across fantasy name, name, city and state. Isnull keeps a
                ' null fantasy name from nulling the whole concatenation. Empty text falls back to
                ' wDefaultWhere.
                wWhere = If(wNome <> "", $"where Isnull(CldNomeFantasia+' ','')+CldNome+' '+CldCidade+' '+CldEstado like {FSqlStr($"%{wNome.Replace(" ", "%")}%", False, "")}", wDefaultWhere) : wOrderBy = "order by CldNome" : wErro = "Nenhum contrato encontrado"
            End If
            ' Any typed search resets the filter to index 0, so the conveniada and transbordo
            ' filters below act only on a blank search.
            If ContratoTxt.Text <> "" Then ExibirCbx.SelectedIndex = 0 : ExibirCbx.Refresh()
            ' Appends with " and " or starts a new "where", because the clause is empty when a
            ' manager chose to include ex-clients.
            If ExibirCbx.SelectedIndex = 1 Then wWhere &= If(wWhere <> "", " and ", "where ") & $"CldConveniada=1 and isnull(CldIdTransbordo,0)=0"
            If ExibirCbx.SelectedIndex = 2 Then wWhere &= If(wWhere <> "", " and ", "where ") & $"CldConveniada=2 and isnull(CldIdTransbordo,0)=0"
            If ExibirCbx.SelectedIndex = 3 Then wWhere &= If(wWhere <> "", " and ", "where ") & $"CldIdTransbordo>0"
            CldAnterior = New CLD : CldAtual = New CLD
            ' wCldSelect takes the newline, the where clause and the order-by as placeholders 0, 1
            ' and 2.
            wSelect = String.Format(wCldSelect, vbNewLine, wWhere, wOrderBy)
            If FDvwFill(DvwContratos, JalviRenSql.Connection, wSelect, wErro) = False Then
                ' Only a search by contract number can start a new contract. Other failed searches
                ' just return focus to the search box.
                If wContrato > 0 Then
                    ' Without permission to add clients, the user only gets the message and the
                    ' method stops before any field is unlocked.
                    If PodeIncluirAlterarClientes = False Then FMsg("Cliente inexistente", MessageBoxIcon.Exclamation) : Exit Sub
                    CldAtual.Contrato = wContrato
                    Call FObjReadOnly(DadosCadastraisTpg, False)
                    Call FTxtReadOnly({ContratoTxt, NomeContratoFaturarTxt, NomeGrupoTxt, IdTransbordoTxt, DsTransbordoTxt, DtHrAltTxt, UsuarioAltTxt, AlteracoesTxt}, True, False)
                    EmpresaCbx.SelectedIndex = wEmpresaPadrao
                    SituacaoCbx.SelectedIndex = 1
                    ' A new contract defaults to the city and state of lEmpresaDados(1).
                    CidadeTxt.Text = lEmpresaDados(1).Cidade : EstadoTxt.Text = lEmpresaDados(1).Estado
                    CldPessoaCbx.SelectedIndex = 2 : AdesaoTxt.Text = Today.ToShortDateString : ModeloFatCbx.SelectedIndex = 1
                    ConveniadaChk.Checked = False : PcMultaTxt.Text = aMultaMora(0) : PcMoraTxt.Text = aMultaMora(1) : TipoEnvioCbx.SelectedIndex = 1 : ReciboChk.Checked = False
                    CcObrigatorioChk.Checked = False
                    OrdenacaoCbx.SelectedIndex = 1 : VoucherCbx.SelectedIndex = 3 : MatriculaCbx.SelectedIndex = 3 : TributosCbx.SelectedIndex = 1
                    wOperacao = EOPeracao.Inclusao
                    ContratosTbc.SelectedIndex = 0 : ConsultaCnpjLbl.Visible = True : ConsultaCnpjTxt.Visible = True : Call FConsultaCnpjTxtSetText()
                    NomeTxt.Focus() : AcceptButton = Nothing
                    PesquisarBtn.Enabled = False
                    If RestringirAlteracoes And wOperacao = EOPeracao.Alteracao Then
                        GravarBtn.Enabled = PodeRealizarAlteracoes
                    Else
                        GravarBtn.Enabled = PodeIncluirAlterarClientes
                    End If
                Else
                    ContratosTbc.SelectedIndex = 0 : ContratoTxt.SelectAll() : ContratoTxt.Focus()
                End If
            Else
                DvwContratos.Columns.Item("% conveniadas").HeaderText = $"% {wConveniadaTitulo}"
                DvwContratos.Columns.Item("conveniada").HeaderText = wConveniadaTitulo
                ' Without permission for the full spreadsheet, only the first three grid columns
                ' stay visible.
                If PodeObterPlanilhaCompletaDeClientes = False And DvwContratos.RowCount > 0 Then
                    For iCol As Integer = 3 To DvwContratos.Columns.Count - 1
                        DvwContratos.Columns.Item(iCol).Visible = False
                    Next
                End If
                ' Masks each row's document by person type: 1 gives the CPF mask, 2 the CNPJ mask,
                ' and any other value leaves the digits as they are.
                For I As Integer = 0 To DvwContratos.RowCount - 1
                    Dim wPessoa As Integer = Val(DvwContratos.Item("pessoa", I).Value.ToString)
                    Dim wCnpj As UInt64 = Val(FTrim(DvwContratos.Item("CPF/CNPJ", I).Value.ToString))
                    If wPessoa = 1 Then DvwContratos.Item("CPF/CNPJ", I).Value = FFormat(wCnpj, "###.###.###-##", True)
                    If wPessoa = 2 Then DvwContratos.Item("CPF/CNPJ", I).Value = FFormat(wCnpj, "##.###.###/####-##", True)
                Next
                ' A single match is loaded into the form. Zero or several rows leave the user on
                ' the grid tab.
                If DvwContratos.RowCount = 1 Then
                    ' CldAnterior is built from the same contract as CldAtual.
                    CldAtual = New CLD(FInteiro(DvwContratos.Item("contrato", 0).Value))
                    CldAnterior = New CLD(CldAtual.Contrato)
                    ContratosTbc.SelectedIndex = 0 : Call PreencherCampos(CldAtual.Contrato)
                    Call PreencherContratoPesquisar(ContratoFaturarTxt, NomeContratoFaturarTxt, CldContratoFaturar)
                    Call PreencherContratoPesquisar(GrupoTxt, NomeGrupoTxt, CldGrupo)
                    ' A non-zero IdTransbordo is shown with at least two digits, e.g. 5 becomes
                    ' "05", and zero shows blank.
                    IdTransbordoTxt.Text = If(CldAtual.IdTransbordo, Format(CldAtual.IdTransbordo, "#00"), "")
                    ' Stored text may hold SQL line-break fragments or {0} markers, and both are
                    ' turned back into real line breaks for editing.
                    ObsTxt.Text = ObsTxt.Text.Replace("'+char(13)+''+char(10)+'", vbNewLine).Replace("{0}", vbNewLine)
                    TextoNfTxt.Text = TextoNfTxt.Text.Replace("'+char(13)+''+char(10)+'", vbNewLine).Replace("{0}", vbNewLine)
                    Call FObjReadOnly(DadosCadastraisTpg, False, False)
                    VisualizarNfBtn.Enabled = True : VisualizarFatBtn.Enabled = True
                    Call FTxtReadOnly({ContratoTxt, NomeContratoFaturarTxt, NomeGrupoTxt, IdTransbordoTxt, DsTransbordoTxt,
                        DtHrAltTxt, UsuarioAltTxt, CobDtHrAltTxt, CobUsuarioAltTxt, AlteracoesTxt}, True, False)
                    Call FTxtTextoCor(IdTransbordoTxt, IdTransbordoTxt.Text, Color.LightBlue) : Call FTxtTextoCor(DsTransbordoTxt, DsTransbordoTxt.Text, Color.LightBlue)
                    wOperacao = EOPeracao.Alteracao
                    ConsultaCnpjLbl.Visible = True : ConsultaCnpjTxt.Visible = True : Call FConsultaCnpjTxtSetText()
                    ' Changing due dates needs that permission, and also either an active contract
                    ' or permission to edit clients.
                    If PodeAlterarVencimentoDeFaturas And (CldAtual.Situacao = ECldSituacao.Ativo Or PodeIncluirAlterarClientes) Then
                        NovoVencimentoLbl.Enabled = True
                        Call FTxtReadOnly({NovoVencimentoTxt}, False, False)
                        AlterarVencimentoBtn.Enabled = True
                    Else
                        NovoVencimentoLbl.Enabled = False
                        Call FTxtReadOnly({NovoVencimentoTxt}, True, False, False)
                        AlterarVencimentoBtn.Enabled = False
                    End If
                    ContratosTbc.SelectedIndex = 0
                    ' Suspended or rescinded contracts are read-only for users without client-edit
                    ' permission. The message uses the text after "-" in the aCldSituacao entry.
                    If {ECldSituacao.Suspenso, ECldSituacao.Rescindido}.Contains(CldAtual.Situacao) And Not PodeIncluirAlterarClientes Then
                        Call FMsg(String.Format("Contrato " & aCldSituacao(CldAtual.Situacao).Split("-")(1)), MessageBoxIcon.Exclamation)
                        GravarBtn.Enabled = False
                    Else
                        If RestringirAlteracoes Then
                            GravarBtn.Enabled = PodeRealizarAlteracoes
                        Else
                            GravarBtn.Enabled = PodeIncluirAlterarClientes
                        End If
                    End If
                    If BloquearDescontos Then Call FBloquearDescontos()
                    AliqCofinsLbl.Visible = Not ReterTributosAutomaticamente
                    AliqCofinsTxt.Visible = Not ReterTributosAutomaticamente
                    FaturaWebChk.Enabled = (PodeRegistrarFaturaNaEvraVex Or PodeCancelarFaturaNaEvraVex)
                    PesquisarBtn.Enabled = False : AcceptButton = Nothing
                    Call FObjVisibleEnabled(Name, PagarMotoristasChk, VrCorridaLbl, VrCorridaTxt, PcCorridaLbl, PcCorridaTxt)
                    AliqCofinsLbl.Visible = Not ReterTributosAutomaticamente
                    AliqCofinsTxt.Visible = Not ReterTributosAutomaticamente
                    NomeTxt.Focus()
                Else
                    ' Tab 3 is where the grid of several matches is shown.
                    ContratosTbc.SelectedIndex = 3
                End If
            End If
        Catch ex As Exception
            Call FErro(ex, Me)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when the contract row was read. An exception is routed to FErro and leaves
    ''' False. The parameter hides the form-level wContrato inside this method.
    ''' </summary>
    Private Function PreencherCampos(ByVal wContrato As Integer) As Boolean
        PreencherCampos = False
        Try
            wSelect = FFieldSelect(aCldCampos, "TB_CLD", $"where CldContrato={wContrato}",, "top 1")
            Using wCommand As SqlCommand = New SqlCommand(wSelect, JalviRenSql.Connection),
                    wReader As SqlDataReader = wCommand.ExecuteReader
                ' lConteudoAnt keeps each field's loaded value as a string, at the same index as
                ' aCldCampos and lObjCampos. All three must stay the same length and order.
                Call lConteudoAnt.Clear() : Call FTxtReadOnly(aCldCobranca, True, False)
                If wReader.Read Then
                    PreencherCampos = True
                    For iCampo As System.UInt16 = 0 To aCldCampos.Length - 1
                        lConteudoAnt.Add(wReader.Item(aCldCampos(iCampo)).ToString)
                        If TypeOf (lObjCampos.Item(iCampo)) Is TextBox Then
                            Dim wTamanho As Integer = CType(lObjCampos.Item(iCampo), TextBox).MaxLength
                            ' Cuts the value to the TextBox MaxLength by padding and taking a
                            ' substring, e.g. MaxLength 5 turns "abcdefg" into "abcde".
                            Dim wConteudo As String = FTrim(lConteudoAnt.Item(iCampo)).PadRight(wTamanho).Substring(0, wTamanho).Trim
                            CType(lObjCampos.Item(iCampo), TextBox).Text = wConteudo
                        End If
                        If TypeOf (lObjCampos.Item(iCampo)) Is ComboBox Then
                            If lObjCampos.Item(iCampo).Name = "TipoPixCbx" Then
                                'Tratamento para evitar "escape do intervalo" no caso de o wReader retornar tipo out of range
                                CType(lObjCampos.Item(iCampo), ComboBox).SelectedIndex = If(lConteudoAnt.Item(iCampo) = "", 0, (Val(lConteudoAnt.Item(iCampo)) + 1) Mod 20)
                            Else
                                ' Other combos use the stored number directly as the item index.
                                CType(lObjCampos.Item(iCampo), ComboBox).SelectedIndex = Val(lConteudoAnt.Item(iCampo))
                            End If
                        End If
                        If TypeOf (lObjCampos.Item(iCampo)) Is CheckBox Then
                            CType(lObjCampos.Item(iCampo), CheckBox).Checked = FBoolean(lConteudoAnt.Item(iCampo))
                        End If
                    Next
                    'formatar cpf/cnpj
                    If CldPessoaCbx.SelectedIndex = 1 Then CpfCnpjTxt.Text = FFormat(FSoAlgarismos(CpfCnpjTxt.Text), "###.###.###-##", True)
                    ' The mask follows the person type just loaded into CldPessoaCbx, so that
                    ' combo must be filled before this point.
                    If CldPessoaCbx.SelectedIndex = 2 Then CpfCnpjTxt.Text = FFormat(FSoAlgarismos(CpfCnpjTxt.Text), "##.###.###/####-##", True)
                    Call FTxtReadOnly({ContratoTxt, NomeContratoFaturarTxt, NomeGrupoTxt, DtHrAltTxt, UsuarioAltTxt, AlteracoesTxt}, True, False)
                End If
            End Using
            If PreencherCampos Then
                ' The titles grid uses ContratoTxt, which the loop above has just filled from the
                ' record.
                Call FDvwFill(DvwTitulos, JalviRenSql.Connection, String.Format(wDbtSelect, vbNewLine, FInteiro(ContratoTxt.Text)))
                ' aOcrSelect(0) is the template and aOcrSelect(1) receives the formatted query
                ' that FDvwFill runs.
                aOcrSelect(1) = String.Format(aOcrSelect(0), vbNewLine, FSqlStr(FValorZ(wContrato, 9)))
                Call FDvwFill(Me, DvwAlteracoes, aOcrSelect)
                If PodeAlterarContratoDeCobranca Then CobCobrancaLbl.BackColor = Color.Yellow
                ' cCldCobranca is the saved billing contract, and the click handler shows it again
                ' whenever a preview is cancelled or fails.
                wCobrancaDe = New CLD(wContrato).Cobranca : cCldCobranca = New CLD(wCobrancaDe)
                Call PreencherDadosCobranca(cCldCobranca) : Call PreencherDadosConta(CldAtual)
            End If
        Catch ex As Exception
            Call FErro(ex, Me)
        End Try
    End Function
    ''' <summary>
    ''' Replaces the caller's CLD object with one read from the contract in the given TextBox and
    ''' shows that contract's name.
    ''' </summary>
    Private Sub PreencherContratoPesquisar(ByRef ContratoTxt As TextBox, ByRef NomeContratoTxt As TextBox, ByRef cCLD As CLD)
        cCLD = New CLD(FInteiro(ContratoTxt))
        NomeContratoTxt.Text = cCLD.Nome
    End Sub
    ''' <summary>
    ''' Keeps asking for a billing contract until the user cancels, enters the current one, or
    ''' confirms a valid one. Invalid input and the contract's own number fall through and ask
    ''' again.
    ''' </summary>
    Private Sub CobCobrancaLbl_Click(sender As Object, e As EventArgs) Handles CobCobrancaLbl.Click
        Try
RepetirPergunta:
            sCobrancaPara = InputBox($"Número do contrato de cobrança ou{L}0 para utilizar o próprio contrato", wpProjeto, Format(wCobrancaDe, "######"))
            If sCobrancaPara = "" Then Exit Sub
            If UInt32.TryParse(sCobrancaPara, wCobrancaPara) = False Or wCobrancaPara < 0 Or wCobrancaPara = wContrato Then
            ElseIf wCobrancaPara = wCobrancaDe Then
                Exit Sub
            Else
                cCldCobrancaPara = New CLD(wCobrancaPara)
                ' Zero means the contract bills itself. Any other number must read with
                ' StatusLeitura 1 before it is previewed.
                If wCobrancaPara = 0 Or cCldCobrancaPara.StatusLeitura = 1 Then
                    Call PreencherDadosCobranca(cCldCobrancaPara) : Call PreencherDadosConta(CldAtual)
                    If FYesNo("Confirma?") = vbYes Then GoTo Confirmado
                Else
                    Call FMsg($"Contrato inexistente: {wCobrancaPara}", MessageBoxIcon.Exclamation)
                End If
                ' Puts the saved billing data back before asking again.
                Call PreencherDadosCobranca(cCldCobranca) : Call PreencherDadosConta(CldAtual)
            End If
            GoTo RepetirPergunta
Confirmado:
            ' Permission is checked only after confirmation, and without it the handler exits
            ' without saving.
            If PodeAlterarContratoDeCobranca = False Then Exit Sub
            wTabela = "TB_CLD" : wChave = FValorZ(wContrato, 9) : wOcorrencia = $"CT.cobrança alterado de ""{wCobrancaDe}"" para ""{wCobrancaPara}"""
            ' A single scalar statement applies the change and records an occurrence with table,
            ' key, text and login. Its returned status decides between keeping and rolling back
            ' the screen.
            aCldUpdateCobranca(1) = String.Format(aCldUpdateCobranca(0), vbNewLine, FSqlNumeric(wContrato), FSqlNumeric(wCobrancaDe), FSqlNumeric(wCobrancaPara),
                    FSqlStr(wTabela), FSqlStr(wChave), FSqlStr(wOcorrencia), FSqlStr(wpLogin))
            wStatus = FTexto(FSqlExecuteScalar(aCldUpdateCobranca(1)), 0)
            If FSemErrosAlertas(wStatus) Then
                ' On success the new contract becomes the saved one, so later cancels restore it,
                ' and the alterations grid is reloaded.
                cCldCobranca = cCldCobrancaPara : wCobrancaDe = wCobrancaPara
                aOcrSelect(1) = String.Format(aOcrSelect(0), vbNewLine, FSqlStr(FValorZ(wContrato, 9)))
                Call FDvwFill(Me, DvwAlteracoes, aOcrSelect)
            Else
                ' On failure the screen shows the saved billing contract again.
                Call PreencherDadosCobranca(cCldCobranca) : Call PreencherDadosConta(CldAtual)
            End If
        Catch ex As Exception
            Call FErro(ex, Me)
        End Try
    End Sub
    ''' <summary>
    ''' A Pessoa of zero shows blank, and a default DtHrAlt shows blank rather than the minimum
    ''' date.
    ''' </summary>
    Private Sub PreencherDadosCobranca(ByRef cCldCobranca As CLD)
        CobNomeTxt.Text = cCldCobranca.Nome : CobEnderecoTxt.Text = cCldCobranca.Endereco : CobNumeroTxt.Text = FInteiroMask(cCldCobranca.Numero,, True)
        CobComplTxt.Text = cCldCobranca.Compl : CobBairroTxt.Text = cCldCobranca.Bairro : CobCidadeTxt.Text = cCldCobranca.Cidade
        CobEstadoTxt.Text = cCldCobranca.Estado : CobCepTxt.Text = cCldCobranca.Cep
        CobPessoaTxt.Text = If(cCldCobranca.Pessoa, aPessoa(cCldCobranca.Pessoa), "")
        CobCpfCnpjLbl.Text = cCldCobranca.CpfCnpjLbl : CobCpfCnpjTxt.Text = cCldCobranca.CpfCnpjMask
        CobRgInscrLbl.Text = cCldCobranca.RgInscrLbl : CobRgInscrTxt.Text = cCldCobranca.RgInscr : CobCcmTxt.Text = cCldCobranca.Ccm
        CobDtHrAltTxt.Text = If(cCldCobranca.DtHrAlt = CDate(Nothing), "", cCldCobranca.DtHrAlt.ToString) : CobUsuarioAltTxt.Text = cCldCobranca.UsuarioAlt
        CobCobrancaTxt.Text = FInteiroMask(cCldCobranca.Contrato,, True)
        Call FTxtReadOnly(aCldCobranca, True, False)
    End Sub
    ''' <summary>
    ''' A negative bank index selects item 0. The holder combo is 1 when there is no holder name and
    ''' 2 otherwise.
    ''' </summary>
    Private Sub PreencherDadosConta(ByRef cCld As CLD)
        BancoCbx.SelectedIndex = If(cCld.IBanco < 0, 0, cCld.IBanco)
        AgenciaTxt.Text = cCld.AgenciaEdv : ContaTxt.Text = cCld.ContaEdv : TipoContaCbx.SelectedIndex = cCld.TipoConta
        NomeTitularTxt.Text = cCld.NomeTitular
        TitularCbx.SelectedIndex = If(cCld.NomeTitular = "", 1, 2)
        PessoaTitularCbx.SelectedIndex = cCld.PessoaTitular
        CpfCnpjTitularLbl.Text = cCld.CpfCnpjTitularLiteral : CpfCnpjTitularTxt.Text = cCld.CpfCnpjTitularMask
        ' The Pix type is shifted by one as in PreencherCampos, so a stored -1 selects item 0.
        ContaUsarPixChk.Checked = cCld.UsarPix : ContaTipoPixCbx.SelectedIndex = (cCld.TipoPix + 1) Mod 20
        ContaChavePixTxt.Text = cCld.ChavePix
    End Sub
#End Region

#Region "DDL - Estruturas de dados"
#End Region

#Region "FCL - Funções e Classes"
    ''' <summary>
    ''' Joins the fields with ", " and keeps a space for each unused part, e.g. fields A and B,
    ''' table T, "where X" and top "top 1" give "select top 1 A, B from T where X ".
    ''' </summary>
    Private Function FFieldSelect(ByVal aFields() As String, ByVal wTable As String, Optional wWhere As String = "",
            Optional wOrderBy As String = "", Optional wTop As String = "") As String
        Dim wFields As String = ""
        For Each wField As String In aFields
            wFields &= If(wFields.Length = 0, "", ", ") & wField
        Next
        Return String.Format($"select {wTop} {wFields} from {wTable} {wWhere} {wOrderBy}")
    End Function
#End Region

#Region "EVT - Eventos"
    Private Sub TipoDePrazoCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TipoDePrazoCbx.SelectedIndexChanged
        ' Item 2 makes the value a due day instead of a number of days.
        If TipoDePrazoCbx.SelectedIndex = 2 Then
            DiasDePrazoLbl.Text = "Dia de vencto:"
        Else
            DiasDePrazoLbl.Text = "Dias de prazo:"
        End If
    End Sub
    Private Sub PesquisarCepBtn_Click(sender As Object, e As EventArgs) Handles PesquisarCepBtn.Click
        Try
            ' The CEP lookup works on this form's address boxes through FRMMTRI3.SVerificarDoCep.
            Call FRMMTRI3.SVerificarDoCep(EnderecoTxt, NumeroTxt, ComplTxt, BairroTxt, CidadeTxt, EstadoTxt, CepTxt, wComplementoParaVerificarCep)
        Catch ex As Exception
            Call FErro(ex, Me)
        End Try
    End Sub
#End Region

End Class
