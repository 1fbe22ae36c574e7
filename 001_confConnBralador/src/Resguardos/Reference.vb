' Implements a SOAP RPC client for a document backup service. It has five operations: adding a
' PDF, adding a supplier PDF, saving a supplier XML, adding an addenda, and validating a service.
' Each operation is offered as a blocking call through Invoke, or as an async pair through
' InvokeAsync whose completion raises a typed event. The client tracks whether default credentials
' were set by the caller or switched on automatically for a localhost endpoint on a high port, and
' turns them off again if the URL later moves away from such a host. Request types carry the RFC,
' password, UUID and document payloads as strings, and every operation returns the same response
' shape.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Resguardos
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="WS_Backup_DocumentsBinding", [Namespace]:="http://127.0.0.1/cfdipac/server_WS"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class WS_Backup_Documents
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callbacks, one per operation. Each is created on the first async call and
        ''' reused afterwards, and each routes a finished InvokeAsync back to its own
        ''' On...OperationCompleted handler.
        ''' </summary>
        Private agregaPdfOperationCompleted As System.Threading.SendOrPostCallback
        
        Private agregaPdfProveedorOperationCompleted As System.Threading.SendOrPostCallback
        
        Private guardaXmlProvOperationCompleted As System.Threading.SendOrPostCallback
        
        Private agregaAddendaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private validaServicioOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True when the caller, or the constructor for a non-local URL, chose the credential
        ''' setting. False only when the constructor enabled default credentials automatically for a
        ''' local endpoint.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Reads the endpoint from application settings and then decides the credential policy from
        ''' that address.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Goes through the shadowing Url setter. MyBase.Url is still Nothing at this point, so
            ' the reset condition there is False and the value is simply stored.
            Me.Url = My.MySettings.Default.confConnBralador_Resguardos_WS_Backup_Documents
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment uses the shadowing setter, which sets the explicit flag to True.
                ' The next line must follow it to record that the choice was automatic, or a later
                ' Url change would never undo it.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local endpoint counts as an explicit choice, so a later Url change leaves
                ' credentials alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that a move from a local endpoint to a remote one can undo
        ''' automatically enabled credentials.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Resets only when all three conditions hold. For example, the constructor enabled
                ' credentials for localhost on port 8080 and the new value is a remote host. If
                ' the caller set UseDefaultCredentials themselves, or the new URL is also local,
                ' the setting is kept.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes MyBase directly rather than through the shadowing property, so the
                    ' explicit flag stays False and the automatic state is preserved.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property so that any assignment by outside code is recorded as
        ''' explicit.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' From now on the Url setter will never override the caller's credential choice.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised once per finished agregaPdfAsync call, on the context captured when the call
        ''' started. It is raised only if a handler is attached at completion time.
        ''' </summary>
        Public Event agregaPdfCompleted As agregaPdfCompletedEventHandler
        
        Public Event agregaPdfProveedorCompleted As agregaPdfProveedorCompletedEventHandler
        
        Public Event guardaXmlProvCompleted As guardaXmlProvCompletedEventHandler
        
        Public Event agregaAddendaCompleted As agregaAddendaCompletedEventHandler
        
        Public Event validaServicioCompleted As validaServicioCompletedEventHandler
        
        ''' <summary>
        ''' Blocking RPC-style call. The calling thread waits for the HTTP round trip, and SOAP
        ''' faults or transport errors propagate as exceptions.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSReceptionDocuments.php/agregaPdf", RequestNamespace:="http://127.0.0.1/cfdipac/server_WS", ResponseNamespace:="http://127.0.0.1/cfdipac/server_WS")>  _
        Public Function agregaPdf(ByVal request As requestPdf) As <System.Xml.Serialization.SoapElementAttribute("response")> response
            ' Invoke serializes the request under the operation name and returns the decoded
            ' output values. The single return value is in slot 0.
            Dim results() As Object = Me.Invoke("agregaPdf", New Object() {request})
            ' A reply deserialized as Nothing comes back as Nothing. The caller must check for it
            ' before reading status.
            Return CType(results(0),response)
        End Function
        
        ''' <summary>
        ''' Convenience overload with no user state. Completions from overlapping calls then cannot
        ''' be told apart by UserState.
        ''' </summary>
        Public Overloads Sub agregaPdfAsync(ByVal request As requestPdf)
            Me.agregaPdfAsync(request, Nothing)
        End Sub
        
        Public Overloads Sub agregaPdfAsync(ByVal request As requestPdf, ByVal userState As Object)
            ' Lazily binds the callback once. Later calls reuse the same delegate instead of
            ' allocating a new one each time.
            If (Me.agregaPdfOperationCompleted Is Nothing) Then
                Me.agregaPdfOperationCompleted = AddressOf Me.OnagregaPdfOperationCompleted
            End If
            ' Returns immediately. The base class runs the request and posts the callback with an
            ' InvokeCompletedEventArgs when it finishes or fails.
            Me.InvokeAsync("agregaPdf", New Object() {request}, Me.agregaPdfOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the posted completion. arg is always the InvokeCompletedEventArgs built by
        ''' InvokeAsync.
        ''' </summary>
        Private Sub OnagregaPdfOperationCompleted(ByVal arg As Object)
            ' Tests the hidden backing field of the event. With no subscriber the result,
            ' including any error, is silently dropped.
            If (Not (Me.agregaPdfCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Repackages results, error, cancellation and state into the typed arguments,
                ' whose Result rethrows any error when read.
                RaiseEvent agregaPdfCompleted(Me, New agregaPdfCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same contract as agregaPdf and the same request type, but sent under the
        ''' agregaPdfProveedor operation name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSReceptionDocuments.php/agregaPdfProvee"& _ 
            "dor", RequestNamespace:="http://127.0.0.1/cfdipac/server_WS", ResponseNamespace:="http://127.0.0.1/cfdipac/server_WS")>  _
        Public Function agregaPdfProveedor(ByVal request As requestPdf) As <System.Xml.Serialization.SoapElementAttribute("response")> response
            ' Slot 0 again holds the single response value.
            Dim results() As Object = Me.Invoke("agregaPdfProveedor", New Object() {request})
            Return CType(results(0),response)
        End Function
        
        Public Overloads Sub agregaPdfProveedorAsync(ByVal request As requestPdf)
            Me.agregaPdfProveedorAsync(request, Nothing)
        End Sub
        
        Public Overloads Sub agregaPdfProveedorAsync(ByVal request As requestPdf, ByVal userState As Object)
            ' Lazily creates its own callback, separate from agregaPdf's, so each operation's
            ' completions raise only its own event.
            If (Me.agregaPdfProveedorOperationCompleted Is Nothing) Then
                Me.agregaPdfProveedorOperationCompleted = AddressOf Me.OnagregaPdfProveedorOperationCompleted
            End If
            Me.InvokeAsync("agregaPdfProveedor", New Object() {request}, Me.agregaPdfProveedorOperationCompleted, userState)
        End Sub
        
        Private Sub OnagregaPdfProveedorOperationCompleted(ByVal arg As Object)
            ' Without a subscriber, the completion is discarded.
            If (Not (Me.agregaPdfProveedorCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent agregaPdfProveedorCompleted(Me, New agregaPdfProveedorCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends the XML, hash and PDF payloads together in one requestXmlProv under the
        ''' guardaXmlProv operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSReceptionDocuments.php/guardaXmlProv", RequestNamespace:="http://127.0.0.1/cfdipac/server_WS", ResponseNamespace:="http://127.0.0.1/cfdipac/server_WS")>  _
        Public Function guardaXmlProv(ByVal request As requestXmlProv) As <System.Xml.Serialization.SoapElementAttribute("response")> response
            Dim results() As Object = Me.Invoke("guardaXmlProv", New Object() {request})
            Return CType(results(0),response)
        End Function
        
        Public Overloads Sub guardaXmlProvAsync(ByVal request As requestXmlProv)
            Me.guardaXmlProvAsync(request, Nothing)
        End Sub
        
        Public Overloads Sub guardaXmlProvAsync(ByVal request As requestXmlProv, ByVal userState As Object)
            ' Same lazy binding used for every other operation in this class.
            If (Me.guardaXmlProvOperationCompleted Is Nothing) Then
                Me.guardaXmlProvOperationCompleted = AddressOf Me.OnguardaXmlProvOperationCompleted
            End If
            Me.InvokeAsync("guardaXmlProv", New Object() {request}, Me.guardaXmlProvOperationCompleted, userState)
        End Sub
        
        Private Sub OnguardaXmlProvOperationCompleted(ByVal arg As Object)
            ' A missing handler means the outcome of the save is never observed.
            If (Not (Me.guardaXmlProvCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent guardaXmlProvCompleted(Me, New guardaXmlProvCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Attaches addenda text to the document identified by the request's UUID, credentialed by
        ''' RFC and password.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSReceptionDocuments.php/agregaAddenda", RequestNamespace:="http://127.0.0.1/cfdipac/server_WS", ResponseNamespace:="http://127.0.0.1/cfdipac/server_WS")>  _
        Public Function agregaAddenda(ByVal request As requestAddenda) As <System.Xml.Serialization.SoapElementAttribute("response")> response
            Dim results() As Object = Me.Invoke("agregaAddenda", New Object() {request})
            Return CType(results(0),response)
        End Function
        
        Public Overloads Sub agregaAddendaAsync(ByVal request As requestAddenda)
            Me.agregaAddendaAsync(request, Nothing)
        End Sub
        
        Public Overloads Sub agregaAddendaAsync(ByVal request As requestAddenda, ByVal userState As Object)
            ' Callback is created once per client instance.
            If (Me.agregaAddendaOperationCompleted Is Nothing) Then
                Me.agregaAddendaOperationCompleted = AddressOf Me.OnagregaAddendaOperationCompleted
            End If
            Me.InvokeAsync("agregaAddenda", New Object() {request}, Me.agregaAddendaOperationCompleted, userState)
        End Sub
        
        Private Sub OnagregaAddendaOperationCompleted(ByVal arg As Object)
            ' Events are raised only to handlers attached when the call completes, not when it
            ' started.
            If (Not (Me.agregaAddendaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent agregaAddendaCompleted(Me, New agregaAddendaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes only an RFC and a type string, with no password, unlike the other four operations.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSReceptionDocuments.php/validaServicio", RequestNamespace:="http://127.0.0.1/cfdipac/server_WS", ResponseNamespace:="http://127.0.0.1/cfdipac/server_WS")>  _
        Public Function validaServicio(ByVal request As requestVServicio) As <System.Xml.Serialization.SoapElementAttribute("response")> response
            Dim results() As Object = Me.Invoke("validaServicio", New Object() {request})
            Return CType(results(0),response)
        End Function
        
        Public Overloads Sub validaServicioAsync(ByVal request As requestVServicio)
            Me.validaServicioAsync(request, Nothing)
        End Sub
        
        Public Overloads Sub validaServicioAsync(ByVal request As requestVServicio, ByVal userState As Object)
            ' Lazy callback binding, the same as for the other operations.
            If (Me.validaServicioOperationCompleted Is Nothing) Then
                Me.validaServicioOperationCompleted = AddressOf Me.OnvalidaServicioOperationCompleted
            End If
            Me.InvokeAsync("validaServicio", New Object() {request}, Me.validaServicioOperationCompleted, userState)
        End Sub
        
        Private Sub OnvalidaServicioOperationCompleted(ByVal arg As Object)
            ' An unobserved failure of this call is lost here, like the others.
            If (Not (Me.validaServicioCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent validaServicioCompleted(Me, New validaServicioCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Makes the base class cancellation callable from outside. Pending async calls whose
        ''' userState matches are cancelled, and their events arrive with Cancelled set.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether an endpoint is local by host name and port only. An IP loopback address
        ''' does not count as local.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing or empty input returns False before any Uri parsing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed URL makes the Uri constructor throw UriFormatException,
            ' which propagates to the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Host "localhost" on port 8080 gives True. The same host on default port 80 gives
            ' False, because the port test requires 1024 or above. The host compare ignores case.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://127.0.0.1/cfdipac/server_WS"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class requestPdf
        
        ''' <summary>
        ''' Five strings make up the PDF upload, and the serializer writes each one into the SOAP
        ''' body as its own element.
        ''' </summary>
        Private rfcField As String
        
        ''' <summary>
        ''' Sent in the request body alongside the RFC, with no transformation by this client.
        ''' </summary>
        Private passwordField As String
        
        Private uuidField As String
        
        Private hashField As String
        
        ''' <summary>
        ''' Document carried as a String, so any binary content must already be turned into text by
        ''' the caller before it is assigned.
        ''' </summary>
        Private pdfField As String
        
        Public Property rfc() As String
            Get
                Return Me.rfcField
            End Get
            Set
                Me.rfcField = value
            End Set
        End Property
        
        Public Property password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
        
        Public Property uuid() As String
            Get
                Return Me.uuidField
            End Get
            Set
                Me.uuidField = value
            End Set
        End Property
        
        Public Property hash() As String
            Get
                Return Me.hashField
            End Get
            Set
                Me.hashField = value
            End Set
        End Property
        
        Public Property pdf() As String
            Get
                Return Me.pdfField
            End Get
            Set
                Me.pdfField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://127.0.0.1/cfdipac/server_WS"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class requestVServicio
        
        ''' <summary>
        ''' Two-field request for validaServicio. Neither field is checked here, and Nothing is
        ''' serialized as a missing value.
        ''' </summary>
        Private rfcField As String
        
        Private tipoField As String
        
        Public Property rfc() As String
            Get
                Return Me.rfcField
            End Get
            Set
                Me.rfcField = value
            End Set
        End Property
        
        Public Property tipo() As String
            Get
                Return Me.tipoField
            End Get
            Set
                Me.tipoField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://127.0.0.1/cfdipac/server_WS"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class requestAddenda
        
        ''' <summary>
        ''' Addenda request: RFC and password identify the account, the UUID picks the document, and
        ''' the addenda text goes in as one string.
        ''' </summary>
        Private rfcField As String
        
        Private passwordField As String
        
        Private uuidField As String
        
        Private addendaField As String
        
        Public Property rfc() As String
            Get
                Return Me.rfcField
            End Get
            Set
                Me.rfcField = value
            End Set
        End Property
        
        Public Property password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
        
        Public Property uuid() As String
            Get
                Return Me.uuidField
            End Get
            Set
                Me.uuidField = value
            End Set
        End Property
        
        Public Property addenda() As String
            Get
                Return Me.addendaField
            End Get
            Set
                Me.addendaField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://127.0.0.1/cfdipac/server_WS"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class requestXmlProv
        
        ''' <summary>
        ''' Richest request type. It combines the XML, a hash and a PDF for one UUID, and
        ''' guardaXmlProv sends it in a single call.
        ''' </summary>
        Private rfcField As String
        
        Private passwordField As String
        
        Private uuidField As String
        
        Private xmlField As String
        
        ''' <summary>
        ''' Hash value travels beside xml and pdf. Nothing in this client computes or checks it
        ''' against them.
        ''' </summary>
        Private hashField As String
        
        Private pdfField As String
        
        Public Property rfc() As String
            Get
                Return Me.rfcField
            End Get
            Set
                Me.rfcField = value
            End Set
        End Property
        
        Public Property password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
        
        Public Property uuid() As String
            Get
                Return Me.uuidField
            End Get
            Set
                Me.uuidField = value
            End Set
        End Property
        
        Public Property xml() As String
            Get
                Return Me.xmlField
            End Get
            Set
                Me.xmlField = value
            End Set
        End Property
        
        Public Property hash() As String
            Get
                Return Me.hashField
            End Get
            Set
                Me.hashField = value
            End Set
        End Property
        
        Public Property pdf() As String
            Get
                Return Me.pdfField
            End Get
            Set
                Me.pdfField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://127.0.0.1/cfdipac/server_WS"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class response
        
        ''' <summary>
        ''' Shared reply for every operation of this service. Unlike the ActivaCred reply types, its
        ''' text field is named description, so it serializes differently.
        ''' </summary>
        Private idField As String
        
        ''' <summary>
        ''' Boolean, so a reply that omits status reads as False.
        ''' </summary>
        Private statusField As Boolean
        
        Private descriptionField As String
        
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
        
        Public Property description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class agregaPdfCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw output values of the async call. Only slot 0 is read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly can build these arguments. Error, Cancelled and
        ''' UserState go to the base class.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As response
            Get
                ' Throws for a failed or cancelled call before touching the array, so Result never
                ' returns a half-filled value.
                Me.RaiseExceptionIfNecessary
                ' Nothing passes through unchanged. Any object of a type other than response
                ' throws InvalidCastException.
                Return CType(Me.results(0),response)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class agregaPdfProveedorCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As response
            Get
                Me.RaiseExceptionIfNecessary
                ' Same checks and cast as agregaPdf, since both operations return response.
                Return CType(Me.results(0),response)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class guardaXmlProvCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As response
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the save outcome after rethrowing any transport or SOAP error.
                Return CType(Me.results(0),response)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class agregaAddendaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As response
            Get
                Me.RaiseExceptionIfNecessary
                ' Any error is rethrown before the addenda reply is cast.
                Return CType(Me.results(0),response)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class validaServicioCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As response
            Get
                Me.RaiseExceptionIfNecessary
                ' Check status on the returned value, because a reply without it reads as False.
                Return CType(Me.results(0),response)
            End Get
        End Property
    End Class
    
End Namespace
