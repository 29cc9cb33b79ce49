''' <summary>Menu RDs (T02): FRMDPTI3 (liberação por imagem), opened as the menu opens it.</summary>
<Collection("Programa")>
Public Class DptTests

    Private Shared Sub Configurar(wChave As String, wValor As String)
        ProgramaFixture.FEscalar("delete TB_OCR where OcrTabela='DIVERSOS' and OcrChave=@p0", wChave)
        FOcrInsert(wChave, wValor)
    End Sub

    <Fact>
    Public Sub FRMDPTI3_AbreComPerfisEFormasDePagamento()
        Configurar("FRMDPTI3-perfis", "1|2|3|4")
        Dim wFrm As FRMDPTI3 = Nothing
        Dim lMsg = ProgramaFixture.FResponder(Sub() wFrm = CType(ProgramaFixture.FAbrir("TSMDPTI3"), FRMDPTI3))
        Assert.False(wFrm.IsDisposed, String.Join(" / ", lMsg))
        Assert.Equal(5, wFrm.PerfilCbx.Items.Count)
        Assert.Equal("8-BoletoEletronico", wFrm.CrfFormaPagtoCbx.Items(8).ToString)
        wFrm.Close()
    End Sub
End Class
