Option Strict Off
Option Explicit On

Namespace NfServicoSaoPauloSP

    ''' <summary>
    ''' The contract of the São Paulo NFS-e web service (lotenfe.asmx), as a service reference
    ''' generates it: every operation sends VersaoSchema and MensagemXML and receives RetornoXML.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", ConfigurationName:="NfServicoSaoPauloSP.LoteNFeSoap")>  _
    Public Interface LoteNFeSoap

        ''' <summary>
        ''' Blocking call. WCF sends an EnvioRPSRequest under the SOAP Action ending in envioRPS,
        ''' and ReplyAction "*" accepts the reply whatever action it carries. XmlSerializerFormat
        ''' has XmlSerializer write the message and, with SupportFaults, read and write SOAP faults
        ''' too.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.prefeitura.sp.gov.br/nfe/ws/envioRPS", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function EnvioRPS(ByVal request As EnvioRPSRequest) As EnvioRPSResponse

        ''' <summary>
        ''' Task-based twin of EnvioRPS. The shared Action and the Async suffix let WCF treat both
        ''' methods as one operation, so the caller can await instead of blocking the thread.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.prefeitura.sp.gov.br/nfe/ws/envioRPS", ReplyAction:="*")>  _
        Function EnvioRPSAsync(ByVal request As EnvioRPSRequest) As System.Threading.Tasks.Task(Of EnvioRPSResponse)

        ''' <summary>
        ''' Same two-field request and one-field reply as EnvioRPS, under the envioLoteRPS action.
        ''' Whatever the batch holds travels inside MensagemXML; the contract sees only one string.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.prefeitura.sp.gov.br/nfe/ws/envioLoteRPS", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function EnvioLoteRPS(ByVal request As EnvioLoteRPSRequest) As EnvioLoteRPSResponse

        ''' <summary>
        ''' Awaitable form of EnvioLoteRPS, paired with it through the same envioLoteRPS action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.prefeitura.sp.gov.br/nfe/ws/envioLoteRPS", ReplyAction:="*")>  _
        Function EnvioLoteRPSAsync(ByVal request As EnvioLoteRPSRequest) As System.Threading.Tasks.Task(Of EnvioLoteRPSResponse)

        ''' <summary>
        ''' The action here is testeenvio, not the method name. The Action string is what goes on
        ''' the wire, so renaming the method does not change the call, but editing the Action does.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.prefeitura.sp.gov.br/nfe/ws/testeenvio", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function TesteEnvioLoteRPS(ByVal request As TesteEnvioLoteRPSRequest) As TesteEnvioLoteRPSResponse

        ''' <summary>
        ''' Awaitable form of TesteEnvioLoteRPS, paired through the same testeenvio action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.prefeitura.sp.gov.br/nfe/ws/testeenvio", ReplyAction:="*")>  _
        Function TesteEnvioLoteRPSAsync(ByVal request As TesteEnvioLoteRPSRequest) As System.Threading.Tasks.Task(Of TesteEnvioLoteRPSResponse)

        ''' <summary>
        ''' Follows the same pattern. Whatever identifies the note must be written inside
        ''' MensagemXML, since the request has no other field besides VersaoSchema.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.prefeitura.sp.gov.br/nfe/ws/cancelamentoNFe", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CancelamentoNFe(ByVal request As CancelamentoNFeRequest) As CancelamentoNFeResponse

        ''' <summary>
        ''' Awaitable form of CancelamentoNFe under the cancelamentoNFe action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.prefeitura.sp.gov.br/nfe/ws/cancelamentoNFe", ReplyAction:="*")>  _
        Function CancelamentoNFeAsync(ByVal request As CancelamentoNFeRequest) As System.Threading.Tasks.Task(Of CancelamentoNFeResponse)

        ''' <summary>
        ''' This operation and those after it share the same message shape. Only the Action and the
        ''' wrapper element names differ, so the XML placed in MensagemXML decides what is asked.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.prefeitura.sp.gov.br/nfe/ws/consultaNFe", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function ConsultaNFe(ByVal request As ConsultaNFeRequest) As ConsultaNFeResponse

        ''' <summary>
        ''' Awaitable form of ConsultaNFe under the consultaNFe action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.prefeitura.sp.gov.br/nfe/ws/consultaNFe", ReplyAction:="*")>  _
        Function ConsultaNFeAsync(ByVal request As ConsultaNFeRequest) As System.Threading.Tasks.Task(Of ConsultaNFeResponse)

        ''' <summary>
        ''' Sent under the consultaNFeRecebidas action with the same VersaoSchema and MensagemXML
        ''' pair.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.prefeitura.sp.gov.br/nfe/ws/consultaNFeRecebidas", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function ConsultaNFeRecebidas(ByVal request As ConsultaNFeRecebidasRequest) As ConsultaNFeRecebidasResponse

        ''' <summary>
        ''' Awaitable form of ConsultaNFeRecebidas, sharing its action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.prefeitura.sp.gov.br/nfe/ws/consultaNFeRecebidas", ReplyAction:="*")>  _
        Function ConsultaNFeRecebidasAsync(ByVal request As ConsultaNFeRecebidasRequest) As System.Threading.Tasks.Task(Of ConsultaNFeRecebidasResponse)

        ''' <summary>
        ''' Sent under the consultaNFeEmitidas action. The request wrapper
        ''' ConsultaNFeEmitidasRequest is the only difference on the wire from the received-notes
        ''' query above.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.prefeitura.sp.gov.br/nfe/ws/consultaNFeEmitidas", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function ConsultaNFeEmitidas(ByVal request As ConsultaNFeEmitidasRequest) As ConsultaNFeEmitidasResponse

        ''' <summary>
        ''' Awaitable form of ConsultaNFeEmitidas, sharing its action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.prefeitura.sp.gov.br/nfe/ws/consultaNFeEmitidas", ReplyAction:="*")>  _
        Function ConsultaNFeEmitidasAsync(ByVal request As ConsultaNFeEmitidasRequest) As System.Threading.Tasks.Task(Of ConsultaNFeEmitidasResponse)

        ''' <summary>
        ''' Sent under the consultaLote action. The batch to look up must be identified inside
        ''' MensagemXML.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.prefeitura.sp.gov.br/nfe/ws/consultaLote", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function ConsultaLote(ByVal request As ConsultaLoteRequest) As ConsultaLoteResponse

        ''' <summary>
        ''' Awaitable form of ConsultaLote, sharing its action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.prefeitura.sp.gov.br/nfe/ws/consultaLote", ReplyAction:="*")>  _
        Function ConsultaLoteAsync(ByVal request As ConsultaLoteRequest) As System.Threading.Tasks.Task(Of ConsultaLoteResponse)

        ''' <summary>
        ''' Sent under the consultaInformacoesLote action, with the same request and reply shape as
        ''' ConsultaLote.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.prefeitura.sp.gov.br/nfe/ws/consultaInformacoesLote", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function ConsultaInformacoesLote(ByVal request As ConsultaInformacoesLoteRequest) As ConsultaInformacoesLoteResponse

        ''' <summary>
        ''' Awaitable form of ConsultaInformacoesLote, sharing its action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.prefeitura.sp.gov.br/nfe/ws/consultaInformacoesLote", ReplyAction:="*")>  _
        Function ConsultaInformacoesLoteAsync(ByVal request As ConsultaInformacoesLoteRequest) As System.Threading.Tasks.Task(Of ConsultaInformacoesLoteResponse)

        ''' <summary>
        ''' Last operation of the contract. The interface has ten operations, each in a blocking and
        ''' an awaitable form, making twenty methods in all.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.prefeitura.sp.gov.br/nfe/ws/consultaCNPJ", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function ConsultaCNPJ(ByVal request As ConsultaCNPJRequest) As ConsultaCNPJResponse

        ''' <summary>
        ''' Awaitable form of ConsultaCNPJ, sharing the consultaCNPJ action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.prefeitura.sp.gov.br/nfe/ws/consultaCNPJ", ReplyAction:="*")>  _
        Function ConsultaCNPJAsync(ByVal request As ConsultaCNPJRequest) As System.Threading.Tasks.Task(Of ConsultaCNPJResponse)
    End Interface

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="EnvioRPSRequest", WrapperNamespace:="http://www.prefeitura.sp.gov.br/nfe", IsWrapped:=true)>  _
    Partial Public Class EnvioRPSRequest

        ''' <summary>
        ''' Order fixes the element sequence in the body: VersaoSchema (0) comes before MensagemXML
        ''' (1). IsWrapped puts both inside one element named EnvioRPSRequest in the same namespace.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=0)>  _
        Public VersaoSchema As Integer

        ''' <summary>
        ''' The XML message travels as a string, so the serializer escapes its markup as text inside
        ''' this element instead of nesting it as child elements.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=1)>  _
        Public MensagemXML As String

        ''' <summary>
        ''' Leaves VersaoSchema at 0 and MensagemXML at Nothing. The public fields can be set one by
        ''' one afterwards.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Fills both body members in one step.
        ''' </summary>
        Public Sub New(ByVal VersaoSchema As Integer, ByVal MensagemXML As String)
            MyBase.New
            ' Me. is needed here because the parameters have the same names as the fields.
            Me.VersaoSchema = VersaoSchema
            Me.MensagemXML = MensagemXML
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="EnvioRPSResponse", WrapperNamespace:="http://www.prefeitura.sp.gov.br/nfe", IsWrapped:=true)>  _
    Partial Public Class EnvioRPSResponse

        ''' <summary>
        ''' The reply's only body member: the answer as XML text, left for the caller to parse.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=0)>  _
        Public RetornoXML As String

        ''' <summary>
        ''' Leaves RetornoXML at Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Fills the reply's single field.
        ''' </summary>
        Public Sub New(ByVal RetornoXML As String)
            MyBase.New
            Me.RetornoXML = RetornoXML
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="EnvioLoteRPSRequest", WrapperNamespace:="http://www.prefeitura.sp.gov.br/nfe", IsWrapped:=true)>  _
    Partial Public Class EnvioLoteRPSRequest

        ''' <summary>
        ''' First element inside the EnvioLoteRPSRequest wrapper. The number travels as an integer
        ''' element, not inside the XML text.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=0)>  _
        Public VersaoSchema As Integer

        ''' <summary>
        ''' Second element. It holds the whole batch message as one escaped string.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=1)>  _
        Public MensagemXML As String

        ''' <summary>
        ''' Creates an empty request whose fields can be set one by one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Builds the request in one step, in the same order as the body members.
        ''' </summary>
        Public Sub New(ByVal VersaoSchema As Integer, ByVal MensagemXML As String)
            MyBase.New
            Me.VersaoSchema = VersaoSchema
            Me.MensagemXML = MensagemXML
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="EnvioLoteRPSResponse", WrapperNamespace:="http://www.prefeitura.sp.gov.br/nfe", IsWrapped:=true)>  _
    Partial Public Class EnvioLoteRPSResponse

        ''' <summary>
        ''' The answer to the batch send, as XML text inside the EnvioLoteRPSResponse wrapper.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=0)>  _
        Public RetornoXML As String

        ''' <summary>
        ''' Leaves RetornoXML at Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Fills the only body member.
        ''' </summary>
        Public Sub New(ByVal RetornoXML As String)
            MyBase.New
            Me.RetornoXML = RetornoXML
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="TesteEnvioLoteRPSRequest", WrapperNamespace:="http://www.prefeitura.sp.gov.br/nfe", IsWrapped:=true)>  _
    Partial Public Class TesteEnvioLoteRPSRequest

        ''' <summary>
        ''' First element of the TesteEnvioLoteRPSRequest wrapper. The wrapper name follows the
        ''' class, not the testeenvio action.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=0)>  _
        Public VersaoSchema As Integer

        ''' <summary>
        ''' Message text sent under the testeenvio action, escaped like the others.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=1)>  _
        Public MensagemXML As String

        ''' <summary>
        ''' Creates an empty request whose fields can be set one by one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Builds the request in one step. Partial lets other files add members to this class
        ''' without editing it.
        ''' </summary>
        Public Sub New(ByVal VersaoSchema As Integer, ByVal MensagemXML As String)
            MyBase.New
            Me.VersaoSchema = VersaoSchema
            Me.MensagemXML = MensagemXML
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="TesteEnvioLoteRPSResponse", WrapperNamespace:="http://www.prefeitura.sp.gov.br/nfe", IsWrapped:=true)>  _
    Partial Public Class TesteEnvioLoteRPSResponse

        ''' <summary>
        ''' The reply to the testeenvio action, as XML text.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=0)>  _
        Public RetornoXML As String

        ''' <summary>
        ''' Leaves RetornoXML at Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Fills the only body member.
        ''' </summary>
        Public Sub New(ByVal RetornoXML As String)
            MyBase.New
            Me.RetornoXML = RetornoXML
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="CancelamentoNFeRequest", WrapperNamespace:="http://www.prefeitura.sp.gov.br/nfe", IsWrapped:=true)>  _
    Partial Public Class CancelamentoNFeRequest

        ''' <summary>
        ''' First body element of the CancelamentoNFeRequest wrapper.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=0)>  _
        Public VersaoSchema As Integer

        ''' <summary>
        ''' The cancellation message, carried as escaped text after VersaoSchema.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=1)>  _
        Public MensagemXML As String

        ''' <summary>
        ''' Creates an empty request whose fields can be set one by one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Builds the request in one step.
        ''' </summary>
        Public Sub New(ByVal VersaoSchema As Integer, ByVal MensagemXML As String)
            MyBase.New
            Me.VersaoSchema = VersaoSchema
            Me.MensagemXML = MensagemXML
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="CancelamentoNFeResponse", WrapperNamespace:="http://www.prefeitura.sp.gov.br/nfe", IsWrapped:=true)>  _
    Partial Public Class CancelamentoNFeResponse

        ''' <summary>
        ''' The reply to cancelamentoNFe, as XML text; a caller must read it to learn the outcome.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=0)>  _
        Public RetornoXML As String

        ''' <summary>
        ''' Leaves RetornoXML at Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Fills the only body member.
        ''' </summary>
        Public Sub New(ByVal RetornoXML As String)
            MyBase.New
            Me.RetornoXML = RetornoXML
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="ConsultaNFeRequest", WrapperNamespace:="http://www.prefeitura.sp.gov.br/nfe", IsWrapped:=true)>  _
    Partial Public Class ConsultaNFeRequest

        ''' <summary>
        ''' First body element of the ConsultaNFeRequest wrapper.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=0)>  _
        Public VersaoSchema As Integer

        ''' <summary>
        ''' The query message, carried as escaped text.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=1)>  _
        Public MensagemXML As String

        ''' <summary>
        ''' Creates an empty request whose fields can be set one by one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Builds the request in one step.
        ''' </summary>
        Public Sub New(ByVal VersaoSchema As Integer, ByVal MensagemXML As String)
            MyBase.New
            Me.VersaoSchema = VersaoSchema
            Me.MensagemXML = MensagemXML
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="ConsultaNFeResponse", WrapperNamespace:="http://www.prefeitura.sp.gov.br/nfe", IsWrapped:=true)>  _
    Partial Public Class ConsultaNFeResponse

        ''' <summary>
        ''' The reply to consultaNFe, as XML text.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=0)>  _
        Public RetornoXML As String

        ''' <summary>
        ''' Leaves RetornoXML at Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Fills the only body member.
        ''' </summary>
        Public Sub New(ByVal RetornoXML As String)
            MyBase.New
            Me.RetornoXML = RetornoXML
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="ConsultaNFeRecebidasRequest", WrapperNamespace:="http://www.prefeitura.sp.gov.br/nfe", IsWrapped:=true)>  _
    Partial Public Class ConsultaNFeRecebidasRequest

        ''' <summary>
        ''' First body element of the ConsultaNFeRecebidasRequest wrapper.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=0)>  _
        Public VersaoSchema As Integer

        ''' <summary>
        ''' The query message, carried as escaped text.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=1)>  _
        Public MensagemXML As String

        ''' <summary>
        ''' Creates an empty request whose fields can be set one by one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Builds the request in one step.
        ''' </summary>
        Public Sub New(ByVal VersaoSchema As Integer, ByVal MensagemXML As String)
            MyBase.New
            Me.VersaoSchema = VersaoSchema
            Me.MensagemXML = MensagemXML
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="ConsultaNFeRecebidasResponse", WrapperNamespace:="http://www.prefeitura.sp.gov.br/nfe", IsWrapped:=true)>  _
    Partial Public Class ConsultaNFeRecebidasResponse

        ''' <summary>
        ''' The reply to consultaNFeRecebidas, as XML text.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=0)>  _
        Public RetornoXML As String

        ''' <summary>
        ''' Leaves RetornoXML at Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Fills the only body member.
        ''' </summary>
        Public Sub New(ByVal RetornoXML As String)
            MyBase.New
            Me.RetornoXML = RetornoXML
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="ConsultaNFeEmitidasRequest", WrapperNamespace:="http://www.prefeitura.sp.gov.br/nfe", IsWrapped:=true)>  _
    Partial Public Class ConsultaNFeEmitidasRequest

        ''' <summary>
        ''' First body element of the ConsultaNFeEmitidasRequest wrapper.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=0)>  _
        Public VersaoSchema As Integer

        ''' <summary>
        ''' The query message, carried as escaped text.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=1)>  _
        Public MensagemXML As String

        ''' <summary>
        ''' Creates an empty request whose fields can be set one by one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Builds the request in one step.
        ''' </summary>
        Public Sub New(ByVal VersaoSchema As Integer, ByVal MensagemXML As String)
            MyBase.New
            Me.VersaoSchema = VersaoSchema
            Me.MensagemXML = MensagemXML
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="ConsultaNFeEmitidasResponse", WrapperNamespace:="http://www.prefeitura.sp.gov.br/nfe", IsWrapped:=true)>  _
    Partial Public Class ConsultaNFeEmitidasResponse

        ''' <summary>
        ''' The reply to consultaNFeEmitidas, as XML text.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=0)>  _
        Public RetornoXML As String

        ''' <summary>
        ''' Leaves RetornoXML at Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Fills the only body member.
        ''' </summary>
        Public Sub New(ByVal RetornoXML As String)
            MyBase.New
            Me.RetornoXML = RetornoXML
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="ConsultaLoteRequest", WrapperNamespace:="http://www.prefeitura.sp.gov.br/nfe", IsWrapped:=true)>  _
    Partial Public Class ConsultaLoteRequest

        ''' <summary>
        ''' First body element of the ConsultaLoteRequest wrapper.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=0)>  _
        Public VersaoSchema As Integer

        ''' <summary>
        ''' The query message, carried as escaped text.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=1)>  _
        Public MensagemXML As String

        ''' <summary>
        ''' Creates an empty request whose fields can be set one by one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Builds the request in one step.
        ''' </summary>
        Public Sub New(ByVal VersaoSchema As Integer, ByVal MensagemXML As String)
            MyBase.New
            Me.VersaoSchema = VersaoSchema
            Me.MensagemXML = MensagemXML
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="ConsultaLoteResponse", WrapperNamespace:="http://www.prefeitura.sp.gov.br/nfe", IsWrapped:=true)>  _
    Partial Public Class ConsultaLoteResponse

        ''' <summary>
        ''' The reply to consultaLote, as XML text.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=0)>  _
        Public RetornoXML As String

        ''' <summary>
        ''' Leaves RetornoXML at Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Fills the only body member.
        ''' </summary>
        Public Sub New(ByVal RetornoXML As String)
            MyBase.New
            Me.RetornoXML = RetornoXML
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="ConsultaInformacoesLoteRequest", WrapperNamespace:="http://www.prefeitura.sp.gov.br/nfe", IsWrapped:=true)>  _
    Partial Public Class ConsultaInformacoesLoteRequest

        ''' <summary>
        ''' First body element of the ConsultaInformacoesLoteRequest wrapper.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=0)>  _
        Public VersaoSchema As Integer

        ''' <summary>
        ''' The query message, carried as escaped text.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=1)>  _
        Public MensagemXML As String

        ''' <summary>
        ''' Creates an empty request whose fields can be set one by one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Builds the request in one step.
        ''' </summary>
        Public Sub New(ByVal VersaoSchema As Integer, ByVal MensagemXML As String)
            MyBase.New
            Me.VersaoSchema = VersaoSchema
            Me.MensagemXML = MensagemXML
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="ConsultaInformacoesLoteResponse", WrapperNamespace:="http://www.prefeitura.sp.gov.br/nfe", IsWrapped:=true)>  _
    Partial Public Class ConsultaInformacoesLoteResponse

        ''' <summary>
        ''' The reply to consultaInformacoesLote, as XML text.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=0)>  _
        Public RetornoXML As String

        ''' <summary>
        ''' Leaves RetornoXML at Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Fills the only body member.
        ''' </summary>
        Public Sub New(ByVal RetornoXML As String)
            MyBase.New
            Me.RetornoXML = RetornoXML
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="ConsultaCNPJRequest", WrapperNamespace:="http://www.prefeitura.sp.gov.br/nfe", IsWrapped:=true)>  _
    Partial Public Class ConsultaCNPJRequest

        ''' <summary>
        ''' First body element of the ConsultaCNPJRequest wrapper.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=0)>  _
        Public VersaoSchema As Integer

        ''' <summary>
        ''' The query message, carried as escaped text.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=1)>  _
        Public MensagemXML As String

        ''' <summary>
        ''' Creates an empty request whose fields can be set one by one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Builds the request in one step.
        ''' </summary>
        Public Sub New(ByVal VersaoSchema As Integer, ByVal MensagemXML As String)
            MyBase.New
            Me.VersaoSchema = VersaoSchema
            Me.MensagemXML = MensagemXML
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="ConsultaCNPJResponse", WrapperNamespace:="http://www.prefeitura.sp.gov.br/nfe", IsWrapped:=true)>  _
    Partial Public Class ConsultaCNPJResponse

        ''' <summary>
        ''' The reply to consultaCNPJ, as XML text inside the ConsultaCNPJResponse wrapper.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.prefeitura.sp.gov.br/nfe", Order:=0)>  _
        Public RetornoXML As String

        ''' <summary>
        ''' Leaves RetornoXML at Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Fills the only body member.
        ''' </summary>
        Public Sub New(ByVal RetornoXML As String)
            MyBase.New
            ' Me. tells the field apart from the parameter of the same name.
            Me.RetornoXML = RetornoXML
        End Sub
    End Class

End Namespace
