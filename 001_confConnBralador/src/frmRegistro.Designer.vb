<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegistro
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegistro))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtUrl = New System.Windows.Forms.TextBox()
        Me.txtContrasena = New System.Windows.Forms.TextBox()
        Me.txtRfc = New System.Windows.Forms.TextBox()
        Me.chkSerie = New System.Windows.Forms.CheckBox()
        Me.btnAgregar = New System.Windows.Forms.Button()
        Me.dgvRegistro = New System.Windows.Forms.DataGridView()
        Me.ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Rfc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Contrasena = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.URL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.check = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Mail = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MailPassword = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SMTP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Puerto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SSL = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Regimen = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Propina = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.RutaFacturador = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtId = New System.Windows.Forms.TextBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnLimpia = New System.Windows.Forms.ToolStripButton()
        Me.txtMail = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtMailContrasena = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtSMTP = New System.Windows.Forms.TextBox()
        Me.txtPuerto = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.chkSSL = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ChbCrearRyMCom = New System.Windows.Forms.CheckBox()
        Me.ChbResguardo = New System.Windows.Forms.CheckBox()
        Me.TxtRpt = New System.Windows.Forms.TextBox()
        Me.ChbRpt = New System.Windows.Forms.CheckBox()
        Me.LblRpt = New System.Windows.Forms.Label()
        Me.btnRpt = New System.Windows.Forms.Button()
        Me.ChbProcesaUTF8 = New System.Windows.Forms.CheckBox()
        Me.ChbImpresionAuto = New System.Windows.Forms.CheckBox()
        Me.ChbARegimen = New System.Windows.Forms.CheckBox()
        Me.LblARegimen = New System.Windows.Forms.Label()
        Me.TxtGuardaRegimen = New System.Windows.Forms.Button()
        Me.TxtARegimen = New System.Windows.Forms.TextBox()
        Me.btnModificaRutaFacWeb = New System.Windows.Forms.Button()
        Me.lblRutaFac = New System.Windows.Forms.Label()
        Me.txtRutaFacWeb = New System.Windows.Forms.TextBox()
        Me.chbPropina = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmbRegimen = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ChbCopiaMail = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.LblTelefono = New System.Windows.Forms.Label()
        Me.TxtTelefono = New System.Windows.Forms.TextBox()
        Me.BtnActualizar = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.lblMailsNotifCanc = New System.Windows.Forms.Label()
        Me.txtMailsNotifCanc = New System.Windows.Forms.TextBox()
        CType(Me.dgvRegistro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label1.Location = New System.Drawing.Point(6, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "RFC:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label2.Location = New System.Drawing.Point(302, 141)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "URL:"
        Me.Label2.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label3.Location = New System.Drawing.Point(6, 47)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(105, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Contraseña Web:"
        '
        'txtUrl
        '
        Me.txtUrl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUrl.Location = New System.Drawing.Point(344, 326)
        Me.txtUrl.MaxLength = 254
        Me.txtUrl.Name = "txtUrl"
        Me.txtUrl.Size = New System.Drawing.Size(184, 20)
        Me.txtUrl.TabIndex = 2
        Me.txtUrl.Visible = False
        '
        'txtContrasena
        '
        Me.txtContrasena.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtContrasena.Location = New System.Drawing.Point(117, 45)
        Me.txtContrasena.MaxLength = 25
        Me.txtContrasena.Name = "txtContrasena"
        Me.txtContrasena.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtContrasena.Size = New System.Drawing.Size(111, 20)
        Me.txtContrasena.TabIndex = 1
        '
        'txtRfc
        '
        Me.txtRfc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRfc.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRfc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtRfc.Location = New System.Drawing.Point(117, 19)
        Me.txtRfc.MaxLength = 14
        Me.txtRfc.Name = "txtRfc"
        Me.txtRfc.Size = New System.Drawing.Size(111, 20)
        Me.txtRfc.TabIndex = 0
        '
        'chkSerie
        '
        Me.chkSerie.AutoSize = True
        Me.chkSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSerie.ForeColor = System.Drawing.Color.SteelBlue
        Me.chkSerie.Location = New System.Drawing.Point(237, 233)
        Me.chkSerie.Name = "chkSerie"
        Me.chkSerie.Size = New System.Drawing.Size(138, 17)
        Me.chkSerie.TabIndex = 3
        Me.chkSerie.Text = "Bralador Controla Los Folios"
        Me.chkSerie.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSerie.UseVisualStyleBackColor = True
        '
        'btnAgregar
        '
        Me.btnAgregar.BackColor = System.Drawing.SystemColors.Control
        Me.btnAgregar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAgregar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAgregar.Image = CType(resources.GetObject("btnAgregar.Image"), System.Drawing.Image)
        Me.btnAgregar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAgregar.Location = New System.Drawing.Point(516, 292)
        Me.btnAgregar.Name = "btnAgregar"
        Me.btnAgregar.Size = New System.Drawing.Size(91, 33)
        Me.btnAgregar.TabIndex = 4
        Me.btnAgregar.Text = "Agregar"
        Me.btnAgregar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAgregar.UseVisualStyleBackColor = False
        '
        'dgvRegistro
        '
        Me.dgvRegistro.AllowUserToAddRows = False
        Me.dgvRegistro.AllowUserToDeleteRows = False
        Me.dgvRegistro.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRegistro.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ID, Me.Rfc, Me.Contrasena, Me.URL, Me.check, Me.Mail, Me.MailPassword, Me.SMTP, Me.Puerto, Me.SSL, Me.Regimen, Me.Propina, Me.RutaFacturador})
        Me.dgvRegistro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvRegistro.Location = New System.Drawing.Point(0, 407)
        Me.dgvRegistro.Name = "dgvRegistro"
        Me.dgvRegistro.ReadOnly = True
        Me.dgvRegistro.Size = New System.Drawing.Size(702, 155)
        Me.dgvRegistro.TabIndex = 1
        '
        'ID
        '
        Me.ID.DataPropertyName = "IdRfc"
        Me.ID.HeaderText = "ID"
        Me.ID.Name = "ID"
        Me.ID.ReadOnly = True
        Me.ID.Width = 50
        '
        'Rfc
        '
        Me.Rfc.DataPropertyName = "Rfc"
        Me.Rfc.HeaderText = "RFC"
        Me.Rfc.Name = "Rfc"
        Me.Rfc.ReadOnly = True
        '
        'Contrasena
        '
        Me.Contrasena.DataPropertyName = "Contrasena"
        Me.Contrasena.HeaderText = "Contraseña"
        Me.Contrasena.Name = "Contrasena"
        Me.Contrasena.ReadOnly = True
        Me.Contrasena.Visible = False
        '
        'URL
        '
        Me.URL.DataPropertyName = "URL"
        Me.URL.HeaderText = "URL"
        Me.URL.Name = "URL"
        Me.URL.ReadOnly = True
        Me.URL.Visible = False
        '
        'check
        '
        Me.check.DataPropertyName = "Series"
        Me.check.HeaderText = "Bralador Controla Folios"
        Me.check.Name = "check"
        Me.check.ReadOnly = True
        Me.check.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.check.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Mail
        '
        Me.Mail.DataPropertyName = "Mail"
        Me.Mail.HeaderText = "Correo"
        Me.Mail.Name = "Mail"
        Me.Mail.ReadOnly = True
        '
        'MailPassword
        '
        Me.MailPassword.DataPropertyName = "MailPassword"
        Me.MailPassword.HeaderText = "Pass"
        Me.MailPassword.Name = "MailPassword"
        Me.MailPassword.ReadOnly = True
        Me.MailPassword.Visible = False
        '
        'SMTP
        '
        Me.SMTP.DataPropertyName = "SMTP"
        Me.SMTP.HeaderText = "SMTP"
        Me.SMTP.Name = "SMTP"
        Me.SMTP.ReadOnly = True
        '
        'Puerto
        '
        Me.Puerto.DataPropertyName = "Puerto"
        Me.Puerto.HeaderText = "Puerto"
        Me.Puerto.Name = "Puerto"
        Me.Puerto.ReadOnly = True
        '
        'SSL
        '
        Me.SSL.DataPropertyName = "SSL"
        Me.SSL.HeaderText = "SSL"
        Me.SSL.Name = "SSL"
        Me.SSL.ReadOnly = True
        '
        'Regimen
        '
        Me.Regimen.DataPropertyName = "Regimen"
        Me.Regimen.HeaderText = "Regimen"
        Me.Regimen.Name = "Regimen"
        Me.Regimen.ReadOnly = True
        Me.Regimen.Visible = False
        '
        'Propina
        '
        Me.Propina.DataPropertyName = "Propina"
        Me.Propina.HeaderText = "Propina"
        Me.Propina.Name = "Propina"
        Me.Propina.ReadOnly = True
        Me.Propina.Visible = False
        '
        'RutaFacturador
        '
        Me.RutaFacturador.DataPropertyName = "RutaFacturador"
        Me.RutaFacturador.HeaderText = "Self Service"
        Me.RutaFacturador.Name = "RutaFacturador"
        Me.RutaFacturador.ReadOnly = True
        Me.RutaFacturador.Width = 150
        '
        'txtId
        '
        Me.txtId.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtId.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtId.Location = New System.Drawing.Point(252, 19)
        Me.txtId.MaxLength = 14
        Me.txtId.Name = "txtId"
        Me.txtId.ReadOnly = True
        Me.txtId.Size = New System.Drawing.Size(37, 20)
        Me.txtId.TabIndex = 12
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnLimpia})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(702, 38)
        Me.ToolStrip1.TabIndex = 13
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
        'txtMail
        '
        Me.txtMail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMail.Location = New System.Drawing.Point(83, 14)
        Me.txtMail.MaxLength = 100
        Me.txtMail.Name = "txtMail"
        Me.txtMail.Size = New System.Drawing.Size(185, 20)
        Me.txtMail.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label4.Location = New System.Drawing.Point(9, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "E-Mail:"
        '
        'txtMailContrasena
        '
        Me.txtMailContrasena.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMailContrasena.Location = New System.Drawing.Point(83, 40)
        Me.txtMailContrasena.MaxLength = 50
        Me.txtMailContrasena.Name = "txtMailContrasena"
        Me.txtMailContrasena.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtMailContrasena.Size = New System.Drawing.Size(185, 20)
        Me.txtMailContrasena.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label5.Location = New System.Drawing.Point(9, 47)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 13)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Contraseña:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label6.Location = New System.Drawing.Point(9, 77)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(45, 13)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "SMTP:"
        '
        'txtSMTP
        '
        Me.txtSMTP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSMTP.Location = New System.Drawing.Point(83, 67)
        Me.txtSMTP.MaxLength = 60
        Me.txtSMTP.Name = "txtSMTP"
        Me.txtSMTP.Size = New System.Drawing.Size(185, 20)
        Me.txtSMTP.TabIndex = 2
        '
        'txtPuerto
        '
        Me.txtPuerto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPuerto.Location = New System.Drawing.Point(83, 93)
        Me.txtPuerto.MaxLength = 10
        Me.txtPuerto.Name = "txtPuerto"
        Me.txtPuerto.Size = New System.Drawing.Size(40, 20)
        Me.txtPuerto.TabIndex = 21
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label7.Location = New System.Drawing.Point(9, 103)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(48, 13)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "Puerto:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label8.Location = New System.Drawing.Point(129, 100)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(34, 13)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "SSL:"
        '
        'chkSSL
        '
        Me.chkSSL.AutoSize = True
        Me.chkSSL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSSL.ForeColor = System.Drawing.Color.SteelBlue
        Me.chkSSL.Location = New System.Drawing.Point(169, 99)
        Me.chkSSL.Name = "chkSSL"
        Me.chkSSL.Size = New System.Drawing.Size(97, 17)
        Me.chkSSL.TabIndex = 3
        Me.chkSSL.Text = "Seguridad SSL"
        Me.chkSSL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSSL.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Red
        Me.Label9.Location = New System.Drawing.Point(234, 21)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(12, 13)
        Me.Label9.TabIndex = 24
        Me.Label9.Text = "*"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Red
        Me.Label10.Location = New System.Drawing.Point(234, 47)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(12, 13)
        Me.Label10.TabIndex = 25
        Me.Label10.Text = "*"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Red
        Me.Label11.Location = New System.Drawing.Point(440, 75)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(11, 13)
        Me.Label11.TabIndex = 26
        Me.Label11.Text = "*"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ChbCrearRyMCom)
        Me.GroupBox1.Controls.Add(Me.ChbResguardo)
        Me.GroupBox1.Controls.Add(Me.TxtRpt)
        Me.GroupBox1.Controls.Add(Me.ChbRpt)
        Me.GroupBox1.Controls.Add(Me.LblRpt)
        Me.GroupBox1.Controls.Add(Me.btnRpt)
        Me.GroupBox1.Controls.Add(Me.ChbProcesaUTF8)
        Me.GroupBox1.Controls.Add(Me.ChbImpresionAuto)
        Me.GroupBox1.Controls.Add(Me.ChbARegimen)
        Me.GroupBox1.Controls.Add(Me.LblARegimen)
        Me.GroupBox1.Controls.Add(Me.TxtGuardaRegimen)
        Me.GroupBox1.Controls.Add(Me.TxtARegimen)
        Me.GroupBox1.Controls.Add(Me.btnModificaRutaFacWeb)
        Me.GroupBox1.Controls.Add(Me.lblRutaFac)
        Me.GroupBox1.Controls.Add(Me.txtRutaFacWeb)
        Me.GroupBox1.Controls.Add(Me.chbPropina)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.cmbRegimen)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.txtContrasena)
        Me.GroupBox1.Controls.Add(Me.txtRfc)
        Me.GroupBox1.Controls.Add(Me.chkSerie)
        Me.GroupBox1.Controls.Add(Me.txtId)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.GroupBox1.Location = New System.Drawing.Point(12, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(392, 360)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Cuenta de Acceso al Portal"
        '
        'ChbCrearRyMCom
        '
        Me.ChbCrearRyMCom.AutoSize = True
        Me.ChbCrearRyMCom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChbCrearRyMCom.ForeColor = System.Drawing.Color.SteelBlue
        Me.ChbCrearRyMCom.Location = New System.Drawing.Point(6, 137)
        Me.ChbCrearRyMCom.Name = "ChbCrearRyMCom"
        Me.ChbCrearRyMCom.Size = New System.Drawing.Size(207, 30)
        Me.ChbCrearRyMCom.TabIndex = 48
        Me.ChbCrearRyMCom.Text = "Se crea txt de respuesta y se mueven " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "comprobantes?"
        Me.ChbCrearRyMCom.UseVisualStyleBackColor = True
        '
        'ChbResguardo
        '
        Me.ChbResguardo.AutoSize = True
        Me.ChbResguardo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChbResguardo.ForeColor = System.Drawing.Color.SteelBlue
        Me.ChbResguardo.Location = New System.Drawing.Point(252, 137)
        Me.ChbResguardo.Name = "ChbResguardo"
        Me.ChbResguardo.Size = New System.Drawing.Size(123, 17)
        Me.ChbResguardo.TabIndex = 47
        Me.ChbResguardo.Text = "Resguardo de PDF?"
        Me.ChbResguardo.UseVisualStyleBackColor = True
        '
        'TxtRpt
        '
        Me.TxtRpt.Enabled = False
        Me.TxtRpt.Location = New System.Drawing.Point(6, 292)
        Me.TxtRpt.Name = "TxtRpt"
        Me.TxtRpt.Size = New System.Drawing.Size(319, 20)
        Me.TxtRpt.TabIndex = 45
        '
        'ChbRpt
        '
        Me.ChbRpt.AutoSize = True
        Me.ChbRpt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChbRpt.ForeColor = System.Drawing.Color.SteelBlue
        Me.ChbRpt.Location = New System.Drawing.Point(6, 256)
        Me.ChbRpt.Name = "ChbRpt"
        Me.ChbRpt.Size = New System.Drawing.Size(272, 17)
        Me.ChbRpt.TabIndex = 44
        Me.ChbRpt.Text = "Desea Seleccionar Reporte Personalizado?"
        Me.ChbRpt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.ChbRpt, "En caso de realizar comprobantes con propina seleccione esta opción")
        Me.ChbRpt.UseVisualStyleBackColor = True
        '
        'LblRpt
        '
        Me.LblRpt.AutoSize = True
        Me.LblRpt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRpt.ForeColor = System.Drawing.Color.SteelBlue
        Me.LblRpt.Location = New System.Drawing.Point(6, 276)
        Me.LblRpt.Name = "LblRpt"
        Me.LblRpt.Size = New System.Drawing.Size(48, 13)
        Me.LblRpt.TabIndex = 43
        Me.LblRpt.Text = "Reporte:"
        '
        'btnRpt
        '
        Me.btnRpt.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnRpt.Image = My.Resources.Resources.openFile
        Me.btnRpt.Location = New System.Drawing.Point(331, 288)
        Me.btnRpt.Name = "btnRpt"
        Me.btnRpt.Size = New System.Drawing.Size(40, 27)
        Me.btnRpt.TabIndex = 42
        Me.ToolTip1.SetToolTip(Me.btnRpt, "Ruta donde inicia el proceso de facturación (Ahí deben depositarse los archivos ." &
        "TXT)")
        Me.btnRpt.UseVisualStyleBackColor = True
        '
        'ChbProcesaUTF8
        '
        Me.ChbProcesaUTF8.AutoSize = True
        Me.ChbProcesaUTF8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChbProcesaUTF8.ForeColor = System.Drawing.Color.SteelBlue
        Me.ChbProcesaUTF8.Location = New System.Drawing.Point(251, 114)
        Me.ChbProcesaUTF8.Name = "ChbProcesaUTF8"
        Me.ChbProcesaUTF8.Size = New System.Drawing.Size(135, 17)
        Me.ChbProcesaUTF8.TabIndex = 37
        Me.ChbProcesaUTF8.Text = "Procesa Layouts UTF8"
        Me.ChbProcesaUTF8.UseVisualStyleBackColor = True
        '
        'ChbImpresionAuto
        '
        Me.ChbImpresionAuto.AutoSize = True
        Me.ChbImpresionAuto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChbImpresionAuto.ForeColor = System.Drawing.Color.SteelBlue
        Me.ChbImpresionAuto.Location = New System.Drawing.Point(6, 114)
        Me.ChbImpresionAuto.Name = "ChbImpresionAuto"
        Me.ChbImpresionAuto.Size = New System.Drawing.Size(213, 17)
        Me.ChbImpresionAuto.TabIndex = 36
        Me.ChbImpresionAuto.Text = "Impresion Automatica de Comprobantes"
        Me.ChbImpresionAuto.UseVisualStyleBackColor = True
        '
        'ChbARegimen
        '
        Me.ChbARegimen.AutoSize = True
        Me.ChbARegimen.ForeColor = System.Drawing.Color.SteelBlue
        Me.ChbARegimen.Location = New System.Drawing.Point(6, 171)
        Me.ChbARegimen.Name = "ChbARegimen"
        Me.ChbARegimen.Size = New System.Drawing.Size(217, 17)
        Me.ChbARegimen.TabIndex = 35
        Me.ChbARegimen.Text = "Agregar un Regimen Fiscal nuevo"
        Me.ChbARegimen.UseVisualStyleBackColor = True
        '
        'LblARegimen
        '
        Me.LblARegimen.AutoSize = True
        Me.LblARegimen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblARegimen.ForeColor = System.Drawing.Color.SteelBlue
        Me.LblARegimen.Location = New System.Drawing.Point(6, 191)
        Me.LblARegimen.Name = "LblARegimen"
        Me.LblARegimen.Size = New System.Drawing.Size(97, 13)
        Me.LblARegimen.TabIndex = 34
        Me.LblARegimen.Text = "Régimen Fiscal:"
        Me.ToolTip1.SetToolTip(Me.LblARegimen, "Ingrese un nuevo régimen fiscal")
        '
        'TxtGuardaRegimen
        '
        Me.TxtGuardaRegimen.BackColor = System.Drawing.SystemColors.Control
        Me.TxtGuardaRegimen.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.TxtGuardaRegimen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtGuardaRegimen.Image = My.Resources.Resources.save
        Me.TxtGuardaRegimen.Location = New System.Drawing.Point(293, 191)
        Me.TxtGuardaRegimen.Name = "TxtGuardaRegimen"
        Me.TxtGuardaRegimen.Size = New System.Drawing.Size(42, 36)
        Me.TxtGuardaRegimen.TabIndex = 33
        Me.TxtGuardaRegimen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.TxtGuardaRegimen, "Guarda el régimen fiscal ")
        Me.TxtGuardaRegimen.UseVisualStyleBackColor = False
        '
        'TxtARegimen
        '
        Me.TxtARegimen.Location = New System.Drawing.Point(6, 207)
        Me.TxtARegimen.Name = "TxtARegimen"
        Me.TxtARegimen.Size = New System.Drawing.Size(280, 20)
        Me.TxtARegimen.TabIndex = 32
        Me.ToolTip1.SetToolTip(Me.TxtARegimen, "Ingrese un nuevo régimen fiscal")
        '
        'btnModificaRutaFacWeb
        '
        Me.btnModificaRutaFacWeb.BackColor = System.Drawing.SystemColors.Control
        Me.btnModificaRutaFacWeb.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnModificaRutaFacWeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModificaRutaFacWeb.Image = My.Resources.Resources.save
        Me.btnModificaRutaFacWeb.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnModificaRutaFacWeb.Location = New System.Drawing.Point(293, 321)
        Me.btnModificaRutaFacWeb.Name = "btnModificaRutaFacWeb"
        Me.btnModificaRutaFacWeb.Size = New System.Drawing.Size(80, 33)
        Me.btnModificaRutaFacWeb.TabIndex = 27
        Me.btnModificaRutaFacWeb.Text = "Modificar"
        Me.btnModificaRutaFacWeb.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnModificaRutaFacWeb.UseVisualStyleBackColor = False
        Me.btnModificaRutaFacWeb.Visible = False
        '
        'lblRutaFac
        '
        Me.lblRutaFac.AutoSize = True
        Me.lblRutaFac.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRutaFac.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblRutaFac.Location = New System.Drawing.Point(6, 318)
        Me.lblRutaFac.Name = "lblRutaFac"
        Me.lblRutaFac.Size = New System.Drawing.Size(103, 13)
        Me.lblRutaFac.TabIndex = 31
        Me.lblRutaFac.Text = "Ruta Facturador:"
        Me.ToolTip1.SetToolTip(Me.lblRutaFac, ("Ingrese la dirección Web del Facturador por ejemplo:  " &
        "Http://facturador.example/Empresa/FacturadorService/Service.svc?wsdl"))
        Me.lblRutaFac.Visible = False
        '
        'txtRutaFacWeb
        '
        Me.txtRutaFacWeb.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRutaFacWeb.Location = New System.Drawing.Point(6, 334)
        Me.txtRutaFacWeb.MaxLength = 255
        Me.txtRutaFacWeb.Name = "txtRutaFacWeb"
        Me.txtRutaFacWeb.Size = New System.Drawing.Size(280, 20)
        Me.txtRutaFacWeb.TabIndex = 30
        Me.ToolTip1.SetToolTip(Me.txtRutaFacWeb, ("Ingrese la dirección Web del Facturador por ejemplo:  " &
        "Http://facturador.example/Empresa/FacturadorService/Service.svc?wsdl"))
        Me.txtRutaFacWeb.Visible = False
        '
        'chbPropina
        '
        Me.chbPropina.AutoSize = True
        Me.chbPropina.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chbPropina.ForeColor = System.Drawing.Color.SteelBlue
        Me.chbPropina.Location = New System.Drawing.Point(6, 233)
        Me.chbPropina.Name = "chbPropina"
        Me.chbPropina.Size = New System.Drawing.Size(100, 17)
        Me.chbPropina.TabIndex = 29
        Me.chbPropina.Text = "Imprimir Propina"
        Me.chbPropina.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.chbPropina, "En caso de realizar comprobantes con propina seleccione esta opción")
        Me.chbPropina.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.Red
        Me.Label13.Location = New System.Drawing.Point(378, 90)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(12, 13)
        Me.Label13.TabIndex = 28
        Me.Label13.Text = "*"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label12.Location = New System.Drawing.Point(6, 72)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(60, 13)
        Me.Label12.TabIndex = 27
        Me.Label12.Text = "Régimen:"
        '
        'cmbRegimen
        '
        Me.cmbRegimen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRegimen.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbRegimen.FormattingEnabled = True
        Me.cmbRegimen.ItemHeight = 12
        Me.cmbRegimen.Location = New System.Drawing.Point(6, 88)
        Me.cmbRegimen.Name = "cmbRegimen"
        Me.cmbRegimen.Size = New System.Drawing.Size(366, 20)
        Me.cmbRegimen.TabIndex = 26
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ChbCopiaMail)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtMail)
        Me.GroupBox2.Controls.Add(Me.txtMailContrasena)
        Me.GroupBox2.Controls.Add(Me.chkSSL)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtPuerto)
        Me.GroupBox2.Controls.Add(Me.txtSMTP)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.GroupBox2.Location = New System.Drawing.Point(410, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(289, 147)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Configuración de Correo Electrónico"
        '
        'ChbCopiaMail
        '
        Me.ChbCopiaMail.AutoSize = True
        Me.ChbCopiaMail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChbCopiaMail.ForeColor = System.Drawing.Color.SteelBlue
        Me.ChbCopiaMail.Location = New System.Drawing.Point(12, 124)
        Me.ChbCopiaMail.Name = "ChbCopiaMail"
        Me.ChbCopiaMail.Size = New System.Drawing.Size(185, 17)
        Me.ChbCopiaMail.TabIndex = 23
        Me.ChbCopiaMail.Text = "Agregar Envio de Copia de E-Mail"
        Me.ChbCopiaMail.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnAgregar)
        Me.Panel1.Controls.Add(Me.GroupBox4)
        Me.Panel1.Controls.Add(Me.GroupBox3)
        Me.Panel1.Controls.Add(Me.BtnActualizar)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.txtUrl)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 38)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(702, 369)
        Me.Panel1.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.LblTelefono)
        Me.GroupBox3.Controls.Add(Me.TxtTelefono)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.GroupBox3.Location = New System.Drawing.Point(410, 156)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(289, 43)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Configuración Número Telefonico"
        '
        'LblTelefono
        '
        Me.LblTelefono.AutoSize = True
        Me.LblTelefono.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTelefono.ForeColor = System.Drawing.Color.SteelBlue
        Me.LblTelefono.Location = New System.Drawing.Point(9, 16)
        Me.LblTelefono.Name = "LblTelefono"
        Me.LblTelefono.Size = New System.Drawing.Size(61, 13)
        Me.LblTelefono.TabIndex = 14
        Me.LblTelefono.Text = "Telefono:"
        '
        'TxtTelefono
        '
        Me.TxtTelefono.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtTelefono.Location = New System.Drawing.Point(83, 14)
        Me.TxtTelefono.MaxLength = 100
        Me.TxtTelefono.Name = "TxtTelefono"
        Me.TxtTelefono.Size = New System.Drawing.Size(185, 20)
        Me.TxtTelefono.TabIndex = 0
        '
        'BtnActualizar
        '
        Me.BtnActualizar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnActualizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnActualizar.Image = CType(resources.GetObject("BtnActualizar.Image"), System.Drawing.Image)
        Me.BtnActualizar.Location = New System.Drawing.Point(569, 307)
        Me.BtnActualizar.Name = "BtnActualizar"
        Me.BtnActualizar.Size = New System.Drawing.Size(130, 56)
        Me.BtnActualizar.TabIndex = 14
        Me.BtnActualizar.Text = "Actualizar Esquema"
        Me.BtnActualizar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtnActualizar.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lblMailsNotifCanc)
        Me.GroupBox4.Controls.Add(Me.txtMailsNotifCanc)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.GroupBox4.Location = New System.Drawing.Point(410, 205)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(289, 77)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Mails Notificaciones Cancelación"
        '
        'lblMailsNotifCanc
        '
        Me.lblMailsNotifCanc.AutoSize = True
        Me.lblMailsNotifCanc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMailsNotifCanc.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblMailsNotifCanc.Location = New System.Drawing.Point(9, 16)
        Me.lblMailsNotifCanc.Name = "lblMailsNotifCanc"
        Me.lblMailsNotifCanc.Size = New System.Drawing.Size(34, 13)
        Me.lblMailsNotifCanc.TabIndex = 14
        Me.lblMailsNotifCanc.Text = "Mail:"
        '
        'txtMailsNotifCanc
        '
        Me.txtMailsNotifCanc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMailsNotifCanc.Location = New System.Drawing.Point(43, 14)
        Me.txtMailsNotifCanc.MaxLength = 500
        Me.txtMailsNotifCanc.Multiline = True
        Me.txtMailsNotifCanc.Name = "txtMailsNotifCanc"
        Me.txtMailsNotifCanc.Size = New System.Drawing.Size(237, 57)
        Me.txtMailsNotifCanc.TabIndex = 0
        '
        'frmRegistro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(702, 562)
        Me.Controls.Add(Me.dgvRegistro)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmRegistro"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bralador  ::  Registro de RFC"
        CType(Me.dgvRegistro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtUrl As System.Windows.Forms.TextBox
    Friend WithEvents txtContrasena As System.Windows.Forms.TextBox
    Friend WithEvents txtRfc As System.Windows.Forms.TextBox
    Friend WithEvents chkSerie As System.Windows.Forms.CheckBox
    Friend WithEvents btnAgregar As System.Windows.Forms.Button
    Friend WithEvents dgvRegistro As System.Windows.Forms.DataGridView
    Friend WithEvents txtId As System.Windows.Forms.TextBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnLimpia As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtMail As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtMailContrasena As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtSMTP As System.Windows.Forms.TextBox
    Friend WithEvents txtPuerto As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkSSL As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmbRegimen As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents chbPropina As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblRutaFac As System.Windows.Forms.Label
    Friend WithEvents txtRutaFacWeb As System.Windows.Forms.TextBox
    Friend WithEvents btnModificaRutaFacWeb As System.Windows.Forms.Button
    Friend WithEvents TxtARegimen As System.Windows.Forms.TextBox
    Friend WithEvents TxtGuardaRegimen As System.Windows.Forms.Button
    Friend WithEvents LblARegimen As System.Windows.Forms.Label
    Friend WithEvents ChbARegimen As System.Windows.Forms.CheckBox
    Friend WithEvents ChbCopiaMail As System.Windows.Forms.CheckBox
    Friend WithEvents ChbImpresionAuto As System.Windows.Forms.CheckBox
    Friend WithEvents ChbProcesaUTF8 As System.Windows.Forms.CheckBox
    Friend WithEvents TxtRpt As System.Windows.Forms.TextBox
    Friend WithEvents ChbRpt As System.Windows.Forms.CheckBox
    Friend WithEvents LblRpt As System.Windows.Forms.Label
    Friend WithEvents btnRpt As System.Windows.Forms.Button
    Friend WithEvents ChbResguardo As System.Windows.Forms.CheckBox
    Friend WithEvents BtnActualizar As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents LblTelefono As System.Windows.Forms.Label
    Friend WithEvents TxtTelefono As System.Windows.Forms.TextBox
    Friend WithEvents ChbCrearRyMCom As System.Windows.Forms.CheckBox
    Friend WithEvents ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Rfc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Contrasena As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents URL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents check As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Mail As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MailPassword As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SMTP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Puerto As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SSL As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Regimen As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Propina As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents RutaFacturador As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents lblMailsNotifCanc As System.Windows.Forms.Label
    Friend WithEvents txtMailsNotifCanc As System.Windows.Forms.TextBox

End Class
