Partial Public Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chamado por FRMLOGIN depois do login: dá aos menus os nomes de aTsmCodigoNome e exibe a
    ''' barra de menus com os menus que o usuário pode usar (lTarefas: suas PmsTarefa no TB_PMS).
    ''' </summary>
    Public Sub FExibirMenus(lTarefas As List(Of String))
        If aTsmCodigo IsNot Nothing Then
            For Each wTsm In ATsmMenu.Concat(aTSM)
                Dim iTsm As Integer = Array.IndexOf(aTsmCodigo, wTsm.Text)
                If iTsm >= 0 Then wTsm.Text = aTsmNome(iTsm)
            Next
        End If
        For Each wMenu In ATsmMenu
            wMenu.Visible = wMenu Is SuporteTsm OrElse FTsmPermitido(wMenu, lTarefas, False)
        Next
        AmbienteTesteTsm.Visible = AmbienteTeste
        PrincipalMnu.Visible = True
        PrincipalMnu.Enabled = True
    End Sub

    ''' <summary>
    ''' Master usa todos os menus; os demais usuários, o menu cujo Name é uma de suas tarefas, com
    ''' tudo o que ele contém. Oculta os itens não permitidos e diz se o menu tem algum permitido.
    ''' </summary>
    Private Function FTsmPermitido(wMenu As ToolStripMenuItem, lTarefas As List(Of String), wHerdado As Boolean) As Boolean
        Dim wPermitido As Boolean = wHerdado OrElse Master OrElse lTarefas.Contains(wMenu.Name)
        Dim wAlgumItem As Boolean = False
        For Each wItem In wMenu.DropDownItems.OfType(Of ToolStripMenuItem).ToList
            If FTsmPermitido(wItem, lTarefas, wPermitido) Then
                wAlgumItem = True
            Else
                wItem.Available = False
            End If
        Next
        Return wPermitido OrElse wAlgumItem
    End Function

    Private Sub MDIPrincipal_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.Cancel Then Exit Sub
        If wpPastaDocumentos <> "" Then FFrmSaveWLS(Me, "")
        If JalviRenSql IsNot Nothing AndAlso JalviRenSql.Connection IsNot Nothing Then JalviRenSql.Connection.Close()
    End Sub

    Private Sub SuporteTsm_Click(sender As Object, e As EventArgs) Handles SuporteTsm.Click
        If FTexto(wSuporte, 0) = "" Then
            FMsg("Suporte técnico não configurado", MessageBoxIcon.Information)
        ElseIf wSuporte.ToLower.StartsWith("http") Then
            Shell($"cmd.exe /c start chrome.exe ""{wSuporte}""", AppWinStyle.MinimizedFocus)
        Else
            FMsg(wSuporte, MessageBoxIcon.Information)
        End If
    End Sub

End Class
