Imports System.Reflection
Imports System.Windows.Forms
Imports UtileriasBuzon

''' <summary>
''' Helpers of the viewer's tests: documents of a test's own RFC in the database, and the answers a
''' user gives to the windows that open (Mono's message boxes and dialogs).
''' </summary>
Public Module VisorAyudas

    Public ReadOnly Property ConexionVisor As String
        Get
            Return connBralador.ConnString.getConnString()
        End Get
    End Property

    Public Function SqlVisor(ByVal texto As String, ByVal ParamArray p() As Object) As Integer
        Return csConexionBD.ejecuta(ConexionVisor, texto, p)
    End Function

    Public Function RfcVisor() As String
        Return "VT" & Guid.NewGuid.ToString("N").Substring(0, 10).ToUpper
    End Function

    ''' <summary>A stamped CFDI 3.3 of the RFC (header, one concept, its stamp dated fecha); returns its id.</summary>
    Public Function InsertaCfdi(ByVal rfc As String, ByVal serie As String, ByVal folio As Integer, ByVal fecha As Date, ByVal status As String) As Integer
        Dim id As Integer = csConexionBD.inserta(ConexionVisor, "INSERT INTO cfdfacturas (RfcCont,NombreCont,RfcCli,NombreCli,Serie,Folio,Fecha,TipoDocto,Version,tipoDeComprobante,Status,SubTotal,Total,NombreArchivo) " &
                                                 "VALUES (@r,'EMISOR DE PRUEBA','XAXX010101000','PUBLICO EN GENERAL',@s,@f,@fe,'FA','3.3','I',@st,100,116,@a)",
                                                 "@r", rfc, "@s", serie, "@f", folio, "@fe", fecha, "@st", status, "@a", "layout" & folio & ".txt")
        SqlVisor("INSERT INTO conceptos (IdCFDFacturas,Cantidad,Unidad,NoIdentificacion,Descripcion,ValorUnitario,Importe) VALUES (@id,1,'PIEZA','P-1','Producto',100,100)", "@id", id)
        SqlVisor("INSERT INTO timbre (IdCFDFacturas,UUID,Version,FechaTimbrado) VALUES (@id,@u,'1.1',@fe)", "@id", id, "@u", Guid.NewGuid.ToString.ToUpper, "@fe", fecha)
        Return id
    End Function

    ''' <summary>Removes every row the test wrote for its RFC and serie.</summary>
    Public Sub BorraRfc(ByVal rfc As String, Optional ByVal serie As String = "")
        SqlVisor("DELETE d FROM peticionescancdetalle d JOIN cfdfacturas c ON c.IdCFDFacturas=d.IdCfdi WHERE c.RfcCont=@r", "@r", rfc)
        SqlVisor("DELETE FROM peticionescanc WHERE RfcEmisor=@r", "@r", rfc)
        SqlVisor("DELETE n FROM conceptos n JOIN cfdfacturas c ON c.IdCFDFacturas=n.IdCFDFacturas WHERE c.RfcCont=@r", "@r", rfc)
        SqlVisor("DELETE t FROM timbre t JOIN cfdfacturas c ON c.IdCFDFacturas=t.IdCFDFacturas WHERE c.RfcCont=@r", "@r", rfc)
        SqlVisor("DELETE FROM cfdfacturas WHERE RfcCont=@r", "@r", rfc)
        SqlVisor("DELETE FROM serie WHERE rfcCont=@r", "@r", rfc)
        SqlVisor("DELETE FROM rfc WHERE Rfc=@r", "@r", rfc)
        If serie <> "" Then SqlVisor("DELETE FROM bitacora WHERE Serie=@s", "@s", serie)
    End Sub

    ''' <summary>
    ''' Runs accion while a timer answers the windows it opens: each message box with Yes (or OK),
    ''' its text kept in the list returned, and any other window through otraVentana, which returns
    ''' True once it has dealt with it.
    ''' </summary>
    Public Function Responde(ByVal accion As Action, Optional ByVal otraVentana As Func(Of Form, Boolean) = Nothing) As List(Of String)
        Dim mensajes As New List(Of String)
        Dim atendidas As New HashSet(Of Form)
        Dim t As New Timer With {.Interval = 250}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                   If atendidas.Contains(f) OrElse Not f.Visible Then Continue For
                                   If f.GetType.Name = "MessageBoxForm" Then
                                       atendidas.Add(f)
                                       mensajes.Add(CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                       f.DialogResult = If(f.Controls.OfType(Of Button).Any(Function(b) b.Text = "Yes"), DialogResult.Yes, DialogResult.OK)
                                   ElseIf otraVentana IsNot Nothing AndAlso otraVentana(f) Then
                                       atendidas.Add(f)
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            accion()
        Finally
            t.Stop()
            t.Dispose()
        End Try
        Return mensajes
    End Function

    ''' <summary>Chooses carpeta in Mono's folder dialog and accepts it; True when f is that dialog.</summary>
    Public Function EligeCarpeta(ByVal f As Form, ByVal carpeta As String) As Boolean
        Dim dueño As FieldInfo = f.GetType.GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance)
        If dueño Is Nothing OrElse Not TypeOf dueño.GetValue(f) Is FolderBrowserDialog Then Return False
        CType(dueño.GetValue(f), FolderBrowserDialog).SelectedPath = carpeta
        f.DialogResult = DialogResult.OK
        Return True
    End Function

End Module
