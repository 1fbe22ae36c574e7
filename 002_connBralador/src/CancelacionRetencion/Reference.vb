Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace CancelacionRetencion
    
    ''' <summary>
    ''' This is the structure carried by getCFDIXmlCompletedEventArgs.Result. Its elements are read
    ''' without a namespace prefix. Renaming either property makes the serializer skip that element,
    ''' and the value comes back as Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://MApeados/")>  _
    Public Class xmlRecepcion
        
        ''' <summary>
        ''' Backing store for the acuse element. No constructor sets it, so it stays Nothing until
        ''' the serializer or a caller assigns a value.
        ''' </summary>
        Private acuseField As String
        
        ''' <summary>
        ''' Backing store for the xml element. The class holds it as a plain string and never parses
        ''' the text it carries.
        ''' </summary>
        Private xmlField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property acuse() As String
            Get
                ' The getter returns the stored reference with no default or copy, so an element
                ' missing from the reply reads as Nothing.
                Return Me.acuseField
            End Get
            Set
                ' There is no validation or trimming here, so Nothing, an empty string or any text
                ' is kept exactly as given.
                Me.acuseField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property xml() As String
            Get
                ' This follows the same pattern as acuse: the getter returns whatever was last
                ' assigned, including Nothing.
                Return Me.xmlField
            End Get
            Set
                ' The serializer writes through this setter while it reads a reply, so any check
                ' added here would also run during deserialization.
                Me.xmlField = value
            End Set
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CambiaPasswordCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' This holds the service return values in order. Only slot 0 is ever read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' The constructor is Friend, so only code in this assembly builds these arguments.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class records the error, the cancelled flag and the caller's state.
            ' RaiseExceptionIfNecessary inspects these later, when Result is read.
            MyBase.New(exception, cancelled, userState)
            ' The array reference itself is kept, not a copy, so later changes to the caller's
            ' array show through Result.
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' If the call failed, this throws a TargetInvocationException that wraps the
                ' error. If the call was cancelled, it throws InvalidOperationException. Check
                ' Error and Cancelled before reading Result.
                Me.RaiseExceptionIfNecessary
                ' A missing return value converts to False instead of failing, so False cannot be
                ' told apart from an empty reply.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getTimbreCFDICompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' This holds the reply values. Result reads only slot 0, where it expects a byte array or
        ''' Nothing.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' The constructor does not check the array, so a failed call can pass Nothing or an empty
        ''' array. Result stays usable in that case only because it raises the stored error before
        ''' indexing.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As Byte()
            Get
                ' This check must come before the index into results. If the array is Nothing or
                ' empty, reading slot 0 first would throw NullReferenceException or
                ' IndexOutOfRangeException and hide the real error.
                Me.RaiseExceptionIfNecessary
                ' The serializer decodes the base64 content of the reply into bytes. An absent
                ' value stays Nothing, so check for it before reading Length.
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getRetencionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' This has the same layout as in getTimbreCFDICompletedEventArgs: slot 0 carries the byte
        ''' array from the reply.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Because the array is kept by reference, every read of Result returns the same byte
            ' array instance. A caller that edits those bytes changes what later reads see.
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As Byte()
            Get
                ' Error is checked before Cancelled, so a call that both failed and was cancelled
                ' reports the wrapped error rather than the cancellation.
                Me.RaiseExceptionIfNecessary
                ' Same rule as for getTimbreCFDI: an absent byte array stays Nothing.
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class cancelaCFDISignatureCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Slot 0 is expected to hold the reply text as a String or Nothing.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The array is stored without a length check. An empty array is only detected when
            ' Result indexes it.
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As String
            Get
                ' A TargetInvocationException thrown here carries the service failure in
                ' InnerException. Handlers must unwrap it to see the original error.
                Me.RaiseExceptionIfNecessary
                ' Nothing passes through this conversion unchanged, so an empty reply yields
                ' Nothing rather than an empty string.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getXMLCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' This follows the same one-slot layout as the other string results.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The value is stored without a length check, so an empty results array makes Result
            ' throw IndexOutOfRangeException even when Error is Nothing.
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Example: a reply whose slot 0 holds an empty string returns an empty string,
                ' while one holding Nothing returns Nothing. Callers that need text must test for
                ' both.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class cancelaRetencionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Slot 0 holds the cancellation reply as a String.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' No copy is made, so this instance shares the array with whoever built it.
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Nothing is cached between reads. Each read of Result repeats the error check and
                ' the conversion.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getCancelacionPorSeguimientoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Slot 0 holds the text returned for this request, or Nothing.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' As with the other string results, an absent reply gives Nothing. Reading Length
                ' on it without a check throws NullReferenceException.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getCFDIXmlCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Slot 0 is expected to hold the xmlRecepcion object built by the serializer from the
        ''' reply.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The array is kept as passed in. Result reads only its first element and ignores any
            ' others.
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As xmlRecepcion
            Get
                ' Even after a successful call, the returned object can have acuse or xml set to
                ' Nothing when those elements were absent from the reply.
                Me.RaiseExceptionIfNecessary
                ' This throws InvalidCastException if the slot holds any other type. Nothing
                ' passes through.
                Return CType(Me.results(0),xmlRecepcion)
            End Get
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getTimbreCFDIXMLCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Slot 0 holds the reply text for this request as a String or Nothing.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' This class keeps the same rules as its siblings: no copy and no length check on the
            ' stored array.
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Example: if Error is set, this line is never reached and the caller gets a
                ' TargetInvocationException. Otherwise slot 0 is returned as the String result.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
End Namespace
