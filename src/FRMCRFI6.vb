''' <summary>
''' "QRUs MB": nothing in the program holds the source or the record layout of these rides, so the screen
''' shows its caption only.
''' </summary>
Public Class FRMCRFI6
    Private Sub FRMCRFI6_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            MdiParent = MDIPrincipal
            FFrmLoadWLS(Me, True, True)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub FRMCRFI6_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub
End Class
