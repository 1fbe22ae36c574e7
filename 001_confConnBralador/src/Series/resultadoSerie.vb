' Carries a serie result from a SOAP web service as three strings, exito, error and folio. Each is
' a plain property over its own private field. The XmlType attribute ties the class to the
' service's XML namespace, so XmlSerializer maps elements to these property names when reading or
' writing a response.
Option Compare Text

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System
Imports System.Xml.Serialization

Namespace Series


    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.rendara.com/interop_bralador/")>  _
    Partial Public Class resultadoSerie

        ''' <summary>
        ''' The backing fields stay Nothing until set, so a missing XML element leaves its property
        ''' Nothing.
        ''' </summary>
        Private exitoField As String

        Private errorField As String

        Private folioField As String

        Public Property exito() As String
            Get
                Return Me.exitoField
            End Get
            Set
                Me.exitoField = value
            End Set
        End Property

        ''' <summary>
        ''' The brackets are needed because Error is a Visual Basic keyword, and the serialized
        ''' element is still named error.
        ''' </summary>
        Public Property [error]() As String
            Get
                Return Me.errorField
            End Get
            Set
                Me.errorField = value
            End Set
        End Property

        Public Property folio() As String
            Get
                Return Me.folioField
            End Get
            Set
                Me.folioField = value
            End Set
        End Property
    End Class
End Namespace
