''' <summary>
''' People and companies (TB_PFJ) and their relationship with a type (TB_RFJ). The Tag picks the
''' type ("4" suppliers, "5" employees; "" every type): its rules (TFJ) title the screen, limit the
''' search and check the record; a person is saved through PFJ.FInsert/FUpdate and the relationship
''' code through RFJ.FInsert/FUpdate.
''' </summary>
Public Class FRMPFJI1
    ''' <summary>
    ''' The index chosen in PessoaCbx is what GravarBtn_Click stores as the person type, and 0
    ''' ("Selecione") is refused there.
    ''' </summary>
    Dim aPessoa() As String = {"Selecione", "1-Física", "2-Jurídica"}
    ''' <summary>
    ''' Replaced in Load only when the Tag names a type. GravarBtn_Click applies its rules only when
    ''' its StatusLeitura is 1.
    ''' </summary>
    Dim cTFJ As New TFJ
    ''' <summary>
    ''' The person last shown by Exibir, or a blank one after Novo. A StatusLeitura of 1 makes
    ''' GravarBtn_Click update rather than insert.
    ''' </summary>
    Dim cPfjLido As New PFJ
    ''' <summary>
    ''' The relationship of the screen's type found by Exibir. StatusLeitura 1 makes
    ''' GravarRelacionamento update it; otherwise a new one is inserted.
    ''' </summary>
    Dim cRfjLido As New RFJ
    ''' <summary>
    ''' The screen's type number. 0 means every type: code and situation are disabled and no
    ''' relationship is written on save.
    ''' </summary>
    Dim wTipo As Byte

    Private Sub FRMPFJI1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FDvwBotaoDireitoMouse({DvwPesquisa, DvwRelacionamentos})
            GrupoCbx.DataSource = FSqlStringList("select convert(varchar(3), TfjTipo)+'-'+TfjNome from TB_TFJ order by TfjTipo", "Selecione")
            PessoaCbx.DataSource = aPessoa
            SituacaoCbx.DataSource = RFJ.aSituacao
            ' "5" gives 5, while an empty or non-numeric Tag gives 0. A number above 255 makes
            ' CByte throw, and the Catch reports it.
            wTipo = CByte(Val(FTexto(Tag, 0)))
            If wTipo > 0 Then
                cTFJ = New TFJ(wTipo)
                Text = $"{Name} - {cTFJ.Nome}"
                ' GrupoCbx is fixed on the type, so a new person is saved in this group.
                FCbxSetItem(GrupoCbx, wTipo)
                GrupoCbx.Enabled = False
            End If
            CodigoTxt.Enabled = wTipo > 0
            SituacaoCbx.Enabled = wTipo > 0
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
            Dim cPFJ As New PFJ
            Dim wTexto As String = FTrim(PesquisarTxt.Text)
            ' A number only when the text's digits equal the text without '.', '-' and '/'. For
            ' example, "123.456.789-09" gives 12345678909, while "Rua 5" gives 0 and is searched
            ' as a name.
            Dim wNumero As Long = If(FSoAlgarismos(wTexto) = wTexto.Replace(".", "").Replace("-", "").Replace("/", ""), FInteiro(wTexto), 0)
            ' A number up to 999999 is a cadastro, a longer one a CPF/CNPJ, anything else part of the name.
            Dim wWhere As String = If(wNumero > 0 And wNumero <= 999999, "where PfjCadastro=@Numero", If(wNumero > 999999, "where PfjCpfCnpj=@Numero", "where PfjNome like @Nome"))
            ' With a type, the search keeps people of that group plus people who have a TB_RFJ
            ' relationship of that type.
            If wTipo > 0 Then wWhere &= " and (PfjGrupo=@Tipo or PfjCadastro in (select RfjCadastro from TB_RFJ where RfjTipo=@Tipo))"
            FDvwClear(DvwRelacionamentos)
            ' Spaces become wildcards, so "joao silva" turns into "%joao%silva%" and matches both
            ' words in that order. When rows are found, the first one is shown at once.
            If FDvwFillParametros(DvwPesquisa, String.Format(cPFJ.aSelectPfj(0), vbCrLf, "", "", wWhere, "", "order by PfjNome"), "Não encontrado",
                                  "@Numero", wNumero, "@Nome", $"%{wTexto.Replace(" ", "%")}%", "@Tipo", wTipo) Then
                Exibir(CInt(FInteiro(DvwPesquisa("cadastro", 0).Value)))
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub DvwPesquisa_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwPesquisa.CellClick
        Try
            ' Header clicks have RowIndex -1 and are ignored.
            If e.RowIndex >= 0 Then Exibir(CInt(FInteiro(DvwPesquisa("cadastro", e.RowIndex).Value)))
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub Exibir(wCadastro As Integer)
        ' The person is read again by cadastro, so the fields show the stored values rather than
        ' the grid's.
        cPfjLido = New PFJ(wCadastro)
        CadastroTxt.Text = cPfjLido.Cadastro.ToString
        FCbxSetItem(GrupoCbx, cPfjLido.Grupo)
        FCbxSetItem(PessoaCbx, cPfjLido.Pessoa)
        CpfCnpjTxt.Text = If(cPfjLido.CpfCnpj = 0, "", cPfjLido.CpfCnpj.ToString)
        NomeTxt.Text = cPfjLido.Nome
        EmailTxt.Text = cPfjLido.Email
        TelefoneTxt.Text = cPfjLido.Telefone
        ContatoTxt.Text = cPfjLido.Contato
        Dim cRFJ As New RFJ
        ' Lists every relationship of the person, whatever its type.
        FDvwFillParametros(DvwRelacionamentos, String.Format(cRFJ.SelectRfj, vbCrLf, "", "", "where RfjCadastro=@Cadastro", "", "order by RfjTipo, RfjCodigo"), "", "@Cadastro", wCadastro)
        ' The relationship of the screen's type, when there is one, fills code and situation.
        cRfjLido = New RFJ
        CodigoTxt.Text = ""
        SituacaoCbx.SelectedIndex = 0
        If wTipo > 0 Then
            ' Only the first row of the screen's type is taken. When there is none, the code stays
            ' empty, the situation stays 0 and cRfjLido stays blank, so GravarBtn_Click will
            ' insert a relationship.
            For Each wRow As DataGridViewRow In DvwRelacionamentos.Rows
                If FInteiro(wRow.Cells("tipo").Value) = wTipo Then
                    cRfjLido = New RFJ(CInt(FInteiro(wRow.Cells("relacionamento").Value)))
                    CodigoTxt.Text = cRfjLido.Codigo
                    SituacaoCbx.SelectedIndex = cRfjLido.Situacao
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The blank readings make the next GravarBtn_Click insert both the person and the
    ''' relationship. The situation starts as Ativo, and the group is reset only when the screen has
    ''' no fixed type.
    ''' </summary>
    Private Sub NovoBtn_Click(sender As Object, e As EventArgs) Handles NovoBtn.Click
        cPfjLido = New PFJ
        cRfjLido = New RFJ
        CadastroTxt.Text = "NOVO"
        For Each wTxt As TextBox In {CpfCnpjTxt, NomeTxt, EmailTxt, TelefoneTxt, ContatoTxt, CodigoTxt}
            wTxt.Text = ""
        Next
        PessoaCbx.SelectedIndex = 0
        SituacaoCbx.SelectedIndex = RFJ.ESituacao.Ativo
        If wTipo = 0 Then GrupoCbx.SelectedIndex = 0
        FDvwClear(DvwRelacionamentos)
        NomeTxt.Focus()
    End Sub

    Private Sub GravarBtn_Click(sender As Object, e As EventArgs) Handles GravarBtn.Click
        Try
            ' An empty CadastroTxt means neither a search nor Novo has run. Both "NOVO" and a
            ' number pass this check.
            If CadastroTxt.Text = "" Then
                FSemErrosAlertas("Pesquise um cadastro ou clique em Novo", "")
                Exit Sub
            End If
            Dim wPessoa As Byte = CByte(PessoaCbx.SelectedIndex)
            ' The field's digits as a number, 0 when empty. A value of 0 skips the CPF/CNPJ check
            ' and fails only where the type makes it mandatory.
            Dim wCpfCnpj As Long = FInteiro(FSoAlgarismos(CpfCnpjTxt.Text))
            Dim wErro As String = ""
            If FTrim(NomeTxt.Text).Length < 3 Then wErro &= $"Nome incorreto{vbCrLf}"
            ' Val of an item such as "4-Fornecedores" gives 4, while "Selecione" gives 0.
            If Val(GrupoCbx.SelectedItem) = 0 Then wErro &= $"Selecione um grupo{vbCrLf}"
            If wPessoa = 0 Then wErro &= $"Selecione pessoa física ou jurídica{vbCrLf}"
            If wCpfCnpj <> 0 And ((wPessoa = EPessoa.Fisica And Not FCpfValido(wCpfCnpj.ToString)) Or (wPessoa = EPessoa.Juridica And Not FCnpjValido(wCpfCnpj.ToString))) Then wErro &= $"CPF/CNPJ incorreto{vbCrLf}"
            If Not FEmailValido(FTrim(EmailTxt.Text)) Then wErro &= $"E-mail incorreto{vbCrLf}"
            ' The rules of the type, when the screen has one and TB_TFJ holds it.
            If cTFJ.StatusLeitura = 1 Then
                If cTFJ.CpfCnpj = TFJ.ECpfCnpj.Obrigatorio And wCpfCnpj = 0 Then wErro &= $"CPF/CNPJ obrigatório{vbCrLf}"
                If (wPessoa = EPessoa.Fisica And Not cTFJ.Fisica) Or (wPessoa = EPessoa.Juridica And Not cTFJ.Juridica) Then wErro &= $"Pessoa não permitida para {cTFJ.Nome}{vbCrLf}"
                ' Manual codes must be typed. Automatic ones may be left empty, and
                ' GravarRelacionamento then generates them.
                If cTFJ.TipoCodigo <> TFJ.ETipoCodigo.Automatico And FTrim(CodigoTxt.Text) = "" Then wErro &= $"Código não informado{vbCrLf}"
                ' A numeric type refuses "12a", because its digits "12" differ from the text.
                If cTFJ.TipoCodigo = TFJ.ETipoCodigo.Numerico And FTrim(CodigoTxt.Text) <> FSoAlgarismos(CodigoTxt.Text) Then wErro &= $"Código deve ser numérico{vbCrLf}"
            End If
            ' A new relationship's code may not stand on another (RFJ.FInsert refuses it): checked before the person is written.
            If wTipo > 0 And cRfjLido.StatusLeitura = 0 And FTrim(CodigoTxt.Text) <> "" AndAlso New RFJ(wTipo, FTrim(CodigoTxt.Text)).StatusLeitura = 1 Then wErro &= $"Código já cadastrado{vbCrLf}"
            ' All errors are gathered and shown together, and nothing is written while any
            ' remains.
            If wErro <> "" Then
                FSemErrosAlertas(wErro, "")
                Exit Sub
            End If

            ' An existing person is read afresh and then passed to FUpdate together with the
            ' earlier reading. A new person starts blank.
            Dim cPFJ As PFJ = If(cPfjLido.StatusLeitura = 1, New PFJ(cPfjLido.Cadastro), New PFJ)
            cPFJ.Grupo = CShort(Val(GrupoCbx.SelectedItem))
            cPFJ.Pessoa = wPessoa
            cPFJ.CpfCnpj = wCpfCnpj
            cPFJ.Nome = FTrim(NomeTxt.Text)
            cPFJ.Email = FTrim(EmailTxt.Text)
            cPFJ.Telefone = FTrim(TelefoneTxt.Text)
            cPFJ.Contato = FTrim(ContatoTxt.Text)
            cPFJ.AlteradoPor = wpLogin
            Dim wStatus As String
            If cPfjLido.StatusLeitura = 1 Then
                wStatus = PFJ.FUpdate(cPFJ, cPfjLido)
            Else
                ' The next cadastro (the key of TB_PFJ) and the next code of its group.
                cPFJ.Cadastro = CInt(FProximo("select isnull(max(PfjCadastro),0)+1 from TB_PFJ", cPFJ.Grupo))
                ' Codes are numbered per group: an empty group gives 1, and a group whose highest
                ' code is 17 gives 18.
                cPFJ.Codigo = CInt(FProximo("select isnull(max(PfjCodigo),0)+1 from TB_PFJ where PfjGrupo=@Grupo", cPFJ.Grupo))
                cPFJ.Situacao = 1
                wStatus = PFJ.FInsert(cPFJ)
            End If
            ' The relationship is written only after the person's save returned no message, using
            ' the cadastro just saved.
            If wStatus = "" And wTipo > 0 Then wStatus = GravarRelacionamento(cPFJ.Cadastro)
            If wStatus <> "" Then
                FMsg(wStatus, MessageBoxIcon.Exclamation)
            Else
                FMsg("Cadastro gravado", MessageBoxIcon.Information)
                ' Reloading refreshes cPfjLido and cRfjLido, so a second GravarBtn_Click updates
                ' instead of inserting again.
                Exibir(cPFJ.Cadastro)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Function GravarRelacionamento(wCadastro As Integer) As String
        ' A situation of 0 ("Selecione") becomes Ativo on the next line.
        Dim cRFJ As New RFJ With {.Cadastro = wCadastro, .Tipo = wTipo, .Codigo = FTrim(CodigoTxt.Text), .Situacao = CByte(SituacaoCbx.SelectedIndex), .AlteradoPor = wpLogin}
        If cRFJ.Situacao = 0 Then cRFJ.Situacao = RFJ.ESituacao.Ativo
        ' For an existing relationship, the key, dates, contact fields and obs come from the
        ' reading, so only code, situation and author change. An empty code keeps the old one.
        If cRfjLido.StatusLeitura = 1 Then
            If cRFJ.Codigo = "" Then cRFJ.Codigo = cRfjLido.Codigo
            cRFJ.Relacionamento = cRfjLido.Relacionamento
            cRFJ.Inicio = cRfjLido.Inicio
            cRFJ.Termino = cRfjLido.Termino
            cRFJ.Telefone = cRfjLido.Telefone
            cRFJ.Email = cRfjLido.Email
            cRFJ.Contato = cRfjLido.Contato
            cRFJ.Obs = cRfjLido.Obs
            Return RFJ.FUpdate(cRFJ, cRfjLido)
        End If
        ' Without a code there is no relationship, unless the type's code is automatic: then it is
        ' the type's next number.
        If cRFJ.Codigo = "" Then
            If cTFJ.TipoCodigo <> TFJ.ETipoCodigo.Automatico Then Return ""
            ' RfjCodigo is converted to int for the maximum: codes "7" and "12" give 13. Here
            ' @Grupo carries the type.
            cRFJ.Codigo = FProximo("select isnull(max(convert(int, RfjCodigo)),0)+1 from TB_RFJ where RfjTipo=@Grupo", wTipo).ToString
        End If
        ' A new relationship starts today.
        cRFJ.Inicio = Today
        Return RFJ.FInsert(cRFJ)
    End Function

    Private Function FProximo(wSelect As String, wGrupo As Short) As Long
        Using wCmd As New SqlClient.SqlCommand(wSelect, JalviRenSql.Connection)
            wCmd.Parameters.AddWithValue("@Grupo", wGrupo)
            Return FInteiro(wCmd.ExecuteScalar())
        End Using
    End Function


    Private Sub FRMPFJI1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Close()
    End Sub
End Class
