''' <summary>
''' "NF Eletrônica": nothing in the program holds the request messages of São Paulo's NF-e service, so the screen
''' shows its caption only.
''' </summary>
Public Class FRMNFEG2
    Private Sub FRMNFEG2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            MdiParent = MDIPrincipal
            FFrmLoadWLS(Me, True, True)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub FRMNFEG2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub
End Class
