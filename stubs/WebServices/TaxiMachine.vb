' Stand-in for the TaxiMachine web service (FRMCRFI5): /taximachine/taxistas, /taximachine/empresas and
' /taximachine/corridas?desde=yyyy-MM-dd HH:mm:ss answer, to POST or GET, flat XML (<dados><taxista>...)
' that DataSet.ReadXml reads, from data/taximachine.xml; rides only when updated after "desde".
Module TaxiMachine

    Private xDados As XElement

    Sub Carregar(wPasta As String)
        xDados = XElement.Load(IO.Path.Combine(wPasta, "taximachine.xml"))
    End Sub

    Function FResponder(wRecurso As String, lParametros As Specialized.NameValueCollection) As XElement
        Dim lItens As IEnumerable(Of XElement) = xDados.Element(wRecurso.ToLower).Elements()
        If wRecurso.ToLower = "corridas" Then
            Dim wDesde As Date = Date.MinValue
            Date.TryParseExact(If(lParametros("desde"), ""), "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture, DateTimeStyles.None, wDesde)
            lItens = lItens.Where(Function(x) Date.ParseExact(x.Element("ultima_atualizacao_os").Value, "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) > wDesde)
        End If
        Return New XElement("dados", lItens)
    End Function

End Module
