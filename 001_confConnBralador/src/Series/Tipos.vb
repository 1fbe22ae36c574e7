' Defines the data shapes and asynchronous completion arguments used by a SOAP-encoded web service
' client. Serie describes one series record, and ResSeries returns an overall status, folio totals
' and an array of Serie. Registro pairs a code and an equipment id with a Cuenta. ResInfoFiscal
' returns status, code and description together with a Cuenta, and ResSimple returns the same
' fields without one. When an asynchronous call finishes, each CompletedEventArgs class receives
' the raw results array and hands it to handlers of the matching delegate type. Its Result
' property rethrows any stored error or cancellation before casting the first array element, so
' handlers should inspect Error and Cancelled first if they want to avoid an exception.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Series
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://localhost/cfdipac/server_WS")>  _
    Partial Public Class Serie
        Inherits Object
        
        ''' <summary>
        ''' Stored as String but serialized with the xsd integer type, so the value crosses the wire
        ''' as integer text and is never parsed here. Callers that need a number must convert it
        ''' themselves and must handle Nothing when the element was absent.
        ''' </summary>
        Private idField As String
        
        ''' <summary>
        ''' This field backs Serie1, whose SOAP element is named "Serie". Renaming the property
        ''' therefore leaves the wire format unchanged, but editing that attribute argument would
        ''' break matching with the service.
        ''' </summary>
        Private serie1Field As String
        
        ''' <summary>
        ''' Integer text, like FolioFinal, Cantidad, FolioSig, Expedidos and consumo. The class
        ''' checks no relation between these fields, so a start value greater than the end value is
        ''' accepted as received.
        ''' </summary>
        Private folioInicialField As String
        
        ''' <summary>
        ''' Paired with folioInicialField only by meaning; no setter compares the two, and either
        ''' one can be Nothing while the other is set.
        ''' </summary>
        Private folioFinalField As String
        
        ''' <summary>
        ''' Holds whatever integer text the service sends and is not derived from the range. For a
        ''' start of "1" and an end of "100", nothing here forces this field to read "100".
        ''' </summary>
        Private cantidadField As String
        
        ''' <summary>
        ''' Unlike the folio fields, this one and anioAprobacionField carry no DataType, so they
        ''' serialize as plain strings and may hold any text, including leading zeros.
        ''' </summary>
        Private noAprobacionField As String
        
        Private anioAprobacionField As String
        
        ''' <summary>
        ''' Integer text that this class never advances. Moving to the next value after issuing one
        ''' has to happen wherever Serie objects are built or updated.
        ''' </summary>
        Private folioSigField As String
        
        ''' <summary>
        ''' Integer text kept separately from the range fields. Subtracting it from anything
        ''' requires the caller to parse both values first.
        ''' </summary>
        Private expedidosField As String
        
        ''' <summary>
        ''' IdCertif and IdEquipo are plain strings, unlike id, so non-numeric identifiers pass
        ''' through unchanged in both directions.
        ''' </summary>
        Private idCertifField As String
        
        Private idEquipoField As String
        
        ''' <summary>
        ''' Serialized as xsd integer like the folio fields; it is not recomputed from
        ''' expedidosField or any other member.
        ''' </summary>
        Private consumoField As String
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")>  _
        Public Property id() As String
            Get
                ' The getter is a plain pass-through, and every property in this file follows the
                ' same pattern. The serializer and callers therefore see exactly what was stored,
                ' including Nothing.
                Return Me.idField
            End Get
            Set
                ' No validation on assignment, so non-numeric text stored here is only rejected
                ' later, if at all, by the serializer or the service.
                Me.idField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute("Serie")>  _
        Public Property Serie1() As String
            Get
                ' Returns the value read from the "Serie" element.
                Return Me.serie1Field
            End Get
            Set
                Me.serie1Field = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")>  _
        Public Property FolioInicial() As String
            Get
                Return Me.folioInicialField
            End Get
            Set
                Me.folioInicialField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")>  _
        Public Property FolioFinal() As String
            Get
                Return Me.folioFinalField
            End Get
            Set
                Me.folioFinalField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")>  _
        Public Property Cantidad() As String
            Get
                Return Me.cantidadField
            End Get
            Set
                Me.cantidadField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property noAprobacion() As String
            Get
                Return Me.noAprobacionField
            End Get
            Set
                Me.noAprobacionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property anioAprobacion() As String
            Get
                Return Me.anioAprobacionField
            End Get
            Set
                Me.anioAprobacionField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")>  _
        Public Property FolioSig() As String
            Get
                Return Me.folioSigField
            End Get
            Set
                Me.folioSigField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")>  _
        Public Property Expedidos() As String
            Get
                Return Me.expedidosField
            End Get
            Set
                Me.expedidosField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property IdCertif() As String
            Get
                Return Me.idCertifField
            End Get
            Set
                Me.idCertifField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property IdEquipo() As String
            Get
                Return Me.idEquipoField
            End Get
            Set
                Me.idEquipoField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")>  _
        Public Property consumo() As String
            Get
                Return Me.consumoField
            End Get
            Set
                Me.consumoField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://localhost/cfdipac/server_WS")>  _
    Partial Public Class ResSimple
        Inherits Object
        
        ''' <summary>
        ''' A plain string here, whereas Serie.id is typed as integer on the wire, so the same name
        ''' carries different schema types in the two classes.
        ''' </summary>
        Private idField As String
        
        ''' <summary>
        ''' A Boolean defaults to False, so a response that lacks this element reads the same as an
        ''' explicit False.
        ''' </summary>
        Private statusField As Boolean
        
        ''' <summary>
        ''' Integer text that sits beside status; the class does not tie particular code values to
        ''' either status value.
        ''' </summary>
        Private codigoField As String
        
        ''' <summary>
        ''' Free text that accompanies status and codigo.
        ''' </summary>
        Private descripcionField As String
        
        '''<remarks/>
        Public Property id() As String
            Get
                ' Plain pass-through, like every accessor in this class.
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
        <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")>  _
        Public Property codigo() As String
            Get
                Return Me.codigoField
            End Get
            Set
                Me.codigoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property descripcion() As String
            Get
                Return Me.descripcionField
            End Get
            Set
                Me.descripcionField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://localhost/cfdipac/server_WS")>  _
    Partial Public Class ResSeries
        Inherits Object
        
        ''' <summary>
        ''' Plain string identifier for the response.
        ''' </summary>
        Private idField As String
        
        ''' <summary>
        ''' Overall result flag, distinct from statusSeriesField, so the call as a whole and its
        ''' series part can report different outcomes. Both default to False.
        ''' </summary>
        Private statusField As Boolean
        
        Private descripcionField As String
        
        ''' <summary>
        ''' A plain string member returned with the series data. This class applies no
        ''' transformation to it.
        ''' </summary>
        Private passwordField As String
        
        ''' <summary>
        ''' Integer text, like the two totals that follow.
        ''' </summary>
        Private totFoliosPagoField As String
        
        ''' <summary>
        ''' Integer text reported by the service.
        ''' </summary>
        Private totFoliosUsoField As String
        
        ''' <summary>
        ''' Not computed from the two totals above. If pago is "100" and uso is "30", this field
        ''' holds whatever the service sent, not necessarily "70".
        ''' </summary>
        Private totFoliosRestantesField As String
        
        ''' <summary>
        ''' Result flag for the series portion alone. It is read independently of statusField.
        ''' </summary>
        Private statusSeriesField As Boolean
        
        ''' <summary>
        ''' Text that pairs with statusSeriesField, just as descripcionField pairs with statusField.
        ''' </summary>
        Private desSeriesField As String
        
        ''' <summary>
        ''' Nothing when the response carries no series. A For Each over the property without a null
        ''' check then throws.
        ''' </summary>
        Private seriesField() As Serie
        
        '''<remarks/>
        Public Property id() As String
            Get
                ' Pass-through accessor; ResSeries adds no logic beyond storage.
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
        Public Property descripcion() As String
            Get
                Return Me.descripcionField
            End Get
            Set
                Me.descripcionField = value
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
        <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")>  _
        Public Property totFoliosPago() As String
            Get
                Return Me.totFoliosPagoField
            End Get
            Set
                Me.totFoliosPagoField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")>  _
        Public Property totFoliosUso() As String
            Get
                Return Me.totFoliosUsoField
            End Get
            Set
                Me.totFoliosUsoField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")>  _
        Public Property totFoliosRestantes() As String
            Get
                Return Me.totFoliosRestantesField
            End Get
            Set
                Me.totFoliosRestantesField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property statusSeries() As Boolean
            Get
                Return Me.statusSeriesField
            End Get
            Set
                Me.statusSeriesField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property desSeries() As String
            Get
                Return Me.desSeriesField
            End Get
            Set
                Me.desSeriesField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property series() As Serie()
            Get
                ' Returns the stored array instance itself, so changes made to its elements
                ' through this property are visible to every holder of this ResSeries.
                Return Me.seriesField
            End Get
            Set
                ' Replaces the whole array reference; there is no setter for individual elements.
                Me.seriesField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://localhost/cfdipac/server_WS")>  _
    Partial Public Class Registro
        Inherits Object
        
        ''' <summary>
        ''' Plain string code sent with the registration data.
        ''' </summary>
        Private codigoField As String
        
        ''' <summary>
        ''' The lowercase name becomes the element name, and XML element names are case-sensitive.
        ''' This member therefore serializes differently from Serie's IdEquipo even though both hold
        ''' an equipment id.
        ''' </summary>
        Private idequipoField As String
        
        ''' <summary>
        ''' Nested Cuenta, serialized as part of the SOAP-encoded body. Leaving it Nothing sends no
        ''' account data.
        ''' </summary>
        Private cuentaField As Cuenta
        
        '''<remarks/>
        Public Property codigo() As String
            Get
                ' Pass-through accessor with no checks.
                Return Me.codigoField
            End Get
            Set
                Me.codigoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property idequipo() As String
            Get
                Return Me.idequipoField
            End Get
            Set
                Me.idequipoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property cuenta() As Cuenta
            Get
                ' Returns the same Cuenta instance that was assigned, so later edits to it change
                ' what gets sent.
                Return Me.cuentaField
            End Get
            Set
                Me.cuentaField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://localhost/cfdipac/server_WS")>  _
    Partial Public Class Cuenta
        Inherits Object
        
        ''' <summary>
        ''' Every member of Cuenta is a String with no DataType. Numbers, postal codes and phone
        ''' values therefore keep leading zeros and formatting exactly as sent.
        ''' </summary>
        Private rfcField As String
        
        ''' <summary>
        ''' Free text. No length or character checks are applied here.
        ''' </summary>
        Private razonSocialField As String
        
        ''' <summary>
        ''' This field and the two surname fields are independent strings; nothing concatenates them
        ''' into a full name.
        ''' </summary>
        Private nombreField As String
        
        Private apePatField As String
        
        Private apeMatField As String
        
        ''' <summary>
        ''' Stored as given, with no format check in this class.
        ''' </summary>
        Private emailField As String
        
        ''' <summary>
        ''' Free text. The class defines no set of allowed values, so any check happens on the
        ''' service side.
        ''' </summary>
        Private modeloFacturacionField As String
        
        Private calleField As String
        
        ''' <summary>
        ''' A string, so values such as "12-B" survive unchanged.
        ''' </summary>
        Private noExteriorField As String
        
        ''' <summary>
        ''' May be Nothing or empty when not applicable. Both are stored as given.
        ''' </summary>
        Private noInteriorField As String
        
        ''' <summary>
        ''' Address text, like the other location fields. None of them are cross-checked against
        ''' each other.
        ''' </summary>
        Private coloniaField As String
        
        Private localidadField As String
        
        Private referenciaField As String
        
        ''' <summary>
        ''' Independent of estadoField and paisField; no lookup ties them together.
        ''' </summary>
        Private municipioField As String
        
        Private estadoField As String
        
        Private paisField As String
        
        ''' <summary>
        ''' Kept as text so leading zeros survive. For example, "01234" would become 1234 if it were
        ''' stored as a number.
        ''' </summary>
        Private codigoPostalField As String
        
        ''' <summary>
        ''' Stored verbatim, including any separators or prefixes.
        ''' </summary>
        Private telefonoField As String
        
        '''<remarks/>
        Public Property Rfc() As String
            Get
                ' Pass-through; the Pascal-case property names of Cuenta become its element names.
                Return Me.rfcField
            End Get
            Set
                Me.rfcField = value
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
        Public Property Nombre() As String
            Get
                Return Me.nombreField
            End Get
            Set
                Me.nombreField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ApePat() As String
            Get
                Return Me.apePatField
            End Get
            Set
                Me.apePatField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ApeMat() As String
            Get
                Return Me.apeMatField
            End Get
            Set
                Me.apeMatField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Email() As String
            Get
                Return Me.emailField
            End Get
            Set
                Me.emailField = value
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
        Public Property Calle() As String
            Get
                Return Me.calleField
            End Get
            Set
                Me.calleField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property NoExterior() As String
            Get
                Return Me.noExteriorField
            End Get
            Set
                Me.noExteriorField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property NoInterior() As String
            Get
                Return Me.noInteriorField
            End Get
            Set
                Me.noInteriorField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Colonia() As String
            Get
                Return Me.coloniaField
            End Get
            Set
                Me.coloniaField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Localidad() As String
            Get
                Return Me.localidadField
            End Get
            Set
                Me.localidadField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Referencia() As String
            Get
                Return Me.referenciaField
            End Get
            Set
                Me.referenciaField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Municipio() As String
            Get
                Return Me.municipioField
            End Get
            Set
                Me.municipioField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Estado() As String
            Get
                Return Me.estadoField
            End Get
            Set
                Me.estadoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Pais() As String
            Get
                Return Me.paisField
            End Get
            Set
                Me.paisField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CodigoPostal() As String
            Get
                Return Me.codigoPostalField
            End Get
            Set
                Me.codigoPostalField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Telefono() As String
            Get
                Return Me.telefonoField
            End Get
            Set
                Me.telefonoField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://localhost/cfdipac/server_WS")>  _
    Partial Public Class ResInfoFiscal
        Inherits Object
        
        ''' <summary>
        ''' Plain string identifier, as in ResSimple.
        ''' </summary>
        Private idField As String
        
        ''' <summary>
        ''' Defaults to False when the element is absent.
        ''' </summary>
        Private statusField As Boolean
        
        ''' <summary>
        ''' Integer text on the wire, stored as String.
        ''' </summary>
        Private codigoField As String
        
        ''' <summary>
        ''' Free text that accompanies status and codigo.
        ''' </summary>
        Private descripcionField As String
        
        ''' <summary>
        ''' The same Cuenta type that Registro sends, so an account read from this response can be
        ''' reassigned to a Registro without conversion.
        ''' </summary>
        Private cuentaField As Cuenta
        
        '''<remarks/>
        Public Property id() As String
            Get
                ' Pass-through accessor, like the rest of this class.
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
        <System.Xml.Serialization.SoapElementAttribute(DataType:="integer")>  _
        Public Property codigo() As String
            Get
                Return Me.codigoField
            End Get
            Set
                Me.codigoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property descripcion() As String
            Get
                Return Me.descripcionField
            End Get
            Set
                Me.descripcionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property cuenta() As Cuenta
            Get
                Return Me.cuentaField
            End Get
            Set
                Me.cuentaField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class CMSerieCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw results handed over when the asynchronous call completes. Only element 0 is read by
        ''' Result.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Declared Friend, so only code in this assembly can build these args, and handlers just
        ''' receive them. The base class stores the error, the cancel flag and the user state that
        ''' handlers read.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' VB requires MyBase.New as the first statement. Error, Cancelled and UserState are
            ' therefore set before the results are stored.
            MyBase.New(exception, cancelled, userState)
            ' Keeps the caller's array reference as is; the class does not copy it.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws if the call failed or was cancelled. Result never returns a value from a
                ' failed call, and handlers that want to avoid the exception must test Error and
                ' Cancelled first.
                Me.RaiseExceptionIfNecessary
                ' CType on Object to String converts primitives, so a boxed 5 would yield "5".
                ' Nothing yields Nothing, and a Nothing or empty results array throws.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub CMSerieCompletedEventHandler(ByVal sender As Object, ByVal e As CMSerieCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class StatusCertifLCOCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same layout as in CMSerieCompletedEventArgs: a raw array whose first element is the
        ''' return value.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Reachable only from inside the assembly; it forwards the status arguments to the base
        ''' class.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' This check must run before the cast; otherwise a failed call could surface as a
                ' misleading Nothing.
                Me.RaiseExceptionIfNecessary
                ' First element converted to String; any other elements are ignored.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub StatusCertifLCOCompletedEventHandler(ByVal sender As Object, ByVal e As StatusCertifLCOCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class desFacturasFechaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw completion results for this operation. Only index 0 is used.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend constructor, so handlers only consume these args.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Rethrows a stored error or reports cancellation before any value is returned.
                Me.RaiseExceptionIfNecessary
                ' Converts element 0 to String, so non-string primitives come back as their text.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub desFacturasFechaCompletedEventHandler(ByVal sender As Object, ByVal e As desFacturasFechaCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class desAcuseFacturaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the completion array; only the first entry is read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Base receives exception, cancelled and userState so the standard completion checks work.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Raises an exception for a failed or cancelled call, so reading Result inside a
                ' handler can throw.
                Me.RaiseExceptionIfNecessary
                ' Result is the first element as String, or Nothing if that element was Nothing.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub desAcuseFacturaCompletedEventHandler(ByVal sender As Object, ByVal e As desAcuseFacturaCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class verificaDescargaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Completion array; Result depends on index 0 existing.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Same construction pattern as the other args classes in this file.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Must precede the cast so errors surface as exceptions rather than bad data.
                Me.RaiseExceptionIfNecessary
                ' String conversion of element 0.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub verificaDescargaCompletedEventHandler(ByVal sender As Object, ByVal e As verificaDescargaCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class modCertifSerieCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw results; only the first is exposed.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend constructor that forwards the completion status to the base.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws when Error is set or Cancelled is True.
                Me.RaiseExceptionIfNecessary
                ' First element as String.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub modCertifSerieCompletedEventHandler(ByVal sender As Object, ByVal e As modCertifSerieCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class listaAddendasCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Completion array for this operation.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Stores the results after the base records the status values.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Guards Result against failed or cancelled calls.
                Me.RaiseExceptionIfNecessary
                ' First element converted to String.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub listaAddendasCompletedEventHandler(ByVal sender As Object, ByVal e As listaAddendasCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class activaAddendaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw completion results; index 0 holds the return value.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Constructed only inside the assembly.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Raises the stored failure, if any, before a value is handed out.
                Me.RaiseExceptionIfNecessary
                ' First element as String, or Nothing.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub activaAddendaCompletedEventHandler(ByVal sender As Object, ByVal e As activaAddendaCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class actualizaVersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Completion array; only its first entry matters to Result.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Same pattern: base status first, then results.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws for error or cancellation, so handlers should check those properties
                ' first.
                Me.RaiseExceptionIfNecessary
                ' String conversion of element 0.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub actualizaVersionCompletedEventHandler(ByVal sender As Object, ByVal e As actualizaVersionCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class exisUsuarioCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Completion array whose first element is expected to be a ResInfoFiscal.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend constructor, as in every args class here.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As ResInfoFiscal
            Get
                ' Rethrows any failure before the typed cast.
                Me.RaiseExceptionIfNecessary
                ' Unlike the String cases, CType to a class performs no conversion. A first
                ' element of any other type throws InvalidCastException, while Nothing passes
                ' through as Nothing.
                Return CType(Me.results(0),ResInfoFiscal)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub exisUsuarioCompletedEventHandler(ByVal sender As Object, ByVal e As exisUsuarioCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class validaUsuarioCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the result array for this operation; element 0 should be a ResInfoFiscal.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Records exception, cancel flag and user state in the base, then keeps the results.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As ResInfoFiscal
            Get
                ' Throws if the call did not complete successfully.
                Me.RaiseExceptionIfNecessary
                ' Direct cast to ResInfoFiscal; a mismatched type throws rather than converting.
                Return CType(Me.results(0),ResInfoFiscal)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub validaUsuarioCompletedEventHandler(ByVal sender As Object, ByVal e As validaUsuarioCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class registraUsuarioCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Completion array whose first entry is expected to be a ResSeries.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend constructor; handlers only read the resulting args.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As ResSeries
            Get
                ' Error and cancellation are surfaced here, before the series data is exposed.
                Me.RaiseExceptionIfNecessary
                ' Cast to ResSeries. Its series array can still be Nothing even when this cast
                ' succeeds.
                Return CType(Me.results(0),ResSeries)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub registraUsuarioCompletedEventHandler(ByVal sender As Object, ByVal e As registraUsuarioCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class validaCaducidadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Completion array whose first entry is expected to be a ResSimple.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Same construction order as the other args classes.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As ResSimple
            Get
                ' Rethrows failure or cancellation.
                Me.RaiseExceptionIfNecessary
                ' Cast to ResSimple. Its status and codigo still have to be inspected, because a
                ' completed call can carry a False status.
                Return CType(Me.results(0),ResSimple)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub validaCaducidadCompletedEventHandler(ByVal sender As Object, ByVal e As validaCaducidadCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class validaUsuarioAlmacenCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result array for this operation; only index 0 is read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend constructor forwarding completion state to the base.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As ResSimple
            Get
                ' Throws before returning if the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Cast to ResSimple; Nothing passes through and any other type throws
                ' InvalidCastException.
                Return CType(Me.results(0),ResSimple)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub validaUsuarioAlmacenCompletedEventHandler(ByVal sender As Object, ByVal e As validaUsuarioAlmacenCompletedEventArgs)
    
End Namespace
