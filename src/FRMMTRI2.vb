''' <summary>
''' Drivers' bank data from a file: one "|"-separated record a line (matrícula|prefixo|nome|tipo
''' unidade|CPF|banco|agência-dv|C/P/S|conta-dv|tipo titular|CPF titular|nome titular), each read and
''' checked by ContaMotorista. The records without errors, of drivers MTR finds, are written to TB_MTR.
''' </summary>
Public Class FRMMTRI2
    ''' <summary>
    ''' The {0} placeholder is filled with vbCrLf in GravarBtn_Click, which only splits the
    ''' statement into lines. Every value goes in as a parameter. The row is picked by MtrMatricula,
    ''' so a matrícula with no row updates nothing and adds 0 to the saved count.
    ''' </summary>
    Dim wUpdate As String = "update TB_MTR set MtrBanco=@Banco, MtrAgencia=@Agencia, MtrAgenciaDv=@AgenciaDv, MtrTipoConta=@TipoConta, MtrConta=@Conta, MtrContaDv=@ContaDv,{0}" &
                            "       MtrPessoaTitular=@PessoaTitular, MtrCpfCnpjTitular=@CpfCnpjTitular, MtrNomeTitular=@NomeTitular, MtrUsuarioAlt=@UsuarioAlt, MtrDtHrAlt=SysDateTime(){0}" &
                            "       where MtrMatricula=@Matricula"
    ''' <summary>
    ''' Records accepted from the last file read. The list is cleared when a new file is confirmed
    ''' and after a save, so GravarBtn writes only what was loaded since then.
    ''' </summary>
    Dim lContas As New List(Of ContaMotorista)

    Private Sub FRMMTRI2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FDvwBotaoDireitoMouse(Dvw)
            ' Saving stays off until a file yields at least one record without errors.
            GravarBtn.Enabled = False
            MdiParent = MDIPrincipal
            CancelButton = SairBtn
            FFrmLoadWLS(Me, True, True)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub ArquivoBtn_Click(sender As Object, e As EventArgs) Handles ArquivoBtn.Click
        Try
            Using wOfd As New OpenFileDialog With {.Filter = "Arquivos texto|*.txt|Todos os arquivos|*.*", .Title = "Dados bancários dos motoristas"}
                If wOfd.ShowDialog() <> DialogResult.OK Then Exit Sub
                ' Cancelling the dialog leaves the earlier list and grid as they were; only a
                ' confirmed file replaces them.
                lContas.Clear()
                Dim wDta As New DataTable
                For Each wColuna As String In {"linha", "matrícula", "prefixo", "nome", "banco", "agência", "conta", "titular", "erros"}
                    wDta.Columns.Add(wColuna)
                Next
                Dim wLinha As Integer = 0
                For Each wRegistro As String In IO.File.ReadAllLines(wOfd.FileName)
                    wLinha += 1
                    If FTrim(wRegistro) = "" Then Continue For
                    ' A line with fewer than 12 "|" fields is never parsed. It gets a grid row
                    ' with only its number and the message.
                    If wRegistro.Split("|"c).Length < 12 Then
                        wDta.Rows.Add(wLinha, "", "", "", "", "", "", "", "Registro incompleto")
                        Continue For
                    End If
                    Dim cConta As New ContaMotorista(wRegistro)
                    ' The MTR lookup runs only for records that parsed cleanly. Any StatusLeitura
                    ' other than 1 marks the record, which keeps it out of lContas.
                    If cConta.NErros = "" AndAlso New MTR(cConta.NMatricula).StatusLeitura <> 1 Then cConta.NErros = "Matrícula inexistente "
                    If cConta.NErros = "" Then lContas.Add(cConta)
                    ' Every non-blank line gets a grid row, accepted or not, so the grid shows
                    ' each record's errors next to its data.
                    wDta.Rows.Add(wLinha, cConta.NMatricula, cConta.NPrefixo, cConta.NNome, cConta.NBanco, $"{cConta.NAgencia}-{cConta.NAgenciaDv}", $"{cConta.NConta}-{cConta.NContaDv}",
                                  cConta.NNomeTitular, cConta.NErros)
                Next
                Dvw.DataSource = wDta
                Dvw.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
                ' For example "x.txt: 8 de 10 registros sem erros". The second figure counts grid
                ' rows, which excludes blank lines.
                ArquivoTxt.Text = $"{wOfd.FileName}: {lContas.Count} de {wDta.Rows.Count} registros sem erros"
                GravarBtn.Enabled = lContas.Count > 0
            End Using
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub GravarBtn_Click(sender As Object, e As EventArgs) Handles GravarBtn.Click
        Try
            Dim wGravados As Integer = 0
            For Each cConta As ContaMotorista In lContas
                ' Each record gets its own command on the shared connection. An exception leaves
                ' the loop and skips the clearing below, so lContas keeps every record for another
                ' try.
                Using wCmd As New SqlClient.SqlCommand(String.Format(wUpdate, vbCrLf), JalviRenSql.Connection)
                    With wCmd.Parameters
                        .AddWithValue("@Matricula", cConta.NMatricula)
                        .AddWithValue("@Banco", cConta.NBanco)
                        .AddWithValue("@Agencia", cConta.NAgencia)
                        .AddWithValue("@AgenciaDv", cConta.NAgenciaDv)
                        .AddWithValue("@TipoConta", cConta.NTipoConta)
                        .AddWithValue("@Conta", cConta.NConta)
                        .AddWithValue("@ContaDv", cConta.NContaDv)
                        ' A holder type of -1 is written as NULL; CObj lets If return either an
                        ' Integer or DBNull.
                        .AddWithValue("@PessoaTitular", If(cConta.NPessoaTitular = -1, CObj(DBNull.Value), cConta.NPessoaTitular))
                        .AddWithValue("@CpfCnpjTitular", cConta.NCpfCnpjTitular)
                        .AddWithValue("@NomeTitular", cConta.NNomeTitular)
                        .AddWithValue("@UsuarioAlt", wpLogin)
                    End With
                    ' ExecuteNonQuery returns the rows affected, so the final message counts rows
                    ' actually updated, not records sent.
                    wGravados += wCmd.ExecuteNonQuery()
                End Using
            Next
            lContas.Clear()
            GravarBtn.Enabled = False
            FMsg($"{wGravados} motoristas atualizados", MessageBoxIcon.Information)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub FRMMTRI2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Close()
    End Sub
End Class
