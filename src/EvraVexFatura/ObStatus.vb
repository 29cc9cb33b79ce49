' Holds XML-serializable data classes for the service's results: ObStatus, the CorridaResultado
' items it can contain, and ObTaximetroValorEstimado. ObStatus carries an integer status, a
' message, three loosely typed text slots and three integer ids, followed by an array of
' CorridaResultado. Every property follows one pattern: the setter stores the value in its private
' field and then raises PropertyChanged with the property's own name. Because the setters never
' compare old and new values, assigning Status = 5 twice raises two "Status" events. The
' XmlElement Order values fix the element sequence. Keep them unique and ascending within each
' class when adding members.
Imports System
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml
Imports System.Xml.Serialization

Namespace EvraVexFatura
    
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9340.0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class ObStatus
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' An Integer, so it defaults to 0 when never set or when the element is absent. Callers
        ''' cannot tell an explicit 0 from a missing value.
        ''' </summary>
        Private statusField As Integer
        
        Private msgField As String
        
        Private auxField As String
        
        Private aux2Field As String
        
        Private aux3Field As String
        
        Private idField As Integer
        
        Private id2Field As Integer
        
        Private id3Field As Integer
        
        ''' <summary>
        ''' Stays Nothing until assigned. Code that reads Data must handle both Nothing and an empty
        ''' array.
        ''' </summary>
        Private dataField() As CorridaResultado
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Status() As Integer
            Get
                Return Me.statusField
            End Get
            Set
                ' The field is written before the event fires, so a handler that reads Status
                ' inside the event already sees the new value.
                Me.statusField = Value
                Me.RaisePropertyChanged("Status")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property Msg() As String
            Get
                Return Me.msgField
            End Get
            Set
                Me.msgField = Value
                Me.RaisePropertyChanged("Msg")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property Aux() As String
            Get
                Return Me.auxField
            End Get
            Set
                Me.auxField = Value
                Me.RaisePropertyChanged("Aux")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property Aux2() As String
            Get
                Return Me.aux2Field
            End Get
            Set
                Me.aux2Field = Value
                Me.RaisePropertyChanged("Aux2")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>  _
        Public Property Aux3() As String
            Get
                Return Me.aux3Field
            End Get
            Set
                Me.aux3Field = Value
                Me.RaisePropertyChanged("Aux3")
            End Set
        End Property
        
        ''' <summary>
        ''' Id, Id2 and Id3 are independent integers with no relation enforced between them here,
        ''' and each defaults to 0.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=5)>  _
        Public Property Id() As Integer
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = Value
                Me.RaisePropertyChanged("Id")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=6)>  _
        Public Property Id2() As Integer
            Get
                Return Me.id2Field
            End Get
            Set
                Me.id2Field = Value
                Me.RaisePropertyChanged("Id2")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=7)>  _
        Public Property Id3() As Integer
            Get
                Return Me.id3Field
            End Get
            Set
                Me.id3Field = Value
                Me.RaisePropertyChanged("Id3")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlArray puts all CorridaResultado items inside one wrapper element for Data, instead of
        ''' repeating elements directly under ObStatus.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Order:=8)>  _
        Public Property Data() As CorridaResultado()
            Get
                Return Me.dataField
            End Get
            Set
                ' Stores the array reference itself. Editing an element of the array afterwards
                ' raises no event, because only replacing the whole array goes through this
                ' setter.
                Me.dataField = Value
                Me.RaisePropertyChanged("Data")
            End Set
        End Property
        
        ''' <summary>
        ''' A single event serves every property, and subscribers tell the properties apart by the
        ''' PropertyName in the event args.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Every setter routes through this method. RaiseEvent does nothing when there are no
        ''' subscribers, so setting properties works without handlers attached. Because it is
        ''' Protected, a derived class can raise notifications for its own members.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Describes one item in ObStatus.Data, with its own message and integer status kept apart from
    ''' the overall ObStatus values.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9340.0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class CorridaResultado
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Kept as a plain string. No format or length is checked when it is assigned.
        ''' </summary>
        Private dsHashInsField As String
        
        Private msgField As String
        
        ''' <summary>
        ''' CdCorrida, NrChamado and CdChamado are separate integer codes, each defaulting to 0 when
        ''' not set.
        ''' </summary>
        Private cdCorridaField As Integer
        
        Private nrChamadoField As Integer
        
        Private cdChamadoField As Integer
        
        ''' <summary>
        ''' Separate from ObStatus.Status. A result can report a per-item status different from the
        ''' overall one.
        ''' </summary>
        Private statusField As Integer
        
        ''' <summary>
        ''' A string rather than a Boolean, so whatever text the service sends is stored unchanged.
        ''' </summary>
        Private stEditarField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property DsHashIns() As String
            Get
                Return Me.dsHashInsField
            End Get
            Set
                Me.dsHashInsField = Value
                Me.RaisePropertyChanged("DsHashIns")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property Msg() As String
            Get
                Return Me.msgField
            End Get
            Set
                Me.msgField = Value
                Me.RaisePropertyChanged("Msg")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property CdCorrida() As Integer
            Get
                Return Me.cdCorridaField
            End Get
            Set
                Me.cdCorridaField = Value
                Me.RaisePropertyChanged("CdCorrida")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property NrChamado() As Integer
            Get
                Return Me.nrChamadoField
            End Get
            Set
                Me.nrChamadoField = Value
                Me.RaisePropertyChanged("NrChamado")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>  _
        Public Property CdChamado() As Integer
            Get
                Return Me.cdChamadoField
            End Get
            Set
                Me.cdChamadoField = Value
                Me.RaisePropertyChanged("CdChamado")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=5)>  _
        Public Property Status() As Integer
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = Value
                Me.RaisePropertyChanged("Status")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=6)>  _
        Public Property StEditar() As String
            Get
                Return Me.stEditarField
            End Get
            Set
                Me.stEditarField = Value
                Me.RaisePropertyChanged("StEditar")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Duplicates the ObStatus helper. The classes do not share a base class, so each one
        ''' raises its own event.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' A standalone data class that neither ObStatus nor CorridaResultado references here. It
    ''' groups the values of one estimate.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9340.0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class ObTaximetroValorEstimado
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Every member of this class is a String, including values that read as amounts and
        ''' distances. No numeric parsing or culture-specific conversion happens here, and callers
        ''' must convert these values themselves.
        ''' </summary>
        Private vlMedioInicialField As String
        
        Private vlMedioFinalField As String
        
        Private nrDistanciaField As String
        
        Private dsTrajetoField As String
        
        ''' <summary>
        ''' Held as a single string, separate from DsTrajeto, with no structure imposed by this
        ''' class.
        ''' </summary>
        Private dsTrajetoLatLngField As String
        
        Private dsTituloField As String
        
        Private vlTabelaField As String
        
        Private vlTaximetroField As String
        
        ''' <summary>
        ''' This code is a String, unlike the Integer codes in CorridaResultado, so leading zeros or
        ''' non-numeric text survive unchanged.
        ''' </summary>
        Private cdTaximetroValorEstimadoField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property VlMedioInicial() As String
            Get
                Return Me.vlMedioInicialField
            End Get
            Set
                Me.vlMedioInicialField = Value
                Me.RaisePropertyChanged("VlMedioInicial")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property VlMedioFinal() As String
            Get
                Return Me.vlMedioFinalField
            End Get
            Set
                Me.vlMedioFinalField = Value
                Me.RaisePropertyChanged("VlMedioFinal")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property NrDistancia() As String
            Get
                Return Me.nrDistanciaField
            End Get
            Set
                Me.nrDistanciaField = Value
                Me.RaisePropertyChanged("NrDistancia")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property DsTrajeto() As String
            Get
                Return Me.dsTrajetoField
            End Get
            Set
                Me.dsTrajetoField = Value
                Me.RaisePropertyChanged("DsTrajeto")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>  _
        Public Property DsTrajetoLatLng() As String
            Get
                Return Me.dsTrajetoLatLngField
            End Get
            Set
                Me.dsTrajetoLatLngField = Value
                Me.RaisePropertyChanged("DsTrajetoLatLng")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=5)>  _
        Public Property DsTitulo() As String
            Get
                Return Me.dsTituloField
            End Get
            Set
                Me.dsTituloField = Value
                Me.RaisePropertyChanged("DsTitulo")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=6)>  _
        Public Property VlTabela() As String
            Get
                Return Me.vlTabelaField
            End Get
            Set
                Me.vlTabelaField = Value
                Me.RaisePropertyChanged("VlTabela")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=7)>  _
        Public Property VlTaximetro() As String
            Get
                Return Me.vlTaximetroField
            End Get
            Set
                Me.vlTaximetroField = Value
                Me.RaisePropertyChanged("VlTaximetro")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=8)>  _
        Public Property CdTaximetroValorEstimado() As String
            Get
                Return Me.cdTaximetroValorEstimadoField
            End Get
            Set
                ' The same name string passed to RaisePropertyChanged must match the property name
                ' exactly. A typo here would notify subscribers about a property that does not
                ' exist.
                Me.cdTaximetroValorEstimadoField = Value
                Me.RaisePropertyChanged("CdTaximetroValorEstimado")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Same notification helper as the other two classes. It raises one event per assignment,
        ''' with no batching and no check for equal values.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
