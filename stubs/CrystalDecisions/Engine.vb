' Stand-in for SAP Crystal Reports (CrystalDecisions.CrystalReports.Engine): only the members the
' programs call. A report keeps its name (the .rpt it was loaded from, or its class's resource), the
' parameters and the data it was given; ExportToDisk writes them as a plain PDF, PrintToPrinter
' appends a line to impresiones.log next to the program instead of printing.
Imports System.ComponentModel
Imports System.IO
Imports CrystalDecisions.Shared

Namespace CrystalReports.Engine

    Public Class ReportDocument
        Inherits Component

        Private _ruta As String = ""
        Private _datos As Object
        Private ReadOnly _parametros As New List(Of KeyValuePair(Of String, Object))
        Private ReadOnly _impresion As New PrintOptions
        Private ReadOnly _definicion As New ReportDefinition
        Private ReadOnly _datosDef As New DataDefinition

        ''' <summary>The .rpt layout is not read (there is no engine): its path names the report.</summary>
        Public Overridable Sub Load(ByVal filename As String)
            _ruta = filename
        End Sub

        ''' <summary>A DataSet or a DataTable whose rows the exported PDF lists.</summary>
        Public Sub SetDataSource(ByVal dataSet As Object)
            _datos = dataSet
        End Sub

        Public Sub SetParameterValue(ByVal name As String, ByVal val As Object)
            _parametros.RemoveAll(Function(p) String.Equals(p.Key, name, StringComparison.OrdinalIgnoreCase))
            _parametros.Add(New KeyValuePair(Of String, Object)(name, val))
        End Sub

        Public ReadOnly Property PrintOptions As PrintOptions
            Get
                Return _impresion
            End Get
        End Property

        Public ReadOnly Property ReportDefinition As ReportDefinition
            Get
                Return _definicion
            End Get
        End Property

        Public ReadOnly Property DataDefinition As DataDefinition
            Get
                Return _datosDef
            End Get
        End Property

        ''' <summary>The file name of the loaded .rpt, else the class's resource name.</summary>
        Protected Overridable ReadOnly Property NombreReporte As String
            Get
                Return _ruta.Substring(Math.Max(_ruta.LastIndexOf("\"c), _ruta.LastIndexOf("/"c)) + 1)
            End Get
        End Property

        Public Sub ExportToDisk(ByVal formatType As ExportFormatType, ByVal fileName As String)
            File.WriteAllBytes(fileName, PdfSimple.Genera(Lineas()))
        End Sub

        ''' <summary>Releases the loaded report: its name, parameters and data.</summary>
        Public Sub Close()
            _ruta = ""
            _datos = Nothing
            _parametros.Clear()
        End Sub

        ''' <summary>Nothing is sent to a printer: the request is recorded in impresiones.log.</summary>
        Public Sub PrintToPrinter(ByVal nCopies As Integer, ByVal collated As Boolean, ByVal startPageN As Integer, ByVal endPageN As Integer)
            File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "impresiones.log"),
                String.Format("{0:yyyy-MM-dd HH:mm:ss}{1}{2}{1}{3}{1}{4}{1}{5}{1}{6}{1}{7}", Date.Now, vbTab, NombreReporte,
                              PrintOptions.PrinterName, nCopies, collated, startPageN, endPageN) & vbLf)
        End Sub

        Private Function Lineas() As List(Of String)
            Dim l As New List(Of String) From {"Reporte: " & NombreReporte, ""}
            For Each p In _parametros
                l.Add(p.Key & ": " & Convert.ToString(p.Value))
            Next
            Dim tablas As New List(Of DataTable)
            If TypeOf _datos Is DataSet Then
                tablas.AddRange(CType(_datos, DataSet).Tables.Cast(Of DataTable))
            ElseIf TypeOf _datos Is DataTable Then
                tablas.Add(CType(_datos, DataTable))
            End If
            For Each t In tablas.Where(Function(x) x.Rows.Count > 0)
                l.Add("")
                l.Add(t.TableName)
                For Each r As DataRow In t.Rows
                    l.Add(String.Join("; ", From c As DataColumn In t.Columns Where Not r.IsNull(c) AndAlso Convert.ToString(r(c)) <> ""
                                            Select c.ColumnName & "=" & Convert.ToString(r(c))))
                Next
            Next
            Return l
        End Function
    End Class

    ''' <summary>Base of the report classes generated from an embedded .rpt.</summary>
    Public Class ReportClass
        Inherits ReportDocument

        Public Overridable Property ResourceName As String = ""
        Public Overridable Property NewGenerator As Boolean
        Public Overridable Property FullResourceName As String = ""

        Protected Overrides ReadOnly Property NombreReporte As String
            Get
                Return If(MyBase.NombreReporte <> "", MyBase.NombreReporte, ResourceName)
            End Get
        End Property
    End Class

    Public Class PrintOptions
        Public Property PrinterName As String = ""
    End Class

    Public Class ReportDefinition
        Public ReadOnly Property Sections As New Sections
    End Class

    ''' <summary>The report's sections by position.</summary>
    Public Class Sections
        Inherits PorPosicion(Of Section)
    End Class

    Public Class Section
    End Class

    Public Class DataDefinition
        Public ReadOnly Property ParameterFields As New ParameterFieldDefinitions
    End Class

    ''' <summary>The report's parameter definitions by position.</summary>
    Public Class ParameterFieldDefinitions
        Inherits PorPosicion(Of ParameterFieldDefinition)
    End Class

    ''' <summary>With no layout to read, any position holds an empty element, made when first asked for.</summary>
    Public MustInherit Class PorPosicion(Of T As New)
        Private ReadOnly _lista As New List(Of T)

        Default Public ReadOnly Property Item(ByVal index As Integer) As T
            Get
                While _lista.Count <= index
                    _lista.Add(New T)
                End While
                Return _lista(index)
            End Get
        End Property
    End Class

    Public Class ParameterFieldDefinition
        Implements IParameterField
    End Class

End Namespace
