<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEnvioFTP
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEnvioFTP))
        Me.dgvRegistro = New System.Windows.Forms.DataGridView
        Me.IdFTP = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.RfcCont = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Usuario = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Contrasena = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Url = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.UsoME = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.Addenda = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Buro = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.btnLimpia = New System.Windows.Forms.ToolStripButton
        Me.TxtUsuario = New System.Windows.Forms.TextBox
        Me.LblUsuario = New System.Windows.Forms.Label
        Me.TxtContraseña = New System.Windows.Forms.TextBox
        Me.LblContraseña = New System.Windows.Forms.Label
        Me.LblUrl = New System.Windows.Forms.Label
        Me.TxtUrl = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.CmbBuro = New System.Windows.Forms.ComboBox
        Me.LblBuro = New System.Windows.Forms.Label
        Me.CmbAddenda = New System.Windows.Forms.ComboBox
        Me.LblAddenda = New System.Windows.Forms.Label
        Me.btnAgregar = New System.Windows.Forms.Button
        Me.LblId = New System.Windows.Forms.Label
        Me.TxtId = New System.Windows.Forms.TextBox
        Me.CmbRfc = New System.Windows.Forms.ComboBox
        Me.LblRfc = New System.Windows.Forms.Label
        Me.ChbUsoFtp = New System.Windows.Forms.CheckBox
        Me.Panel1 = New System.Windows.Forms.Panel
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
        Me.dgvRegistro.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IdFTP, Me.RfcCont, Me.Usuario, Me.Contrasena, Me.Url, Me.UsoME, Me.Addenda, Me.Buro})
        Me.dgvRegistro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvRegistro.Location = New System.Drawing.Point(0, 264)
        Me.dgvRegistro.Name = "dgvRegistro"
        Me.dgvRegistro.ReadOnly = True
        Me.dgvRegistro.Size = New System.Drawing.Size(702, 225)
        Me.dgvRegistro.TabIndex = 2
        '
        'IdFTP
        '
        Me.IdFTP.DataPropertyName = "IdFTP"
        Me.IdFTP.HeaderText = "ID"
        Me.IdFTP.Name = "IdFTP"
        Me.IdFTP.ReadOnly = True
        Me.IdFTP.Width = 50
        '
        'RfcCont
        '
        Me.RfcCont.DataPropertyName = "RfcCont"
        Me.RfcCont.HeaderText = "RFC"
        Me.RfcCont.Name = "RfcCont"
        Me.RfcCont.ReadOnly = True
        '
        'Usuario
        '
        Me.Usuario.DataPropertyName = "Usuario"
        Me.Usuario.HeaderText = "USUARIO"
        Me.Usuario.Name = "Usuario"
        Me.Usuario.ReadOnly = True
        '
        'Contrasena
        '
        Me.Contrasena.DataPropertyName = "Contrasena"
        Me.Contrasena.HeaderText = "CONTRASEÑA"
        Me.Contrasena.Name = "Contrasena"
        Me.Contrasena.ReadOnly = True
        Me.Contrasena.Visible = False
        '
        'Url
        '
        Me.Url.DataPropertyName = "Url"
        Me.Url.HeaderText = "URL"
        Me.Url.Name = "Url"
        Me.Url.ReadOnly = True
        '
        'UsoME
        '
        Me.UsoME.DataPropertyName = "UsoME"
        Me.UsoME.HeaderText = "USO ME"
        Me.UsoME.Name = "UsoME"
        Me.UsoME.ReadOnly = True
        '
        'Addenda
        '
        Me.Addenda.DataPropertyName = "Addenda"
        Me.Addenda.HeaderText = "ADDENDA"
        Me.Addenda.Name = "Addenda"
        Me.Addenda.ReadOnly = True
        '
        'Buro
        '
        Me.Buro.DataPropertyName = "Buro"
        Me.Buro.HeaderText = "BURO"
        Me.Buro.Name = "Buro"
        Me.Buro.ReadOnly = True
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
        'TxtUsuario
        '
        Me.TxtUsuario.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtUsuario.Location = New System.Drawing.Point(90, 101)
        Me.TxtUsuario.MaxLength = 100
        Me.TxtUsuario.Name = "TxtUsuario"
        Me.TxtUsuario.Size = New System.Drawing.Size(185, 20)
        Me.TxtUsuario.TabIndex = 6
        '
        'LblUsuario
        '
        Me.LblUsuario.AutoSize = True
        Me.LblUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblUsuario.ForeColor = System.Drawing.Color.SteelBlue
        Me.LblUsuario.Location = New System.Drawing.Point(9, 103)
        Me.LblUsuario.Name = "LblUsuario"
        Me.LblUsuario.Size = New System.Drawing.Size(54, 13)
        Me.LblUsuario.TabIndex = 5
        Me.LblUsuario.Text = "Usuario:"
        '
        'TxtContraseña
        '
        Me.TxtContraseña.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtContraseña.Location = New System.Drawing.Point(90, 127)
        Me.TxtContraseña.MaxLength = 50
        Me.TxtContraseña.Name = "TxtContraseña"
        Me.TxtContraseña.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtContraseña.Size = New System.Drawing.Size(185, 20)
        Me.TxtContraseña.TabIndex = 8
        '
        'LblContraseña
        '
        Me.LblContraseña.AutoSize = True
        Me.LblContraseña.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblContraseña.ForeColor = System.Drawing.Color.SteelBlue
        Me.LblContraseña.Location = New System.Drawing.Point(9, 129)
        Me.LblContraseña.Name = "LblContraseña"
        Me.LblContraseña.Size = New System.Drawing.Size(75, 13)
        Me.LblContraseña.TabIndex = 7
        Me.LblContraseña.Text = "Contraseña:"
        '
        'LblUrl
        '
        Me.LblUrl.AutoSize = True
        Me.LblUrl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblUrl.ForeColor = System.Drawing.Color.SteelBlue
        Me.LblUrl.Location = New System.Drawing.Point(298, 103)
        Me.LblUrl.Name = "LblUrl"
        Me.LblUrl.Size = New System.Drawing.Size(27, 13)
        Me.LblUrl.TabIndex = 9
        Me.LblUrl.Text = "Url:"
        '
        'TxtUrl
        '
        Me.TxtUrl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtUrl.Location = New System.Drawing.Point(331, 101)
        Me.TxtUrl.MaxLength = 60
        Me.TxtUrl.Name = "TxtUrl"
        Me.TxtUrl.Size = New System.Drawing.Size(356, 20)
        Me.TxtUrl.TabIndex = 10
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
        Me.GroupBox2.Controls.Add(Me.CmbBuro)
        Me.GroupBox2.Controls.Add(Me.LblBuro)
        Me.GroupBox2.Controls.Add(Me.CmbAddenda)
        Me.GroupBox2.Controls.Add(Me.LblAddenda)
        Me.GroupBox2.Controls.Add(Me.btnAgregar)
        Me.GroupBox2.Controls.Add(Me.LblId)
        Me.GroupBox2.Controls.Add(Me.TxtId)
        Me.GroupBox2.Controls.Add(Me.CmbRfc)
        Me.GroupBox2.Controls.Add(Me.LblRfc)
        Me.GroupBox2.Controls.Add(Me.ChbUsoFtp)
        Me.GroupBox2.Controls.Add(Me.LblUsuario)
        Me.GroupBox2.Controls.Add(Me.TxtUsuario)
        Me.GroupBox2.Controls.Add(Me.TxtContraseña)
        Me.GroupBox2.Controls.Add(Me.LblContraseña)
        Me.GroupBox2.Controls.Add(Me.LblUrl)
        Me.GroupBox2.Controls.Add(Me.TxtUrl)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(696, 217)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Configuración de Envio FTP"
        '
        'CmbBuro
        '
        Me.CmbBuro.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbBuro.FormattingEnabled = True
        Me.CmbBuro.Items.AddRange(New Object() {"MasterEdi", "Paebsa"})
        Me.CmbBuro.Location = New System.Drawing.Point(126, 153)
        Me.CmbBuro.Name = "CmbBuro"
        Me.CmbBuro.Size = New System.Drawing.Size(183, 21)
        Me.CmbBuro.TabIndex = 16
        '
        'LblBuro
        '
        Me.LblBuro.AutoSize = True
        Me.LblBuro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBuro.ForeColor = System.Drawing.Color.SteelBlue
        Me.LblBuro.Location = New System.Drawing.Point(9, 156)
        Me.LblBuro.Name = "LblBuro"
        Me.LblBuro.Size = New System.Drawing.Size(111, 13)
        Me.LblBuro.TabIndex = 15
        Me.LblBuro.Text = "Buró de Servicios:"
        '
        'CmbAddenda
        '
        Me.CmbAddenda.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbAddenda.FormattingEnabled = True
        Me.CmbAddenda.Location = New System.Drawing.Point(365, 127)
        Me.CmbAddenda.Name = "CmbAddenda"
        Me.CmbAddenda.Size = New System.Drawing.Size(195, 21)
        Me.CmbAddenda.TabIndex = 14
        '
        'LblAddenda
        '
        Me.LblAddenda.AutoSize = True
        Me.LblAddenda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAddenda.ForeColor = System.Drawing.Color.SteelBlue
        Me.LblAddenda.Location = New System.Drawing.Point(298, 130)
        Me.LblAddenda.Name = "LblAddenda"
        Me.LblAddenda.Size = New System.Drawing.Size(61, 13)
        Me.LblAddenda.TabIndex = 13
        Me.LblAddenda.Text = "Addenda:"
        '
        'btnAgregar
        '
        Me.btnAgregar.BackColor = System.Drawing.SystemColors.Control
        Me.btnAgregar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAgregar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAgregar.Image = CType(resources.GetObject("btnAgregar.Image"), System.Drawing.Image)
        Me.btnAgregar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAgregar.Location = New System.Drawing.Point(596, 178)
        Me.btnAgregar.Name = "btnAgregar"
        Me.btnAgregar.Size = New System.Drawing.Size(91, 33)
        Me.btnAgregar.TabIndex = 2
        Me.btnAgregar.Text = "Agregar"
        Me.btnAgregar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAgregar.UseVisualStyleBackColor = False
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
        'ChbUsoFtp
        '
        Me.ChbUsoFtp.AutoSize = True
        Me.ChbUsoFtp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChbUsoFtp.ForeColor = System.Drawing.Color.SteelBlue
        Me.ChbUsoFtp.Location = New System.Drawing.Point(12, 31)
        Me.ChbUsoFtp.Name = "ChbUsoFtp"
        Me.ChbUsoFtp.Size = New System.Drawing.Size(204, 17)
        Me.ChbUsoFtp.TabIndex = 0
        Me.ChbUsoFtp.Text = "Uso de Serv. Buró y entrega por FTP."
        Me.ChbUsoFtp.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 38)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(702, 226)
        Me.Panel1.TabIndex = 1
        '
        'frmEnvioFTP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(702, 489)
        Me.Controls.Add(Me.dgvRegistro)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEnvioFTP"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bralador  ::  Envio FTP"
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
    Friend WithEvents TxtUsuario As System.Windows.Forms.TextBox
    Friend WithEvents LblUsuario As System.Windows.Forms.Label
    Friend WithEvents TxtContraseña As System.Windows.Forms.TextBox
    Friend WithEvents LblContraseña As System.Windows.Forms.Label
    Friend WithEvents LblUrl As System.Windows.Forms.Label
    Friend WithEvents TxtUrl As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ChbUsoFtp As System.Windows.Forms.CheckBox
    Friend WithEvents btnAgregar As System.Windows.Forms.Button
    Friend WithEvents CmbRfc As System.Windows.Forms.ComboBox
    Friend WithEvents LblRfc As System.Windows.Forms.Label
    Friend WithEvents LblId As System.Windows.Forms.Label
    Friend WithEvents TxtId As System.Windows.Forms.TextBox
    Friend WithEvents CmbAddenda As System.Windows.Forms.ComboBox
    Friend WithEvents LblAddenda As System.Windows.Forms.Label
    Friend WithEvents CmbBuro As System.Windows.Forms.ComboBox
    Friend WithEvents LblBuro As System.Windows.Forms.Label
    Friend WithEvents IdFTP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RfcCont As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Usuario As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Contrasena As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Url As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UsoME As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Addenda As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Buro As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
