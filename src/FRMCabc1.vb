''' <summary>
''' Lets the user pick one of six database tables (clients, employees, companies, drivers, vehicles,
''' trips) to search. Each table has its own SELECT text, and on load these are put into an array in
''' the same order as the combo box labels, so the selected index points to the matching query. The
''' search handler shows a yellow "searching" status while it works. Closing the form calls
''' FFrmSaveWLS, which pairs with the FFrmLoadWLS call made when the form loads.
''' </summary>
Public Class FRMCABC1
    Dim AutoCabSettings As String = "Server=db.example;Database=Integracao;Uid=autocab;Pwd=<password>;"
    ''' <summary>
    ''' Adding 0 to Codigo makes the returned Codigo numeric; rows with a null Codigo are excluded.
    ''' </summary>
    Dim ClientesSelect As String = "select Id,Nome,RazaoSocial,(0+Codigo) as Codigo,IdEmpresa,Status,Criado,Modificado,IdGhost from cliente where Codigo is not null order by Codigo"
    ''' <summary>
    ''' Status&lt;&gt;0 drops rows whose status is zero; clients and companies are not filtered this
    ''' way.
    ''' </summary>
    Dim FuncionariosSelect As String = "select Id,CentroCusto,Funcional,IdCliente,Status,Criado,Modificado,IdGhost from itemcliente where Status<>0 order by IdCliente,Funcional"
    Dim EmpresasSelect As String = "select Id,Nome,Status,Criado,Modificado,IdGhost from empresa"
    Dim MotoristasSelect As String = "select Id,Prefixo,Nome,IdEmpresa,Status,Criado,Modificado,IdGhost from motorista where Status<>0 order by Prefixo"
    Dim VeiculosSelect As String = "select Id,Prefixo,Placa,Marca,Modelo,Status,Criado,Modificado,IdGhost from veiculo where Status<>0 order by Prefixo"
    ''' <summary>
    ''' IdGhost descending lists the highest ids first.
    ''' </summary>
    Dim CorridasSelect As String = "select Id,NumCorrida,NumBoleto,NomePassageiro,NumeroTelefone,EndOrigem,EndDestino,ValorTabela,ValorVeiculo,Obs,DataAgendamento,DataDespacho,DataConclusao,KmRodado,IdEmpresa,IdCliente,IdItem,IdVeiculo,IdMotorista,IdBoleto,YourReference,YourReference2,YourReference3,YourReference4,IdGhost from corrida order by IdGhost desc"
    Dim aTabelaSelect() As String
    Dim iTabela As Integer

    Private Sub ConsultasAutoCabFrm_Load(sender As Object, e As EventArgs) Handles Me.Load
        StatusTxt.Text = "Selecione a tabela a ser pesquisada e clique em PESQUISAR"
        ' This order must match the labels on the next line, or a label would run another table's
        ' query.
        aTabelaSelect = New String() {ClientesSelect, FuncionariosSelect, EmpresasSelect, MotoristasSelect, VeiculosSelect, CorridasSelect}
        TabelaCbx.DataSource = New String() {"Clientes", "Funcionários", "Empresas", "Motoristas", "Veículos", "Corridas"}
        DvwRegistros.Visible = False
        JalviRenFuncoes.FDvwBotaoDireitoMouse(DvwRegistros)
        Me.MdiParent = MDIPrincipal
        Me.AcceptButton = PesquisarBtn
        Me.CancelButton = SairBtn
        Me.Show()
        FFrmLoadWLS(Me, True, True)
    End Sub

    Private Sub TabelaCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabelaCbx.SelectedIndexChanged
        iTabela = TabelaCbx.SelectedIndex
    End Sub

    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
        Try
            StatusTxt.Text = "Pesquisando, aguarde..."
            StatusTxt.ForeColor = Color.Black
            StatusTxt.BackColor = Color.Yellow
            ' Repaints now so the yellow status shows before the search holds the UI thread.
            Me.Refresh()
            Try
            Catch ex As Exception
                FSemErrosAlertas("Não foi possível acessar o AutoCab", "")
                ' Closing and exiting here skips the cursor and enable reset below.
                Me.Close()
                Exit Sub
            End Try
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
        ' Reached after success or after the outer catch.
        Me.Cursor = Cursors.Default
        Me.Enabled = True
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Me.Close()
    End Sub


    Private Sub FRMCABC1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub
End Class
