' Client proxy for a SOAP RPC web service with six remote operations: creating accounts and
' opportunities, validating a user, querying unstamped folios, listing consumption, and redeeming
' a code. Each operation has three paths. A blocking method calls Invoke and casts the first
' result. A pair of Async overloads call InvokeAsync with a completion delegate that is cached in
' a field. That delegate's handler turns InvokeCompletedEventArgs into an operation-specific args
' object and raises the matching Completed event. The proxy shadows Url and UseDefaultCredentials
' and shares one flag between them, so that moving off a local development endpoint drops
' credentials that the constructor switched on automatically. The remaining classes are
' SOAP-encoded data contracts whose properties are plain stored values.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ActivaCred
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="WS_Cuentas_OportunidadesBinding", [Namespace]:="http://127.0.0.1/cfdipac/server_WS"),  _
     System.Xml.Serialization.SoapIncludeAttribute(GetType(strucConsumo)),  _
     System.Xml.Serialization.SoapIncludeAttribute(GetType(structRfc))>  _
    Partial Public Class WS_Cuentas_Oportunidades
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion delegate for creaCuentaAsync, built on the first async call and reused after
        ''' that; the five fields below do the same for their own operations.
        ''' </summary>
        Private creaCuentaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private creaOportunidadOperationCompleted As System.Threading.SendOrPostCallback
        
        Private validaUsuarioOperationCompleted As System.Threading.SendOrPostCallback
        
        Private folioNoTimbradoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private listaConsumoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private utilizaCodigoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only when the constructor switched on default credentials by itself for a local
        ''' endpoint; true once the constructor found a non-local URL or a caller set
        ''' UseDefaultCredentials. The Url setter reads it to decide whether it may turn credentials
        ''' back off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' Assigning through Me.Url runs the shadowed setter below while this flag still holds
            ' its default False. A non-empty setting that is not an absolute URI makes the Uri
            ' constructor in IsLocalFileSystemWebService throw, so construction fails.
            Me.Url = My.MySettings.Default.confConnBralador_ActivaCred_WS_Cuentas_Oportunidades
            ' Local means host localhost on port 1024 or above, for example localhost on port
            ' 8080; port 80 on localhost does not count.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This goes through the shadowed property, whose setter marks the flag true; the
                ' next line must follow it to put the flag back to False, otherwise the automatic
                ' choice would look explicit and Url changes would never undo it.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a remote endpoint the flag is set true, so later Url changes never touch
                ' UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows is not an override, so the credential handling here runs only when the object is
        ''' used through this class type; code that holds it as a SoapHttpClientProtocol sets the
        ''' base Url directly.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three tests must pass. The old URL is local, credentials were enabled
                ' automatically, and the new URL is not local. Example: constructed with localhost
                ' port 8080, then pointed at a remote host, credentials become False; pointed at
                ' localhost port 9000 instead, they stay True. The old URL is checked before the
                ' assignment below replaces it. Because AndAlso short-circuits, the new value is
                ' parsed only when the first two tests hold.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Written through MyBase so the explicit flag stays False and this automatic
                    ' change is not mistaken for a caller's choice.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Every set through this property counts as explicit, which stops the Url setter from
        ''' later overriding the caller's choice.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event creaCuentaCompleted As creaCuentaCompletedEventHandler
        
        '''<remarks/>
        Public Event creaOportunidadCompleted As creaOportunidadCompletedEventHandler
        
        '''<remarks/>
        Public Event validaUsuarioCompleted As validaUsuarioCompletedEventHandler
        
        '''<remarks/>
        Public Event folioNoTimbradoCompleted As folioNoTimbradoCompletedEventHandler
        
        '''<remarks/>
        Public Event listaConsumoCompleted As listaConsumoCompletedEventHandler
        
        '''<remarks/>
        Public Event utilizaCodigoCompleted As utilizaCodigoCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSCuentasOp.php/creaCuenta", RequestNamespace:="http://127.0.0.1/cfdipac/server_WS", ResponseNamespace:="http://127.0.0.1/cfdipac/server_WS")>  _
        Public Function creaCuenta(ByVal cuenta As Cuenta) As <System.Xml.Serialization.SoapElementAttribute("result")> RespuestaCuenta
            ' Invoke finds the SoapRpcMethodAttribute on the method with this name, serializes the
            ' one-element argument array in order, and blocks until the reply arrives. SOAP faults
            ' and transport errors surface as exceptions from this call. results(0) holds the
            ' element named result.
            Dim results() As Object = Me.Invoke("creaCuenta", New Object() {cuenta})
            Return CType(results(0),RespuestaCuenta)
        End Function
        
        '''<remarks/>
        Public Overloads Sub creaCuentaAsync(ByVal cuenta As Cuenta)
            ' Convenience overload; a Nothing user state means this call cannot be told apart from
            ' other calls in the completion event or in CancelAsync.
            Me.creaCuentaAsync(cuenta, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub creaCuentaAsync(ByVal cuenta As Cuenta, ByVal userState As Object)
            ' The delegate is created once per proxy instance and then reused by every later
            ' creaCuentaAsync call.
            If (Me.creaCuentaOperationCompleted Is Nothing) Then
                Me.creaCuentaOperationCompleted = AddressOf Me.OncreaCuentaOperationCompleted
            End If
            ' Returns at once. The base class later passes InvokeCompletedEventArgs to the cached
            ' delegate on the synchronization context captured when the call started, such as the
            ' UI thread of a forms application.
            Me.InvokeAsync("creaCuenta", New Object() {cuenta}, Me.creaCuentaOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once per finished async creaCuenta call, whether it succeeded, failed or was
        ''' cancelled.
        ''' </summary>
        Private Sub OncreaCuentaOperationCompleted(ByVal arg As Object)
            ' creaCuentaCompletedEvent is the hidden delegate field that Visual Basic declares for
            ' the event; when nobody has subscribed, the result is dropped without being unpacked.
            If (Not (Me.creaCuentaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Errors are not thrown here. They travel in the Error property of the args, and
                ' the results array is handed over unread for the args class to extract.
                RaiseEvent creaCuentaCompleted(Me, New creaCuentaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSCuentasOp.php/creaOportunidad", RequestNamespace:="http://127.0.0.1/cfdipac/server_WS", ResponseNamespace:="http://127.0.0.1/cfdipac/server_WS")>  _
        Public Function creaOportunidad(ByVal oportunidad As Oportunidad) As <System.Xml.Serialization.SoapElementAttribute("result")> Respuesta
            ' Same blocking pattern as creaCuenta, but the reply is read as Respuesta rather than
            ' RespuestaCuenta; a reply of another type makes the CType cast throw
            ' InvalidCastException.
            Dim results() As Object = Me.Invoke("creaOportunidad", New Object() {oportunidad})
            Return CType(results(0),Respuesta)
        End Function
        
        '''<remarks/>
        Public Overloads Sub creaOportunidadAsync(ByVal oportunidad As Oportunidad)
            Me.creaOportunidadAsync(oportunidad, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub creaOportunidadAsync(ByVal oportunidad As Oportunidad, ByVal userState As Object)
            ' Lazily caches the creaOportunidad completion delegate in the same way as
            ' creaCuentaAsync.
            If (Me.creaOportunidadOperationCompleted Is Nothing) Then
                Me.creaOportunidadOperationCompleted = AddressOf Me.OncreaOportunidadOperationCompleted
            End If
            Me.InvokeAsync("creaOportunidad", New Object() {oportunidad}, Me.creaOportunidadOperationCompleted, userState)
        End Sub
        
        Private Sub OncreaOportunidadOperationCompleted(ByVal arg As Object)
            ' Skips building the args object when no handler is attached to
            ' creaOportunidadCompleted.
            If (Not (Me.creaOportunidadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent creaOportunidadCompleted(Me, New creaOportunidadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSCuentasOp.php/validaUsuario", RequestNamespace:="http://127.0.0.1/cfdipac/server_WS", ResponseNamespace:="http://127.0.0.1/cfdipac/server_WS")>  _
        Public Function validaUsuario(ByVal autenticacion As Autenticacion) As <System.Xml.Serialization.SoapElementAttribute("result")> Respuesta
            ' Sends the Autenticacion object as the only RPC parameter and returns the server's
            ' Respuesta.
            Dim results() As Object = Me.Invoke("validaUsuario", New Object() {autenticacion})
            Return CType(results(0),Respuesta)
        End Function
        
        '''<remarks/>
        Public Overloads Sub validaUsuarioAsync(ByVal autenticacion As Autenticacion)
            Me.validaUsuarioAsync(autenticacion, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub validaUsuarioAsync(ByVal autenticacion As Autenticacion, ByVal userState As Object)
            ' The validaUsuario delegate is cached separately, so the operations never share a
            ' completion handler.
            If (Me.validaUsuarioOperationCompleted Is Nothing) Then
                Me.validaUsuarioOperationCompleted = AddressOf Me.OnvalidaUsuarioOperationCompleted
            End If
            Me.InvokeAsync("validaUsuario", New Object() {autenticacion}, Me.validaUsuarioOperationCompleted, userState)
        End Sub
        
        Private Sub OnvalidaUsuarioOperationCompleted(ByVal arg As Object)
            ' The event is raised with this proxy as sender, so a handler attached to several
            ' proxies can tell them apart.
            If (Not (Me.validaUsuarioCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent validaUsuarioCompleted(Me, New validaUsuarioCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSCuentasOp.php/folioNoTimbrado", RequestNamespace:="http://127.0.0.1/cfdipac/server_WS", ResponseNamespace:="http://127.0.0.1/cfdipac/server_WS")>  _
        Public Function folioNoTimbrado(ByVal solicitud As Solicitud) As <System.Xml.Serialization.SoapElementAttribute("result")> Respuesta
            ' Sends the Solicitud object and returns a Respuesta from the element named result.
            Dim results() As Object = Me.Invoke("folioNoTimbrado", New Object() {solicitud})
            Return CType(results(0),Respuesta)
        End Function
        
        '''<remarks/>
        Public Overloads Sub folioNoTimbradoAsync(ByVal solicitud As Solicitud)
            Me.folioNoTimbradoAsync(solicitud, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub folioNoTimbradoAsync(ByVal solicitud As Solicitud, ByVal userState As Object)
            ' Builds the folioNoTimbrado completion delegate on first use only.
            If (Me.folioNoTimbradoOperationCompleted Is Nothing) Then
                Me.folioNoTimbradoOperationCompleted = AddressOf Me.OnfolioNoTimbradoOperationCompleted
            End If
            Me.InvokeAsync("folioNoTimbrado", New Object() {solicitud}, Me.folioNoTimbradoOperationCompleted, userState)
        End Sub
        
        Private Sub OnfolioNoTimbradoOperationCompleted(ByVal arg As Object)
            ' Without subscribers, errors from an async folioNoTimbrado call go unobserved,
            ' because this handler never rethrows them.
            If (Not (Me.folioNoTimbradoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent folioNoTimbradoCompleted(Me, New folioNoTimbradoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSCuentasOp.php/listaConsumo", RequestNamespace:="http://127.0.0.1/cfdipac/server_WS", ResponseNamespace:="http://127.0.0.1/cfdipac/server_WS")>  _
        Public Function listaConsumo(ByVal consumo As Consumo) As <System.Xml.Serialization.SoapElementAttribute("result")> resConsumo
            ' The only operation whose reply is a resConsumo, which carries counters and an array
            ' of strucConsumo rows instead of a plain Respuesta.
            Dim results() As Object = Me.Invoke("listaConsumo", New Object() {consumo})
            Return CType(results(0),resConsumo)
        End Function
        
        '''<remarks/>
        Public Overloads Sub listaConsumoAsync(ByVal consumo As Consumo)
            Me.listaConsumoAsync(consumo, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub listaConsumoAsync(ByVal consumo As Consumo, ByVal userState As Object)
            ' Caches the listaConsumo completion delegate on first use.
            If (Me.listaConsumoOperationCompleted Is Nothing) Then
                Me.listaConsumoOperationCompleted = AddressOf Me.OnlistaConsumoOperationCompleted
            End If
            Me.InvokeAsync("listaConsumo", New Object() {consumo}, Me.listaConsumoOperationCompleted, userState)
        End Sub
        
        Private Sub OnlistaConsumoOperationCompleted(ByVal arg As Object)
            ' Unpacks the async listaConsumo result only when a handler is attached.
            If (Not (Me.listaConsumoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent listaConsumoCompleted(Me, New listaConsumoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSCuentasOp.php/utilizaCodigo", RequestNamespace:="http://127.0.0.1/cfdipac/server_WS", ResponseNamespace:="http://127.0.0.1/cfdipac/server_WS")>  _
        Public Function utilizaCodigo(ByVal request As structCode) As <System.Xml.Serialization.SoapElementAttribute("response")> Respuesta
            ' Unlike the other operations, the return element here is named response, as the
            ' SoapElementAttribute on the return type sets; the server reply must use that element
            ' name.
            Dim results() As Object = Me.Invoke("utilizaCodigo", New Object() {request})
            Return CType(results(0),Respuesta)
        End Function
        
        '''<remarks/>
        Public Overloads Sub utilizaCodigoAsync(ByVal request As structCode)
            Me.utilizaCodigoAsync(request, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub utilizaCodigoAsync(ByVal request As structCode, ByVal userState As Object)
            ' Builds the utilizaCodigo completion delegate on first use.
            If (Me.utilizaCodigoOperationCompleted Is Nothing) Then
                Me.utilizaCodigoOperationCompleted = AddressOf Me.OnutilizaCodigoOperationCompleted
            End If
            Me.InvokeAsync("utilizaCodigo", New Object() {request}, Me.utilizaCodigoOperationCompleted, userState)
        End Sub
        
        Private Sub OnutilizaCodigoOperationCompleted(ByVal arg As Object)
            ' Raises utilizaCodigoCompleted with the result, error, cancellation flag and user
            ' state of the finished call.
            If (Not (Me.utilizaCodigoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent utilizaCodigoCompleted(Me, New utilizaCodigoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Forwards to the base class, which cancels the pending async call started with this
            ' same user state; its Completed event then reports Cancelled as True.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns false for Nothing or empty input without parsing it. Any other string must be an
        ''' absolute URI, or the Uri constructor throws UriFormatException.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            ' The host comparison ignores case, so LOCALHOST on port 5000 is local. A numeric
            ' loopback host is not local, because only the host text is compared.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://127.0.0.1/cfdipac/server_WS")>  _
    Partial Public Class Cuenta
        
        ''' <summary>
        ''' Each private field holds the value of the public property with the matching name. The
        ''' SOAP serializer reads and writes the public properties, so every account detail travels
        ''' as text.
        ''' </summary>
        Private rfcContField As String
        
        Private tipoField As String
        
        Private razonSocialField As String
        
        Private nombreContField As String
        
        Private apePatContField As String
        
        Private apeMatContField As String
        
        Private curpContField As String
        
        Private actividadPrepField As String
        
        Private rfcRepLegField As String
        
        Private nombreRepLegField As String
        
        Private apePatRepLegField As String
        
        Private apeMatRepLegField As String
        
        Private curpRepLegField As String
        
        Private fechaRegistroField As String
        
        Private observacionesField As String
        
        ''' <summary>
        ''' Held as a String although its property is declared as the schema integer type, which has
        ''' no fixed size limit and so maps to text rather than to a .NET numeric type.
        ''' </summary>
        Private totFoliosPagoField As String
        
        Private emailNotifField As String
        
        Private modeloFacturacionField As String
        
        Private idCorporativoField As String
        
        Private tipoEstMatSucField As String
        
        Private nombreEmiField As String
        
        Private calleEmiField As String
        
        Private noExteriorEmiField As String
        
        Private noInteriorEmiField As String
        
        Private coloniaEmiField As String
        
        Private localidadEmiField As String
        
        Private referenciaEmiField As String
        
        Private municipioEmiField As String
        
        Private estadoEmiField As String
        
        Private paisEmiField As String
        
        Private codigoPostalEmiField As String
        
        Private telefonoEmiField As String
        
        Private faxEmiField As String
        
        Private correoElectEmiField As String
        
        Private tipoClienteField As String
        
        Private nlicenciasField As String
        
        '''<remarks/>
        Public Property RfcCont() As String
            Get
                Return Me.rfcContField
            End Get
            Set
                Me.rfcContField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Tipo() As String
            Get
                Return Me.tipoField
            End Get
            Set
                Me.tipoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RazonSocial() As String
            Get
                Return Me.razonSocialField
            End Get
            Set
                Me.razonSocialField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property NombreCont() As String
            Get
                Return Me.nombreContField
            End Get
            Set
                Me.nombreContField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ApePatCont() As String
            Get
                Return Me.apePatContField
            End Get
            Set
                Me.apePatContField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ApeMatCont() As String
            Get
                Return Me.apeMatContField
            End Get
            Set
                Me.apeMatContField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CurpCont() As String
            Get
                Return Me.curpContField
            End Get
            Set
                Me.curpContField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ActividadPrep() As String
            Get
                Return Me.actividadPrepField
            End Get
            Set
                Me.actividadPrepField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RfcRepLeg() As String
            Get
                Return Me.rfcRepLegField
            End Get
            Set
                Me.rfcRepLegField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property NombreRepLeg() As String
            Get
                Return Me.nombreRepLegField
            End Get
            Set
                Me.nombreRepLegField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ApePatRepLeg() As String
            Get
                Return Me.apePatRepLegField
            End Get
            Set
                Me.apePatRepLegField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ApeMatRepLeg() As String
            Get
                Return Me.apeMatRepLegField
            End Get
            Set
                Me.apeMatRepLegField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CurpRepLeg() As String
            Get
                Return Me.curpRepLegField
            End Get
            Set
                Me.curpRepLegField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FechaRegistro() As String
            Get
                Return Me.fechaRegistroField
            End Get
            Set
                Me.fechaRegistroField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Observaciones() As String
            Get
                Return Me.observacionesField
            End Get
            Set
                Me.observacionesField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")>  _
        Public Property TotFoliosPago() As String
            Get
                ' Set this as digit text, such as "25"; the SOAP encoding labels it as an integer
                ' on the wire.
                Return Me.totFoliosPagoField
            End Get
            Set
                Me.totFoliosPagoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EmailNotif() As String
            Get
                Return Me.emailNotifField
            End Get
            Set
                Me.emailNotifField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ModeloFacturacion() As String
            Get
                Return Me.modeloFacturacionField
            End Get
            Set
                Me.modeloFacturacionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property IdCorporativo() As String
            Get
                Return Me.idCorporativoField
            End Get
            Set
                Me.idCorporativoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TipoEstMatSuc() As String
            Get
                Return Me.tipoEstMatSucField
            End Get
            Set
                Me.tipoEstMatSucField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property NombreEmi() As String
            Get
                Return Me.nombreEmiField
            End Get
            Set
                Me.nombreEmiField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CalleEmi() As String
            Get
                Return Me.calleEmiField
            End Get
            Set
                Me.calleEmiField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property NoExteriorEmi() As String
            Get
                Return Me.noExteriorEmiField
            End Get
            Set
                Me.noExteriorEmiField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property NoInteriorEmi() As String
            Get
                Return Me.noInteriorEmiField
            End Get
            Set
                Me.noInteriorEmiField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColoniaEmi() As String
            Get
                Return Me.coloniaEmiField
            End Get
            Set
                Me.coloniaEmiField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LocalidadEmi() As String
            Get
                Return Me.localidadEmiField
            End Get
            Set
                Me.localidadEmiField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ReferenciaEmi() As String
            Get
                Return Me.referenciaEmiField
            End Get
            Set
                Me.referenciaEmiField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MunicipioEmi() As String
            Get
                Return Me.municipioEmiField
            End Get
            Set
                Me.municipioEmiField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EstadoEmi() As String
            Get
                Return Me.estadoEmiField
            End Get
            Set
                Me.estadoEmiField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PaisEmi() As String
            Get
                Return Me.paisEmiField
            End Get
            Set
                Me.paisEmiField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CodigoPostalEmi() As String
            Get
                Return Me.codigoPostalEmiField
            End Get
            Set
                Me.codigoPostalEmiField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TelefonoEmi() As String
            Get
                Return Me.telefonoEmiField
            End Get
            Set
                Me.telefonoEmiField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FaxEmi() As String
            Get
                Return Me.faxEmiField
            End Get
            Set
                Me.faxEmiField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CorreoElectEmi() As String
            Get
                Return Me.correoElectEmiField
            End Get
            Set
                Me.correoElectEmiField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TipoCliente() As String
            Get
                Return Me.tipoClienteField
            End Get
            Set
                Me.tipoClienteField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Nlicencias() As String
            Get
                ' Last account property; like the rest it is stored and returned unchanged, with
                ' no validation on the client side.
                Return Me.nlicenciasField
            End Get
            Set
                Me.nlicenciasField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://127.0.0.1/cfdipac/server_WS")>  _
    Partial Public Class structCode
        
        ''' <summary>
        ''' Request body for utilizaCodigo only; the three values are serialized as string elements
        ''' in the SOAP call.
        ''' </summary>
        Private rfcField As String
        
        Private passwordField As String
        
        Private codigoField As String
        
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
                ' The password is stored as given and sent in the request body without any
                ' transformation by this class.
                Me.passwordField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property codigo() As String
            Get
                Return Me.codigoField
            End Get
            Set
                Me.codigoField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://127.0.0.1/cfdipac/server_WS")>  _
    Partial Public Class strucConsumo
        
        ''' <summary>
        ''' One row of the consumption listing. The proxy class lists this type in a
        ''' SoapIncludeAttribute so the serializer can recognize it inside the resConsumo array.
        ''' </summary>
        Private rfcField As String
        
        Private conSemanalField As String
        
        Private conTresDiasField As String
        
        Private conDosDiasField As String
        
        Private conUnDiaField As String
        
        Private conHoyField As String
        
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
        <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")>  _
        Public Property conSemanal() As String
            Get
                ' The five count properties below are all integer-typed on the wire but stored as
                ' text, so callers must parse them before doing arithmetic.
                Return Me.conSemanalField
            End Get
            Set
                Me.conSemanalField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")>  _
        Public Property conTresDias() As String
            Get
                Return Me.conTresDiasField
            End Get
            Set
                Me.conTresDiasField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")>  _
        Public Property conDosDias() As String
            Get
                Return Me.conDosDiasField
            End Get
            Set
                Me.conDosDiasField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")>  _
        Public Property conUnDia() As String
            Get
                Return Me.conUnDiaField
            End Get
            Set
                Me.conUnDiaField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")>  _
        Public Property conHoy() As String
            Get
                Return Me.conHoyField
            End Get
            Set
                Me.conHoyField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://127.0.0.1/cfdipac/server_WS")>  _
    Partial Public Class resConsumo
        
        ''' <summary>
        ''' Reply to listaConsumo. The two counters are integer-typed text, error is a server
        ''' message string, and listadoConsumo holds the rows.
        ''' </summary>
        Private totalRegField As String
        
        Private regConsultaField As String
        
        Private errorField As String
        
        Private listadoConsumoField() As strucConsumo
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")>  _
        Public Property totalReg() As String
            Get
                Return Me.totalRegField
            End Get
            Set
                Me.totalRegField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")>  _
        Public Property regConsulta() As String
            Get
                Return Me.regConsultaField
            End Get
            Set
                Me.regConsultaField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property [error]() As String
            Get
                ' Bracketed because Error is a reserved word in Visual Basic; the serialized
                ' element name stays error.
                Return Me.errorField
            End Get
            Set
                Me.errorField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property listadoConsumo() As strucConsumo()
            Get
                ' If the reply has no listadoConsumo element, this array stays Nothing, so check
                ' it before iterating.
                Return Me.listadoConsumoField
            End Get
            Set
                Me.listadoConsumoField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://127.0.0.1/cfdipac/server_WS")>  _
    Partial Public Class structRfc
        
        ''' <summary>
        ''' Wraps a single RFC value so that it can be sent as an element of Consumo.list_rfc; it is
        ''' also registered on the proxy through SoapIncludeAttribute.
        ''' </summary>
        Private rfcField As String
        
        '''<remarks/>
        Public Property rfc() As String
            Get
                Return Me.rfcField
            End Get
            Set
                Me.rfcField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://127.0.0.1/cfdipac/server_WS")>  _
    Partial Public Class Consumo
        
        Private rfcField As String
        
        ''' <summary>
        ''' The two limits are integer-typed text sent with listaConsumo. For example, "0" and "50"
        ''' go out as two integer elements with those digits.
        ''' </summary>
        Private limite_inicioField As String
        
        Private limite_finField As String
        
        Private list_rfcField() As structRfc
        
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
        <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")>  _
        Public Property limite_inicio() As String
            Get
                Return Me.limite_inicioField
            End Get
            Set
                Me.limite_inicioField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")>  _
        Public Property limite_fin() As String
            Get
                Return Me.limite_finField
            End Get
            Set
                Me.limite_finField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property list_rfc() As structRfc()
            Get
                ' Array of structRfc entries sent with listaConsumo; it is stored as given, and
                ' Nothing or an empty array is passed on unchanged.
                Return Me.list_rfcField
            End Get
            Set
                Me.list_rfcField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://127.0.0.1/cfdipac/server_WS")>  _
    Partial Public Class Solicitud
        
        ''' <summary>
        ''' Request body for folioNoTimbrado, made of two string values.
        ''' </summary>
        Private rfcField As String
        
        Private serieField As String
        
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
        Public Property serie() As String
            Get
                Return Me.serieField
            End Get
            Set
                Me.serieField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://127.0.0.1/cfdipac/server_WS")>  _
    Partial Public Class Autenticacion
        
        ''' <summary>
        ''' Request body for validaUsuario, made of four string values sent in this declared order.
        ''' </summary>
        Private rfcField As String
        
        Private passwordField As String
        
        Private idequipoField As String
        
        Private serieField As String
        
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
        Public Property idequipo() As String
            Get
                Return Me.idequipoField
            End Get
            Set
                ' Stored as given, with no format checks before it is sent.
                Me.idequipoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property serie() As String
            Get
                Return Me.serieField
            End Get
            Set
                Me.serieField = value
            End Set
        End Property
    End Class
    
End Namespace
