' Declares the SOAP service contract that a WCF client uses to call a remote billing service
' covering ride corrections, QSO submission, taximeter fare estimates and invoice registration,
' payment, attachment and cancellation. Each operation comes as a synchronous method and a
' Task-returning twin bound to the same SOAP action. Most operations send one XML string and get
' back an ObStatus result. GetTaximetroValorEstimado returns ObTaximetroValorEstimado instead, and
' FaturaAnexo exchanges FaturaAnexoRequest and FaturaAnexoResponse message objects.
Option Strict On
Option Explicit On


Namespace EvraVexFatura
    
    ''' <summary>
    ''' ConfigurationName is the key WCF looks for in the client endpoint configuration, so renaming
    ''' it without updating that configuration leaves the contract unmatched.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="EvraVexFatura.WsFaturaSoap")>  _
    Public Interface WsFaturaSoap
        
        ''' <summary>
        ''' The sync method and its Async twin carry the same Action, so WCF treats them as one
        ''' operation, and ReplyAction "*" accepts a reply with any action header.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SetCorrecaoCorrida", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function SetCorrecaoCorrida(ByVal dsXML As String) As ObStatus
        
        ''' <summary>
        ''' Callers can await this version instead of blocking a thread on the network round trip.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SetCorrecaoCorrida", ReplyAction:="*")>  _
        Function SetCorrecaoCorridaAsync(ByVal dsXML As String) As System.Threading.Tasks.Task(Of ObStatus)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/EnviaQSO", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function EnviaQSO(ByVal dsXML As String) As ObStatus
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/EnviaQSO", ReplyAction:="*")>  _
        Function EnviaQSOAsync(ByVal dsXML As String) As System.Threading.Tasks.Task(Of ObStatus)
        
        ''' <summary>
        ''' The only operation returning an estimate object rather than ObStatus.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetTaximetroValorEstimado", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetTaximetroValorEstimado(ByVal dsXML As String) As ObTaximetroValorEstimado
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetTaximetroValorEstimado", ReplyAction:="*")>  _
        Function GetTaximetroValorEstimadoAsync(ByVal dsXML As String) As System.Threading.Tasks.Task(Of ObTaximetroValorEstimado)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/FaturaRegistra", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function FaturaRegistra(ByVal dsXML As String) As ObStatus
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/FaturaRegistra", ReplyAction:="*")>  _
        Function FaturaRegistraAsync(ByVal dsXML As String) As System.Threading.Tasks.Task(Of ObStatus)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/FaturaPaga", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function FaturaPaga(ByVal dsXML As String) As ObStatus
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/FaturaPaga", ReplyAction:="*")>  _
        Function FaturaPagaAsync(ByVal dsXML As String) As System.Threading.Tasks.Task(Of ObStatus)
        
        ''' <summary>
        ''' This pair wraps its parameters and result in FaturaAnexoRequest and FaturaAnexoResponse
        ''' message objects instead of passing a bare XML string.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/FaturaAnexo", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function FaturaAnexo(ByVal request As FaturaAnexoRequest) As FaturaAnexoResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/FaturaAnexo", ReplyAction:="*")>  _
        Function FaturaAnexoAsync(ByVal request As FaturaAnexoRequest) As System.Threading.Tasks.Task(Of FaturaAnexoResponse)
        
        ''' <summary>
        ''' Cancellation follows the same string-in, ObStatus-out shape as registration and payment.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/FaturaCancela", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function FaturaCancela(ByVal dsXML As String) As ObStatus
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/FaturaCancela", ReplyAction:="*")>  _
        Function FaturaCancelaAsync(ByVal dsXML As String) As System.Threading.Tasks.Task(Of ObStatus)
    End Interface
    
End Namespace
