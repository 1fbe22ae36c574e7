' Defines the SOAP-encoded data types and async completion arguments used by the ActivaCred
' service client. Respuesta, Oportunidad and RespuestaCuenta are plain property bags that the XML
' serializer maps to and from the service namespace by their type names. Each *CompletedEventArgs
' class takes the raw results array from an asynchronous call, together with its error,
' cancellation flag and user state. Its Result property first rethrows any failure and then casts
' slot 0 of that array to the operation's reply type. A handler should read Result only inside its
' completion event and should check Error or Cancelled beforehand if it wants to avoid an
' exception.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ActivaCred
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://127.0.0.1/cfdipac/server_WS"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class Respuesta
        
        ''' <summary>
        ''' Reply identifier. With statusField and descripcionField it makes up the whole reply body
        ''' that several Result properties below return.
        ''' </summary>
        Private idField As String
        
        ''' <summary>
        ''' Stored as Boolean, so a status the service never set reads as False. A reply without it
        ''' cannot be told apart from an explicit failure.
        ''' </summary>
        Private statusField As Boolean
        
        ''' <summary>
        ''' Free-text detail accompanying the status. The serializer leaves it Nothing when the
        ''' reply omits it.
        ''' </summary>
        Private descripcionField As String
        
        Public Property id() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        Public Property status() As Boolean
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
        
        Public Property descripcion() As String
            Get
                Return Me.descripcionField
            End Get
            Set
                Me.descripcionField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://127.0.0.1/cfdipac/server_WS"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class Oportunidad
        
        ''' <summary>
        ''' Every field of this record is a String, including credit count, unit price and amount.
        ''' Numbers therefore travel as text, and the code that fills or reads them must do any
        ''' formatting or parsing.
        ''' </summary>
        Private rfcField As String
        
        Private nombreField As String
        
        Private descripcionField As String
        
        Private creditosField As String
        
        Private aplicacionField As String
        
        Private precio_uField As String
        
        ''' <summary>
        ''' Amount kept as text, with no check that it agrees with unit price and credits. Any
        ''' arithmetic between them belongs to the caller.
        ''' </summary>
        Private montoField As String
        
        Private servicioField As String
        
        Private codigoField As String
        
        Private comodinField As String
        
        Public Property rfc() As String
            Get
                Return Me.rfcField
            End Get
            Set
                Me.rfcField = value
            End Set
        End Property
        
        Public Property nombre() As String
            Get
                Return Me.nombreField
            End Get
            Set
                Me.nombreField = value
            End Set
        End Property
        
        Public Property descripcion() As String
            Get
                Return Me.descripcionField
            End Get
            Set
                Me.descripcionField = value
            End Set
        End Property
        
        Public Property creditos() As String
            Get
                Return Me.creditosField
            End Get
            Set
                Me.creditosField = value
            End Set
        End Property
        
        Public Property aplicacion() As String
            Get
                Return Me.aplicacionField
            End Get
            Set
                Me.aplicacionField = value
            End Set
        End Property
        
        Public Property precio_u() As String
            Get
                Return Me.precio_uField
            End Get
            Set
                Me.precio_uField = value
            End Set
        End Property
        
        Public Property monto() As String
            Get
                Return Me.montoField
            End Get
            Set
                Me.montoField = value
            End Set
        End Property
        
        Public Property servicio() As String
            Get
                Return Me.servicioField
            End Get
            Set
                Me.servicioField = value
            End Set
        End Property
        
        Public Property codigo() As String
            Get
                Return Me.codigoField
            End Get
            Set
                Me.codigoField = value
            End Set
        End Property
        
        Public Property comodin() As String
            Get
                Return Me.comodinField
            End Get
            Set
                Me.comodinField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://127.0.0.1/cfdipac/server_WS"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class RespuestaCuenta
        
        ''' <summary>
        ''' Shares the id, status and descripcion shape of Respuesta and adds idClienteField. The
        ''' serializer binds each class by its own SOAP type name, so the two are not
        ''' interchangeable despite the three common fields.
        ''' </summary>
        Private idField As String
        
        Private statusField As Boolean
        
        ''' <summary>
        ''' Client identifier returned for the account operation. It stays Nothing when the reply
        ''' does not carry it.
        ''' </summary>
        Private idClienteField As String
        
        Private descripcionField As String
        
        Public Property id() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        Public Property status() As Boolean
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
        
        Public Property idCliente() As String
            Get
                Return Me.idClienteField
            End Get
            Set
                Me.idClienteField = value
            End Set
        End Property
        
        Public Property descripcion() As String
            Get
                Return Me.descripcionField
            End Get
            Set
                Me.descripcionField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class creaCuentaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw object array from the asynchronous SOAP call. Slot 0 holds the deserialized return
        ''' value, and nothing else in this class reads the array.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly can build these arguments. Exception, cancellation
        ''' and user state go to AsyncCompletedEventArgs, which exposes them as Error, Cancelled and
        ''' UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RespuestaCuenta
            Get
                ' Throws before any cast when the call failed or was cancelled. A failed call
                ' therefore surfaces as an exception here instead of as Nothing or an index error
                ' on the array.
                Me.RaiseExceptionIfNecessary
                ' CType on a reference type: Nothing in slot 0 yields Nothing, and an object of
                ' another type raises InvalidCastException.
                Return CType(Me.results(0),RespuestaCuenta)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class creaOportunidadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Respuesta
            Get
                ' Same guard as in the other completion arguments: errors and cancellation are
                ' raised here, ahead of reading the array.
                Me.RaiseExceptionIfNecessary
                ' Reply for the opportunity operation is cast to Respuesta, so only id, status and
                ' descripcion are available to the handler.
                Return CType(Me.results(0),Respuesta)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class validaUsuarioCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Respuesta
            Get
                Me.RaiseExceptionIfNecessary
                ' Cast to Respuesta. Whether the user was accepted must be read from status, which
                ' is False when the reply left it unset.
                Return CType(Me.results(0),Respuesta)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class folioNoTimbradoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Respuesta
            Get
                Me.RaiseExceptionIfNecessary
                ' Cast to Respuesta. A Nothing in slot 0 passes through as Nothing, so handlers
                ' should test for it before reading fields.
                Return CType(Me.results(0),Respuesta)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class listaConsumoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As resConsumo
            Get
                ' Raises the stored error or cancellation first, in the same order as its
                ' siblings.
                Me.RaiseExceptionIfNecessary
                ' Unlike the other completion arguments here, slot 0 is cast to resConsumo. A
                ' reply deserialized as any other type fails with InvalidCastException.
                Return CType(Me.results(0),resConsumo)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class utilizaCodigoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Respuesta
            Get
                Me.RaiseExceptionIfNecessary
                ' Cast to Respuesta, consistent with the other single-reply operations in this
                ' file.
                Return CType(Me.results(0),Respuesta)
            End Get
        End Property
    End Class
    
End Namespace
