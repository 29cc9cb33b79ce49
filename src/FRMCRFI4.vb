''' <summary>
''' "QRUs Original": reads a ride file of the Original dispatch (dBase) record by record through the
''' DBF reader and lists the Original payment codes. Nothing in the program holds the field layout
''' of its records, so the rides are shown as read and not written to TB_CRF.
''' </summary>
Public Class FRMCRFI4
    Dim cOriginal As New Original

    Private Sub FRMCRFI4_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FDvwBotaoDireitoMouse(Dvw)
            FormasPagtoLbx.DataSource = cOriginal.aFormasPagamento
            MdiParent = MDIPrincipal
            CancelButton = SairBtn
            FFrmLoadWLS(Me, True, True)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub ArquivoBtn_Click(sender As Object, e As EventArgs) Handles ArquivoBtn.Click
        Try
            Using wOfd As New OpenFileDialog With {.Filter = "Arquivos DBF|*.dbf|Todos os arquivos|*.*", .Title = "QRUs Original"}
                If wOfd.ShowDialog() <> DialogResult.OK Then Exit Sub
                Dim cDBF As New DBF(wOfd.FileName)
                If cDBF.Status <> "" Then
                    FMsg(cDBF.Status, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                Dim wDta As New DataTable
                wDta.Columns.Add("registro", GetType(Long))
                wDta.Columns.Add("conteúdo", GetType(String))
                Try
                    For wRegistro As Long = 1 To cDBF.QtRegistros
                        wDta.Rows.Add(wRegistro, DBF.LerRegistro(cDBF, wRegistro))
                    Next
                Finally
                    cDBF.Fs.Close()
                End Try
                Dvw.DataSource = wDta
                Dvw.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
                ArquivoTxt.Text = $"{wOfd.FileName} ({cDBF.QtRegistros} registros)"
            End Using
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub FRMCRFI4_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Close()
    End Sub
End Class
