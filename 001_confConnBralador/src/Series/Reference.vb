' Client proxy that calls a SOAP RPC web service over HTTP. It gives each of fourteen remote
' operations a blocking method, two asynchronous start overloads and a private completion handler.
' Each blocking call puts its arguments into an object array in declared order, sends it through
' the inherited Invoke and casts the first returned element to the result type. Each asynchronous
' start creates a per-operation callback on first use and hands it to InvokeAsync; when the call
' ends, that callback raises the matching Completed event. The constructor reads the endpoint from
' application settings. The Url and UseDefaultCredentials properties share a flag that decides
' whether moving away from a local endpoint turns default credentials off.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Series
    
    ''' <summary>
    ''' The binding attributes tie every operation below to one SOAP binding and namespace.
    ''' SoapInclude registers Serie with the serializer so the Serie array sent by actualizaVersion
    ''' can be encoded.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="WSseries-certificadosBinding", [Namespace]:="http://localhost/cfdipac/server_WS"),  _
     System.Xml.Serialization.SoapIncludeAttribute(GetType(Serie))>  _
    Public Class WSseriescertificados
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Holds the completion delegate for CMSerie calls. It stays Nothing until the first
        ''' CMSerieAsync call, and every later async call on this instance reuses it. Each
        ''' OperationCompleted field below follows the same pattern for its own operation.
        ''' </summary>
        Private CMSerieOperationCompleted As System.Threading.SendOrPostCallback
        
        Private StatusCertifLCOOperationCompleted As System.Threading.SendOrPostCallback
        
        Private desFacturasFechaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private desAcuseFacturaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private verificaDescargaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private modCertifSerieOperationCompleted As System.Threading.SendOrPostCallback
        
        Private listaAddendasOperationCompleted As System.Threading.SendOrPostCallback
        
        Private activaAddendaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private actualizaVersionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private exisUsuarioOperationCompleted As System.Threading.SendOrPostCallback
        
        Private validaUsuarioOperationCompleted As System.Threading.SendOrPostCallback
        
        Private registraUsuarioOperationCompleted As System.Threading.SendOrPostCallback
        
        Private validaCaducidadOperationCompleted As System.Threading.SendOrPostCallback
        
        Private validaUsuarioAlmacenOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once a caller has assigned UseDefaultCredentials, or when the constructor's
        ''' endpoint was not local. It is False only while default credentials were turned on
        ''' automatically for a local endpoint. The Url setter reads it to decide whether it may
        ''' undo that automatic choice.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' Assigning through Me.Url runs the shadowing setter below, not the base property. The
            ' flag still holds its default False here, so the setter's credential test depends
            ' only on the previous and new URL.
            Me.Url = My.MySettings.Default.confConnBralador_Series_WSseries_certificados
            ' Example: a settings URL on the local host name with port 8080 passes the port and
            ' host test, so default credentials are switched on. The same host on port 80, or any
            ' other host, takes the Else branch.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Order matters here. The shadowing UseDefaultCredentials setter just set the flag
                ' to True, so it is reset to False afterwards to record an automatic choice rather
                ' than the caller's.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local endpoint the credentials keep the base class setting and are
                ' treated as explicitly chosen. Later Url changes therefore never alter them.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that changing the endpoint can undo the automatic
        ''' default-credentials choice made in the constructor.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the current URL is local, no caller has assigned
                ' UseDefaultCredentials, and the new URL is not local. Example: a proxy built with
                ' a local port-8080 URL and then pointed at a remote host goes from True to False.
                ' If the caller had assigned UseDefaultCredentials in between, the value stays as
                ' set.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the explicit flag stays False; the
                    ' shadowing property would mark it as caller-set. Nothing in this setter turns
                    ' default credentials back on if a later URL is local again.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The old URL was tested before this assignment, so the check above always
                ' compares the previous endpoint with the new one.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property so that any caller assignment, True or False, is recorded as
        ''' explicit. The Url setter then leaves that value alone.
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
        
        ''' <summary>
        ''' Raised from OnCMSerieOperationCompleted after a CMSerieAsync call ends, whether it
        ''' succeeded, failed or was cancelled. Each Completed event below pairs with its own Async
        ''' method in the same way.
        ''' </summary>
        Public Event CMSerieCompleted As CMSerieCompletedEventHandler
        
        Public Event StatusCertifLCOCompleted As StatusCertifLCOCompletedEventHandler
        
        Public Event desFacturasFechaCompleted As desFacturasFechaCompletedEventHandler
        
        Public Event desAcuseFacturaCompleted As desAcuseFacturaCompletedEventHandler
        
        Public Event verificaDescargaCompleted As verificaDescargaCompletedEventHandler
        
        Public Event modCertifSerieCompleted As modCertifSerieCompletedEventHandler
        
        Public Event listaAddendasCompleted As listaAddendasCompletedEventHandler
        
        Public Event activaAddendaCompleted As activaAddendaCompletedEventHandler
        
        Public Event actualizaVersionCompleted As actualizaVersionCompletedEventHandler
        
        Public Event exisUsuarioCompleted As exisUsuarioCompletedEventHandler
        
        Public Event validaUsuarioCompleted As validaUsuarioCompletedEventHandler
        
        Public Event registraUsuarioCompleted As registraUsuarioCompletedEventHandler
        
        Public Event validaCaducidadCompleted As validaCaducidadCompletedEventHandler
        
        Public Event validaUsuarioAlmacenCompleted As validaUsuarioAlmacenCompletedEventHandler
        
        ''' <summary>
        ''' Sent as an RPC-style SOAP call to the action named in the attribute, with request and
        ''' response wrappers in the service namespace. The reply's result element becomes the
        ''' return value. The five parameters marked DataType integer are held as strings but typed
        ''' as integer in the message.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSSerieCertif.php/CMSerie", RequestNamespace:="http://localhost/cfdipac/server_WS", ResponseNamespace:="http://localhost/cfdipac/server_WS")>  _
        Public Function CMSerie(ByVal rfc As String, ByVal password As String, ByVal cequipo As String, ByVal cequipotem As String, ByVal desequipo As String, ByVal serie As String, ByVal noaprob As String, <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")> ByVal anioaprob As String, <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")> ByVal folioinicial As String, <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")> ByVal foliofinal As String, <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")> ByVal cantidad As String, <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")> ByVal expedidos As String, ByVal noserie As String) As <System.Xml.Serialization.SoapElementAttribute("result")> String
            ' The array follows the declared parameter order because Invoke matches values to
            ' parameters by position; reordering either list corrupts the request. A SOAP fault or
            ' transport failure surfaces here as an exception, not as a return value.
            Dim results() As Object = Me.Invoke("CMSerie", New Object() {rfc, password, cequipo, cequipotem, desequipo, serie, noaprob, anioaprob, folioinicial, foliofinal, cantidad, expedidos, noserie})
            ' Only element zero is read because the operation has a single result part. A nil
            ' result casts to Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Overload without user state: it passes Nothing, so the completion event's UserState is
        ''' Nothing and this call cannot be told apart from other stateless calls.
        ''' </summary>
        Public Overloads Sub CMSerieAsync(ByVal rfc As String, ByVal password As String, ByVal cequipo As String, ByVal cequipotem As String, ByVal desequipo As String, ByVal serie As String, ByVal noaprob As String, ByVal anioaprob As String, ByVal folioinicial As String, ByVal foliofinal As String, ByVal cantidad As String, ByVal expedidos As String, ByVal noserie As String)
            Me.CMSerieAsync(rfc, password, cequipo, cequipotem, desequipo, serie, noaprob, anioaprob, folioinicial, foliofinal, cantidad, expedidos, noserie, Nothing)
        End Sub
        
        ''' <summary>
        ''' The userState object comes back in the completion event and is also the key CancelAsync
        ''' uses to find this pending call.
        ''' </summary>
        Public Overloads Sub CMSerieAsync(ByVal rfc As String, ByVal password As String, ByVal cequipo As String, ByVal cequipotem As String, ByVal desequipo As String, ByVal serie As String, ByVal noaprob As String, ByVal anioaprob As String, ByVal folioinicial As String, ByVal foliofinal As String, ByVal cantidad As String, ByVal expedidos As String, ByVal noserie As String, ByVal userState As Object)
            ' The delegate is built on first use and reused for every later call on this instance.
            If (Me.CMSerieOperationCompleted Is Nothing) Then
                Me.CMSerieOperationCompleted = AddressOf Me.OnCMSerieOperationCompleted
            End If
            ' InvokeAsync returns at once. When the reply arrives, the stored delegate is called
            ' with an InvokeCompletedEventArgs as its argument.
            Me.InvokeAsync("CMSerie", New Object() {rfc, password, cequipo, cequipotem, desequipo, serie, noaprob, anioaprob, folioinicial, foliofinal, cantidad, expedidos, noserie}, Me.CMSerieOperationCompleted, userState)
        End Sub
        
        Private Sub OnCMSerieOperationCompleted(ByVal arg As Object)
            ' CMSerieCompletedEvent is the hidden backing field Visual Basic creates for the
            ' event. With no handler attached, the results and any error are dropped without
            ' notice.
            If (Not (Me.CMSerieCompletedEvent) Is Nothing) Then
                ' The cast succeeds because InvokeAsync hands this callback an
                ' InvokeCompletedEventArgs.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied into the operation-specific
                ' arguments. When the call failed or was cancelled, Error or Cancelled is set and
                ' Results holds no reply.
                RaiseEvent CMSerieCompleted(Me, New CMSerieCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' One of the operations that sends no password: the request carries only rfc and noserie.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSSerieCertif.php/StatusCertifLCO", RequestNamespace:="http://localhost/cfdipac/server_WS", ResponseNamespace:="http://localhost/cfdipac/server_WS")>  _
        Public Function StatusCertifLCO(ByVal rfc As String, ByVal noserie As String) As <System.Xml.Serialization.SoapElementAttribute("result")> String
            ' Invoke blocks the calling thread until the reply arrives or the inherited Timeout
            ' runs out.
            Dim results() As Object = Me.Invoke("StatusCertifLCO", New Object() {rfc, noserie})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub StatusCertifLCOAsync(ByVal rfc As String, ByVal noserie As String)
            Me.StatusCertifLCOAsync(rfc, noserie, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy-callback pattern as CMSerieAsync. The base class throws if a call is started
        ''' with a userState object that another pending call on this instance is already using.
        ''' </summary>
        Public Overloads Sub StatusCertifLCOAsync(ByVal rfc As String, ByVal noserie As String, ByVal userState As Object)
            If (Me.StatusCertifLCOOperationCompleted Is Nothing) Then
                Me.StatusCertifLCOOperationCompleted = AddressOf Me.OnStatusCertifLCOOperationCompleted
            End If
            Me.InvokeAsync("StatusCertifLCO", New Object() {rfc, noserie}, Me.StatusCertifLCOOperationCompleted, userState)
        End Sub
        
        Private Sub OnStatusCertifLCOOperationCompleted(ByVal arg As Object)
            ' Same subscriber check as the CMSerie handler: without a handler the outcome is
            ' discarded.
            If (Not (Me.StatusCertifLCOCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent StatusCertifLCOCompleted(Me, New StatusCertifLCOCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' fechaIni is passed through as a plain string. No date format is applied or checked on
        ''' this side, so the caller must supply the text the service expects.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSSerieCertif.php/desFacturasFecha", RequestNamespace:="http://localhost/cfdipac/server_WS", ResponseNamespace:="http://localhost/cfdipac/server_WS")>  _
        Public Function desFacturasFecha(ByVal rfc As String, ByVal password As String, ByVal fechaIni As String) As <System.Xml.Serialization.SoapElementAttribute("result")> String
            ' Same positional packing: rfc, password, fechaIni, in that order.
            Dim results() As Object = Me.Invoke("desFacturasFecha", New Object() {rfc, password, fechaIni})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub desFacturasFechaAsync(ByVal rfc As String, ByVal password As String, ByVal fechaIni As String)
            Me.desFacturasFechaAsync(rfc, password, fechaIni, Nothing)
        End Sub
        
        Public Overloads Sub desFacturasFechaAsync(ByVal rfc As String, ByVal password As String, ByVal fechaIni As String, ByVal userState As Object)
            If (Me.desFacturasFechaOperationCompleted Is Nothing) Then
                Me.desFacturasFechaOperationCompleted = AddressOf Me.OndesFacturasFechaOperationCompleted
            End If
            ' Reuses the single desFacturasFecha callback; each call is told apart only by its
            ' userState.
            Me.InvokeAsync("desFacturasFecha", New Object() {rfc, password, fechaIni}, Me.desFacturasFechaOperationCompleted, userState)
        End Sub
        
        Private Sub OndesFacturasFechaOperationCompleted(ByVal arg As Object)
            If (Not (Me.desFacturasFechaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent desFacturasFechaCompleted(Me, New desFacturasFechaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the same three arguments in the same order as desFacturasFecha but targets a
        ''' different SOAP action. Calling the wrong one compiles cleanly and simply runs the other
        ''' operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSSerieCertif.php/desAcuseFactura", RequestNamespace:="http://localhost/cfdipac/server_WS", ResponseNamespace:="http://localhost/cfdipac/server_WS")>  _
        Public Function desAcuseFactura(ByVal rfc As String, ByVal password As String, ByVal fechaIni As String) As <System.Xml.Serialization.SoapElementAttribute("result")> String
            Dim results() As Object = Me.Invoke("desAcuseFactura", New Object() {rfc, password, fechaIni})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub desAcuseFacturaAsync(ByVal rfc As String, ByVal password As String, ByVal fechaIni As String)
            Me.desAcuseFacturaAsync(rfc, password, fechaIni, Nothing)
        End Sub
        
        Public Overloads Sub desAcuseFacturaAsync(ByVal rfc As String, ByVal password As String, ByVal fechaIni As String, ByVal userState As Object)
            If (Me.desAcuseFacturaOperationCompleted Is Nothing) Then
                Me.desAcuseFacturaOperationCompleted = AddressOf Me.OndesAcuseFacturaOperationCompleted
            End If
            Me.InvokeAsync("desAcuseFactura", New Object() {rfc, password, fechaIni}, Me.desAcuseFacturaOperationCompleted, userState)
        End Sub
        
        Private Sub OndesAcuseFacturaOperationCompleted(ByVal arg As Object)
            ' The handler runs only if desAcuseFacturaCompleted has a subscriber at the moment the
            ' reply arrives, not at the moment the call started.
            If (Not (Me.desAcuseFacturaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent desAcuseFacturaCompleted(Me, New desAcuseFacturaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends only the rfc and password pair; the returned string comes back unparsed.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSSerieCertif.php/verificaDescarga", RequestNamespace:="http://localhost/cfdipac/server_WS", ResponseNamespace:="http://localhost/cfdipac/server_WS")>  _
        Public Function verificaDescarga(ByVal rfc As String, ByVal password As String) As <System.Xml.Serialization.SoapElementAttribute("result")> String
            Dim results() As Object = Me.Invoke("verificaDescarga", New Object() {rfc, password})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub verificaDescargaAsync(ByVal rfc As String, ByVal password As String)
            Me.verificaDescargaAsync(rfc, password, Nothing)
        End Sub
        
        Public Overloads Sub verificaDescargaAsync(ByVal rfc As String, ByVal password As String, ByVal userState As Object)
            If (Me.verificaDescargaOperationCompleted Is Nothing) Then
                Me.verificaDescargaOperationCompleted = AddressOf Me.OnverificaDescargaOperationCompleted
            End If
            ' The callback argument is created on the first verificaDescargaAsync call and is
            ' never cleared afterwards.
            Me.InvokeAsync("verificaDescarga", New Object() {rfc, password}, Me.verificaDescargaOperationCompleted, userState)
        End Sub
        
        Private Sub OnverificaDescargaOperationCompleted(ByVal arg As Object)
            If (Not (Me.verificaDescargaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent verificaDescargaCompleted(Me, New verificaDescargaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The five strings go positionally as rfc, password, serie, nocertificado and numaprob.
        ''' Unlike the count and folio fields of CMSerie, none of them is typed as integer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSSerieCertif.php/modCertifSerie", RequestNamespace:="http://localhost/cfdipac/server_WS", ResponseNamespace:="http://localhost/cfdipac/server_WS")>  _
        Public Function modCertifSerie(ByVal rfc As String, ByVal password As String, ByVal serie As String, ByVal nocertificado As String, ByVal numaprob As String) As <System.Xml.Serialization.SoapElementAttribute("result")> String
            ' A wrong argument order is not caught here; the values would simply arrive under the
            ' wrong parameter names.
            Dim results() As Object = Me.Invoke("modCertifSerie", New Object() {rfc, password, serie, nocertificado, numaprob})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub modCertifSerieAsync(ByVal rfc As String, ByVal password As String, ByVal serie As String, ByVal nocertificado As String, ByVal numaprob As String)
            Me.modCertifSerieAsync(rfc, password, serie, nocertificado, numaprob, Nothing)
        End Sub
        
        Public Overloads Sub modCertifSerieAsync(ByVal rfc As String, ByVal password As String, ByVal serie As String, ByVal nocertificado As String, ByVal numaprob As String, ByVal userState As Object)
            If (Me.modCertifSerieOperationCompleted Is Nothing) Then
                Me.modCertifSerieOperationCompleted = AddressOf Me.OnmodCertifSerieOperationCompleted
            End If
            Me.InvokeAsync("modCertifSerie", New Object() {rfc, password, serie, nocertificado, numaprob}, Me.modCertifSerieOperationCompleted, userState)
        End Sub
        
        Private Sub OnmodCertifSerieOperationCompleted(ByVal arg As Object)
            If (Not (Me.modCertifSerieCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent modCertifSerieCompleted(Me, New modCertifSerieCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Another operation that sends only rfc and password and returns the service's string
        ''' unchanged.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSSerieCertif.php/listaAddendas", RequestNamespace:="http://localhost/cfdipac/server_WS", ResponseNamespace:="http://localhost/cfdipac/server_WS")>  _
        Public Function listaAddendas(ByVal rfc As String, ByVal password As String) As <System.Xml.Serialization.SoapElementAttribute("result")> String
            Dim results() As Object = Me.Invoke("listaAddendas", New Object() {rfc, password})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub listaAddendasAsync(ByVal rfc As String, ByVal password As String)
            Me.listaAddendasAsync(rfc, password, Nothing)
        End Sub
        
        Public Overloads Sub listaAddendasAsync(ByVal rfc As String, ByVal password As String, ByVal userState As Object)
            If (Me.listaAddendasOperationCompleted Is Nothing) Then
                Me.listaAddendasOperationCompleted = AddressOf Me.OnlistaAddendasOperationCompleted
            End If
            Me.InvokeAsync("listaAddendas", New Object() {rfc, password}, Me.listaAddendasOperationCompleted, userState)
        End Sub
        
        Private Sub OnlistaAddendasOperationCompleted(ByVal arg As Object)
            If (Not (Me.listaAddendasCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent listaAddendasCompleted(Me, New listaAddendasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' codigo and tprograma follow the credentials in that order; both are sent as strings
        ''' without validation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSSerieCertif.php/activaAddenda", RequestNamespace:="http://localhost/cfdipac/server_WS", ResponseNamespace:="http://localhost/cfdipac/server_WS")>  _
        Public Function activaAddenda(ByVal rfc As String, ByVal password As String, ByVal codigo As String, ByVal tprograma As String) As <System.Xml.Serialization.SoapElementAttribute("result")> String
            Dim results() As Object = Me.Invoke("activaAddenda", New Object() {rfc, password, codigo, tprograma})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub activaAddendaAsync(ByVal rfc As String, ByVal password As String, ByVal codigo As String, ByVal tprograma As String)
            Me.activaAddendaAsync(rfc, password, codigo, tprograma, Nothing)
        End Sub
        
        Public Overloads Sub activaAddendaAsync(ByVal rfc As String, ByVal password As String, ByVal codigo As String, ByVal tprograma As String, ByVal userState As Object)
            If (Me.activaAddendaOperationCompleted Is Nothing) Then
                Me.activaAddendaOperationCompleted = AddressOf Me.OnactivaAddendaOperationCompleted
            End If
            ' Four positional arguments plus the shared callback and the caller's userState.
            Me.InvokeAsync("activaAddenda", New Object() {rfc, password, codigo, tprograma}, Me.activaAddendaOperationCompleted, userState)
        End Sub
        
        Private Sub OnactivaAddendaOperationCompleted(ByVal arg As Object)
            If (Not (Me.activaAddendaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent activaAddendaCompleted(Me, New activaAddendaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The series array is serialized as a SOAP-encoded array of Serie, which the class-level
        ''' SoapInclude makes known to the serializer. The method does not check for Nothing or an
        ''' empty array before sending.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSSerieCertif.php/actualizaVersion", RequestNamespace:="http://localhost/cfdipac/server_WS", ResponseNamespace:="http://localhost/cfdipac/server_WS")>  _
        Public Function actualizaVersion(ByVal rfc As String, ByVal password As String, ByVal version As String, ByVal idEquipo As String, ByVal series() As Serie) As <System.Xml.Serialization.SoapElementAttribute("result")> String
            ' The array goes as a single element of the argument list, so it lands in one
            ' parameter rather than being spread out.
            Dim results() As Object = Me.Invoke("actualizaVersion", New Object() {rfc, password, version, idEquipo, series})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub actualizaVersionAsync(ByVal rfc As String, ByVal password As String, ByVal version As String, ByVal idEquipo As String, ByVal series() As Serie)
            Me.actualizaVersionAsync(rfc, password, version, idEquipo, series, Nothing)
        End Sub
        
        Public Overloads Sub actualizaVersionAsync(ByVal rfc As String, ByVal password As String, ByVal version As String, ByVal idEquipo As String, ByVal series() As Serie, ByVal userState As Object)
            If (Me.actualizaVersionOperationCompleted Is Nothing) Then
                Me.actualizaVersionOperationCompleted = AddressOf Me.OnactualizaVersionOperationCompleted
            End If
            ' The caller's array reference is handed to InvokeAsync. Changing its elements before
            ' serialization happens could change what is sent.
            Me.InvokeAsync("actualizaVersion", New Object() {rfc, password, version, idEquipo, series}, Me.actualizaVersionOperationCompleted, userState)
        End Sub
        
        Private Sub OnactualizaVersionOperationCompleted(ByVal arg As Object)
            If (Not (Me.actualizaVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent actualizaVersionCompleted(Me, New actualizaVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Unlike the string-returning operations, the reply is deserialized into ResInfoFiscal. A
        ''' response the serializer cannot map makes Invoke throw.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSSerieCertif.php/exisUsuario", RequestNamespace:="http://localhost/cfdipac/server_WS", ResponseNamespace:="http://localhost/cfdipac/server_WS")>  _
        Public Function exisUsuario(ByVal rfc As String, ByVal noSerie As String) As <System.Xml.Serialization.SoapElementAttribute("result")> ResInfoFiscal
            Dim results() As Object = Me.Invoke("exisUsuario", New Object() {rfc, noSerie})
            ' CType here only casts the object the serializer built; it does not convert from any
            ' other type and throws InvalidCastException on a mismatch.
            Return CType(results(0),ResInfoFiscal)
        End Function
        
        Public Overloads Sub exisUsuarioAsync(ByVal rfc As String, ByVal noSerie As String)
            Me.exisUsuarioAsync(rfc, noSerie, Nothing)
        End Sub
        
        Public Overloads Sub exisUsuarioAsync(ByVal rfc As String, ByVal noSerie As String, ByVal userState As Object)
            If (Me.exisUsuarioOperationCompleted Is Nothing) Then
                Me.exisUsuarioOperationCompleted = AddressOf Me.OnexisUsuarioOperationCompleted
            End If
            Me.InvokeAsync("exisUsuario", New Object() {rfc, noSerie}, Me.exisUsuarioOperationCompleted, userState)
        End Sub
        
        Private Sub OnexisUsuarioOperationCompleted(ByVal arg As Object)
            If (Not (Me.exisUsuarioCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent exisUsuarioCompleted(Me, New exisUsuarioCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the same rfc and password pair as validaUsuarioAlmacen, but calls a different
        ''' action and returns ResInfoFiscal instead of ResSimple.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSSerieCertif.php/validaUsuario", RequestNamespace:="http://localhost/cfdipac/server_WS", ResponseNamespace:="http://localhost/cfdipac/server_WS")>  _
        Public Function validaUsuario(ByVal rfc As String, ByVal password As String) As <System.Xml.Serialization.SoapElementAttribute("result")> ResInfoFiscal
            Dim results() As Object = Me.Invoke("validaUsuario", New Object() {rfc, password})
            Return CType(results(0),ResInfoFiscal)
        End Function
        
        Public Overloads Sub validaUsuarioAsync(ByVal rfc As String, ByVal password As String)
            Me.validaUsuarioAsync(rfc, password, Nothing)
        End Sub
        
        Public Overloads Sub validaUsuarioAsync(ByVal rfc As String, ByVal password As String, ByVal userState As Object)
            If (Me.validaUsuarioOperationCompleted Is Nothing) Then
                Me.validaUsuarioOperationCompleted = AddressOf Me.OnvalidaUsuarioOperationCompleted
            End If
            Me.InvokeAsync("validaUsuario", New Object() {rfc, password}, Me.validaUsuarioOperationCompleted, userState)
        End Sub
        
        Private Sub OnvalidaUsuarioOperationCompleted(ByVal arg As Object)
            If (Not (Me.validaUsuarioCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent validaUsuarioCompleted(Me, New validaUsuarioCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The whole Registro object is the single parameter, so its serializable members form the
        ''' request body; the reply is read as ResSeries.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSSerieCertif.php/registraUsuario", RequestNamespace:="http://localhost/cfdipac/server_WS", ResponseNamespace:="http://localhost/cfdipac/server_WS")>  _
        Public Function registraUsuario(ByVal registro As Registro) As <System.Xml.Serialization.SoapElementAttribute("result")> ResSeries
            Dim results() As Object = Me.Invoke("registraUsuario", New Object() {registro})
            Return CType(results(0),ResSeries)
        End Function
        
        Public Overloads Sub registraUsuarioAsync(ByVal registro As Registro)
            Me.registraUsuarioAsync(registro, Nothing)
        End Sub
        
        Public Overloads Sub registraUsuarioAsync(ByVal registro As Registro, ByVal userState As Object)
            If (Me.registraUsuarioOperationCompleted Is Nothing) Then
                Me.registraUsuarioOperationCompleted = AddressOf Me.OnregistraUsuarioOperationCompleted
            End If
            ' The Registro reference is sent later by the background call, so it should not be
            ' changed until the completed event fires.
            Me.InvokeAsync("registraUsuario", New Object() {registro}, Me.registraUsuarioOperationCompleted, userState)
        End Sub
        
        Private Sub OnregistraUsuarioOperationCompleted(ByVal arg As Object)
            If (Not (Me.registraUsuarioCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent registraUsuarioCompleted(Me, New registraUsuarioCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameter order is servicio first, then rfc. That is the reverse of every other
        ''' operation here that takes rfc, so positional callers must follow it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSSerieCertif.php/validaCaducidad", RequestNamespace:="http://localhost/cfdipac/server_WS", ResponseNamespace:="http://localhost/cfdipac/server_WS")>  _
        Public Function validaCaducidad(ByVal servicio As String, ByVal rfc As String) As <System.Xml.Serialization.SoapElementAttribute("result")> ResSimple
            ' The array order servicio, rfc must stay in step with the signature above.
            Dim results() As Object = Me.Invoke("validaCaducidad", New Object() {servicio, rfc})
            Return CType(results(0),ResSimple)
        End Function
        
        Public Overloads Sub validaCaducidadAsync(ByVal servicio As String, ByVal rfc As String)
            Me.validaCaducidadAsync(servicio, rfc, Nothing)
        End Sub
        
        Public Overloads Sub validaCaducidadAsync(ByVal servicio As String, ByVal rfc As String, ByVal userState As Object)
            If (Me.validaCaducidadOperationCompleted Is Nothing) Then
                Me.validaCaducidadOperationCompleted = AddressOf Me.OnvalidaCaducidadOperationCompleted
            End If
            Me.InvokeAsync("validaCaducidad", New Object() {servicio, rfc}, Me.validaCaducidadOperationCompleted, userState)
        End Sub
        
        Private Sub OnvalidaCaducidadOperationCompleted(ByVal arg As Object)
            If (Not (Me.validaCaducidadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent validaCaducidadCompleted(Me, New validaCaducidadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns ResSimple rather than the ResInfoFiscal that validaUsuario returns for the same
        ''' two arguments.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://192.168.16.101/cfdipac/server_WS/WSSerieCertif.php/validaUsuarioAlmacen", RequestNamespace:="http://localhost/cfdipac/server_WS", ResponseNamespace:="http://localhost/cfdipac/server_WS")>  _
        Public Function validaUsuarioAlmacen(ByVal rfc As String, ByVal password As String) As <System.Xml.Serialization.SoapElementAttribute("result")> ResSimple
            Dim results() As Object = Me.Invoke("validaUsuarioAlmacen", New Object() {rfc, password})
            Return CType(results(0),ResSimple)
        End Function
        
        Public Overloads Sub validaUsuarioAlmacenAsync(ByVal rfc As String, ByVal password As String)
            Me.validaUsuarioAlmacenAsync(rfc, password, Nothing)
        End Sub
        
        Public Overloads Sub validaUsuarioAlmacenAsync(ByVal rfc As String, ByVal password As String, ByVal userState As Object)
            If (Me.validaUsuarioAlmacenOperationCompleted Is Nothing) Then
                Me.validaUsuarioAlmacenOperationCompleted = AddressOf Me.OnvalidaUsuarioAlmacenOperationCompleted
            End If
            ' As with the other operations, a second call sharing a still-pending userState object
            ' makes the base class throw.
            Me.InvokeAsync("validaUsuarioAlmacen", New Object() {rfc, password}, Me.validaUsuarioAlmacenOperationCompleted, userState)
        End Sub
        
        Private Sub OnvalidaUsuarioAlmacenOperationCompleted(ByVal arg As Object)
            If (Not (Me.validaUsuarioAlmacenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent validaUsuarioAlmacenCompleted(Me, New validaUsuarioAlmacenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passes straight to the base class. Only a pending call started with this same userState
        ''' object is cancelled, and its Completed event then reports Cancelled as True.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether a URL counts as a local endpoint. It returns True only when the host
        ''' equals the literal local host name, ignoring case, and the port is 1024 or higher.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A Nothing URL returns False before any parsing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed URL makes the Uri constructor throw UriFormatException,
            ' which reaches the constructor or Url setter that called this.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Uri.Port reports the scheme's default when no port is written, so an http URL on the
            ' local host without a port gives 80 and is not local, while the same URL with port
            ' 8080 is. OrdinalIgnoreCase accepts any casing of the host name.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
