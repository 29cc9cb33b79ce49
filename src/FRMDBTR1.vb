''' <summary>
''' "Remessa de cobrança": nothing in the program writes a billing remittance file (CNAB layout), so the screen
''' shows its caption only.
''' </summary>
Public Class FRMDBTR1
    Private Sub FRMDBTR1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            MdiParent = MDIPrincipal
            FFrmLoadWLS(Me, True, True)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub FRMDBTR1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub
End Class
