Namespace EvraVexFatura

    ''' <summary>
    ''' Client of EvraVex's invoice web service (contract WsFaturaSoap), made from the endpoint that the settings
    ''' 'EvraVex/Web Service Faturas/WsFaturaSoapClient/endpointConfigurationName' and '.../remoteAddress' name.
    ''' Only the calls that FRMFTRC1 makes.
    ''' </summary>
    Public Class WsFaturaSoapClient
        Inherits System.ServiceModel.ClientBase(Of WsFaturaSoap)

        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Function FaturaRegistra(ByVal dsXML As String) As ObStatus
            Return Channel.FaturaRegistra(dsXML)
        End Function

        Public Function FaturaCancela(ByVal dsXML As String) As ObStatus
            Return Channel.FaturaCancela(dsXML)
        End Function
    End Class

End Namespace
