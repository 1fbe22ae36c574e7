''' <summary>
''' Dialog that collects the filter for a report: either a date range, or a series plus a from/to
''' folio pair. The Fecha and Folios check boxes work as a two-way switch, each enabling its own
''' group of controls and disabling the other. Accept copies the chosen range into the public
''' properties and sets Cancelar to False before closing; any other way of closing leaves Cancelar
''' True. The caller should read Cancelar after the dialog closes, and only then
''' FechaDesde/FechaHasta or Serie/FolioDesde/FolioHasta, whichever group is filled.
''' </summary>
Public Class FrmBitacora
    Private _fechaDesde As Date
    Private _fechaHasta As Date
    Private _serie As String
    Private _folioDesde As String
    Private _folioHasta As String
    ''' <summary>
    ''' Starts True so closing with the window button, without Accept, reads as a cancel.
    ''' </summary>
    Private _cancelar As Boolean = True
    Private conexion As String = ConnString.getConnString()
    Private ruta As String = My.Settings.ruta
#Region "Constructures"
    ''' <summary>
    ''' When oracle is True, only the caption and help label change; the filter logic is the same.
    ''' </summary>
    Public Sub New(ByVal oracle As Boolean)
        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        If oracle Then
            Label11.Text = "Puedes consultar el reporte de Oracle por rango de fecha o rango de folios."
            Me.Text = "Bralador ..::.. Reporte Oracle"
        End If

        ' The series list is loaded with ruta as it was read from settings, before the "\bd"
        ' removal below.
        Dim DAL As New UtileriasBuzon.serieDAL
        CmbSeries.DataSource = DAL.getSeries(conexion, ruta)
        CmbSeries.ValueMember = "Serie"
        CmbSeries.DisplayMember = "Serie"
        ' Opens in date mode with the folio controls off.
        Me.HabilitaFecha()
        Me.DesHabilitaFolios()
        'Reemplazar de ruta valor bd 
        If ruta.Contains("\bd") Then
            ruta = ruta.Replace("\bd", "")
        End If
    End Sub
#End Region

#Region "Properties"
    Public Property FechaDesde() As Date
        Get
            Return _fechaDesde
        End Get
        Set(ByVal value As Date)
            _fechaDesde = value
        End Set
    End Property

    Public Property FechaHasta() As Date
        Get
            Return _fechaHasta
        End Get
        Set(ByVal value As Date)
            _fechaHasta = value
        End Set
    End Property

    Public Property Serie() As String
        Get
            Return _serie
        End Get
        Set(ByVal value As String)
            _serie = value
        End Set
    End Property
    Public Property FolioDesde() As String
        Get
            Return _folioDesde
        End Get
        Set(ByVal value As String)
            _folioDesde = value
        End Set
    End Property
    Public Property FolioHasta() As String
        Get
            Return _folioHasta
        End Get
        Set(ByVal value As String)
            _folioHasta = value
        End Set
    End Property
    Public Property Cancelar() As Boolean
        Get
            Return _cancelar
        End Get
        Set(ByVal value As Boolean)
            _cancelar = value
        End Set
    End Property
#End Region

#Region "Funciones"
    Private Sub HabilitaFecha()
        Me.LblFechaDesde.Enabled = True
        Me.LblFechaHasta.Enabled = True
        Me.dtpFechaDesde.Enabled = True
        Me.dtpFechaHasta.Enabled = True
    End Sub

    Private Sub DesHabilitaFecha()
        Me.LblFechaDesde.Enabled = False
        Me.LblFechaHasta.Enabled = False
        Me.dtpFechaDesde.Enabled = False
        Me.dtpFechaHasta.Enabled = False
    End Sub

    Private Sub HabilitaFolios()
        Me.LblSerie.Enabled = True
        Me.CmbSeries.Enabled = True
        Me.LblFolioDesde.Enabled = True
        Me.TxtFolioDesde.Enabled = True
        Me.LblFolioHasta.Enabled = True
        Me.TxtFolioHasta.Enabled = True
        Me.LblFolioDesde.ForeColor = Color.SteelBlue
        Me.LblFolioHasta.ForeColor = Color.SteelBlue
    End Sub

    ''' <summary>
    ''' Leaves label colours unchanged; HabilitaFolios resets them to SteelBlue when the group is
    ''' re-enabled.
    ''' </summary>
    Private Sub DesHabilitaFolios()
        Me.LblSerie.Enabled = False
        Me.CmbSeries.Enabled = False
        Me.LblFolioDesde.Enabled = False
        Me.TxtFolioDesde.Enabled = False
        Me.LblFolioHasta.Enabled = False
        Me.TxtFolioHasta.Enabled = False
    End Sub
