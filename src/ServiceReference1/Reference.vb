' Defines the data contracts and the WCF client proxy for one remote capture operation. The
' operation takes a base64 file plus four text arguments and returns a RespuestaCaptura.
' RespuestaCaptura carries the outcome flag, folio, PDF name and base64 content, track id, and
' nested Advertencia and Error objects. Each contract class keeps XML members it does not
' recognise in ExtensionData, so they survive being read and written back. Property setters raise
' PropertyChanged only when the stored value changes. CapturaDteExternoClient forwards each call
' to the channel that ClientBase builds from either configuration or an explicit binding and
' address.
Option Strict On
Option Explicit On

Imports System
Imports System.Runtime.Serialization

Namespace ServiceReference1
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="RespuestaCaptura", [Namespace]:="http://schemas.datacontract.org/2004/07/Softland.Iw.CapturaDteExterno.Negocio"& _ 
        ".Dto"),  _
     System.SerializableAttribute()>  _
    Partial Public Class RespuestaCaptura
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Receives XML elements this contract does not declare. NonSerialized keeps it out of
        ''' binary serialization, while the data contract serializer reaches it through
        ''' ExtensionData.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets binary deserialization succeed when a stored payload lacks this
        ''' field; the other backing fields carry the same marker for the same reason.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AdvertenciaField As Advertencia
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ErrorField As [Error]
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FolioDteField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NombrePdfField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PdfenBase64Field As String
        
        ''' <summary>
        ''' Boolean defaults to False, so a response that omits TerminadoOk sends Form1 down its
        ''' failure branch.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TerminadoOkField As Boolean
        
        ''' <summary>
        ''' Form1 compares this to the literal "ES BOLETA" to choose which PDF name to open.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TrackIdField As String
        
        ''' <summary>
        ''' Browsable(false) hides it from property grids. Unlike the data members, its setter
        ''' raises no PropertyChanged.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Advertencia() As Advertencia
            Get
                Return Me.AdvertenciaField
            End Get
            Set
                ' Reference comparison: assigning the same instance again is a no-op and raises
                ' nothing. A different object, even with equal contents, raises the event.
                If (Object.ReferenceEquals(Me.AdvertenciaField, value) <> true) Then
                    Me.AdvertenciaField = value
                    Me.RaisePropertyChanged("Advertencia")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property [Error]() As [Error]
            Get
                Return Me.ErrorField
            End Get
            Set
                ' Same reference test as Advertencia; Form1 reads Codigo and Descripcion from this
                ' object only when TerminadoOk is False.
                If (Object.ReferenceEquals(Me.ErrorField, value) <> true) Then
                    Me.ErrorField = value
                    Me.RaisePropertyChanged("Error")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property FolioDte() As String
            Get
                Return Me.FolioDteField
            End Get
            Set
                ' Strings are compared by reference here too, so an equal string held in a
                ' different instance can still count as a change and raise the event.
                If (Object.ReferenceEquals(Me.FolioDteField, value) <> true) Then
                    Me.FolioDteField = value
                    Me.RaisePropertyChanged("FolioDte")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property NombrePdf() As String
            Get
                Return Me.NombrePdfField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NombrePdfField, value) <> true) Then
                    Me.NombrePdfField = value
                    Me.RaisePropertyChanged("NombrePdf")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PdfenBase64() As String
            Get
                Return Me.PdfenBase64Field
            End Get
            Set
                If (Object.ReferenceEquals(Me.PdfenBase64Field, value) <> true) Then
                    Me.PdfenBase64Field = value
                    Me.RaisePropertyChanged("PdfenBase64")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TerminadoOk() As Boolean
            Get
                Return Me.TerminadoOkField
            End Get
            Set
                ' Value comparison for the Boolean: setting True over True raises nothing, while
                ' True over False raises "TerminadoOk".
                If (Me.TerminadoOkField.Equals(value) <> true) Then
                    Me.TerminadoOkField = value
                    Me.RaisePropertyChanged("TerminadoOk")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TrackId() As String
            Get
                Return Me.TrackIdField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TrackIdField, value) <> true) Then
                    Me.TrackIdField = value
                    Me.RaisePropertyChanged("TrackId")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Raised by every data-member setter with the property name as a string. That name must
        ''' match the property for bound listeners to react.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached, so no null check is needed before
        ''' it.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Advertencia", [Namespace]:="http://schemas.datacontract.org/2004/07/Softland.Iw.CapturaDteExterno.Negocio"& _ 
        ".Dto"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.SerializableAttribute()>  _
    Partial Public Class Advertencia
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Warning payload shaped like Error plus Detalle; Form1 never reads it.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CodigoField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DescripcionField As String
        
        ''' <summary>
        ''' Optional like its siblings, so a warning without detail leaves this field Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DetalleField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Codigo() As String
            Get
                Return Me.CodigoField
            End Get
            Set
                ' Reference test as in RespuestaCaptura: only a different string instance raises
                ' "Codigo".
                If (Object.ReferenceEquals(Me.CodigoField, value) <> true) Then
                    Me.CodigoField = value
                    Me.RaisePropertyChanged("Codigo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Descripcion() As String
            Get
                Return Me.DescripcionField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DescripcionField, value) <> true) Then
                    Me.DescripcionField = value
                    Me.RaisePropertyChanged("Descripcion")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Detalle() As String
            Get
                Return Me.DetalleField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DetalleField, value) <> true) Then
                    Me.DetalleField = value
                    Me.RaisePropertyChanged("Detalle")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Raises through RaiseEvent, unlike Error, which reads the backing delegate directly.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' The bracketed name lets the type use Error, a VB keyword; the data contract name and
    ''' namespace bind it to the service's Error element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Error", [Namespace]:="http://schemas.datacontract.org/2004/07/Softland.Iw.CapturaDteExterno.Negocio.D"& _ 
        "to"),  _
     System.SerializableAttribute()>  _
    Public Class [Error]
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CodigoField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DescripcionField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Codigo() As String
            Get
                Return Me.CodigoField
            End Get
            Set
                ' Assigning the same string instance leaves the field and listeners untouched.
                If (Object.ReferenceEquals(Me.CodigoField, value) <> true) Then
                    Me.CodigoField = value
                    Me.RaisePropertyChanged("Codigo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Descripcion() As String
            Get
                Return Me.DescripcionField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DescripcionField, value) <> true) Then
                    Me.DescripcionField = value
                    Me.RaisePropertyChanged("Descripcion")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Copies the backing PropertyChangedEvent delegate into a local before testing it. A
            ' handler removed on another thread between the test and the call therefore cannot
            ' leave a null delegate being invoked.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' ConfigurationName is the contract name that endpoint entries in configuration must name for
    ''' the client constructors to find them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="ServiceReference1.ICapturaDteExterno")>  _
    Public Interface ICapturaDteExterno
        
        ''' <summary>
        ''' Action and ReplyAction are the SOAP action strings the service dispatches on. Both
        ''' operations share them, so on the wire they are one operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ICapturaDteExterno/CapturarDte", ReplyAction:="http://tempuri.org/ICapturaDteExterno/CapturarDteResponse")>  _
        Function CapturarDte(ByVal base64File As String, ByVal extensionArchivo As String, ByVal areaDeDatos As String, ByVal usuario As String, ByVal nombreCertificadoDigital As String) As RespuestaCaptura
        
        ''' <summary>
        ''' Task-returning twin of CapturarDte. WCF maps it to the same operation, and the task
        ''' completes with the same RespuestaCaptura.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ICapturaDteExterno/CapturarDte", ReplyAction:="http://tempuri.org/ICapturaDteExterno/CapturarDteResponse")>  _
        Function CapturarDteAsync(ByVal base64File As String, ByVal extensionArchivo As String, ByVal areaDeDatos As String, ByVal usuario As String, ByVal nombreCertificadoDigital As String) As System.Threading.Tasks.Task(Of RespuestaCaptura)
    End Interface
    
    ''' <summary>
    ''' Proxy that implements the contract by delegating to ClientBase's channel; it is a
    ''' communication object, so it must be closed after use, or aborted after a failure, as Form1
    ''' does.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class CapturaDteExternoClient
        Inherits System.ServiceModel.ClientBase(Of ServiceReference1.ICapturaDteExterno)
        Implements ServiceReference1.ICapturaDteExterno
        
        ''' <summary>
        ''' Uses the endpoint configured for the contract; ClientBase throws if configuration offers
        ''' none, or more than one without a name.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects a named endpoint entry from configuration.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Named configuration entry, with its address replaced by the given URI string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Bypasses configuration entirely; binding and address come from the caller.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        Public Function CapturarDte(ByVal base64File As String, ByVal extensionArchivo As String, ByVal areaDeDatos As String, ByVal usuario As String, ByVal nombreCertificadoDigital As String) As ServiceReference1.RespuestaCaptura Implements ServiceReference1.ICapturaDteExterno.CapturarDte
            ' MyBase.Channel opens the channel on first use. Transport errors and service faults
            ' reach the caller as exceptions, which Form1 catches and answers with Abort.
            Return MyBase.Channel.CapturarDte(base64File, extensionArchivo, areaDeDatos, usuario, nombreCertificadoDigital)
        End Function
        
        Public Function CapturarDteAsync(ByVal base64File As String, ByVal extensionArchivo As String, ByVal areaDeDatos As String, ByVal usuario As String, ByVal nombreCertificadoDigital As String) As System.Threading.Tasks.Task(Of ServiceReference1.RespuestaCaptura) Implements ServiceReference1.ICapturaDteExterno.CapturarDteAsync
            ' Returns at once with a task; exceptions surface when the task is awaited, not at
            ' this call.
            Return MyBase.Channel.CapturarDteAsync(base64File, extensionArchivo, areaDeDatos, usuario, nombreCertificadoDigital)
        End Function
    End Class
End Namespace
