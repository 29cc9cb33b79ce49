Public Class FRMCTBC1
    Dim wEmpresa As Integer = 1
    Dim aEmpresaCbx() As String
    ''' <summary>
    ''' Index 0 is the query template, with {0} a line break and {1} the company number; index 1
    ''' receives the built query. Only drivers whose payroll ID is above 0 are listed.
    ''' </summary>
    Dim aMotoristas() As String = {"select convert(int, isnull(OcrOcorrencia, 0))[cód.folha], MtrMatricula[matr], isnull(MtrPrefixo, MtrExPrefixo)[pref], MtrNome[nome], MtrCpfCnpj[CPF], MtrInss[INSS] from TB_MTR{0}       left join TB_OCR on OcrTabela='TB_MTR' and OcrChave='IdFolha Matricula '+ltrim(str(MtrMatricula))+' Empresa {1}'{0}       where convert(int, isnull(OcrOcorrencia, 0))>0{0}       order by convert(int, isnull(OcrOcorrencia, 0))", "---", "I|I|I║#000|T|TD|TD", "Nenhum motorista encontrado", "Relação de motoristas cadastrados"}
    Dim aFechamento() As String = {"{0}{0}{0}", "---"}

    Private Sub FRMCTBC1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            'Deixa inativos os botões do menu
            PesquisarMotoristasBtn.Enabled = False
            ExportarMotoristasBtn.Enabled = False
            PesquisarBtn.Enabled = False 'Variável Ssql ainda não está preenchida
            GravarBtn.Enabled = False
            ' A copy: "Selecione" stays out of the list the other screens share.
            aEmpresaCbx = aEmpresa.Clone
            aEmpresaCbx(0) = "Selecione"
            EmpresaCbx.DataSource = aEmpresaCbx
            'Permite exportar a DataGridView para Excel usando o botão direito do mouse
            Dim aDvw() As DataGridView = {DvwMotoristas, DvwFechamento}
            FDvwBotaoDireitoMouse(aDvw)

            'Liga o formulário ao MDIPrincipal
            Me.MdiParent = MDIPrincipal

            'Procedimentos para ajustar o tamanho do form de acordo com a resolução de tela
            FFrmLoadWLS(Me, True, True)

        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub EmpresaCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles EmpresaCbx.SelectedIndexChanged
        Dim w As Integer

        DvwMotoristas.Visible = False
        ' Index 0 is the "Selecione" placeholder, so no query runs until a real company is chosen.
        If EmpresaCbx.SelectedIndex <> 0 Then
            ' Val takes the leading number of the item text, so an item starting with "12" gives
            ' 12, and text not starting with a digit gives 0.
            w = CInt(Val(EmpresaCbx.SelectedItem))
            wEmpresa = w
            ' The template stays intact at index 0, so each selection rebuilds index 1 from it.
            aMotoristas(1) = String.Format(aMotoristas(0), vbCrLf, w)
            FDvwFill(Me, DvwMotoristas, aMotoristas)
        End If
    End Sub

    Private Sub DvwMotoristas_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwMotoristas.CellDoubleClick
        ' Both indexes are negative only on the top-left corner cell, so clicks on other headers
        ' do not print.
        If e.ColumnIndex < 0 And e.RowIndex < 0 Then
            FDvwImpressao(Me, DvwMotoristas, aMotoristas, New String() {}, 1024, 0, "R", False)
        End If
    End Sub

    Private Sub ExportarMotoristasBtn_Click(sender As Object, e As EventArgs) Handles ExportarMotoristasBtn.Click
        Try

        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
        Try

        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub GravarBtn_Click(sender As Object, e As EventArgs) Handles GravarBtn.Click
        Try

        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub


    Private Sub FRMCTBC1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'Necessário estar aqui para a rotina salvar o "filtro" realizado pelo usuário
        FFrmSaveWLS(Me, "")
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Me.Close()
    End Sub

End Class
