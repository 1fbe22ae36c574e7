<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVisor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mnuPrincipal = New System.Windows.Forms.MenuStrip
        Me.mnuComprobantes = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCancelar = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHistorial = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCancEnProceso = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSalir = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuReportes = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRptVigentes = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRptCancelados = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBitacora = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHerramientas = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuNotificaciones = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlFiltros = New System.Windows.Forms.Panel
        Me.lblRfc = New System.Windows.Forms.Label
        Me.cmbRfc = New System.Windows.Forms.ComboBox
        Me.lblTipo = New System.Windows.Forms.Label
        Me.cmbTipo = New System.Windows.Forms.ComboBox
        Me.lblSerie = New System.Windows.Forms.Label
        Me.cmbSerie = New System.Windows.Forms.ComboBox
        Me.lblStatus = New System.Windows.Forms.Label
        Me.cmbStatus = New System.Windows.Forms.ComboBox
        Me.lblDesde = New System.Windows.Forms.Label
        Me.dtpDesde = New System.Windows.Forms.DateTimePicker
        Me.lblHasta = New System.Windows.Forms.Label
        Me.dtpHasta = New System.Windows.Forms.DateTimePicker
        Me.btnBuscar = New System.Windows.Forms.Button
        Me.tabVisor = New System.Windows.Forms.TabControl
        Me.tabComprobantes = New System.Windows.Forms.TabPage
        Me.dgvCfd = New System.Windows.Forms.DataGridView
        Me.tabBitacora = New System.Windows.Forms.TabPage
        Me.dgvBitacora = New System.Windows.Forms.DataGridView
        Me.tabNotificaciones = New System.Windows.Forms.TabPage
        Me.chkNotificar = New System.Windows.Forms.CheckBox
        Me.lblFrecuencia = New System.Windows.Forms.Label
        Me.nudFrecuencia = New System.Windows.Forms.NumericUpDown
        Me.lblDuracion = New System.Windows.Forms.Label
        Me.nudDuracion = New System.Windows.Forms.NumericUpDown
        Me.chkMostrarMes = New System.Windows.Forms.CheckBox
        Me.btnGuardarNotif = New System.Windows.Forms.Button
        Me.stsVisor = New System.Windows.Forms.StatusStrip
        Me.lblEstado = New System.Windows.Forms.ToolStripStatusLabel
        Me.mnuPrincipal.SuspendLayout()
        Me.pnlFiltros.SuspendLayout()
        Me.tabVisor.SuspendLayout()
        Me.tabComprobantes.SuspendLayout()
        Me.tabBitacora.SuspendLayout()
        Me.tabNotificaciones.SuspendLayout()
        CType(Me.dgvCfd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvBitacora, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudFrecuencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudDuracion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.stsVisor.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuPrincipal
        '
        Me.mnuPrincipal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuComprobantes, Me.mnuReportes, Me.mnuHerramientas})
        Me.mnuPrincipal.Name = "mnuPrincipal"
        Me.mnuComprobantes.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCancelar, Me.mnuHistorial, Me.mnuCancEnProceso, Me.mnuSalir})
        Me.mnuComprobantes.Text = "&Comprobantes"
        Me.mnuCancelar.Text = "&Cancelar CFD..."
        Me.mnuHistorial.Text = "&Historial de cancelación..."
        Me.mnuCancEnProceso.Text = "Cancelaciones en &proceso..."
        Me.mnuSalir.Text = "&Salir"
        Me.mnuReportes.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRptVigentes, Me.mnuRptCancelados, Me.mnuBitacora})
        Me.mnuReportes.Text = "&Reportes"
        Me.mnuRptVigentes.Text = "Timbrados &vigentes..."
        Me.mnuRptCancelados.Text = "Timbrados c&ancelados..."
        Me.mnuBitacora.Text = "&Bitácora..."
        Me.mnuHerramientas.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNotificaciones})
        Me.mnuHerramientas.Text = "&Herramientas"
        Me.mnuNotificaciones.Text = "&Notificaciones..."
        '
        'pnlFiltros
        '
        Me.pnlFiltros.BackColor = System.Drawing.Color.SteelBlue
        Me.pnlFiltros.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblRfc, Me.cmbRfc, Me.lblTipo, Me.cmbTipo, Me.lblSerie, Me.cmbSerie, Me.lblStatus, Me.cmbStatus, Me.lblDesde, Me.dtpDesde, Me.lblHasta, Me.dtpHasta, Me.btnBuscar})
        Me.pnlFiltros.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFiltros.Name = "pnlFiltros"
        Me.pnlFiltros.Size = New System.Drawing.Size(900, 64)
        Me.lblRfc.Location = New System.Drawing.Point(8, 8) : Me.lblRfc.Size = New System.Drawing.Size(150, 16) : Me.lblRfc.Text = "RFC Emisor"
        Me.cmbRfc.Location = New System.Drawing.Point(8, 28) : Me.cmbRfc.Size = New System.Drawing.Size(150, 21)
        Me.lblTipo.Location = New System.Drawing.Point(166, 8) : Me.lblTipo.Size = New System.Drawing.Size(170, 16) : Me.lblTipo.Text = "Tipo de documento"
        Me.cmbTipo.Location = New System.Drawing.Point(166, 28) : Me.cmbTipo.Size = New System.Drawing.Size(170, 21)
        Me.lblSerie.Location = New System.Drawing.Point(344, 8) : Me.lblSerie.Size = New System.Drawing.Size(80, 16) : Me.lblSerie.Text = "Serie"
        Me.cmbSerie.Location = New System.Drawing.Point(344, 28) : Me.cmbSerie.Size = New System.Drawing.Size(80, 21)
        Me.lblStatus.Location = New System.Drawing.Point(432, 8) : Me.lblStatus.Size = New System.Drawing.Size(100, 16) : Me.lblStatus.Text = "Estatus"
        Me.cmbStatus.Location = New System.Drawing.Point(432, 28) : Me.cmbStatus.Size = New System.Drawing.Size(100, 21)
        Me.lblDesde.Location = New System.Drawing.Point(540, 8) : Me.lblDesde.Size = New System.Drawing.Size(120, 16) : Me.lblDesde.Text = "Fecha desde"
        Me.dtpDesde.Location = New System.Drawing.Point(540, 28) : Me.dtpDesde.Size = New System.Drawing.Size(120, 20)
        Me.lblHasta.Location = New System.Drawing.Point(666, 8) : Me.lblHasta.Size = New System.Drawing.Size(120, 16) : Me.lblHasta.Text = "Fecha hasta"
        Me.dtpHasta.Location = New System.Drawing.Point(666, 28) : Me.dtpHasta.Size = New System.Drawing.Size(120, 20)
        For Each cmb As System.Windows.Forms.ComboBox In New System.Windows.Forms.ComboBox() {Me.cmbRfc, Me.cmbTipo, Me.cmbSerie, Me.cmbStatus}
            cmb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Next
        For Each lbl As System.Windows.Forms.Label In New System.Windows.Forms.Label() {Me.lblRfc, Me.lblTipo, Me.lblSerie, Me.lblStatus, Me.lblDesde, Me.lblHasta}
            lbl.ForeColor = System.Drawing.Color.White
        Next
        For Each dtp As System.Windows.Forms.DateTimePicker In New System.Windows.Forms.DateTimePicker() {Me.dtpDesde, Me.dtpHasta}
            ' The box beside the date turns the date filter on.
            dtp.Format = System.Windows.Forms.DateTimePickerFormat.Short
            dtp.ShowCheckBox = True
            dtp.Checked = False
        Next
        Me.btnBuscar.BackColor = System.Drawing.Color.White
        Me.btnBuscar.Location = New System.Drawing.Point(796, 26) : Me.btnBuscar.Size = New System.Drawing.Size(90, 25)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Text = "&Buscar"
        '
        'tabVisor
        '
        Me.tabVisor.Controls.Add(Me.tabComprobantes)
        Me.tabVisor.Controls.Add(Me.tabBitacora)
        Me.tabVisor.Controls.Add(Me.tabNotificaciones)
        Me.tabVisor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabVisor.Name = "tabVisor"
        Me.tabComprobantes.Controls.Add(Me.dgvCfd)
        Me.tabComprobantes.Text = "Comprobantes"
        Me.tabBitacora.Controls.Add(Me.dgvBitacora)
        Me.tabBitacora.Text = "Bitácora"
        For Each dgv As System.Windows.Forms.DataGridView In New System.Windows.Forms.DataGridView() {Me.dgvCfd, Me.dgvBitacora}
            dgv.AllowUserToAddRows = False
            dgv.AllowUserToDeleteRows = False
            dgv.ReadOnly = True
            dgv.MultiSelect = False
            dgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
            dgv.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
            dgv.BackgroundColor = System.Drawing.Color.White
            dgv.Dock = System.Windows.Forms.DockStyle.Fill
        Next
        Me.dgvCfd.Name = "dgvCfd"
        Me.dgvBitacora.Name = "dgvBitacora"
        '
        'tabNotificaciones
        '
        Me.tabNotificaciones.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkNotificar, Me.lblFrecuencia, Me.nudFrecuencia, Me.lblDuracion, Me.nudDuracion, Me.chkMostrarMes, Me.btnGuardarNotif})
        Me.tabNotificaciones.Text = "Notificaciones"
        Me.chkNotificar.Location = New System.Drawing.Point(16, 16) : Me.chkNotificar.Size = New System.Drawing.Size(300, 20) : Me.chkNotificar.Text = "Notificaciones activadas"
        Me.lblFrecuencia.Location = New System.Drawing.Point(16, 48) : Me.lblFrecuencia.Size = New System.Drawing.Size(160, 20) : Me.lblFrecuencia.Text = "Frecuencia (minutos)"
        Me.nudFrecuencia.Location = New System.Drawing.Point(180, 46) : Me.nudFrecuencia.Size = New System.Drawing.Size(70, 20)
        Me.nudFrecuencia.Minimum = 1 : Me.nudFrecuencia.Maximum = 1440
        Me.lblDuracion.Location = New System.Drawing.Point(16, 78) : Me.lblDuracion.Size = New System.Drawing.Size(160, 20) : Me.lblDuracion.Text = "Duración (segundos)"
        Me.nudDuracion.Location = New System.Drawing.Point(180, 76) : Me.nudDuracion.Size = New System.Drawing.Size(70, 20)
        Me.nudDuracion.Minimum = 1 : Me.nudDuracion.Maximum = 3600
        Me.chkMostrarMes.Location = New System.Drawing.Point(16, 108) : Me.chkMostrarMes.Size = New System.Drawing.Size(360, 20) : Me.chkMostrarMes.Text = "Organizar los comprobantes en carpetas por mes"
        Me.btnGuardarNotif.Location = New System.Drawing.Point(16, 142) : Me.btnGuardarNotif.Size = New System.Drawing.Size(100, 25)
        Me.btnGuardarNotif.Name = "btnGuardarNotif"
        Me.btnGuardarNotif.Text = "&Guardar"
        '
        'stsVisor
        '
        Me.stsVisor.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblEstado})
        Me.stsVisor.Name = "stsVisor"
        '
        'frmVisor
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(900, 540)
        Me.Controls.Add(Me.tabVisor)
        Me.Controls.Add(Me.pnlFiltros)
        Me.Controls.Add(Me.stsVisor)
        Me.Controls.Add(Me.mnuPrincipal)
        Me.MainMenuStrip = Me.mnuPrincipal
        Me.Name = "frmVisor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bralador ..::.. Visor de CFDI"
        Me.mnuPrincipal.ResumeLayout(False)
        Me.pnlFiltros.ResumeLayout(False)
        Me.tabComprobantes.ResumeLayout(False)
        Me.tabBitacora.ResumeLayout(False)
        Me.tabNotificaciones.ResumeLayout(False)
        Me.tabVisor.ResumeLayout(False)
        CType(Me.dgvCfd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvBitacora, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudFrecuencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudDuracion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.stsVisor.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnuPrincipal As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuComprobantes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCancelar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHistorial As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCancEnProceso As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSalir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReportes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRptVigentes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRptCancelados As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBitacora As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHerramientas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNotificaciones As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlFiltros As System.Windows.Forms.Panel
    Friend WithEvents lblRfc As System.Windows.Forms.Label
    Friend WithEvents cmbRfc As System.Windows.Forms.ComboBox
    Friend WithEvents lblTipo As System.Windows.Forms.Label
    Friend WithEvents cmbTipo As System.Windows.Forms.ComboBox
    Friend WithEvents lblSerie As System.Windows.Forms.Label
    Friend WithEvents cmbSerie As System.Windows.Forms.ComboBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents cmbStatus As System.Windows.Forms.ComboBox
    Friend WithEvents lblDesde As System.Windows.Forms.Label
    Friend WithEvents dtpDesde As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblHasta As System.Windows.Forms.Label
    Friend WithEvents dtpHasta As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents tabVisor As System.Windows.Forms.TabControl
    Friend WithEvents tabComprobantes As System.Windows.Forms.TabPage
    Friend WithEvents dgvCfd As System.Windows.Forms.DataGridView
    Friend WithEvents tabBitacora As System.Windows.Forms.TabPage
    Friend WithEvents dgvBitacora As System.Windows.Forms.DataGridView
    Friend WithEvents tabNotificaciones As System.Windows.Forms.TabPage
    Friend WithEvents chkNotificar As System.Windows.Forms.CheckBox
    Friend WithEvents lblFrecuencia As System.Windows.Forms.Label
    Friend WithEvents nudFrecuencia As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblDuracion As System.Windows.Forms.Label
    Friend WithEvents nudDuracion As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkMostrarMes As System.Windows.Forms.CheckBox
    Friend WithEvents btnGuardarNotif As System.Windows.Forms.Button
    Friend WithEvents stsVisor As System.Windows.Forms.StatusStrip
    Friend WithEvents lblEstado As System.Windows.Forms.ToolStripStatusLabel
End Class
