' Wraps six remote SOAP operations of the BRALADORPortBinding endpoint in a SoapHttpClientProtocol
' subclass whose address is read from the application settings. Each operation has two forms. A
' blocking function calls Invoke and casts the first response part. A pair of Async overloads
' calls InvokeAsync with a callback that is created once and then reused; that callback wraps the
' InvokeCompletedEventArgs in an operation-specific CompletedEventArgs class and raises the
' matching event. A private flag records whether UseDefaultCredentials was chosen by the caller,
' so that moving Url off a localhost endpoint can clear credentials the constructor switched on by
' itself.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Cancelacion
    
    ''' <summary>
    ''' SOAP client for the BRALADORPortBinding. Requests use document/literal wrapped style under
    ''' the namespace given in each method's attribute, with unqualified child elements. Each
    ''' operation has a blocking form and an event-based async form.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="BRALADORPortBinding", [Namespace]:="http://MApeados/")>  _
    Public Class BRALADORService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Callback passed to InvokeAsync for CambiaPassword. It stays Nothing until the first
        ''' async call, and every later call reuses the same delegate instance.
        ''' </summary>
        Private CambiaPasswordOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily built completion callback for cancelaCFDIAsync, following the same create-once
        ''' rule as the field above.
        ''' </summary>
        Private cancelaCFDIOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily built completion callback for cancelaCFDISignatureAsync.
        ''' </summary>
        Private cancelaCFDISignatureOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily built completion callback for getXMLAsync.
        ''' </summary>
        Private getXMLOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily built completion callback for getCFDIAsync.
        ''' </summary>
        Private getCFDIOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily built completion callback for getTimbreCFDIAsync.
        ''' </summary>
        Private getTimbreCFDIOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the caller has assigned UseDefaultCredentials, or when the constructor's URL
        ''' was not a localhost one. The Url setter reads it to decide whether it may undo
        ''' credentials that the constructor turned on.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' This assignment goes through the shadowing Url setter below. If the settings value
            ' is not an absolute URI, the Uri constructor in IsLocalFileSystemWebService throws
            ' here.
            Me.Url = Global.connBralador.My.MySettings.Default.connBralador_Cancelacion_BRALADORService
            ' A Nothing or empty settings value counts as not local, so it takes the Else branch.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This goes through the shadowed setter, which also sets the flag to True as a
                ' side effect.
                Me.UseDefaultCredentials = true
                ' This must follow the line above, because that setter has just set the flag to
                ' True. Resetting it marks the credentials as automatic, so a later move away from
                ' localhost can turn them off again.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' Any non-local endpoint is treated as an explicit choice, so the Url setter will
                ' not clear UseDefaultCredentials on this instance.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' This shadows rather than overrides. The credential logic runs only when the object is
        ''' used through a BRALADORService reference; setting Url through a SoapHttpClientProtocol
        ''' reference bypasses it.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Default credentials are cleared only when all three conditions hold: the current
                ' URL is localhost on a port of 1024 or more, the constructor and not the caller
                ' switched the credentials on, and the new URL is not such a localhost URL. For
                ' example, moving from localhost port 8080 to a remote host turns them off, while
                ' moving to localhost port 9090 leaves them on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes to MyBase directly so the explicit-choice flag stays False.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new value is stored only after the check, because the check needs the old
                ' URL that is still in MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadowed so that any assignment, even of the current value, records that the caller made
        ''' the choice.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' From here on, the Url setter never touches UseDefaultCredentials again for this
                ' instance.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event CambiaPasswordCompleted As CambiaPasswordCompletedEventHandler
        
        '''<remarks/>
        Public Event cancelaCFDICompleted As cancelaCFDICompletedEventHandler
        
        '''<remarks/>
        Public Event cancelaCFDISignatureCompleted As cancelaCFDISignatureCompletedEventHandler
        
        '''<remarks/>
        Public Event getXMLCompleted As getXMLCompletedEventHandler
        
        '''<remarks/>
        Public Event getCFDICompleted As getCFDICompletedEventHandler
        
        '''<remarks/>
        Public Event getTimbreCFDICompleted As getTimbreCFDICompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://MApeados/", ResponseNamespace:="http://MApeados/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CambiaPassword(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Usuario As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Password As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal NewPassword As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Boolean
            ' Invoke serializes the three strings as unqualified children of a wrapper element
            ' named after the method, sends the request, and blocks until the response is parsed.
            ' A SOAP fault comes back as a thrown SoapException, not as a return value.
            Dim results() As Object = Me.Invoke("CambiaPassword", New Object() {Usuario, Password, NewPassword})
            ' The single return element sits at index 0 and is unboxed to Boolean.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CambiaPasswordAsync(ByVal Usuario As String, ByVal Password As String, ByVal NewPassword As String)
            ' This overload passes Nothing as the state, so the completion event reports Nothing
            ' as UserState.
            Me.CambiaPasswordAsync(Usuario, Password, NewPassword, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CambiaPasswordAsync(ByVal Usuario As String, ByVal Password As String, ByVal NewPassword As String, ByVal userState As Object)
            ' The delegate is created only on the first async call, so repeated calls do not
            ' allocate a new one each time.
            If (Me.CambiaPasswordOperationCompleted Is Nothing) Then
                Me.CambiaPasswordOperationCompleted = AddressOf Me.OnCambiaPasswordOperationCompleted
            End If
            ' This returns at once. The response is delivered later to
            ' OnCambiaPasswordOperationCompleted, through the synchronization context that was
            ' current when this call was made.
            Me.InvokeAsync("CambiaPassword", New Object() {Usuario, Password, NewPassword}, Me.CambiaPasswordOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the InvokeCompletedEventArgs typed as Object. With no handler attached, the
        ''' result and any error are discarded.
        ''' </summary>
        Private Sub OnCambiaPasswordOperationCompleted(ByVal arg As Object)
            ' CambiaPasswordCompletedEvent is the backing delegate field that Visual Basic
            ' declares for the event. Testing it avoids building the args when nobody listens.
            If (Not (Me.CambiaPasswordCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results can be Nothing when Error is set or the call was cancelled. The args
                ' object only reads the array when Result is accessed.
                RaiseEvent CambiaPasswordCompleted(Me, New CambiaPasswordCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://MApeados/", ResponseNamespace:="http://MApeados/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function cancelaCFDI(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal usuarioBRALADOR As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal passUser As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal rfc As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary", IsNullable:=true)> ByVal pfx() As Byte, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal passPFX As String, <System.Xml.Serialization.XmlElementAttribute("UUIDS", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)> ByVal UUIDS() As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' pfx is written as base64 and may be sent as a nil element. UUIDS has no wrapper
            ' element: each array item becomes its own UUIDS element, so an array of three
            ' identifiers produces three sibling elements.
            Dim results() As Object = Me.Invoke("cancelaCFDI", New Object() {usuarioBRALADOR, passUser, rfc, pfx, passPFX, UUIDS})
            ' The string in the return element is handed back without any parsing.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub cancelaCFDIAsync(ByVal usuarioBRALADOR As String, ByVal passUser As String, ByVal rfc As String, ByVal pfx() As Byte, ByVal passPFX As String, ByVal UUIDS() As String)
            ' This overload forwards with a Nothing state, so handlers cannot tell apart
            ' concurrent calls started this way.
            Me.cancelaCFDIAsync(usuarioBRALADOR, passUser, rfc, pfx, passPFX, UUIDS, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub cancelaCFDIAsync(ByVal usuarioBRALADOR As String, ByVal passUser As String, ByVal rfc As String, ByVal pfx() As Byte, ByVal passPFX As String, ByVal UUIDS() As String, ByVal userState As Object)
            ' The callback is built once and shared by every later cancelaCFDIAsync call on this
            ' instance.
            If (Me.cancelaCFDIOperationCompleted Is Nothing) Then
                Me.cancelaCFDIOperationCompleted = AddressOf Me.OncancelaCFDIOperationCompleted
            End If
            ' The order of the argument array must match the parameter order of cancelaCFDI,
            ' because the serializer maps values to elements by position, not by name.
            Me.InvokeAsync("cancelaCFDI", New Object() {usuarioBRALADOR, passUser, rfc, pfx, passPFX, UUIDS}, Me.cancelaCFDIOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Called when cancelaCFDI finishes, fails or is cancelled; it only forwards when a handler
        ''' is attached.
        ''' </summary>
        Private Sub OncancelaCFDIOperationCompleted(ByVal arg As Object)
            If (Not (Me.cancelaCFDICompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error, Cancelled and UserState are copied unchanged. Only the typed Result
                ' getter interprets the results array.
                RaiseEvent cancelaCFDICompleted(Me, New cancelaCFDICompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://MApeados/", ResponseNamespace:="http://MApeados/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function cancelaCFDISignature(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal usuarioBRALADOR As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal passUser As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary", IsNullable:=true)> ByVal archivoZIP() As Byte) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' archivoZIP travels as base64 text, which takes four characters for every three
            ' bytes; for example, a 300 KB archive becomes about 400 KB in the request body.
            Dim results() As Object = Me.Invoke("cancelaCFDISignature", New Object() {usuarioBRALADOR, passUser, archivoZIP})
            ' The reply is a plain string, returned as received.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub cancelaCFDISignatureAsync(ByVal usuarioBRALADOR As String, ByVal passUser As String, ByVal archivoZIP() As Byte)
            ' This overload forwards with a Nothing user state.
            Me.cancelaCFDISignatureAsync(usuarioBRALADOR, passUser, archivoZIP, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub cancelaCFDISignatureAsync(ByVal usuarioBRALADOR As String, ByVal passUser As String, ByVal archivoZIP() As Byte, ByVal userState As Object)
            ' Same create-once rule for the callback as the other async methods.
            If (Me.cancelaCFDISignatureOperationCompleted Is Nothing) Then
                Me.cancelaCFDISignatureOperationCompleted = AddressOf Me.OncancelaCFDISignatureOperationCompleted
            End If
            ' The argument array order must match the parameters of cancelaCFDISignature.
            Me.InvokeAsync("cancelaCFDISignature", New Object() {usuarioBRALADOR, passUser, archivoZIP}, Me.cancelaCFDISignatureOperationCompleted, userState)
        End Sub
        
        Private Sub OncancelaCFDISignatureOperationCompleted(ByVal arg As Object)
            ' Raises nothing when no handler is attached, so failures of an unobserved async call
            ' go unnoticed.
            If (Not (Me.cancelaCFDISignatureCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent cancelaCFDISignatureCompleted(Me, New cancelaCFDISignatureCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://MApeados/", ResponseNamespace:="http://MApeados/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getXML(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal rfc As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal pass As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal hash As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' Three plain strings go in and a single string comes back; no binary content moves in
            ' either direction.
            Dim results() As Object = Me.Invoke("getXML", New Object() {rfc, pass, hash})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getXMLAsync(ByVal rfc As String, ByVal pass As String, ByVal hash As String)
            ' This overload forwards with a Nothing user state.
            Me.getXMLAsync(rfc, pass, hash, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getXMLAsync(ByVal rfc As String, ByVal pass As String, ByVal hash As String, ByVal userState As Object)
            ' The callback is created on the first call and reused afterwards.
            If (Me.getXMLOperationCompleted Is Nothing) Then
                Me.getXMLOperationCompleted = AddressOf Me.OngetXMLOperationCompleted
            End If
            ' The argument order must match the getXML parameters: rfc, pass, hash.
            Me.InvokeAsync("getXML", New Object() {rfc, pass, hash}, Me.getXMLOperationCompleted, userState)
        End Sub
        
        Private Sub OngetXMLOperationCompleted(ByVal arg As Object)
            ' Forwards to handlers only if at least one is attached to getXMLCompleted.
            If (Not (Me.getXMLCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getXMLCompleted(Me, New getXMLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://MApeados/", ResponseNamespace:="http://MApeados/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getCFDI(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Usuario As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Password As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary", IsNullable:=true)> ByVal archivoXMLZip() As Byte, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Serie As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal IdEquipo As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary", IsNullable:=true)> Byte()
            ' Both the uploaded archivoXMLZip and the returned bytes are base64 on the wire. Both
            ' are nillable, so Nothing may be sent, and the response may also carry Nothing.
            Dim results() As Object = Me.Invoke("getCFDI", New Object() {Usuario, Password, archivoXMLZip, Serie, IdEquipo})
            ' CType of a Nothing element yields Nothing, so callers must check the result before
            ' reading its length.
            Return CType(results(0),Byte())
        End Function
        
        '''<remarks/>
        Public Overloads Sub getCFDIAsync(ByVal Usuario As String, ByVal Password As String, ByVal archivoXMLZip() As Byte, ByVal Serie As String, ByVal IdEquipo As String)
            ' This overload forwards with a Nothing user state.
            Me.getCFDIAsync(Usuario, Password, archivoXMLZip, Serie, IdEquipo, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getCFDIAsync(ByVal Usuario As String, ByVal Password As String, ByVal archivoXMLZip() As Byte, ByVal Serie As String, ByVal IdEquipo As String, ByVal userState As Object)
            ' The callback is built once per instance and reused afterwards.
            If (Me.getCFDIOperationCompleted Is Nothing) Then
                Me.getCFDIOperationCompleted = AddressOf Me.OngetCFDIOperationCompleted
            End If
            ' The five values must stay in the order of the getCFDI parameters.
            Me.InvokeAsync("getCFDI", New Object() {Usuario, Password, archivoXMLZip, Serie, IdEquipo}, Me.getCFDIOperationCompleted, userState)
        End Sub
        
        Private Sub OngetCFDIOperationCompleted(ByVal arg As Object)
            ' Skips the wrapping when getCFDICompleted has no handlers.
            If (Not (Me.getCFDICompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getCFDICompleted(Me, New getCFDICompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://MApeados/", ResponseNamespace:="http://MApeados/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getTimbreCFDI(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Usuario As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Password As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary", IsNullable:=true)> ByVal archivoXMLZip() As Byte, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Serie As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal IdEquipo As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary", IsNullable:=true)> Byte()
            ' Same request shape as getCFDI, with the same five parameters and types; only the
            ' operation name given to Invoke differs.
            Dim results() As Object = Me.Invoke("getTimbreCFDI", New Object() {Usuario, Password, archivoXMLZip, Serie, IdEquipo})
            ' The nillable return may unbox to Nothing rather than to an empty array.
            Return CType(results(0),Byte())
        End Function
        
        '''<remarks/>
        Public Overloads Sub getTimbreCFDIAsync(ByVal Usuario As String, ByVal Password As String, ByVal archivoXMLZip() As Byte, ByVal Serie As String, ByVal IdEquipo As String)
            ' This overload forwards with a Nothing user state.
            Me.getTimbreCFDIAsync(Usuario, Password, archivoXMLZip, Serie, IdEquipo, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getTimbreCFDIAsync(ByVal Usuario As String, ByVal Password As String, ByVal archivoXMLZip() As Byte, ByVal Serie As String, ByVal IdEquipo As String, ByVal userState As Object)
            ' The callback is created lazily and then reused by later calls.
            If (Me.getTimbreCFDIOperationCompleted Is Nothing) Then
                Me.getTimbreCFDIOperationCompleted = AddressOf Me.OngetTimbreCFDIOperationCompleted
            End If
            ' The argument order must match the getTimbreCFDI parameters.
            Me.InvokeAsync("getTimbreCFDI", New Object() {Usuario, Password, archivoXMLZip, Serie, IdEquipo}, Me.getTimbreCFDIOperationCompleted, userState)
        End Sub
        
        Private Sub OngetTimbreCFDIOperationCompleted(ByVal arg As Object)
            ' Wrapping and raising happen only when a handler is attached.
            If (Not (Me.getTimbreCFDICompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getTimbreCFDICompleted(Me, New getTimbreCFDICompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending async call registered under userState. Its Completed event is
            ' still raised with Cancelled set to True, and reading Result there throws.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Despite its name, this only tests for a localhost host on a port of 1024 or more. The
        ''' scheme and path are not looked at.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and empty input return False before any parsing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed URL throws UriFormatException here. That exception surfaces
            ' from the constructor or from the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' A localhost URL on port 8080 returns True. The same host with no port on http
            ' resolves to port 80 and returns False. A loopback IP literal returns False on any
            ' port, because only the host name text is compared, ignoring case.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CambiaPasswordCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw response parts; Nothing when the call failed or was cancelled.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only this assembly's completion handlers construct these args.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Boolean
            Get
                ' Throws when the call failed or was cancelled: the error is wrapped in a
                ' TargetInvocationException, and cancellation raises InvalidOperationException.
                ' This keeps Result from indexing a Nothing array.
                Me.RaiseExceptionIfNecessary
                ' Unboxes the Boolean in slot 0 of the response parts.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class cancelaCFDICompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Response parts for cancelaCFDI, or Nothing on failure or cancellation.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' The base class keeps the exception, the cancelled flag and the user state; only the
        ''' results are stored here.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            Get
                ' Checked before indexing, so a failed call throws instead of raising a
                ' NullReferenceException.
                Me.RaiseExceptionIfNecessary
                ' The first and only response part is the returned string.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class cancelaCFDISignatureCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Response parts for cancelaCFDISignature, or Nothing on failure or cancellation.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Only the completion handler in this assembly creates these args.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            Get
                ' Rethrows a stored error or a cancellation before the results are touched.
                Me.RaiseExceptionIfNecessary
                ' Slot 0 holds the reply string.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getXMLCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Response parts for getXML, or Nothing on failure or cancellation.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' The results array is kept as given, without copying or checking.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            Get
                ' Rethrows a stored error or a cancellation first.
                Me.RaiseExceptionIfNecessary
                ' Returns the string in slot 0.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getCFDICompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Response parts for getCFDI, or Nothing on failure or cancellation.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Stores the array that the completion handler took from InvokeCompletedEventArgs.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary", IsNullable:=true)> Byte()
            Get
                ' Throws on error or cancellation before the array is read.
                Me.RaiseExceptionIfNecessary
                ' The nillable bytes may come back as Nothing even on success.
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getTimbreCFDICompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Response parts for getTimbreCFDI, or Nothing on failure or cancellation.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Constructed only by OngetTimbreCFDIOperationCompleted in this file.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary", IsNullable:=true)> Byte()
            Get
                ' Rethrows a stored error or a cancellation before reading.
                Me.RaiseExceptionIfNecessary
                ' Slot 0 holds the returned bytes, which may be Nothing because the element is
                ' nillable.
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class
    
End Namespace
