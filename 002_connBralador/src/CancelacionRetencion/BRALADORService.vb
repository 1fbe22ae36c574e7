' Wraps nine remote SOAP operations behind typed methods, each usable as a blocking call or as a
' fire-and-forget call that later raises an event. Every blocking method packs its arguments into
' an object array in parameter order and hands them to the base class's Invoke, which sends the
' request and returns the reply values, with the first element cast to the method's return type.
' Every async method lazily creates one cached callback delegate and passes it to InvokeAsync;
' that callback converts the library's completion arguments into a typed event-args object and
' raises the matching event. The endpoint comes from application settings, and the Url and
' UseDefaultCredentials properties cooperate through a shared flag so default credentials are
' switched on only for a localhost endpoint on a high port.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace CancelacionRetencion
    
    ''' <summary>
    ''' Proxy class whose base type, SoapHttpClientProtocol, does the XML serialization and HTTP
    ''' transport. The binding attribute names the SOAP binding that every operation below belongs
    ''' to. DebuggerStepThrough makes the debugger step over these members instead of into them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="BRALADORPortBinding", [Namespace]:="http://MApeados/")>  _
    Public Class BRALADORService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Cached completion delegates, one per operation. Each starts as Nothing and is filled on
        ''' the first async call of its operation, then reused for every later call so no new
        ''' delegate is allocated each time.
        ''' </summary>
        Private CambiaPasswordOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getTimbreCFDIOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getRetencionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private cancelaCFDISignatureOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getXMLOperationCompleted As System.Threading.SendOrPostCallback
        
        Private cancelaRetencionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getCancelacionPorSeguimientoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getCFDIXmlOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getTimbreCFDIXMLOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the credential choice must not be changed automatically: set by the
        ''' constructor for any non-local endpoint and by every assignment to UseDefaultCredentials.
        ''' While it is False, the Url setter may turn default credentials back off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The instance is usable right after construction: the endpoint is already set and
        ''' credentials are decided, so callers only need to override Url or credentials when the
        ''' default is wrong.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' This assignment goes through the shadowed Url setter below, not straight to the base
            ' property, so the setter's credential rule runs here too.
            Me.Url = My.MySettings.Default.connBralador_CancelacionRetencion_BRALADORService
            ' Example: with a settings URL whose host is localhost on port 8080, default
            ' credentials are turned on and the flag stays False so a later move to a remote URL
            ' can undo it. With the host on port 80, or any other host, credentials are left at
            ' the base default and the flag is set to True, which freezes that choice.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that changing the endpoint can also correct the credential
        ''' setting. Reads are passed straight through to the base property.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Three conditions must all hold: the current URL is a localhost high-port
                ' endpoint, default credentials were turned on automatically rather than by the
                ' caller, and the new URL is not such an endpoint. Example: moving from localhost
                ' on port 8080 to a remote host clears default credentials; moving between two
                ' localhost high ports changes nothing.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Only credentials are changed here; the flag stays False, so moving back to a
                    ' localhost URL later does not turn default credentials on again, because only
                    ' the constructor does that.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property so that any assignment, even one that repeats the current
        ''' value, is recorded as the caller's explicit choice.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' After this, the Url setter never alters credentials again for the life of this
                ' instance.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each event is raised once per finished async call of its operation, whether it
        ''' succeeded, failed or was cancelled, and only if a handler is attached when the call
        ''' finishes.
        ''' </summary>
        Public Event CambiaPasswordCompleted As CambiaPasswordCompletedEventHandler
        
        Public Event getTimbreCFDICompleted As getTimbreCFDICompletedEventHandler
        
        Public Event getRetencionCompleted As getRetencionCompletedEventHandler
        
        Public Event cancelaCFDISignatureCompleted As cancelaCFDISignatureCompletedEventHandler
        
        Public Event getXMLCompleted As getXMLCompletedEventHandler
        
        Public Event cancelaRetencionCompleted As cancelaRetencionCompletedEventHandler
        
        Public Event getCancelacionPorSeguimientoCompleted As getCancelacionPorSeguimientoCompletedEventHandler
        
        Public Event getCFDIXmlCompleted As getCFDIXmlCompletedEventHandler
        
        Public Event getTimbreCFDIXMLCompleted As getTimbreCFDIXMLCompletedEventHandler
        
        ''' <summary>
        ''' SOAP action is empty for every operation in this class, so the service tells operations
        ''' apart by the wrapper element, which takes the method name. Arguments are sent as
        ''' unqualified child elements in parameter order, and the reply's return element is read
        ''' back as a Boolean. A SOAP fault or transport error surfaces as an exception from Invoke.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://MApeados/", ResponseNamespace:="http://MApeados/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CambiaPassword(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Usuario As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Password As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal NewPassword As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Boolean
            ' The string passed to Invoke must match this method's own name, because the base
            ' class finds the method's SOAP attributes by that name. Element 0 of the results
            ' holds the return value.
            Dim results() As Object = Me.Invoke("CambiaPassword", New Object() {Usuario, Password, NewPassword})
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as the user state, so handlers see Nothing in
        ''' UserState and cannot tell overlapping calls apart by it.
        ''' </summary>
        Public Overloads Sub CambiaPasswordAsync(ByVal Usuario As String, ByVal Password As String, ByVal NewPassword As String)
            Me.CambiaPasswordAsync(Usuario, Password, NewPassword, Nothing)
        End Sub
        
        ''' <summary>
        ''' InvokeAsync returns at once; when the reply arrives, the base class posts the cached
        ''' delegate with the completion arguments to the synchronization context that was current
        ''' when the call started, for example the UI thread in a forms application.
        ''' </summary>
        Public Overloads Sub CambiaPasswordAsync(ByVal Usuario As String, ByVal Password As String, ByVal NewPassword As String, ByVal userState As Object)
            If (Me.CambiaPasswordOperationCompleted Is Nothing) Then
                Me.CambiaPasswordOperationCompleted = AddressOf Me.OnCambiaPasswordOperationCompleted
            End If
            Me.InvokeAsync("CambiaPassword", New Object() {Usuario, Password, NewPassword}, Me.CambiaPasswordOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The check reads the event's hidden backing field: with no subscriber, the outcome,
        ''' including any error, is dropped silently. Otherwise results, error, cancellation flag
        ''' and user state are copied into the typed args class, so handlers must check Error and
        ''' Cancelled before using the result.
        ''' </summary>
        Private Sub OnCambiaPasswordOperationCompleted(ByVal arg As Object)
            If (Not (Me.CambiaPasswordCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CambiaPasswordCompleted(Me, New CambiaPasswordCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The zip content travels as base64 text; because the parameter is nullable, Nothing is
        ''' sent as a nil element rather than being left out. The reply is also base64 and may come
        ''' back as Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://MApeados/", ResponseNamespace:="http://MApeados/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getTimbreCFDI(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Usuario As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Password As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary", IsNullable:=true)> ByVal archivoXMLZip() As Byte, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Serie As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal IdEquipo As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary", IsNullable:=true)> Byte()
            Dim results() As Object = Me.Invoke("getTimbreCFDI", New Object() {Usuario, Password, archivoXMLZip, Serie, IdEquipo})
            ' The cast takes the decoded byte array from the first reply value; a nil reply gives
            ' Nothing, not an empty array.
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub getTimbreCFDIAsync(ByVal Usuario As String, ByVal Password As String, ByVal archivoXMLZip() As Byte, ByVal Serie As String, ByVal IdEquipo As String)
            Me.getTimbreCFDIAsync(Usuario, Password, archivoXMLZip, Serie, IdEquipo, Nothing)
        End Sub
        
        Public Overloads Sub getTimbreCFDIAsync(ByVal Usuario As String, ByVal Password As String, ByVal archivoXMLZip() As Byte, ByVal Serie As String, ByVal IdEquipo As String, ByVal userState As Object)
            If (Me.getTimbreCFDIOperationCompleted Is Nothing) Then
                Me.getTimbreCFDIOperationCompleted = AddressOf Me.OngetTimbreCFDIOperationCompleted
            End If
            Me.InvokeAsync("getTimbreCFDI", New Object() {Usuario, Password, archivoXMLZip, Serie, IdEquipo}, Me.getTimbreCFDIOperationCompleted, userState)
        End Sub
        
        Private Sub OngetTimbreCFDIOperationCompleted(ByVal arg As Object)
            If (Not (Me.getTimbreCFDICompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getTimbreCFDICompleted(Me, New getTimbreCFDICompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same parameter list and wire types as getTimbreCFDI. Only the operation name, and so the
        ''' wrapper element, differs, which is how the service routes the two calls apart.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://MApeados/", ResponseNamespace:="http://MApeados/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getRetencion(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Usuario As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Password As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary", IsNullable:=true)> ByVal archivoXMLZip() As Byte, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Serie As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal IdEquipo As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary", IsNullable:=true)> Byte()
            Dim results() As Object = Me.Invoke("getRetencion", New Object() {Usuario, Password, archivoXMLZip, Serie, IdEquipo})
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub getRetencionAsync(ByVal Usuario As String, ByVal Password As String, ByVal archivoXMLZip() As Byte, ByVal Serie As String, ByVal IdEquipo As String)
            Me.getRetencionAsync(Usuario, Password, archivoXMLZip, Serie, IdEquipo, Nothing)
        End Sub
        
        Public Overloads Sub getRetencionAsync(ByVal Usuario As String, ByVal Password As String, ByVal archivoXMLZip() As Byte, ByVal Serie As String, ByVal IdEquipo As String, ByVal userState As Object)
            If (Me.getRetencionOperationCompleted Is Nothing) Then
                Me.getRetencionOperationCompleted = AddressOf Me.OngetRetencionOperationCompleted
            End If
            Me.InvokeAsync("getRetencion", New Object() {Usuario, Password, archivoXMLZip, Serie, IdEquipo}, Me.getRetencionOperationCompleted, userState)
        End Sub
        
        Private Sub OngetRetencionOperationCompleted(ByVal arg As Object)
            If (Not (Me.getRetencionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getRetencionCompleted(Me, New getRetencionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes credentials and a nullable base64 zip payload and returns the service's reply as
        ''' plain text. The parameter names differ from the other operations because the element
        ''' names sent on the wire are taken from these names.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://MApeados/", ResponseNamespace:="http://MApeados/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function cancelaCFDISignature(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal usuarioBRALADOR As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal passUser As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary", IsNullable:=true)> ByVal archivoZIP() As Byte) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            Dim results() As Object = Me.Invoke("cancelaCFDISignature", New Object() {usuarioBRALADOR, passUser, archivoZIP})
            ' Any string returned, including an error text produced by the service, is handed back
            ' unchanged; only SOAP faults become exceptions.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub cancelaCFDISignatureAsync(ByVal usuarioBRALADOR As String, ByVal passUser As String, ByVal archivoZIP() As Byte)
            Me.cancelaCFDISignatureAsync(usuarioBRALADOR, passUser, archivoZIP, Nothing)
        End Sub
        
        Public Overloads Sub cancelaCFDISignatureAsync(ByVal usuarioBRALADOR As String, ByVal passUser As String, ByVal archivoZIP() As Byte, ByVal userState As Object)
            If (Me.cancelaCFDISignatureOperationCompleted Is Nothing) Then
                Me.cancelaCFDISignatureOperationCompleted = AddressOf Me.OncancelaCFDISignatureOperationCompleted
            End If
            Me.InvokeAsync("cancelaCFDISignature", New Object() {usuarioBRALADOR, passUser, archivoZIP}, Me.cancelaCFDISignatureOperationCompleted, userState)
        End Sub
        
        Private Sub OncancelaCFDISignatureOperationCompleted(ByVal arg As Object)
            If (Not (Me.cancelaCFDISignatureCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent cancelaCFDISignatureCompleted(Me, New cancelaCFDISignatureCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Three plain strings, rfc, pass and hash, are sent in that order as unqualified elements,
        ''' and the reply string is returned as is.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://MApeados/", ResponseNamespace:="http://MApeados/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getXML(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal rfc As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal pass As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal hash As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            Dim results() As Object = Me.Invoke("getXML", New Object() {rfc, pass, hash})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getXMLAsync(ByVal rfc As String, ByVal pass As String, ByVal hash As String)
            Me.getXMLAsync(rfc, pass, hash, Nothing)
        End Sub
        
        Public Overloads Sub getXMLAsync(ByVal rfc As String, ByVal pass As String, ByVal hash As String, ByVal userState As Object)
            If (Me.getXMLOperationCompleted Is Nothing) Then
                Me.getXMLOperationCompleted = AddressOf Me.OngetXMLOperationCompleted
            End If
            Me.InvokeAsync("getXML", New Object() {rfc, pass, hash}, Me.getXMLOperationCompleted, userState)
        End Sub
        
        Private Sub OngetXMLOperationCompleted(ByVal arg As Object)
            If (Not (Me.getXMLCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getXMLCompleted(Me, New getXMLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends six values in the order usuarioBRALADOR, passUser, rfc, pfx, passPFX, UUIDS. pfx
        ''' is sent as base64. Because UUIDS carries an element attribute rather than an array
        ''' attribute, the array is flattened: an array of two identifiers becomes two sibling UUIDS
        ''' elements with no wrapping element around them.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://MApeados/", ResponseNamespace:="http://MApeados/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function cancelaRetencion(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal usuarioBRALADOR As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal passUser As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal rfc As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary", IsNullable:=true)> ByVal pfx() As Byte, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal passPFX As String, <System.Xml.Serialization.XmlElementAttribute("UUIDS", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)> ByVal UUIDS() As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' The object array must keep the same order as the method's parameters, since the
            ' serializer pairs values with parameters by position.
            Dim results() As Object = Me.Invoke("cancelaRetencion", New Object() {usuarioBRALADOR, passUser, rfc, pfx, passPFX, UUIDS})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' As with the other short overloads, the user state is Nothing, so the completed handler
        ''' cannot use it to tell which identifiers were sent.
        ''' </summary>
        Public Overloads Sub cancelaRetencionAsync(ByVal usuarioBRALADOR As String, ByVal passUser As String, ByVal rfc As String, ByVal pfx() As Byte, ByVal passPFX As String, ByVal UUIDS() As String)
            Me.cancelaRetencionAsync(usuarioBRALADOR, passUser, rfc, pfx, passPFX, UUIDS, Nothing)
        End Sub
        
        Public Overloads Sub cancelaRetencionAsync(ByVal usuarioBRALADOR As String, ByVal passUser As String, ByVal rfc As String, ByVal pfx() As Byte, ByVal passPFX As String, ByVal UUIDS() As String, ByVal userState As Object)
            If (Me.cancelaRetencionOperationCompleted Is Nothing) Then
                Me.cancelaRetencionOperationCompleted = AddressOf Me.OncancelaRetencionOperationCompleted
            End If
            Me.InvokeAsync("cancelaRetencion", New Object() {usuarioBRALADOR, passUser, rfc, pfx, passPFX, UUIDS}, Me.cancelaRetencionOperationCompleted, userState)
        End Sub
        
        Private Sub OncancelaRetencionOperationCompleted(ByVal arg As Object)
            If (Not (Me.cancelaRetencionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent cancelaRetencionCompleted(Me, New cancelaRetencionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Queries by a tracking identifier passed as a string, together with user and password,
        ''' and returns the reply text.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://MApeados/", ResponseNamespace:="http://MApeados/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getCancelacionPorSeguimiento(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Usuario As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Password As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal IdSeguimiento As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            Dim results() As Object = Me.Invoke("getCancelacionPorSeguimiento", New Object() {Usuario, Password, IdSeguimiento})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getCancelacionPorSeguimientoAsync(ByVal Usuario As String, ByVal Password As String, ByVal IdSeguimiento As String)
            Me.getCancelacionPorSeguimientoAsync(Usuario, Password, IdSeguimiento, Nothing)
        End Sub
        
        Public Overloads Sub getCancelacionPorSeguimientoAsync(ByVal Usuario As String, ByVal Password As String, ByVal IdSeguimiento As String, ByVal userState As Object)
            If (Me.getCancelacionPorSeguimientoOperationCompleted Is Nothing) Then
                Me.getCancelacionPorSeguimientoOperationCompleted = AddressOf Me.OngetCancelacionPorSeguimientoOperationCompleted
            End If
            Me.InvokeAsync("getCancelacionPorSeguimiento", New Object() {Usuario, Password, IdSeguimiento}, Me.getCancelacionPorSeguimientoOperationCompleted, userState)
        End Sub
        
        Private Sub OngetCancelacionPorSeguimientoOperationCompleted(ByVal arg As Object)
            If (Not (Me.getCancelacionPorSeguimientoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getCancelacionPorSeguimientoCompleted(Me, New getCancelacionPorSeguimientoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends the XML document as a string element rather than zipped bytes, and returns a
        ''' structured xmlRecepcion object built from the reply by the XML serializer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://MApeados/", ResponseNamespace:="http://MApeados/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getCFDIXml(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Usuario As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Password As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal archivoXML As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Serie As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal IdEquipo As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> xmlRecepcion
            Dim results() As Object = Me.Invoke("getCFDIXml", New Object() {Usuario, Password, archivoXML, Serie, IdEquipo})
            ' The cast fails with an exception only if the reply value is not an xmlRecepcion; a
            ' missing return element gives Nothing.
            Return CType(results(0),xmlRecepcion)
        End Function
        
        Public Overloads Sub getCFDIXmlAsync(ByVal Usuario As String, ByVal Password As String, ByVal archivoXML As String, ByVal Serie As String, ByVal IdEquipo As String)
            Me.getCFDIXmlAsync(Usuario, Password, archivoXML, Serie, IdEquipo, Nothing)
        End Sub
        
        Public Overloads Sub getCFDIXmlAsync(ByVal Usuario As String, ByVal Password As String, ByVal archivoXML As String, ByVal Serie As String, ByVal IdEquipo As String, ByVal userState As Object)
            If (Me.getCFDIXmlOperationCompleted Is Nothing) Then
                Me.getCFDIXmlOperationCompleted = AddressOf Me.OngetCFDIXmlOperationCompleted
            End If
            Me.InvokeAsync("getCFDIXml", New Object() {Usuario, Password, archivoXML, Serie, IdEquipo}, Me.getCFDIXmlOperationCompleted, userState)
        End Sub
        
        Private Sub OngetCFDIXmlOperationCompleted(ByVal arg As Object)
            If (Not (Me.getCFDIXmlCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getCFDIXmlCompleted(Me, New getCFDIXmlCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same inputs as getCFDIXml, but the reply comes back as a single string instead of a
        ''' structured object.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://MApeados/", ResponseNamespace:="http://MApeados/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getTimbreCFDIXML(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Usuario As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Password As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal archivoXML As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Serie As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal IdEquipo As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            Dim results() As Object = Me.Invoke("getTimbreCFDIXML", New Object() {Usuario, Password, archivoXML, Serie, IdEquipo})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getTimbreCFDIXMLAsync(ByVal Usuario As String, ByVal Password As String, ByVal archivoXML As String, ByVal Serie As String, ByVal IdEquipo As String)
            Me.getTimbreCFDIXMLAsync(Usuario, Password, archivoXML, Serie, IdEquipo, Nothing)
        End Sub
        
        ''' <summary>
        ''' Shares the pattern of every async method here: the delegate is created once and reused
        ''' across calls, so the same handler method receives every completion of this operation.
        ''' </summary>
        Public Overloads Sub getTimbreCFDIXMLAsync(ByVal Usuario As String, ByVal Password As String, ByVal archivoXML As String, ByVal Serie As String, ByVal IdEquipo As String, ByVal userState As Object)
            If (Me.getTimbreCFDIXMLOperationCompleted Is Nothing) Then
                Me.getTimbreCFDIXMLOperationCompleted = AddressOf Me.OngetTimbreCFDIXMLOperationCompleted
            End If
            Me.InvokeAsync("getTimbreCFDIXML", New Object() {Usuario, Password, archivoXML, Serie, IdEquipo}, Me.getTimbreCFDIXMLOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Results are passed on as the raw object array; the typed args class is what turns
        ''' element 0 back into a string for handlers.
        ''' </summary>
        Private Sub OngetTimbreCFDIXMLOperationCompleted(ByVal arg As Object)
            If (Not (Me.getTimbreCFDIXMLCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getTimbreCFDIXMLCompleted(Me, New getTimbreCFDIXMLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passes the user state straight to the base class, which stops the pending call started
        ''' with that same state object; that call's completed event then reports Cancelled as True.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Despite its name, this checks only the URL text: it returns True when the host is
        ''' localhost in any letter case and the port is 1024 or higher. Nothing returns False
        ''' before parsing. A host given as a numeric loopback address returns False because the
        ''' host is compared as text. A URL with no port takes the scheme's default, 80 for http or
        ''' 443 for https, so it returns False.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Parsing with the Uri constructor throws for a relative or malformed string, so a bad
            ' settings value fails in the constructor rather than on the first call.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Example: a localhost URL on port 1024 gives True, the same host on port 1023 gives
            ' False, and any other host gives False whatever its port.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