#End Region

#Region "Eventos"
    ''' <summary>
    ''' Setting ChbFolios fires its handler, which sets ChbFecha back to the value it already has,
    ''' so no further event fires and the loop stops. Exactly one mode stays active.
    ''' </summary>
    Private Sub ChbFecha_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChbFecha.CheckedChanged
        If ChbFecha.Checked Then
            ChbFolios.Checked = False
            HabilitaFecha()
        Else
            DesHabilitaFecha()
            ChbFolios.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the Fecha handler. Unchecking Folios forces Fecha on, so the two boxes can't both
    ''' end up off.
    ''' </summary>
    Private Sub ChbFolios_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChbFolios.CheckedChanged
        If ChbFolios.Checked Then
            ChbFecha.Checked = False
            HabilitaFolios()
        Else
            DesHabilitaFolios()
            ChbFecha.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Sets Cancelar explicitly in case an earlier value was left False.
    ''' </summary>
    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Me.Cancelar = True
        Me.Close()
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        If Me.ChbFecha.Checked Then
            ' .Date drops the time part, so the picker's clock time doesn't narrow the range.
            Me.FechaDesde = Me.dtpFechaDesde.Value.Date
            Me.FechaHasta = Me.dtpFechaHasta.Value.Date
            ' Folio fields are blanked so the caller can't act on values from an earlier use of
            ' the dialog.
            Me.FolioDesde = ""
            Me.FolioHasta = ""
            Me.Serie = ""
            Me.Cancelar = False
            Me.Close()
        Else
            ' Runs the Leave checks directly, because Accept can be pressed without focus ever
            ' leaving an empty folio box.
            Me.TxtFolioDesde_Leave(TxtFolioDesde, New System.EventArgs)
            Me.TxtFolioHasta_Leave(TxtFolioHasta, New System.EventArgs)
            ' A red label is the only error flag. Only emptiness is checked, so the folio order
            ' and format are not validated.
            If LblFolioDesde.ForeColor = Color.Red Or LblFolioHasta.ForeColor = Color.Red Then
                MessageBox.Show("Debe indicar el campo Folio Desde y Folio Hasta", "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                LblFolioDesde.ForeColor = Color.Red
                LblFolioHasta.ForeColor = Color.Red
            Else
                LblFolioDesde.ForeColor = Color.SteelBlue
                LblFolioHasta.ForeColor = Color.SteelBlue
                ' Serie comes from the combo's "Serie" column set as ValueMember in the
                ' constructor.
                Serie = CStr(CmbSeries.SelectedValue)
                FolioDesde = TxtFolioDesde.Text.Trim
                FolioHasta = TxtFolioHasta.Text.Trim
                Me.Cancelar = False
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Blank or whitespace-only text turns the label red, which btnAceptar_Click then reads as a
    ''' failed validation.
    ''' </summary>
    Private Sub TxtFolioDesde_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtFolioDesde.Leave
        If Me.TxtFolioDesde.Text.Trim = "" Then
            Me.LblFolioDesde.ForeColor = Color.Red
        Else
            Me.LblFolioDesde.ForeColor = Color.SteelBlue
        End If
    End Sub

    Private Sub TxtFolioHasta_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtFolioHasta.Leave
        If Me.TxtFolioHasta.Text.Trim = "" Then
            Me.LblFolioHasta.ForeColor = Color.Red
        Else
            Me.LblFolioHasta.ForeColor = Color.SteelBlue
        End If
    End Sub
#End Region

End Class
