''' <summary>
''' "Apuração": nothing in the program holds the rule of this step between Geração and Fechamento, so the screen
''' shows its caption only.
''' </summary>
Public Class FRMPGPI2
    Private Sub FRMPGPI2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            MdiParent = MDIPrincipal
            FFrmLoadWLS(Me, True, True)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub FRMPGPI2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub
End Class
