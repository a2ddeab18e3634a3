' Defines a client for a SOAP web service in the tempuri.org namespace, plus the user record that
' its Login operation returns. ServicioSoap declares five operations and their SOAP actions.
' ServicioSoapClient implements that interface by passing each call to the channel that its
' ClientBase base opens. The endpoint and binding for that channel come from configuration under
' the name WebService.ServicioSoap. XmlSerializer fills Usuario from the Login reply, and every
' property setter raises PropertyChanged so that bound views can refresh. Pendientes gives the
' type of Usuario's p_MensajeTipo value.
Option Strict On
Option Explicit On


Namespace WebService
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Partial Public Class Usuario
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Backing fields for the properties below; assigning a field directly skips the
        ''' PropertyChanged notification.
        ''' </summary>
        Private p_IdField As Long
        
        Private p_UsuarioField As String
        
        Private p_NombreField As String
        
        Private p_CodigoClienteField As String
        
        Private p_MensajeTextoField As String
        
        ''' <summary>
        ''' An enum field starts at zero, so a Usuario whose reply has no p_MensajeTipo element
        ''' reads as Pendientes.Nada.
        ''' </summary>
        Private p_MensajeTipoField As Pendientes
        
        Private p_passwordField As String
        
        ''' <summary>
        ''' Order values 0 to 6 fix the element sequence XmlSerializer reads and writes, so
        ''' renumbering or reordering them changes the XML the service must send.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property p_Id() As Long
            Get
                Return Me.p_IdField
            End Get
            Set
                Me.p_IdField = value
                ' The notification fires on every assignment, even when the new value equals the
                ' old one, and the name string must match the property name for listeners to
                ' react.
                Me.RaisePropertyChanged("p_Id")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property p_Usuario() As String
            Get
                Return Me.p_UsuarioField
            End Get
            Set
                Me.p_UsuarioField = value
                Me.RaisePropertyChanged("p_Usuario")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property p_Nombre() As String
            Get
                Return Me.p_NombreField
            End Get
            Set
                Me.p_NombreField = value
                Me.RaisePropertyChanged("p_Nombre")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property p_CodigoCliente() As String
            Get
                Return Me.p_CodigoClienteField
            End Get
            Set
                Me.p_CodigoClienteField = value
                Me.RaisePropertyChanged("p_CodigoCliente")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>  _
        Public Property p_MensajeTexto() As String
            Get
                Return Me.p_MensajeTextoField
            End Get
            Set
                Me.p_MensajeTextoField = value
                ' Text and type travel as separate elements, and the code shows no check linking
                ' them.
                Me.RaisePropertyChanged("p_MensajeTexto")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=5)>  _
        Public Property p_MensajeTipo() As Pendientes
            Get
                Return Me.p_MensajeTipoField
            End Get
            Set
                Me.p_MensajeTipoField = value
                Me.RaisePropertyChanged("p_MensajeTipo")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=6)>  _
        Public Property p_password() As String
            Get
                Return Me.p_passwordField
            End Get
            Set
                Me.p_passwordField = value
                Me.RaisePropertyChanged("p_password")
            End Set
        End Property
        
        ''' <summary>
        ''' Declared to satisfy INotifyPropertyChanged; only RaisePropertyChanged raises it.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' With no subscribers RaiseEvent does nothing, so properties can be set during
            ' deserialization before any binding attaches.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' XmlSerializer writes these values by member name, not number, so reply text other than Nada,
    ''' Bloqueo or Mensaje fails deserialization.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Enum Pendientes
        
        Nada = 0
        
        Bloqueo = 1
        
        Mensaje = 2
    End Enum
    
    ''' <summary>
    ''' ConfigurationName is the key the client uses to find its endpoint entry in the application
    ''' configuration.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="WebService.ServicioSoap")>  _
    Public Interface ServicioSoap
        
        ''' <summary>
        ''' Action is the SOAP action sent with the request; ReplyAction "*" accepts a reply with
        ''' any action, and SupportFaults lets SOAP faults reach the caller as FaultException.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Login", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function Login(ByVal User As String, ByVal Password As String) As Usuario
        
        ''' <summary>
        ''' The DataTable crosses the wire as XML with its schema, so XmlSerializer can rebuild
        ''' columns and rows on this side.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/TraerProductos", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function TraerProductos(ByVal Id_cliente As Long) As System.Data.DataTable
        
        ''' <summary>
        ''' Unlike TraerProductos, this operation returns a whole DataSet, which can hold several
        ''' related tables.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/TraerArchivos", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function TraerArchivos(ByVal Id_producto As Integer, ByVal version As String) As System.Data.DataSet
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Prueba", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function Prueba(ByVal cadena As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ListarProductos", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function ListarProductos() As System.Data.DataTable
    End Interface
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Partial Public Class ServicioSoapClient
        Inherits System.ServiceModel.ClientBase(Of WebService.ServicioSoap)
        Implements WebService.ServicioSoap
        
        ''' <summary>
        ''' With no arguments, ClientBase picks the endpoint from configuration for this contract,
        ''' so a missing or duplicate entry fails here.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Function Login(ByVal User As String, ByVal Password As String) As Usuario Implements WebService.ServicioSoap.Login
            ' Channel is the proxy ClientBase creates for ServicioSoap; the call blocks until the
            ' reply arrives and raises communication or fault exceptions to the caller.
            Return MyBase.Channel.Login(User, Password)
        End Function
        
        Public Function TraerProductos(ByVal Id_cliente As Long) As System.Data.DataTable Implements WebService.ServicioSoap.TraerProductos
            Return MyBase.Channel.TraerProductos(Id_cliente)
        End Function
        
        Public Function TraerArchivos(ByVal Id_producto As Integer, ByVal version As String) As System.Data.DataSet Implements WebService.ServicioSoap.TraerArchivos
            ' Both arguments are forwarded unchanged; no validation of the product id or version
            ' string happens on this side.
            Return MyBase.Channel.TraerArchivos(Id_producto, version)
        End Function
        
        Public Function Prueba(ByVal cadena As String) As String Implements WebService.ServicioSoap.Prueba
            Return MyBase.Channel.Prueba(cadena)
        End Function
        
        Public Function ListarProductos() As System.Data.DataTable Implements WebService.ServicioSoap.ListarProductos
            ' Same forwarding pattern with no parameters; the table comes back exactly as the
            ' channel returns it.
            Return MyBase.Channel.ListarProductos
        End Function
    End Class
End Namespace
