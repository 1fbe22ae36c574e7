<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEnvioSR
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEnvioSR))
        Me.dgvRegistro = New System.Windows.Forms.DataGridView()
        Me.Id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Rfc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EntregaAuto = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.EntregaProductivo = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.RutaAcuse = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnLimpia = New System.Windows.Forms.ToolStripButton()
        Me.LblRutaAcuse = New System.Windows.Forms.Label()
        Me.TxtRutaAcuse = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnRutaAcuse = New System.Windows.Forms.Button()
        Me.ChbProduccionPruebas = New System.Windows.Forms.CheckBox()
        Me.LblId = New System.Windows.Forms.Label()
        Me.TxtId = New System.Windows.Forms.TextBox()
        Me.CmbRfc = New System.Windows.Forms.ComboBox()
        Me.LblRfc = New System.Windows.Forms.Label()
        Me.ChbEntAuto = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnAgregar = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.dgvRegistro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvRegistro
        '
        Me.dgvRegistro.AllowUserToAddRows = False
        Me.dgvRegistro.AllowUserToDeleteRows = False
        Me.dgvRegistro.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRegistro.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Id, Me.Rfc, Me.EntregaAuto, Me.EntregaProductivo, Me.RutaAcuse})
        Me.dgvRegistro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvRegistro.Location = New System.Drawing.Point(0, 264)
        Me.dgvRegistro.Name = "dgvRegistro"
        Me.dgvRegistro.ReadOnly = True
        Me.dgvRegistro.Size = New System.Drawing.Size(702, 225)
        Me.dgvRegistro.TabIndex = 2
        '
        'Id
        '
        Me.Id.DataPropertyName = "Id"
        Me.Id.HeaderText = "ID"
        Me.Id.Name = "Id"
        Me.Id.ReadOnly = True
        Me.Id.Width = 50
        '
        'Rfc
        '
        Me.Rfc.DataPropertyName = "Rfc"
        Me.Rfc.HeaderText = "RFC"
        Me.Rfc.Name = "Rfc"
        Me.Rfc.ReadOnly = True
        '
        'EntregaAuto
        '
        Me.EntregaAuto.DataPropertyName = "EntregaAuto"
        Me.EntregaAuto.HeaderText = "ENTREGA AUTOMATICA"
        Me.EntregaAuto.Name = "EntregaAuto"
        Me.EntregaAuto.ReadOnly = True
        Me.EntregaAuto.Width = 150
        '
        'EntregaProductivo
        '
        Me.EntregaProductivo.DataPropertyName = "EntregaProductivo"
        Me.EntregaProductivo.HeaderText = "ENTREGA A PRODUCTIVO"
        Me.EntregaProductivo.Name = "EntregaProductivo"
        Me.EntregaProductivo.ReadOnly = True
        Me.EntregaProductivo.Width = 150
        '
        'RutaAcuse
        '
        Me.RutaAcuse.DataPropertyName = "RutaAcuse"
        Me.RutaAcuse.HeaderText = "RUTA ACUSE"
        Me.RutaAcuse.Name = "RutaAcuse"
        Me.RutaAcuse.ReadOnly = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnLimpia})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(702, 38)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnLimpia
        '
        Me.btnLimpia.Image = CType(resources.GetObject("btnLimpia.Image"), System.Drawing.Image)
        Me.btnLimpia.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLimpia.Name = "btnLimpia"
        Me.btnLimpia.Size = New System.Drawing.Size(57, 35)
        Me.btnLimpia.Text = "  Limpiar"
        Me.btnLimpia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'LblRutaAcuse
        '
        Me.LblRutaAcuse.AutoSize = True
        Me.LblRutaAcuse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRutaAcuse.ForeColor = System.Drawing.Color.SteelBlue
        Me.LblRutaAcuse.Location = New System.Drawing.Point(9, 98)
        Me.LblRutaAcuse.Name = "LblRutaAcuse"
        Me.LblRutaAcuse.Size = New System.Drawing.Size(162, 13)
        Me.LblRutaAcuse.TabIndex = 9
        Me.LblRutaAcuse.Text = "Ruta para acuse de recibo:"
        '
        'TxtRutaAcuse
        '
        Me.TxtRutaAcuse.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtRutaAcuse.Enabled = False
        Me.TxtRutaAcuse.Location = New System.Drawing.Point(177, 96)
        Me.TxtRutaAcuse.MaxLength = 60
        Me.TxtRutaAcuse.Name = "TxtRutaAcuse"
        Me.TxtRutaAcuse.Size = New System.Drawing.Size(464, 20)
        Me.TxtRutaAcuse.TabIndex = 10
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Red
        Me.Label11.Location = New System.Drawing.Point(440, 75)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(11, 13)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "*"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnRutaAcuse)
        Me.GroupBox2.Controls.Add(Me.ChbProduccionPruebas)
        Me.GroupBox2.Controls.Add(Me.LblId)
        Me.GroupBox2.Controls.Add(Me.TxtId)
        Me.GroupBox2.Controls.Add(Me.CmbRfc)
        Me.GroupBox2.Controls.Add(Me.LblRfc)
        Me.GroupBox2.Controls.Add(Me.ChbEntAuto)
        Me.GroupBox2.Controls.Add(Me.LblRutaAcuse)
        Me.GroupBox2.Controls.Add(Me.TxtRutaAcuse)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(696, 178)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Configuración de Envio Addenda Soriana Reverse"
        '
        'btnRutaAcuse
        '
        Me.btnRutaAcuse.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnRutaAcuse.Image = My.Resources.Resources.openFile
        Me.btnRutaAcuse.Location = New System.Drawing.Point(647, 91)
        Me.btnRutaAcuse.Name = "btnRutaAcuse"
        Me.btnRutaAcuse.Size = New System.Drawing.Size(40, 27)
        Me.btnRutaAcuse.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.btnRutaAcuse, "Ruta donde se guardarán sus facturas")
        Me.btnRutaAcuse.UseVisualStyleBackColor = True
        '
        'ChbProduccionPruebas
        '
        Me.ChbProduccionPruebas.AutoSize = True
        Me.ChbProduccionPruebas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChbProduccionPruebas.ForeColor = System.Drawing.Color.SteelBlue
        Me.ChbProduccionPruebas.Location = New System.Drawing.Point(267, 31)
        Me.ChbProduccionPruebas.Name = "ChbProduccionPruebas"
        Me.ChbProduccionPruebas.Size = New System.Drawing.Size(126, 17)
        Me.ChbProduccionPruebas.TabIndex = 11
        Me.ChbProduccionPruebas.Text = "Entrega a Productivo"
        Me.ChbProduccionPruebas.UseVisualStyleBackColor = True
        '
        'LblId
        '
        Me.LblId.AutoSize = True
        Me.LblId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblId.ForeColor = System.Drawing.Color.SteelBlue
        Me.LblId.Location = New System.Drawing.Point(239, 63)
        Me.LblId.Name = "LblId"
        Me.LblId.Size = New System.Drawing.Size(22, 13)
        Me.LblId.TabIndex = 3
        Me.LblId.Text = "Id:"
        '
        'TxtId
        '
        Me.TxtId.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtId.Enabled = False
        Me.TxtId.Location = New System.Drawing.Point(267, 61)
        Me.TxtId.MaxLength = 100
        Me.TxtId.Name = "TxtId"
        Me.TxtId.Size = New System.Drawing.Size(39, 20)
        Me.TxtId.TabIndex = 4
        '
        'CmbRfc
        '
        Me.CmbRfc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbRfc.FormattingEnabled = True
        Me.CmbRfc.Location = New System.Drawing.Point(50, 60)
        Me.CmbRfc.Name = "CmbRfc"
        Me.CmbRfc.Size = New System.Drawing.Size(183, 21)
        Me.CmbRfc.TabIndex = 2
        '
        'LblRfc
        '
        Me.LblRfc.AutoSize = True
        Me.LblRfc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRfc.ForeColor = System.Drawing.Color.SteelBlue
        Me.LblRfc.Location = New System.Drawing.Point(9, 63)
        Me.LblRfc.Name = "LblRfc"
        Me.LblRfc.Size = New System.Drawing.Size(35, 13)
        Me.LblRfc.TabIndex = 1
        Me.LblRfc.Text = "RFC:"
        '
        'ChbEntAuto
        '
        Me.ChbEntAuto.AutoSize = True
        Me.ChbEntAuto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChbEntAuto.ForeColor = System.Drawing.Color.SteelBlue
        Me.ChbEntAuto.Location = New System.Drawing.Point(12, 31)
        Me.ChbEntAuto.Name = "ChbEntAuto"
        Me.ChbEntAuto.Size = New System.Drawing.Size(226, 17)
        Me.ChbEntAuto.TabIndex = 0
        Me.ChbEntAuto.Text = "Entrega automatica mediante WebService"
        Me.ChbEntAuto.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.btnAgregar)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 38)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(702, 226)
        Me.Panel1.TabIndex = 1
        '
        'btnAgregar
        '
        Me.btnAgregar.BackColor = System.Drawing.SystemColors.Control
        Me.btnAgregar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAgregar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAgregar.Image = CType(resources.GetObject("btnAgregar.Image"), System.Drawing.Image)
        Me.btnAgregar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAgregar.Location = New System.Drawing.Point(599, 187)
        Me.btnAgregar.Name = "btnAgregar"
        Me.btnAgregar.Size = New System.Drawing.Size(91, 33)
        Me.btnAgregar.TabIndex = 2
        Me.btnAgregar.Text = "Agregar"
        Me.btnAgregar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAgregar.UseVisualStyleBackColor = False
        '
        'frmEnvioSR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(702, 489)
        Me.Controls.Add(Me.dgvRegistro)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEnvioSR"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bralador  ::  Envio Addenda Soriana Reverse"
        CType(Me.dgvRegistro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvRegistro As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnLimpia As System.Windows.Forms.ToolStripButton
    Friend WithEvents LblRutaAcuse As System.Windows.Forms.Label
    Friend WithEvents TxtRutaAcuse As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ChbEntAuto As System.Windows.Forms.CheckBox
    Friend WithEvents btnAgregar As System.Windows.Forms.Button
    Friend WithEvents CmbRfc As System.Windows.Forms.ComboBox
    Friend WithEvents LblRfc As System.Windows.Forms.Label
    Friend WithEvents LblId As System.Windows.Forms.Label
    Friend WithEvents TxtId As System.Windows.Forms.TextBox
    Friend WithEvents ChbProduccionPruebas As System.Windows.Forms.CheckBox
    Friend WithEvents btnRutaAcuse As System.Windows.Forms.Button
    Friend WithEvents Id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Rfc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EntregaAuto As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents EntregaProductivo As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents RutaAcuse As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
