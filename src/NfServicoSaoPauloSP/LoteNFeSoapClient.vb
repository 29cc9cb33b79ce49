Option Strict Off
Option Explicit On

Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports System.Threading.Tasks

Namespace NfServicoSaoPauloSP
    
    ''' <summary>
    ''' Client proxy for the LoteNFeSoap contract. ClientBase opens the channel on the first call.
    ''' Once a call faults, the instance stays in the Faulted state and every later call on it
    ''' fails, so a faulted client must be aborted and replaced, not reused. Credentials and
    ''' certificates must be set on ClientCredentials before that first call, because they become
    ''' read-only once the channel is open. Each operation comes in two shapes. One takes and
    ''' returns the message objects and is hidden from IntelliSense. The other takes the schema
    ''' version and XML text directly.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class LoteNFeSoapClient
        Inherits System.ServiceModel.ClientBase(Of SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap)
        Implements SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap
        
        ''' <summary>
        ''' Reads this contract's endpoint from the application configuration. WCF throws here if
        ''' the configuration holds no endpoint for the contract, or more than one. With more than
        ''' one, use a named-endpoint overload.
        ''' </summary>
        Public Sub New()
            ' The base constructor finds the endpoint by contract type alone. Adding a second
            ' LoteNFeSoap endpoint to configuration, for example one per environment, therefore
            ' makes this constructor throw for every caller that relied on it, even though their
            ' code did not change.
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' endpointConfigurationName must match the name of an endpoint element in configuration.
        ''' The binding, behaviours and address all come from that element.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            ' A name that matches no endpoint element makes the base constructor throw
            ' InvalidOperationException here, while the client is being built. A misspelt name
            ' therefore fails early rather than at the first call.
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Binding and behaviours come from the named endpoint, but calls go to remoteAddress
        ''' instead. One configuration entry can therefore serve several addresses.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            ' The string is turned into an EndpointAddress, so text that is not an absolute URI
            ' throws UriFormatException here. The URI scheme must also suit the configured
            ' binding, or creating the channel fails.
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' An EndpointAddress can also carry an identity and address headers, which a plain string
        ''' cannot.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            ' Use this overload when the service's identity must be stated explicitly, because WCF
            ' checks the server against the identity carried on the address during authentication.
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration file. The caller supplies the binding, so security mode, timeouts
        ''' and message size limits are whatever that object holds.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            ' No configuration is read at all, so endpoint behaviours declared in a configuration
            ' file are not applied to this instance. Anything they would have set has to be set in
            ' code on the client before the first call.
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Request-object form. It forwards straight to the channel and hands back the full
        ''' response object untouched.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EnvioRPS(ByVal request As SolnoLor.NfServicoSaoPauloSP.EnvioRPSRequest) As SolnoLor.NfServicoSaoPauloSP.EnvioRPSResponse Implements SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap.EnvioRPS
            ' Channel is the proxy the base class built for the endpoint chosen in the
            ' constructor. A SOAP fault from the service arrives here as a FaultException, a
            ' transport failure as a CommunicationException, and a reply that does not come within
            ' the binding's send timeout as a TimeoutException.
            Return MyBase.Channel.EnvioRPS(request)
        End Function
        
        ''' <summary>
        ''' Convenience form. VersaoSchema and MensagemXML go out unchanged. Nothing here checks
        ''' that the XML is well formed or matches the version. Only the RetornoXML text of the
        ''' reply comes back.
        ''' </summary>
        Public Function EnvioRPS(ByVal VersaoSchema As Integer, ByVal MensagemXML As String) As String
            ' A new request object is built on each call, so nothing from one call carries into
            ' the next. The only state these overloads share is the channel held by the base
            ' class.
            Dim inValue As SolnoLor.NfServicoSaoPauloSP.EnvioRPSRequest = New SolnoLor.NfServicoSaoPauloSP.EnvioRPSRequest()
            ' VersaoSchema is copied as given with no range check, so any Integer, zero or
            ' negative included, goes out as it is.
            inValue.VersaoSchema = VersaoSchema
            ' The XML travels as the text of a string field inside the SOAP body. Characters such
            ' as < and & are escaped by the serializer, not by this code, and the service gets the
            ' original text back after parsing.
            inValue.MensagemXML = MensagemXML
            ' Calling through the interface reaches the request-object member marked Implements,
            ' rather than re-entering this overload.
            Dim retVal As SolnoLor.NfServicoSaoPauloSP.EnvioRPSResponse = CType(Me,SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap).EnvioRPS(inValue)
            ' The result is raw XML text. Whether the call succeeded or was rejected has to be
            ' read from its content, because no status is examined here.
            Return retVal.RetornoXML
        End Function
        
        ''' <summary>
        ''' Task form of the request-object call. It uses the same channel as the synchronous form,
        ''' so the state of the client governs both in the same way.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EnvioRPSAsync(ByVal request As SolnoLor.NfServicoSaoPauloSP.EnvioRPSRequest) As System.Threading.Tasks.Task(Of SolnoLor.NfServicoSaoPauloSP.EnvioRPSResponse) Implements SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap.EnvioRPSAsync
            ' The channel's task is returned without awaiting, so a fault from the service is seen
            ' only when the caller awaits the task or reads its Result, not when this method
            ' returns.
            Return MyBase.Channel.EnvioRPSAsync(request)
        End Function
        
        ''' <summary>
        ''' Unlike the synchronous form, the task yields the whole response object, not the string.
        ''' Callers read RetornoXML themselves after awaiting.
        ''' </summary>
        Public Function EnvioRPSAsync(ByVal VersaoSchema As Integer, ByVal MensagemXML As String) As System.Threading.Tasks.Task(Of SolnoLor.NfServicoSaoPauloSP.EnvioRPSResponse)
            ' The request is filled before the task exists, so VersaoSchema and MensagemXML are
            ' fixed at the moment of the call. Changing the caller's variables afterwards does not
            ' affect what is sent.
            Dim inValue As SolnoLor.NfServicoSaoPauloSP.EnvioRPSRequest = New SolnoLor.NfServicoSaoPauloSP.EnvioRPSRequest()
            inValue.VersaoSchema = VersaoSchema
            inValue.MensagemXML = MensagemXML
            ' The cast picks the request-object member. The task returned is therefore the
            ' channel's own and completes with the whole EnvioRPSResponse, exactly as the
            ' request-object form would.
            Return CType(Me,SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap).EnvioRPSAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Pass-through for EnvioLoteRPS. Its request and response types belong to this operation
        ''' only, so an EnvioRPSRequest cannot be sent here even though both carry the same two
        ''' fields.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EnvioLoteRPS(ByVal request As SolnoLor.NfServicoSaoPauloSP.EnvioLoteRPSRequest) As SolnoLor.NfServicoSaoPauloSP.EnvioLoteRPSResponse Implements SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap.EnvioLoteRPS
            ' Exceptions from the channel propagate unchanged and nothing retries. A caller that
            ' wants a second attempt after a fault must build a new client instance first.
            Return MyBase.Channel.EnvioLoteRPS(request)
        End Function
        
        ''' <summary>
        ''' This and every convenience form below follow EnvioRPS: the same two fields go in and
        ''' RetornoXML comes out. Only the request and response types differ.
        ''' </summary>
        Public Function EnvioLoteRPS(ByVal VersaoSchema As Integer, ByVal MensagemXML As String) As String
            Dim inValue As SolnoLor.NfServicoSaoPauloSP.EnvioLoteRPSRequest = New SolnoLor.NfServicoSaoPauloSP.EnvioLoteRPSRequest()
            inValue.VersaoSchema = VersaoSchema
            inValue.MensagemXML = MensagemXML
            ' Going through the interface member rather than MyBase.Channel keeps one path for the
            ' request, so anything added to the request-object form also runs for this overload.
            Dim retVal As SolnoLor.NfServicoSaoPauloSP.EnvioLoteRPSResponse = CType(Me,SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap).EnvioLoteRPS(inValue)
            ' A synchronous call blocks the calling thread until the reply arrives or the
            ' binding's send timeout passes. Only then is RetornoXML read.
            Return retVal.RetornoXML
        End Function
        
        ''' <summary>
        ''' The task is handed back before the reply arrives. Aborting the client while the call is
        ''' pending ends it with an exception on the task instead of a reply.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EnvioLoteRPSAsync(ByVal request As SolnoLor.NfServicoSaoPauloSP.EnvioLoteRPSRequest) As System.Threading.Tasks.Task(Of SolnoLor.NfServicoSaoPauloSP.EnvioLoteRPSResponse) Implements SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap.EnvioLoteRPSAsync
            Return MyBase.Channel.EnvioLoteRPSAsync(request)
        End Function
        
        ''' <summary>
        ''' This form takes the same two inputs as the synchronous EnvioLoteRPS, but the await
        ''' yields EnvioLoteRPSResponse. Code moved from one form to the other has to add or remove
        ''' the read of RetornoXML.
        ''' </summary>
        Public Function EnvioLoteRPSAsync(ByVal VersaoSchema As Integer, ByVal MensagemXML As String) As System.Threading.Tasks.Task(Of SolnoLor.NfServicoSaoPauloSP.EnvioLoteRPSResponse)
            Dim inValue As SolnoLor.NfServicoSaoPauloSP.EnvioLoteRPSRequest = New SolnoLor.NfServicoSaoPauloSP.EnvioLoteRPSRequest()
            inValue.VersaoSchema = VersaoSchema
            inValue.MensagemXML = MensagemXML
            Return CType(Me,SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap).EnvioLoteRPSAsync(inValue)
        End Function
        
        ''' <summary>
        ''' TesteEnvioLoteRPS is a separate operation of the contract with its own request type. No
        ''' flag on a shared request chooses between it and EnvioLoteRPS, so switching means calling
        ''' the other method.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TesteEnvioLoteRPS(ByVal request As SolnoLor.NfServicoSaoPauloSP.TesteEnvioLoteRPSRequest) As SolnoLor.NfServicoSaoPauloSP.TesteEnvioLoteRPSResponse Implements SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap.TesteEnvioLoteRPS
            Return MyBase.Channel.TesteEnvioLoteRPS(request)
        End Function
        
        ''' <summary>
        ''' Worked example: TesteEnvioLoteRPS(1, xml) builds a TesteEnvioLoteRPSRequest with
        ''' VersaoSchema 1 and MensagemXML set to xml. It sends that through the interface member
        ''' and returns just the RetornoXML string of the TesteEnvioLoteRPSResponse.
        ''' </summary>
        Public Function TesteEnvioLoteRPS(ByVal VersaoSchema As Integer, ByVal MensagemXML As String) As String
            Dim inValue As SolnoLor.NfServicoSaoPauloSP.TesteEnvioLoteRPSRequest = New SolnoLor.NfServicoSaoPauloSP.TesteEnvioLoteRPSRequest()
            inValue.VersaoSchema = VersaoSchema
            inValue.MensagemXML = MensagemXML
            Dim retVal As SolnoLor.NfServicoSaoPauloSP.TesteEnvioLoteRPSResponse = CType(Me,SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap).TesteEnvioLoteRPS(inValue)
            Return retVal.RetornoXML
        End Function
        
        ''' <summary>
        ''' As with every task form here, no CancellationToken is taken. The pending call ends with
        ''' a reply, a fault, the binding's timeout, or an abort of the client.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TesteEnvioLoteRPSAsync(ByVal request As SolnoLor.NfServicoSaoPauloSP.TesteEnvioLoteRPSRequest) As System.Threading.Tasks.Task(Of SolnoLor.NfServicoSaoPauloSP.TesteEnvioLoteRPSResponse) Implements SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap.TesteEnvioLoteRPSAsync
            Return MyBase.Channel.TesteEnvioLoteRPSAsync(request)
        End Function
        
        Public Function TesteEnvioLoteRPSAsync(ByVal VersaoSchema As Integer, ByVal MensagemXML As String) As System.Threading.Tasks.Task(Of SolnoLor.NfServicoSaoPauloSP.TesteEnvioLoteRPSResponse)
            Dim inValue As SolnoLor.NfServicoSaoPauloSP.TesteEnvioLoteRPSRequest = New SolnoLor.NfServicoSaoPauloSP.TesteEnvioLoteRPSRequest()
            inValue.VersaoSchema = VersaoSchema
            inValue.MensagemXML = MensagemXML
            Return CType(Me,SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap).TesteEnvioLoteRPSAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Nothing in this member names what the operation acts on. Whatever the service needs
        ''' travels inside MensagemXML, so the XML the caller builds decides the whole effect of the
        ''' call.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function CancelamentoNFe(ByVal request As SolnoLor.NfServicoSaoPauloSP.CancelamentoNFeRequest) As SolnoLor.NfServicoSaoPauloSP.CancelamentoNFeResponse Implements SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap.CancelamentoNFe
            Return MyBase.Channel.CancelamentoNFe(request)
        End Function
        
        Public Function CancelamentoNFe(ByVal VersaoSchema As Integer, ByVal MensagemXML As String) As String
            Dim inValue As SolnoLor.NfServicoSaoPauloSP.CancelamentoNFeRequest = New SolnoLor.NfServicoSaoPauloSP.CancelamentoNFeRequest()
            inValue.VersaoSchema = VersaoSchema
            inValue.MensagemXML = MensagemXML
            ' This is a blocking call. Running it on a UI thread freezes that thread for the full
            ' round trip, so interactive code is better served by CancelamentoNFeAsync.
            Dim retVal As SolnoLor.NfServicoSaoPauloSP.CancelamentoNFeResponse = CType(Me,SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap).CancelamentoNFe(inValue)
            Return retVal.RetornoXML
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function CancelamentoNFeAsync(ByVal request As SolnoLor.NfServicoSaoPauloSP.CancelamentoNFeRequest) As System.Threading.Tasks.Task(Of SolnoLor.NfServicoSaoPauloSP.CancelamentoNFeResponse) Implements SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap.CancelamentoNFeAsync
            Return MyBase.Channel.CancelamentoNFeAsync(request)
        End Function
        
        Public Function CancelamentoNFeAsync(ByVal VersaoSchema As Integer, ByVal MensagemXML As String) As System.Threading.Tasks.Task(Of SolnoLor.NfServicoSaoPauloSP.CancelamentoNFeResponse)
            Dim inValue As SolnoLor.NfServicoSaoPauloSP.CancelamentoNFeRequest = New SolnoLor.NfServicoSaoPauloSP.CancelamentoNFeRequest()
            inValue.VersaoSchema = VersaoSchema
            inValue.MensagemXML = MensagemXML
            Return CType(Me,SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap).CancelamentoNFeAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Nothing here caches replies. Repeating ConsultaNFe with the same XML sends the same
        ''' request again and makes a full round trip each time.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ConsultaNFe(ByVal request As SolnoLor.NfServicoSaoPauloSP.ConsultaNFeRequest) As SolnoLor.NfServicoSaoPauloSP.ConsultaNFeResponse Implements SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap.ConsultaNFe
            Return MyBase.Channel.ConsultaNFe(request)
        End Function
        
        Public Function ConsultaNFe(ByVal VersaoSchema As Integer, ByVal MensagemXML As String) As String
            Dim inValue As SolnoLor.NfServicoSaoPauloSP.ConsultaNFeRequest = New SolnoLor.NfServicoSaoPauloSP.ConsultaNFeRequest()
            inValue.VersaoSchema = VersaoSchema
            inValue.MensagemXML = MensagemXML
            ' A null or empty MensagemXML is not rejected here. What becomes of it is left to the
            ' serializer and the service.
            Dim retVal As SolnoLor.NfServicoSaoPauloSP.ConsultaNFeResponse = CType(Me,SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap).ConsultaNFe(inValue)
            Return retVal.RetornoXML
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ConsultaNFeAsync(ByVal request As SolnoLor.NfServicoSaoPauloSP.ConsultaNFeRequest) As System.Threading.Tasks.Task(Of SolnoLor.NfServicoSaoPauloSP.ConsultaNFeResponse) Implements SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap.ConsultaNFeAsync
            Return MyBase.Channel.ConsultaNFeAsync(request)
        End Function
        
        Public Function ConsultaNFeAsync(ByVal VersaoSchema As Integer, ByVal MensagemXML As String) As System.Threading.Tasks.Task(Of SolnoLor.NfServicoSaoPauloSP.ConsultaNFeResponse)
            Dim inValue As SolnoLor.NfServicoSaoPauloSP.ConsultaNFeRequest = New SolnoLor.NfServicoSaoPauloSP.ConsultaNFeRequest()
            inValue.VersaoSchema = VersaoSchema
            inValue.MensagemXML = MensagemXML
            Return CType(Me,SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap).ConsultaNFeAsync(inValue)
        End Function
        
        ''' <summary>
        ''' ConsultaNFeRecebidas and ConsultaNFeEmitidas take identical inputs on this side, and
        ''' only the method called tells them apart. XML built for one and sent to the other is not
        ''' caught by the client.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ConsultaNFeRecebidas(ByVal request As SolnoLor.NfServicoSaoPauloSP.ConsultaNFeRecebidasRequest) As SolnoLor.NfServicoSaoPauloSP.ConsultaNFeRecebidasResponse Implements SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap.ConsultaNFeRecebidas
            Return MyBase.Channel.ConsultaNFeRecebidas(request)
        End Function
        
        Public Function ConsultaNFeRecebidas(ByVal VersaoSchema As Integer, ByVal MensagemXML As String) As String
            Dim inValue As SolnoLor.NfServicoSaoPauloSP.ConsultaNFeRecebidasRequest = New SolnoLor.NfServicoSaoPauloSP.ConsultaNFeRecebidasRequest()
            inValue.VersaoSchema = VersaoSchema
            inValue.MensagemXML = MensagemXML
            Dim retVal As SolnoLor.NfServicoSaoPauloSP.ConsultaNFeRecebidasResponse = CType(Me,SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap).ConsultaNFeRecebidas(inValue)
            Return retVal.RetornoXML
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ConsultaNFeRecebidasAsync(ByVal request As SolnoLor.NfServicoSaoPauloSP.ConsultaNFeRecebidasRequest) As System.Threading.Tasks.Task(Of SolnoLor.NfServicoSaoPauloSP.ConsultaNFeRecebidasResponse) Implements SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap.ConsultaNFeRecebidasAsync
            Return MyBase.Channel.ConsultaNFeRecebidasAsync(request)
        End Function
        
        Public Function ConsultaNFeRecebidasAsync(ByVal VersaoSchema As Integer, ByVal MensagemXML As String) As System.Threading.Tasks.Task(Of SolnoLor.NfServicoSaoPauloSP.ConsultaNFeRecebidasResponse)
            Dim inValue As SolnoLor.NfServicoSaoPauloSP.ConsultaNFeRecebidasRequest = New SolnoLor.NfServicoSaoPauloSP.ConsultaNFeRecebidasRequest()
            inValue.VersaoSchema = VersaoSchema
            inValue.MensagemXML = MensagemXML
            Return CType(Me,SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap).ConsultaNFeRecebidasAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This has the same shape as ConsultaNFeRecebidas. Keep the two in step when either
        ''' request type gains or loses members, because each convenience form fills only
        ''' VersaoSchema and MensagemXML.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ConsultaNFeEmitidas(ByVal request As SolnoLor.NfServicoSaoPauloSP.ConsultaNFeEmitidasRequest) As SolnoLor.NfServicoSaoPauloSP.ConsultaNFeEmitidasResponse Implements SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap.ConsultaNFeEmitidas
            Return MyBase.Channel.ConsultaNFeEmitidas(request)
        End Function
        
        Public Function ConsultaNFeEmitidas(ByVal VersaoSchema As Integer, ByVal MensagemXML As String) As String
            Dim inValue As SolnoLor.NfServicoSaoPauloSP.ConsultaNFeEmitidasRequest = New SolnoLor.NfServicoSaoPauloSP.ConsultaNFeEmitidasRequest()
            inValue.VersaoSchema = VersaoSchema
            inValue.MensagemXML = MensagemXML
            Dim retVal As SolnoLor.NfServicoSaoPauloSP.ConsultaNFeEmitidasResponse = CType(Me,SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap).ConsultaNFeEmitidas(inValue)
            Return retVal.RetornoXML
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ConsultaNFeEmitidasAsync(ByVal request As SolnoLor.NfServicoSaoPauloSP.ConsultaNFeEmitidasRequest) As System.Threading.Tasks.Task(Of SolnoLor.NfServicoSaoPauloSP.ConsultaNFeEmitidasResponse) Implements SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap.ConsultaNFeEmitidasAsync
            ' This task form calls the channel like the others. If the client is already faulted,
            ' calls made on it fail rather than reaching the service, so check State before
            ' issuing work on a long-lived instance.
            Return MyBase.Channel.ConsultaNFeEmitidasAsync(request)
        End Function
        
        Public Function ConsultaNFeEmitidasAsync(ByVal VersaoSchema As Integer, ByVal MensagemXML As String) As System.Threading.Tasks.Task(Of SolnoLor.NfServicoSaoPauloSP.ConsultaNFeEmitidasResponse)
            Dim inValue As SolnoLor.NfServicoSaoPauloSP.ConsultaNFeEmitidasRequest = New SolnoLor.NfServicoSaoPauloSP.ConsultaNFeEmitidasRequest()
            inValue.VersaoSchema = VersaoSchema
            inValue.MensagemXML = MensagemXML
            Return CType(Me,SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap).ConsultaNFeEmitidasAsync(inValue)
        End Function
        
        ''' <summary>
        ''' ConsultaLote and ConsultaInformacoesLote are separate contract members with separate
        ''' request and response types, even though both forms here take and return the same kinds
        ''' of values.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ConsultaLote(ByVal request As SolnoLor.NfServicoSaoPauloSP.ConsultaLoteRequest) As SolnoLor.NfServicoSaoPauloSP.ConsultaLoteResponse Implements SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap.ConsultaLote
            Return MyBase.Channel.ConsultaLote(request)
        End Function
        
        Public Function ConsultaLote(ByVal VersaoSchema As Integer, ByVal MensagemXML As String) As String
            Dim inValue As SolnoLor.NfServicoSaoPauloSP.ConsultaLoteRequest = New SolnoLor.NfServicoSaoPauloSP.ConsultaLoteRequest()
            inValue.VersaoSchema = VersaoSchema
            inValue.MensagemXML = MensagemXML
            Dim retVal As SolnoLor.NfServicoSaoPauloSP.ConsultaLoteResponse = CType(Me,SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap).ConsultaLote(inValue)
            Return retVal.RetornoXML
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ConsultaLoteAsync(ByVal request As SolnoLor.NfServicoSaoPauloSP.ConsultaLoteRequest) As System.Threading.Tasks.Task(Of SolnoLor.NfServicoSaoPauloSP.ConsultaLoteResponse) Implements SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap.ConsultaLoteAsync
            Return MyBase.Channel.ConsultaLoteAsync(request)
        End Function
        
        Public Function ConsultaLoteAsync(ByVal VersaoSchema As Integer, ByVal MensagemXML As String) As System.Threading.Tasks.Task(Of SolnoLor.NfServicoSaoPauloSP.ConsultaLoteResponse)
            Dim inValue As SolnoLor.NfServicoSaoPauloSP.ConsultaLoteRequest = New SolnoLor.NfServicoSaoPauloSP.ConsultaLoteRequest()
            inValue.VersaoSchema = VersaoSchema
            inValue.MensagemXML = MensagemXML
            Return CType(Me,SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap).ConsultaLoteAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Pass-through for ConsultaInformacoesLote. Its response type is its own, so code that
        ''' reads ConsultaLoteResponse cannot be reused on it without changes.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ConsultaInformacoesLote(ByVal request As SolnoLor.NfServicoSaoPauloSP.ConsultaInformacoesLoteRequest) As SolnoLor.NfServicoSaoPauloSP.ConsultaInformacoesLoteResponse Implements SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap.ConsultaInformacoesLote
            Return MyBase.Channel.ConsultaInformacoesLote(request)
        End Function
        
        ''' <summary>
        ''' Worked example: ConsultaInformacoesLote(1, xml) and ConsultaLote(1, xml) send requests
        ''' with identical field values. They still reach different operations, because the request
        ''' types and the contract members behind them differ.
        ''' </summary>
        Public Function ConsultaInformacoesLote(ByVal VersaoSchema As Integer, ByVal MensagemXML As String) As String
            Dim inValue As SolnoLor.NfServicoSaoPauloSP.ConsultaInformacoesLoteRequest = New SolnoLor.NfServicoSaoPauloSP.ConsultaInformacoesLoteRequest()
            inValue.VersaoSchema = VersaoSchema
            inValue.MensagemXML = MensagemXML
            Dim retVal As SolnoLor.NfServicoSaoPauloSP.ConsultaInformacoesLoteResponse = CType(Me,SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap).ConsultaInformacoesLote(inValue)
            Return retVal.RetornoXML
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ConsultaInformacoesLoteAsync(ByVal request As SolnoLor.NfServicoSaoPauloSP.ConsultaInformacoesLoteRequest) As System.Threading.Tasks.Task(Of SolnoLor.NfServicoSaoPauloSP.ConsultaInformacoesLoteResponse) Implements SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap.ConsultaInformacoesLoteAsync
            Return MyBase.Channel.ConsultaInformacoesLoteAsync(request)
        End Function
        
        Public Function ConsultaInformacoesLoteAsync(ByVal VersaoSchema As Integer, ByVal MensagemXML As String) As System.Threading.Tasks.Task(Of SolnoLor.NfServicoSaoPauloSP.ConsultaInformacoesLoteResponse)
            Dim inValue As SolnoLor.NfServicoSaoPauloSP.ConsultaInformacoesLoteRequest = New SolnoLor.NfServicoSaoPauloSP.ConsultaInformacoesLoteRequest()
            inValue.VersaoSchema = VersaoSchema
            inValue.MensagemXML = MensagemXML
            Return CType(Me,SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap).ConsultaInformacoesLoteAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the last pass-through of the contract. Each Implements clause in this class maps
        ''' one member of LoteNFeSoap, so the interface and this class must change together or the
        ''' class no longer compiles.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ConsultaCNPJ(ByVal request As SolnoLor.NfServicoSaoPauloSP.ConsultaCNPJRequest) As SolnoLor.NfServicoSaoPauloSP.ConsultaCNPJResponse Implements SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap.ConsultaCNPJ
            Return MyBase.Channel.ConsultaCNPJ(request)
        End Function
        
        ''' <summary>
        ''' Like every synchronous convenience form, this turns a reply into a string without
        ''' parsing it. An empty or malformed RetornoXML reaches the caller as received.
        ''' </summary>
        Public Function ConsultaCNPJ(ByVal VersaoSchema As Integer, ByVal MensagemXML As String) As String
            Dim inValue As SolnoLor.NfServicoSaoPauloSP.ConsultaCNPJRequest = New SolnoLor.NfServicoSaoPauloSP.ConsultaCNPJRequest()
            inValue.VersaoSchema = VersaoSchema
            inValue.MensagemXML = MensagemXML
            Dim retVal As SolnoLor.NfServicoSaoPauloSP.ConsultaCNPJResponse = CType(Me,SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap).ConsultaCNPJ(inValue)
            Return retVal.RetornoXML
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ConsultaCNPJAsync(ByVal request As SolnoLor.NfServicoSaoPauloSP.ConsultaCNPJRequest) As System.Threading.Tasks.Task(Of SolnoLor.NfServicoSaoPauloSP.ConsultaCNPJResponse) Implements SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap.ConsultaCNPJAsync
            Return MyBase.Channel.ConsultaCNPJAsync(request)
        End Function
        
        ''' <summary>
        ''' Callers that only need the text can write Await ConsultaCNPJAsync(v, xml) and then read
        ''' RetornoXML on the result. The task itself never resolves to a string.
        ''' </summary>
        Public Function ConsultaCNPJAsync(ByVal VersaoSchema As Integer, ByVal MensagemXML As String) As System.Threading.Tasks.Task(Of SolnoLor.NfServicoSaoPauloSP.ConsultaCNPJResponse)
            Dim inValue As SolnoLor.NfServicoSaoPauloSP.ConsultaCNPJRequest = New SolnoLor.NfServicoSaoPauloSP.ConsultaCNPJRequest()
            inValue.VersaoSchema = VersaoSchema
            inValue.MensagemXML = MensagemXML
            Return CType(Me,SolnoLor.NfServicoSaoPauloSP.LoteNFeSoap).ConsultaCNPJAsync(inValue)
        End Function
        
    End Class
    
End Namespace
