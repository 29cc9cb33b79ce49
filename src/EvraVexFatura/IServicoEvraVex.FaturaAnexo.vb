' Defines the request and response message shapes for one service operation, named FaturaAnexo,
' which sends a text payload with a binary attachment and gets back an ObStatus. Both classes are
' wrapped contracts, so their members travel inside an element named after the operation
' (FaturaAnexo and FaturaAnexoResponse) in the same XML namespace. The Order values fix element
' order in the body, with dsXML first and binAnexo second.
Imports System
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.ServiceModel
Imports System.Xml
Imports System.Xml.Serialization

Namespace EvraVexFatura
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="FaturaAnexo", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>  _
    Public Class FaturaAnexoRequest
        
        ''' <summary>
        ''' First body element (Order 0). The text is passed through as is, with no parsing or
        ''' validation at this level.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
        Public dsXML As String
        
        ''' <summary>
        ''' Second body element (Order 1). It is written as base64 text inside its XML element
        ''' rather than as raw bytes.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public binAnexo() As Byte
        
        ''' <summary>
        ''' Leaves both fields Nothing so callers or the serializer can fill the members one at a
        ''' time.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the caller's array reference, not a copy, so later changes to that array also
        ''' change this request's payload.
        ''' </summary>
        Public Sub New(ByVal dsXML As String, ByVal binAnexo() As Byte)
            MyBase.New
            Me.dsXML = dsXML
            Me.binAnexo = binAnexo
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="FaturaAnexoResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>  _
    Public Class FaturaAnexoResponse
        
        ''' <summary>
        ''' This is the only body member in the response, so all outcome data comes back inside this
        ''' one ObStatus object.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
        Public FaturaAnexoResult As SolnoLor.EvraVexFatura.ObStatus
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FaturaAnexoResult As SolnoLor.EvraVexFatura.ObStatus)
            MyBase.New
            Me.FaturaAnexoResult = FaturaAnexoResult
        End Sub
    End Class
    
End Namespace
