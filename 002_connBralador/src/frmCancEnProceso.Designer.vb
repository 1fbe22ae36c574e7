<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCancEnProceso
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCancEnProceso))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.panTop = New System.Windows.Forms.Panel
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnConsultaQr = New System.Windows.Forms.Button
        Me.lblRfc = New System.Windows.Forms.Label
        Me.lblTitRfc = New System.Windows.Forms.Label
        Me.Label131 = New System.Windows.Forms.Label
        Me.dgvDetalle = New System.Windows.Forms.DataGridView
        Me.IdCFDI = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Peticion = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Acuse = New System.Windows.Forms.DataGridViewButtonColumn
        Me.TxtResp = New System.Windows.Forms.DataGridViewButtonColumn
        Me.Ver = New System.Windows.Forms.DataGridViewButtonColumn
        Me.serieCancel = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.folio = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.UUID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clienteCancel = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.totalCancel = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.estado = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.fechaQR = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.selloCfd = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.statusCancel = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.codigoEstatus = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.esCancelable = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.estatusCancelacion = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.fechaProcIni = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Observaciones = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.tipoCancel = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.dgvPeticiones = New System.Windows.Forms.DataGridView
        Me.Seleccionar = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.idPeticion = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.panBottom = New System.Windows.Forms.Panel
        Me.dgvCompletas = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PeticionC = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.AcuseC = New System.Windows.Forms.DataGridViewButtonColumn
        Me.TxtRespC = New System.Windows.Forms.DataGridViewButtonColumn
        Me.VerC = New System.Windows.Forms.DataGridViewButtonColumn
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.fechaProcIniC = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ObservacionesC = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Label2 = New System.Windows.Forms.Label
        Me.panMiddle = New System.Windows.Forms.Panel
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panTop.SuspendLayout()
        CType(Me.dgvDetalle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPeticiones, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panBottom.SuspendLayout()
        CType(Me.dgvCompletas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panMiddle.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.BRALADOR_LogoContraste__Custom_
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(114, 57)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'panTop
        '
        Me.panTop.Controls.Add(Me.btnRefresh)
        Me.panTop.Controls.Add(Me.Label1)
        Me.panTop.Controls.Add(Me.btnConsultaQr)
        Me.panTop.Controls.Add(Me.lblRfc)
        Me.panTop.Controls.Add(Me.lblTitRfc)
        Me.panTop.Controls.Add(Me.Label131)
        Me.panTop.Controls.Add(Me.PictureBox1)
        Me.panTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.panTop.Location = New System.Drawing.Point(0, 0)
        Me.panTop.Name = "panTop"
        Me.panTop.Size = New System.Drawing.Size(771, 117)
        Me.panTop.TabIndex = 2
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRefresh.Location = New System.Drawing.Point(674, 74)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(85, 37)
        Me.btnRefresh.TabIndex = 14
        Me.btnRefresh.Text = "Recargar Pendientes"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 74)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(253, 37)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Seleccione la Petición de Cancelación para la que desea verificar las respuestas " & _
            "del Receptor!!"
        '
        'btnConsultaQr
        '
        Me.btnConsultaQr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnConsultaQr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnConsultaQr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConsultaQr.Location = New System.Drawing.Point(544, 74)
        Me.btnConsultaQr.Name = "btnConsultaQr"
        Me.btnConsultaQr.Size = New System.Drawing.Size(124, 37)
        Me.btnConsultaQr.TabIndex = 12
        Me.btnConsultaQr.Text = "Verificar respuesta del Receptor"
        Me.btnConsultaQr.UseVisualStyleBackColor = True
        '
        'lblRfc
        '
        Me.lblRfc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRfc.AutoSize = True
        Me.lblRfc.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRfc.Location = New System.Drawing.Point(565, 35)
        Me.lblRfc.Name = "lblRfc"
        Me.lblRfc.Size = New System.Drawing.Size(55, 20)
        Me.lblRfc.TabIndex = 11
        Me.lblRfc.Text = "[RFC]"
        '
        'lblTitRfc
        '
        Me.lblTitRfc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitRfc.AutoSize = True
        Me.lblTitRfc.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitRfc.Location = New System.Drawing.Point(513, 35)
        Me.lblTitRfc.Name = "lblTitRfc"
        Me.lblTitRfc.Size = New System.Drawing.Size(46, 20)
        Me.lblTitRfc.TabIndex = 10
        Me.lblTitRfc.Text = "RFC:"
        '
        'Label131
        '
        Me.Label131.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label131.AutoSize = True
        Me.Label131.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label131.Location = New System.Drawing.Point(387, 9)
        Me.Label131.Name = "Label131"
        Me.Label131.Size = New System.Drawing.Size(372, 26)
        Me.Label131.TabIndex = 9
        Me.Label131.Text = "Cancelaciones de CFDIs En Proceso"
        '
        'dgvDetalle
        '
        Me.dgvDetalle.AllowUserToAddRows = False
        Me.dgvDetalle.AllowUserToDeleteRows = False
        Me.dgvDetalle.AllowUserToResizeRows = False
        Me.dgvDetalle.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetalle.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvDetalle.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetalle.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IdCFDI, Me.Peticion, Me.Acuse, Me.TxtResp, Me.Ver, Me.serieCancel, Me.folio, Me.UUID, Me.clienteCancel, Me.totalCancel, Me.estado, Me.fechaQR, Me.selloCfd, Me.statusCancel, Me.codigoEstatus, Me.esCancelable, Me.estatusCancelacion, Me.fechaProcIni, Me.Observaciones, Me.tipoCancel})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvDetalle.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvDetalle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvDetalle.Location = New System.Drawing.Point(117, 0)
        Me.dgvDetalle.MultiSelect = False
        Me.dgvDetalle.Name = "dgvDetalle"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetalle.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvDetalle.RowHeadersVisible = False
        Me.dgvDetalle.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvDetalle.Size = New System.Drawing.Size(654, 208)
        Me.dgvDetalle.TabIndex = 4
        '
        'IdCFDI
        '
        Me.IdCFDI.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
        Me.IdCFDI.DataPropertyName = "idcfdi"
        Me.IdCFDI.HeaderText = "IdCFD"
        Me.IdCFDI.Name = "IdCFDI"
        Me.IdCFDI.ReadOnly = True
        Me.IdCFDI.Width = 5
        '
        'Peticion
        '
        Me.Peticion.DataPropertyName = "idPeticion"
        Me.Peticion.HeaderText = "Petición"
        Me.Peticion.Name = "Peticion"
        Me.Peticion.ReadOnly = True
        Me.Peticion.Width = 70
        '
        'Acuse
        '
        Me.Acuse.HeaderText = "Acuse"
        Me.Acuse.Name = "Acuse"
        Me.Acuse.Text = "Acuse"
        Me.Acuse.UseColumnTextForButtonValue = True
        Me.Acuse.Width = 43
        '
        'TxtResp
        '
        Me.TxtResp.HeaderText = "TxtRespuesta"
        Me.TxtResp.Name = "TxtResp"
        Me.TxtResp.Text = "Txt Respuesta"
        Me.TxtResp.UseColumnTextForButtonValue = True
        Me.TxtResp.Width = 79
        '
        'Ver
        '
        Me.Ver.HeaderText = "Ver"
        Me.Ver.Name = "Ver"
        Me.Ver.Text = "Ver"
        Me.Ver.UseColumnTextForButtonValue = True
        Me.Ver.Width = 29
        '
        'serieCancel
        '
        Me.serieCancel.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.serieCancel.DataPropertyName = "serie"
        Me.serieCancel.HeaderText = "Serie"
        Me.serieCancel.Name = "serieCancel"
        Me.serieCancel.ReadOnly = True
        Me.serieCancel.Width = 56
        '
        'folio
        '
        Me.folio.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.folio.DataPropertyName = "folio"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.folio.DefaultCellStyle = DataGridViewCellStyle4
        Me.folio.HeaderText = "Folio"
        Me.folio.Name = "folio"
        Me.folio.ReadOnly = True
        Me.folio.Width = 54
        '
        'UUID
        '
        Me.UUID.DataPropertyName = "uuid"
        Me.UUID.HeaderText = "UUID"
        Me.UUID.Name = "UUID"
        Me.UUID.ReadOnly = True
        Me.UUID.Width = 59
        '
        'clienteCancel
        '
        Me.clienteCancel.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.clienteCancel.DataPropertyName = "rfcReceptor"
        Me.clienteCancel.HeaderText = "Cliente"
        Me.clienteCancel.Name = "clienteCancel"
        Me.clienteCancel.ReadOnly = True
        Me.clienteCancel.Width = 64
        '
        'totalCancel
        '
        Me.totalCancel.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.totalCancel.DataPropertyName = "total"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Format = "N2"
        DataGridViewCellStyle5.NullValue = Nothing
        Me.totalCancel.DefaultCellStyle = DataGridViewCellStyle5
        Me.totalCancel.HeaderText = "Total"
        Me.totalCancel.Name = "totalCancel"
        Me.totalCancel.ReadOnly = True
        Me.totalCancel.Width = 56
        '
        'estado
        '
        Me.estado.DataPropertyName = "estado"
        Me.estado.HeaderText = "estado"
        Me.estado.Name = "estado"
        Me.estado.ReadOnly = True
        Me.estado.Width = 64
        '
        'fechaQR
        '
        Me.fechaQR.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.fechaQR.DataPropertyName = "fechaRespuesta"
        Me.fechaQR.HeaderText = "QR verificado"
        Me.fechaQR.Name = "fechaQR"
        Me.fechaQR.ReadOnly = True
        Me.fechaQR.Width = 89
        '
        'selloCfd
        '
        Me.selloCfd.DataPropertyName = "sellocfd"
        Me.selloCfd.HeaderText = "selloCfd"
        Me.selloCfd.Name = "selloCfd"
        Me.selloCfd.ReadOnly = True
        Me.selloCfd.Visible = False
        Me.selloCfd.Width = 69
        '
        'statusCancel
        '
        Me.statusCancel.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.statusCancel.DataPropertyName = "estatus"
        Me.statusCancel.HeaderText = "Status"
        Me.statusCancel.Name = "statusCancel"
        Me.statusCancel.ReadOnly = True
        Me.statusCancel.Width = 62
        '
        'codigoEstatus
        '
        Me.codigoEstatus.DataPropertyName = "codigoEstatus"
        Me.codigoEstatus.HeaderText = "Codigo Estatus"
        Me.codigoEstatus.Name = "codigoEstatus"
        Me.codigoEstatus.ReadOnly = True
        Me.codigoEstatus.Width = 95
        '
        'esCancelable
        '
        Me.esCancelable.DataPropertyName = "esCancelable"
        Me.esCancelable.HeaderText = "Cancelable?"
        Me.esCancelable.Name = "esCancelable"
        Me.esCancelable.ReadOnly = True
        Me.esCancelable.Width = 91
        '
        'estatusCancelacion
        '
        Me.estatusCancelacion.DataPropertyName = "estatusCancelacion"
        Me.estatusCancelacion.HeaderText = "Estatus Cancelacion"
        Me.estatusCancelacion.Name = "estatusCancelacion"
        Me.estatusCancelacion.ReadOnly = True
        Me.estatusCancelacion.Width = 118
        '
        'fechaProcIni
        '
        Me.fechaProcIni.DataPropertyName = "fechaProcIni"
        Me.fechaProcIni.HeaderText = "fechaProcIni"
        Me.fechaProcIni.Name = "fechaProcIni"
        Me.fechaProcIni.Visible = False
        Me.fechaProcIni.Width = 92
        '
        'Observaciones
        '
        Me.Observaciones.DataPropertyName = "Observaciones"
        Me.Observaciones.HeaderText = "Observaciones"
        Me.Observaciones.Name = "Observaciones"
        Me.Observaciones.Visible = False
        Me.Observaciones.Width = 103
        '
        'tipoCancel
        '
        Me.tipoCancel.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.tipoCancel.DataPropertyName = "tipoComprobante"
        Me.tipoCancel.HeaderText = "Tipo"
        Me.tipoCancel.Name = "tipoCancel"
        Me.tipoCancel.ReadOnly = True
        Me.tipoCancel.Width = 53
        '
        'dgvPeticiones
        '
        Me.dgvPeticiones.AllowUserToAddRows = False
        Me.dgvPeticiones.AllowUserToDeleteRows = False
        Me.dgvPeticiones.AllowUserToResizeRows = False
        Me.dgvPeticiones.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvPeticiones.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvPeticiones.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPeticiones.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Seleccionar, Me.idPeticion})
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPeticiones.DefaultCellStyle = DataGridViewCellStyle7
        Me.dgvPeticiones.Dock = System.Windows.Forms.DockStyle.Left
        Me.dgvPeticiones.Location = New System.Drawing.Point(0, 0)
        Me.dgvPeticiones.MultiSelect = False
        Me.dgvPeticiones.Name = "dgvPeticiones"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvPeticiones.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.dgvPeticiones.RowHeadersVisible = False
        Me.dgvPeticiones.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvPeticiones.Size = New System.Drawing.Size(117, 208)
        Me.dgvPeticiones.TabIndex = 5
        '
        'Seleccionar
        '
        Me.Seleccionar.HeaderText = ""
        Me.Seleccionar.Name = "Seleccionar"
        Me.Seleccionar.Width = 5
        '
        'idPeticion
        '
        Me.idPeticion.DataPropertyName = "idPeticion"
        Me.idPeticion.HeaderText = "Petición"
        Me.idPeticion.Name = "idPeticion"
        Me.idPeticion.ReadOnly = True
        Me.idPeticion.Width = 70
        '
        'panBottom
        '
        Me.panBottom.Controls.Add(Me.dgvCompletas)
        Me.panBottom.Controls.Add(Me.Label2)
        Me.panBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panBottom.Location = New System.Drawing.Point(0, 325)
        Me.panBottom.Name = "panBottom"
        Me.panBottom.Size = New System.Drawing.Size(771, 153)
        Me.panBottom.TabIndex = 6
        '
        'dgvCompletas
        '
        Me.dgvCompletas.AllowUserToAddRows = False
        Me.dgvCompletas.AllowUserToDeleteRows = False
        Me.dgvCompletas.AllowUserToResizeRows = False
        Me.dgvCompletas.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCompletas.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.dgvCompletas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCompletas.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.PeticionC, Me.AcuseC, Me.TxtRespC, Me.VerC, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn14, Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn10, Me.DataGridViewTextBoxColumn11, Me.DataGridViewTextBoxColumn12, Me.DataGridViewTextBoxColumn13, Me.DataGridViewTextBoxColumn15, Me.fechaProcIniC, Me.ObservacionesC, Me.DataGridViewTextBoxColumn8})
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvCompletas.DefaultCellStyle = DataGridViewCellStyle10
        Me.dgvCompletas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvCompletas.Location = New System.Drawing.Point(0, 13)
        Me.dgvCompletas.MultiSelect = False
        Me.dgvCompletas.Name = "dgvCompletas"
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCompletas.RowHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.dgvCompletas.RowHeadersVisible = False
        Me.dgvCompletas.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvCompletas.Size = New System.Drawing.Size(771, 140)
        Me.dgvCompletas.TabIndex = 15
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "idcfdi"
        Me.DataGridViewTextBoxColumn1.HeaderText = "IdCFD"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 5
        '
        'PeticionC
        '
        Me.PeticionC.DataPropertyName = "idPeticion"
        Me.PeticionC.HeaderText = "Petición"
        Me.PeticionC.Name = "PeticionC"
        Me.PeticionC.ReadOnly = True
        Me.PeticionC.Width = 70
        '
        'AcuseC
        '
        Me.AcuseC.HeaderText = "Acuse"
        Me.AcuseC.Name = "AcuseC"
        Me.AcuseC.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.AcuseC.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.AcuseC.Text = "Acuse"
        Me.AcuseC.UseColumnTextForButtonValue = True
        Me.AcuseC.Width = 62
        '
        'TxtRespC
        '
        Me.TxtRespC.HeaderText = "TxtResp"
        Me.TxtRespC.Name = "TxtRespC"
        Me.TxtRespC.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TxtRespC.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.TxtRespC.Text = "TxtResp"
        Me.TxtRespC.UseColumnTextForButtonValue = True
        Me.TxtRespC.Width = 72
        '
        'VerC
        '
        Me.VerC.HeaderText = "Ver"
        Me.VerC.Name = "VerC"
        Me.VerC.Text = "Ver"
        Me.VerC.UseColumnTextForButtonValue = True
        Me.VerC.Width = 29
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "serie"
        Me.DataGridViewTextBoxColumn3.HeaderText = "Serie"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 56
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "folio"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle12
        Me.DataGridViewTextBoxColumn4.HeaderText = "Folio"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Width = 54
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.DataPropertyName = "uuid"
        Me.DataGridViewTextBoxColumn5.HeaderText = "UUID"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.Width = 59
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn6.DataPropertyName = "rfcReceptor"
        Me.DataGridViewTextBoxColumn6.HeaderText = "Cliente"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.Width = 64
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn7.DataPropertyName = "total"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle13.Format = "N2"
        DataGridViewCellStyle13.NullValue = Nothing
        Me.DataGridViewTextBoxColumn7.DefaultCellStyle = DataGridViewCellStyle13
        Me.DataGridViewTextBoxColumn7.HeaderText = "Total"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.ReadOnly = True
        Me.DataGridViewTextBoxColumn7.Width = 56
        '
        'DataGridViewTextBoxColumn14
        '
        Me.DataGridViewTextBoxColumn14.DataPropertyName = "estado"
        Me.DataGridViewTextBoxColumn14.HeaderText = "estado"
        Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
        Me.DataGridViewTextBoxColumn14.ReadOnly = True
        Me.DataGridViewTextBoxColumn14.Width = 64
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn9.DataPropertyName = "fechaRespuesta"
        Me.DataGridViewTextBoxColumn9.HeaderText = "QR verificado"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.ReadOnly = True
        Me.DataGridViewTextBoxColumn9.Width = 89
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.DataPropertyName = "sellocfd"
        Me.DataGridViewTextBoxColumn10.HeaderText = "selloCfd"
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        Me.DataGridViewTextBoxColumn10.ReadOnly = True
        Me.DataGridViewTextBoxColumn10.Visible = False
        Me.DataGridViewTextBoxColumn10.Width = 69
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn11.DataPropertyName = "estatus"
        Me.DataGridViewTextBoxColumn11.HeaderText = "Status"
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        Me.DataGridViewTextBoxColumn11.ReadOnly = True
        Me.DataGridViewTextBoxColumn11.Width = 62
        '
        'DataGridViewTextBoxColumn12
        '
        Me.DataGridViewTextBoxColumn12.DataPropertyName = "codigoEstatus"
        Me.DataGridViewTextBoxColumn12.HeaderText = "Codigo Estatus"
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        Me.DataGridViewTextBoxColumn12.ReadOnly = True
        Me.DataGridViewTextBoxColumn12.Width = 95
        '
        'DataGridViewTextBoxColumn13
        '
        Me.DataGridViewTextBoxColumn13.DataPropertyName = "esCancelable"
        Me.DataGridViewTextBoxColumn13.HeaderText = "Cancelable?"
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        Me.DataGridViewTextBoxColumn13.ReadOnly = True
        Me.DataGridViewTextBoxColumn13.Width = 91
        '
        'DataGridViewTextBoxColumn15
        '
        Me.DataGridViewTextBoxColumn15.DataPropertyName = "estatusCancelacion"
        Me.DataGridViewTextBoxColumn15.HeaderText = "Estatus Cancelacion"
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        Me.DataGridViewTextBoxColumn15.ReadOnly = True
        Me.DataGridViewTextBoxColumn15.Width = 118
        '
        'fechaProcIniC
        '
        Me.fechaProcIniC.DataPropertyName = "fechaProcIni"
        Me.fechaProcIniC.HeaderText = "fechaProcIni"
        Me.fechaProcIniC.Name = "fechaProcIniC"
        Me.fechaProcIniC.Visible = False
        Me.fechaProcIniC.Width = 92
        '
        'ObservacionesC
        '
        Me.ObservacionesC.DataPropertyName = "Observaciones"
        Me.ObservacionesC.HeaderText = "Observaciones"
        Me.ObservacionesC.Name = "ObservacionesC"
        Me.ObservacionesC.Visible = False
        Me.ObservacionesC.Width = 103
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn8.DataPropertyName = "tipoComprobante"
        Me.DataGridViewTextBoxColumn8.HeaderText = "Tipo"
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.ReadOnly = True
        Me.DataGridViewTextBoxColumn8.Width = 53
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(131, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Peticiones completas:"
        '
        'panMiddle
        '
        Me.panMiddle.Controls.Add(Me.dgvDetalle)
        Me.panMiddle.Controls.Add(Me.dgvPeticiones)
        Me.panMiddle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panMiddle.Location = New System.Drawing.Point(0, 117)
        Me.panMiddle.Name = "panMiddle"
        Me.panMiddle.Size = New System.Drawing.Size(771, 208)
        Me.panMiddle.TabIndex = 7
        '
        'frmCancEnProceso
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(771, 478)
        Me.Controls.Add(Me.panMiddle)
        Me.Controls.Add(Me.panBottom)
        Me.Controls.Add(Me.panTop)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCancEnProceso"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cancelaciones en Proceso"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panTop.ResumeLayout(False)
        Me.panTop.PerformLayout()
        CType(Me.dgvDetalle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPeticiones, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panBottom.ResumeLayout(False)
        Me.panBottom.PerformLayout()
        CType(Me.dgvCompletas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panMiddle.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents panTop As System.Windows.Forms.Panel
    Friend WithEvents Label131 As System.Windows.Forms.Label
    Friend WithEvents lblRfc As System.Windows.Forms.Label
    Friend WithEvents lblTitRfc As System.Windows.Forms.Label
    Friend WithEvents dgvDetalle As System.Windows.Forms.DataGridView
    Friend WithEvents btnConsultaQr As System.Windows.Forms.Button
    Friend WithEvents dgvPeticiones As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Seleccionar As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents idPeticion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents panBottom As System.Windows.Forms.Panel
    Friend WithEvents dgvCompletas As System.Windows.Forms.DataGridView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents panMiddle As System.Windows.Forms.Panel
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents IdCFDI As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Peticion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Acuse As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents TxtResp As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents Ver As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents serieCancel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents folio As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UUID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clienteCancel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents totalCancel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents estado As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents fechaQR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents selloCfd As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents statusCancel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents codigoEstatus As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents esCancelable As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents estatusCancelacion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents fechaProcIni As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Observaciones As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tipoCancel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PeticionC As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AcuseC As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents TxtRespC As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents VerC As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn13 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn15 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents fechaProcIniC As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ObservacionesC As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
