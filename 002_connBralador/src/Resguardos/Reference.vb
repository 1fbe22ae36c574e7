' Calls a SOAP web service with five RPC-style operations, offering each one as a blocking call
' and as an event-based asynchronous call. The blocking call passes the request object to the base
' class Invoke and casts the first returned value to response. The asynchronous call passes a
' cached callback to InvokeAsync; that callback wraps the outcome in an operation-specific
' event-args class and raises the matching Completed event. The request classes and response are
' property bags that the XML serializer writes and reads under the service namespace. One flag,
' recording whether the caller chose UseDefaultCredentials, is shared by the constructor and the
' Url setter. Together they switch default credentials on only for a local endpoint and off again
' when the URL moves away.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Resguardos
    
    ''' <summary>
    ''' WebServiceBinding names the binding and namespace that every SoapRpcMethod below belongs to,
    ''' and DebuggerStepThrough makes the debugger step over this class's members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="WS_Backup_DocumentsBinding", [Namespace]:="http://127.0.0.1/cfdipac/server_WS")>  _
    Public Class WS_Backup_Documents
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Callback delegate handed to InvokeAsync for agregaPdf. It starts as Nothing and is
        ''' created on the first asynchronous call, so later calls reuse one delegate instead of
        ''' allocating a new one each time.
        ''' </summary>
        Private agregaPdfOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion callback for agregaPdfProveedor, kept for reuse like the one
        ''' above.
        ''' </summary>
        Private agregaPdfProveedorOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion callback for guardaXmlProv.
        ''' </summary>
        Private guardaXmlProvOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion callback for agregaAddenda.
        ''' </summary>
        Private agregaAddendaOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion callback for validaServicio.
        ''' </summary>
        Private validaServicioOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the caller has chosen UseDefaultCredentials, or once the constructor has seen
        ''' a non-local URL. While it stays False, the Url setter may turn default credentials off
        ''' by itself.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' The endpoint comes from the application's settings, and the assignment runs the
            ' shadowed Url setter below rather than the base property.
            Me.Url = Global.connBralador.My.MySettings.Default.connBralador_Resguardos_WS_Backup_Documents
            ' A local endpoint is a host named localhost on a port of 1024 or above; see
            ' IsLocalFileSystemWebService.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This goes through the shadowed property, whose setter marks the choice as
                ' explicit, so the next line must run afterwards to clear the flag again.
                Me.UseDefaultCredentials = true
                ' The flag is left False so that a later move to a non-local URL can undo this
                ' automatic choice.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local endpoint the credentials setting is treated as the caller's own,
                ' so later Url changes never touch it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Hides the base Url so that changing the endpoint can also reset credentials. A call made
        ''' through a variable typed as the base class reaches the base property and skips this
        ''' logic.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold. Example: a client built with localhost on port
                ' 8080 has the flag False and default credentials on; setting a remote host then
                ' passes every test and turns them off. Had the caller set UseDefaultCredentials,
                ' the flag would be True and the setting would be kept.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the flag stays False; going through Me
                    ' would record this as an explicit choice.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new URL is stored only after the check, because the check reads the old URL
                ' from MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Hides the base property so that every assignment made through this class is remembered
        ''' as deliberate.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment counts, even one that repeats the current value, and from then on
                ' Url changes leave the setting alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event agregaPdfCompleted As agregaPdfCompletedEventHandler
        
        '''<remarks/>
        Public Event agregaPdfProveedorCompleted As agregaPdfProveedorCompletedEventHandler
        
        '''<remarks/>
        Public Event guardaXmlProvCompleted As guardaXmlProvCompletedEventHandler
        
        '''<remarks/>
        Public Event agregaAddendaCompleted As agregaAddendaCompletedEventHandler
        
        '''<remarks/>
        Public Event validaServicioCompleted As validaServicioCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSReceptionDocuments.php/agregaPdf", RequestNamespace:="http://127.0.0.1/cfdipac/server_WS", ResponseNamespace:="http://127.0.0.1/cfdipac/server_WS")>  _
        Public Function agregaPdf(ByVal request As requestPdf) As <System.Xml.Serialization.SoapElementAttribute("response")> response
            ' Invoke looks up the SoapRpcMethod metadata of the method with this name, serializes
            ' the request, sends it to Url and blocks until the reply is deserialized. A SOAP
            ' fault from the server surfaces as a SoapException.
            Dim results() As Object = Me.Invoke("agregaPdf", New Object() {request})
            ' The operation declares a single return value, so only element 0 of the results array
            ' is read.
            Return CType(results(0),response)
        End Function
        
        '''<remarks/>
        Public Overloads Sub agregaPdfAsync(ByVal request As requestPdf)
            ' A Nothing user state lets the call start without an identifier for a later
            ' CancelAsync.
            Me.agregaPdfAsync(request, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub agregaPdfAsync(ByVal request As requestPdf, ByVal userState As Object)
            ' The callback is created on first use and then cached in the field for every later
            ' call.
            If (Me.agregaPdfOperationCompleted Is Nothing) Then
                Me.agregaPdfOperationCompleted = AddressOf Me.OnagregaPdfOperationCompleted
            End If
            ' InvokeAsync returns at once; the reply, error or cancellation arrives later through
            ' the cached callback.
            Me.InvokeAsync("agregaPdf", New Object() {request}, Me.agregaPdfOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the base class's completion data as Object; it is always an
        ''' InvokeCompletedEventArgs.
        ''' </summary>
        Private Sub OnagregaPdfOperationCompleted(ByVal arg As Object)
            ' Tests the event's implicit backing field. With no handler attached, nothing is
            ' raised and the outcome, including any error, is dropped.
            If (Not (Me.agregaPdfCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied into the event args, whose
                ' Result property throws if the call failed or was cancelled.
                RaiseEvent agregaPdfCompleted(Me, New agregaPdfCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSReceptionDocuments.php/agregaPdfProveedor", RequestNamespace:="http://127.0.0.1/cfdipac/server_WS", ResponseNamespace:="http://127.0.0.1/cfdipac/server_WS")>  _
        Public Function agregaPdfProveedor(ByVal request As requestPdf) As <System.Xml.Serialization.SoapElementAttribute("response")> response
            ' Takes the same requestPdf type as agregaPdf, so both send identical fields and
            ' differ only in the operation name and SOAP action.
            Dim results() As Object = Me.Invoke("agregaPdfProveedor", New Object() {request})
            Return CType(results(0),response)
        End Function
        
        '''<remarks/>
        Public Overloads Sub agregaPdfProveedorAsync(ByVal request As requestPdf)
            ' Starts the supplier PDF call with no user state.
            Me.agregaPdfProveedorAsync(request, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub agregaPdfProveedorAsync(ByVal request As requestPdf, ByVal userState As Object)
            If (Me.agregaPdfProveedorOperationCompleted Is Nothing) Then
                Me.agregaPdfProveedorOperationCompleted = AddressOf Me.OnagregaPdfProveedorOperationCompleted
            End If
            ' Runs in the background and reports through OnagregaPdfProveedorOperationCompleted.
            Me.InvokeAsync("agregaPdfProveedor", New Object() {request}, Me.agregaPdfProveedorOperationCompleted, userState)
        End Sub
        
        Private Sub OnagregaPdfProveedorOperationCompleted(ByVal arg As Object)
            ' Raises nothing when no handler is attached to agregaPdfProveedorCompleted.
            If (Not (Me.agregaPdfProveedorCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent agregaPdfProveedorCompleted(Me, New agregaPdfProveedorCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSReceptionDocuments.php/guardaXmlProv", RequestNamespace:="http://127.0.0.1/cfdipac/server_WS", ResponseNamespace:="http://127.0.0.1/cfdipac/server_WS")>  _
        Public Function guardaXmlProv(ByVal request As requestXmlProv) As <System.Xml.Serialization.SoapElementAttribute("response")> response
            ' Sends a requestXmlProv, which carries an xml field besides the pdf and hash that
            ' requestPdf also has.
            Dim results() As Object = Me.Invoke("guardaXmlProv", New Object() {request})
            Return CType(results(0),response)
        End Function
        
        '''<remarks/>
        Public Overloads Sub guardaXmlProvAsync(ByVal request As requestXmlProv)
            ' Starts guardaXmlProv with no user state.
            Me.guardaXmlProvAsync(request, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub guardaXmlProvAsync(ByVal request As requestXmlProv, ByVal userState As Object)
            If (Me.guardaXmlProvOperationCompleted Is Nothing) Then
                Me.guardaXmlProvOperationCompleted = AddressOf Me.OnguardaXmlProvOperationCompleted
            End If
            ' Runs in the background; completion goes to OnguardaXmlProvOperationCompleted.
            Me.InvokeAsync("guardaXmlProv", New Object() {request}, Me.guardaXmlProvOperationCompleted, userState)
        End Sub
        
        Private Sub OnguardaXmlProvOperationCompleted(ByVal arg As Object)
            ' The outcome is discarded when guardaXmlProvCompleted has no handler.
            If (Not (Me.guardaXmlProvCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent guardaXmlProvCompleted(Me, New guardaXmlProvCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSReceptionDocuments.php/agregaAddenda", RequestNamespace:="http://127.0.0.1/cfdipac/server_WS", ResponseNamespace:="http://127.0.0.1/cfdipac/server_WS")>  _
        Public Function agregaAddenda(ByVal request As requestAddenda) As <System.Xml.Serialization.SoapElementAttribute("response")> response
            ' Sends a requestAddenda and waits for the single response value.
            Dim results() As Object = Me.Invoke("agregaAddenda", New Object() {request})
            Return CType(results(0),response)
        End Function
        
        '''<remarks/>
        Public Overloads Sub agregaAddendaAsync(ByVal request As requestAddenda)
            ' Starts agregaAddenda with no user state.
            Me.agregaAddendaAsync(request, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub agregaAddendaAsync(ByVal request As requestAddenda, ByVal userState As Object)
            If (Me.agregaAddendaOperationCompleted Is Nothing) Then
                Me.agregaAddendaOperationCompleted = AddressOf Me.OnagregaAddendaOperationCompleted
            End If
            ' Runs in the background; completion goes to OnagregaAddendaOperationCompleted.
            Me.InvokeAsync("agregaAddenda", New Object() {request}, Me.agregaAddendaOperationCompleted, userState)
        End Sub
        
        Private Sub OnagregaAddendaOperationCompleted(ByVal arg As Object)
            ' The outcome is discarded when agregaAddendaCompleted has no handler.
            If (Not (Me.agregaAddendaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent agregaAddendaCompleted(Me, New agregaAddendaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSReceptionDocuments.php/validaServicio", RequestNamespace:="http://127.0.0.1/cfdipac/server_WS", ResponseNamespace:="http://127.0.0.1/cfdipac/server_WS")>  _
        Public Function validaServicio(ByVal request As requestVServicio) As <System.Xml.Serialization.SoapElementAttribute("response")> response
            ' Takes requestVServicio, the only request type here without password or uuid fields.
            Dim results() As Object = Me.Invoke("validaServicio", New Object() {request})
            Return CType(results(0),response)
        End Function
        
        '''<remarks/>
        Public Overloads Sub validaServicioAsync(ByVal request As requestVServicio)
            ' Starts validaServicio with no user state.
            Me.validaServicioAsync(request, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub validaServicioAsync(ByVal request As requestVServicio, ByVal userState As Object)
            If (Me.validaServicioOperationCompleted Is Nothing) Then
                Me.validaServicioOperationCompleted = AddressOf Me.OnvalidaServicioOperationCompleted
            End If
            ' Runs in the background; completion goes to OnvalidaServicioOperationCompleted.
            Me.InvokeAsync("validaServicio", New Object() {request}, Me.validaServicioOperationCompleted, userState)
        End Sub
        
        Private Sub OnvalidaServicioOperationCompleted(ByVal arg As Object)
            ' The outcome is discarded when validaServicioCompleted has no handler.
            If (Not (Me.validaServicioCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent validaServicioCompleted(Me, New validaServicioCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' The base class cancels the pending call registered under this userState. Its
            ' Completed event then carries Cancelled set, and reading Result throws.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether default credentials should be switched on automatically, and is called
        ''' by both the constructor and the Url setter.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A null or empty URL counts as non-local and returns before parsing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' System.Uri throws UriFormatException for a relative or malformed string, so any URL
            ' that reaches this point must be absolute.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Host and port must both match. Example: host localhost on port 8080 gives True; the
            ' same host on the default HTTP port 80 gives False, and so does any host written as a
            ' numeric address, since only the name is compared, ignoring case.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://127.0.0.1/cfdipac/server_WS")>  _
    Public Class requestPdf
        
        ''' <summary>
        ''' Every request type here has an rfc field. Fields start as Nothing, and a property the
        ''' caller never assigns keeps that value when the request is serialized.
        ''' </summary>
        Private rfcField As String
        
        Private passwordField As String
        
        Private uuidField As String
        
        Private hashField As String
        
        ''' <summary>
        ''' pdf is typed String, so the caller must turn any document content into text before
        ''' assigning it.
        ''' </summary>
        Private pdfField As String
        
        '''<remarks/>
        Public Property rfc() As String
            Get
                Return Me.rfcField
            End Get
            Set
                Me.rfcField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property uuid() As String
            Get
                Return Me.uuidField
            End Get
            Set
                Me.uuidField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property hash() As String
            Get
                Return Me.hashField
            End Get
            Set
                Me.hashField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property pdf() As String
            Get
                Return Me.pdfField
            End Get
            Set
                Me.pdfField = value
            End Set
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://127.0.0.1/cfdipac/server_WS")>  _
    Public Class requestVServicio
        
        ''' <summary>
        ''' The lightest request: only rfc and tipo, no password, uuid or payload.
        ''' </summary>
        Private rfcField As String
        
        Private tipoField As String
        
        '''<remarks/>
        Public Property rfc() As String
            Get
                Return Me.rfcField
            End Get
            Set
                Me.rfcField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property tipo() As String
            Get
                Return Me.tipoField
            End Get
            Set
                Me.tipoField = value
            End Set
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://127.0.0.1/cfdipac/server_WS")>  _
    Public Class requestAddenda
        
        ''' <summary>
        ''' Carries the same rfc, password and uuid trio as requestPdf, with addenda as its payload.
        ''' </summary>
        Private rfcField As String
        
        Private passwordField As String
        
        Private uuidField As String
        
        ''' <summary>
        ''' addenda is a String, so its content goes out as text inside the SOAP body.
        ''' </summary>
        Private addendaField As String
        
        '''<remarks/>
        Public Property rfc() As String
            Get
                Return Me.rfcField
            End Get
            Set
                Me.rfcField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property uuid() As String
            Get
                Return Me.uuidField
            End Get
            Set
                Me.uuidField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property addenda() As String
            Get
                Return Me.addendaField
            End Get
            Set
                Me.addendaField = value
            End Set
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://127.0.0.1/cfdipac/server_WS")>  _
    Public Class requestXmlProv
        
        ''' <summary>
        ''' The largest request, combining the requestPdf fields with xml, so one call can send both
        ''' xml and pdf.
        ''' </summary>
        Private rfcField As String
        
        Private passwordField As String
        
        Private uuidField As String
        
        ''' <summary>
        ''' xml is sent as a string value, and the serializer escapes it within the SOAP envelope.
        ''' </summary>
        Private xmlField As String
        
        Private hashField As String
        
        Private pdfField As String
        
        '''<remarks/>
        Public Property rfc() As String
            Get
                Return Me.rfcField
            End Get
            Set
                Me.rfcField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property uuid() As String
            Get
                Return Me.uuidField
            End Get
            Set
                Me.uuidField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property xml() As String
            Get
                Return Me.xmlField
            End Get
            Set
                Me.xmlField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property hash() As String
            Get
                Return Me.hashField
            End Get
            Set
                Me.hashField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property pdf() As String
            Get
                Return Me.pdfField
            End Get
            Set
                Me.pdfField = value
            End Set
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://127.0.0.1/cfdipac/server_WS")>  _
    Public Class response
        
        ''' <summary>
        ''' The same response type comes back from all five operations.
        ''' </summary>
        Private idField As String
        
        ''' <summary>
        ''' A Boolean field defaults to False, so a reply lacking a status element reads as False.
        ''' </summary>
        Private statusField As Boolean
        
        ''' <summary>
        ''' Text the server returns alongside status.
        ''' </summary>
        Private descriptionField As String
        
        '''<remarks/>
        Public Property id() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property status() As Boolean
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class agregaPdfCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the Results array copied from InvokeCompletedEventArgs; after a failed call it may
        ''' hold no usable value.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly, namely the proxy's completion callback, creates
        ''' these args.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As response
            Get
                ' Throws first: a TargetInvocationException wrapping Error when the call failed,
                ' or an InvalidOperationException when it was cancelled, so the array is read only
                ' after success.
                Me.RaiseExceptionIfNecessary
                ' Element 0 is the operation's single return value.
                Return CType(Me.results(0),response)
            End Get
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class agregaPdfProveedorCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results for agregaPdfProveedor, kept exactly as the base class delivered them.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Created only by OnagregaPdfProveedorOperationCompleted in this assembly.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As response
            Get
                ' Blocks access to the result after an error or cancellation by throwing.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),response)
            End Get
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class guardaXmlProvCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results for guardaXmlProv, as delivered by the base class.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Created only by OnguardaXmlProvOperationCompleted.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As response
            Get
                ' Throws for a failed or cancelled call before element 0 is read.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),response)
            End Get
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class agregaAddendaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results for agregaAddenda, as delivered by the base class.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Created only by OnagregaAddendaOperationCompleted.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As response
            Get
                ' Throws for a failed or cancelled call before element 0 is read.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),response)
            End Get
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class validaServicioCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results for validaServicio, as delivered by the base class.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Created only by OnvalidaServicioOperationCompleted.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As response
            Get
                ' Throws for a failed or cancelled call, so handlers should check Error and
                ' Cancelled before reading Result.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),response)
            End Get
        End Property
    End Class
    
End Namespace
