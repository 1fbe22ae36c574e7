<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class eligeSerie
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(eligeSerie))
        Me.txtCert = New System.Windows.Forms.TextBox
        Me.txtKey = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lblSerie = New System.Windows.Forms.Label
        Me.txtSerie = New System.Windows.Forms.TextBox
        Me.txtCantidad = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtFolioFinal = New System.Windows.Forms.TextBox
        Me.lblFolioFinal = New System.Windows.Forms.Label
        Me.txtFolioInicial = New System.Windows.Forms.TextBox
        Me.lblFolioInicial = New System.Windows.Forms.Label
        Me.txtNoAprobacion = New System.Windows.Forms.TextBox
        Me.lblNoAprobacion = New System.Windows.Forms.Label
        Me.txtAnioAprobacion = New System.Windows.Forms.TextBox
        Me.lblAnioAprobacion = New System.Windows.Forms.Label
        Me.lblCert = New System.Windows.Forms.Label
        Me.lblKey = New System.Windows.Forms.Label
        Me.txtPwd = New System.Windows.Forms.TextBox
        Me.lblPwd = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnCer = New System.Windows.Forms.Button
        Me.btnKey = New System.Windows.Forms.Button
        Me.cmbRfc = New System.Windows.Forms.ComboBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblSucursal = New System.Windows.Forms.Label
        Me.txtSucursal = New System.Windows.Forms.TextBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnCancelar = New System.Windows.Forms.Button
        Me.btnGuardar = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtCert
        '
        Me.txtCert.Enabled = False
        Me.txtCert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCert.Location = New System.Drawing.Point(107, 25)
        Me.txtCert.Name = "txtCert"
        Me.txtCert.Size = New System.Drawing.Size(240, 20)
        Me.txtCert.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.txtCert, "Corresponde a su archivo .CER expedido por el SAT")
        '
        'txtKey
        '
        Me.txtKey.Enabled = False
        Me.txtKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtKey.Location = New System.Drawing.Point(105, 51)
        Me.txtKey.Name = "txtKey"
        Me.txtKey.Size = New System.Drawing.Size(241, 20)
        Me.txtKey.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.txtKey, "Corresponde a su archivo .KEY expedido por el SAT")
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.SteelBlue
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(491, 91)
        Me.Panel1.TabIndex = 4
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.White
        Me.Label11.Location = New System.Drawing.Point(200, 38)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(263, 44)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Recuerda que para registrar una nueva serie, esta debe ser diferente a las que se" & _
            " tienen registrada."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(195, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(162, 25)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "CFDi Premium"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.confConnBralador.My.Resources.Resources.BRALADOR_LogoContraste__Custom_
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(184, 79)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lblSerie
        '
        Me.lblSerie.AutoSize = True
        Me.lblSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerie.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSerie.Location = New System.Drawing.Point(31, 16)
        Me.lblSerie.Name = "lblSerie"
        Me.lblSerie.Size = New System.Drawing.Size(36, 13)
        Me.lblSerie.TabIndex = 5
        Me.lblSerie.Text = "Serie"
        '
        'txtSerie
        '
        Me.txtSerie.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSerie.Location = New System.Drawing.Point(108, 8)
        Me.txtSerie.MaxLength = 25
        Me.txtSerie.Name = "txtSerie"
        Me.txtSerie.ShortcutsEnabled = False
        Me.txtSerie.Size = New System.Drawing.Size(129, 20)
        Me.txtSerie.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.txtSerie, "Escriba una serie alfabetica de 1 a 25 caracteres")
        '
        'txtCantidad
        '
        Me.txtCantidad.Enabled = False
        Me.txtCantidad.Location = New System.Drawing.Point(108, 86)
        Me.txtCantidad.MaxLength = 7
        Me.txtCantidad.Name = "txtCantidad"
        Me.txtCantidad.Size = New System.Drawing.Size(86, 20)
        Me.txtCantidad.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label4.Location = New System.Drawing.Point(31, 94)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Cantidad"
        '
        'txtFolioFinal
        '
        Me.txtFolioFinal.Location = New System.Drawing.Point(108, 60)
        Me.txtFolioFinal.MaxLength = 5
        Me.txtFolioFinal.Name = "txtFolioFinal"
        Me.txtFolioFinal.Size = New System.Drawing.Size(86, 20)
        Me.txtFolioFinal.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.txtFolioFinal, "Folio Final")
        '
        'lblFolioFinal
        '
        Me.lblFolioFinal.AutoSize = True
        Me.lblFolioFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFolioFinal.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblFolioFinal.Location = New System.Drawing.Point(31, 68)
        Me.lblFolioFinal.Name = "lblFolioFinal"
        Me.lblFolioFinal.Size = New System.Drawing.Size(65, 13)
        Me.lblFolioFinal.TabIndex = 11
        Me.lblFolioFinal.Text = "Folio Final"
        '
        'txtFolioInicial
        '
        Me.txtFolioInicial.Location = New System.Drawing.Point(108, 34)
        Me.txtFolioInicial.MaxLength = 5
        Me.txtFolioInicial.Name = "txtFolioInicial"
        Me.txtFolioInicial.Size = New System.Drawing.Size(86, 20)
        Me.txtFolioInicial.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.txtFolioInicial, "Folio Inicial de sus facturas")
        '
        'lblFolioInicial
        '
        Me.lblFolioInicial.AutoSize = True
        Me.lblFolioInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFolioInicial.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblFolioInicial.Location = New System.Drawing.Point(31, 42)
        Me.lblFolioInicial.Name = "lblFolioInicial"
        Me.lblFolioInicial.Size = New System.Drawing.Size(72, 13)
        Me.lblFolioInicial.TabIndex = 13
        Me.lblFolioInicial.Text = "Folio Inicial"
        '
        'txtNoAprobacion
        '
        Me.txtNoAprobacion.Location = New System.Drawing.Point(345, 8)
        Me.txtNoAprobacion.MaxLength = 9
        Me.txtNoAprobacion.Name = "txtNoAprobacion"
        Me.txtNoAprobacion.Size = New System.Drawing.Size(86, 20)
        Me.txtNoAprobacion.TabIndex = 4
        Me.txtNoAprobacion.Text = "0"
        Me.txtNoAprobacion.Visible = False
        '
        'lblNoAprobacion
        '
        Me.lblNoAprobacion.AutoSize = True
        Me.lblNoAprobacion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoAprobacion.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblNoAprobacion.Location = New System.Drawing.Point(244, 16)
        Me.lblNoAprobacion.Name = "lblNoAprobacion"
        Me.lblNoAprobacion.Size = New System.Drawing.Size(95, 13)
        Me.lblNoAprobacion.TabIndex = 15
        Me.lblNoAprobacion.Text = "No. Aprobación"
        Me.lblNoAprobacion.Visible = False
        '
        'txtAnioAprobacion
        '
        Me.txtAnioAprobacion.Location = New System.Drawing.Point(345, 34)
        Me.txtAnioAprobacion.MaxLength = 4
        Me.txtAnioAprobacion.Name = "txtAnioAprobacion"
        Me.txtAnioAprobacion.Size = New System.Drawing.Size(54, 20)
        Me.txtAnioAprobacion.TabIndex = 5
        Me.txtAnioAprobacion.Text = "0"
        Me.txtAnioAprobacion.Visible = False
        '
        'lblAnioAprobacion
        '
        Me.lblAnioAprobacion.AutoSize = True
        Me.lblAnioAprobacion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnioAprobacion.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblAnioAprobacion.Location = New System.Drawing.Point(244, 42)
        Me.lblAnioAprobacion.Name = "lblAnioAprobacion"
        Me.lblAnioAprobacion.Size = New System.Drawing.Size(97, 13)
        Me.lblAnioAprobacion.TabIndex = 17
        Me.lblAnioAprobacion.Text = "Año Aprobación"
        Me.lblAnioAprobacion.Visible = False
        '
        'lblCert
        '
        Me.lblCert.AutoSize = True
        Me.lblCert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCert.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblCert.Location = New System.Drawing.Point(25, 25)
        Me.lblCert.Name = "lblCert"
        Me.lblCert.Size = New System.Drawing.Size(68, 13)
        Me.lblCert.TabIndex = 19
        Me.lblCert.Text = "Certificado"
        Me.ToolTip1.SetToolTip(Me.lblCert, "Corresponde a su archivo .CER expedido por el SAT")
        '
        'lblKey
        '
        Me.lblKey.AutoSize = True
        Me.lblKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKey.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblKey.Location = New System.Drawing.Point(25, 54)
        Me.lblKey.Name = "lblKey"
        Me.lblKey.Size = New System.Drawing.Size(28, 13)
        Me.lblKey.TabIndex = 20
        Me.lblKey.Text = "Key"
        Me.ToolTip1.SetToolTip(Me.lblKey, "Corresponde a su archivo .KEY expedido por el SAT")
        '
        'txtPwd
        '
        Me.txtPwd.Location = New System.Drawing.Point(105, 78)
        Me.txtPwd.MaxLength = 25
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPwd.Size = New System.Drawing.Size(132, 20)
        Me.txtPwd.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.txtPwd, "Contraseña del archivo KEY")
        '
        'lblPwd
        '
        Me.lblPwd.AutoSize = True
        Me.lblPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPwd.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblPwd.Location = New System.Drawing.Point(18, 85)
        Me.lblPwd.Name = "lblPwd"
        Me.lblPwd.Size = New System.Drawing.Size(75, 13)
        Me.lblPwd.TabIndex = 21
        Me.lblPwd.Text = "Contraseña:"
        Me.ToolTip1.SetToolTip(Me.lblPwd, "Contraseña del archivo KEY")
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label8.Location = New System.Drawing.Point(32, 112)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(31, 13)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "RFC"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblCert)
        Me.GroupBox1.Controls.Add(Me.txtCert)
        Me.GroupBox1.Controls.Add(Me.txtKey)
        Me.GroupBox1.Controls.Add(Me.btnCer)
        Me.GroupBox1.Controls.Add(Me.btnKey)
        Me.GroupBox1.Controls.Add(Me.txtPwd)
        Me.GroupBox1.Controls.Add(Me.lblKey)
        Me.GroupBox1.Controls.Add(Me.lblPwd)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.GroupBox1.Location = New System.Drawing.Point(7, 282)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(456, 120)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Certificados"
        '
        'btnCer
        '
        Me.btnCer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCer.Image = CType(resources.GetObject("btnCer.Image"), System.Drawing.Image)
        Me.btnCer.Location = New System.Drawing.Point(353, 23)
        Me.btnCer.Name = "btnCer"
        Me.btnCer.Size = New System.Drawing.Size(29, 23)
        Me.btnCer.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.btnCer, "Corresponde a su archivo .CER expedido por el SAT")
        Me.btnCer.UseVisualStyleBackColor = True
        '
        'btnKey
        '
        Me.btnKey.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnKey.Image = CType(resources.GetObject("btnKey.Image"), System.Drawing.Image)
        Me.btnKey.Location = New System.Drawing.Point(353, 52)
        Me.btnKey.Name = "btnKey"
        Me.btnKey.Size = New System.Drawing.Size(29, 23)
        Me.btnKey.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.btnKey, "Corresponde a su archivo .KEY expedido por el SAT")
        Me.btnKey.UseVisualStyleBackColor = True
        '
        'cmbRfc
        '
        Me.cmbRfc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRfc.FormattingEnabled = True
        Me.cmbRfc.Location = New System.Drawing.Point(109, 104)
        Me.cmbRfc.Name = "cmbRfc"
        Me.cmbRfc.Size = New System.Drawing.Size(200, 21)
        Me.cmbRfc.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblSucursal)
        Me.GroupBox2.Controls.Add(Me.txtSucursal)
        Me.GroupBox2.Controls.Add(Me.lblSerie)
        Me.GroupBox2.Controls.Add(Me.txtSerie)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtCantidad)
        Me.GroupBox2.Controls.Add(Me.lblFolioFinal)
        Me.GroupBox2.Controls.Add(Me.txtFolioFinal)
        Me.GroupBox2.Controls.Add(Me.txtAnioAprobacion)
        Me.GroupBox2.Controls.Add(Me.lblFolioInicial)
        Me.GroupBox2.Controls.Add(Me.lblAnioAprobacion)
        Me.GroupBox2.Controls.Add(Me.txtFolioInicial)
        Me.GroupBox2.Controls.Add(Me.txtNoAprobacion)
        Me.GroupBox2.Controls.Add(Me.lblNoAprobacion)
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.GroupBox2.Location = New System.Drawing.Point(7, 131)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(456, 134)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Datos"
        '
        'lblSucursal
        '
        Me.lblSucursal.AutoSize = True
        Me.lblSucursal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSucursal.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSucursal.Location = New System.Drawing.Point(31, 118)
        Me.lblSucursal.Name = "lblSucursal"
        Me.lblSucursal.Size = New System.Drawing.Size(60, 13)
        Me.lblSucursal.TabIndex = 19
        Me.lblSucursal.Text = "Sucursal:"
        Me.ToolTip1.SetToolTip(Me.lblSucursal, "Clave de la Sucursal registrada en el FacturadorWeb")
        Me.lblSucursal.Visible = False
        '
        'txtSucursal
        '
        Me.txtSucursal.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSucursal.Location = New System.Drawing.Point(109, 111)
        Me.txtSucursal.MaxLength = 100
        Me.txtSucursal.Name = "txtSucursal"
        Me.txtSucursal.ShortcutsEnabled = False
        Me.txtSucursal.Size = New System.Drawing.Size(139, 20)
        Me.txtSucursal.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.txtSucursal, "Escriba la Clave de la sucursal a la que pertenece esta serie.")
        Me.txtSucursal.Visible = False
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        '
        'btnCancelar
        '
        Me.btnCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancelar.Image = Global.confConnBralador.My.Resources.Resources.cancel
        Me.btnCancelar.Location = New System.Drawing.Point(370, 408)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(92, 46)
        Me.btnCancelar.TabIndex = 4
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'btnGuardar
        '
        Me.btnGuardar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGuardar.Image = Global.confConnBralador.My.Resources.Resources.save
        Me.btnGuardar.Location = New System.Drawing.Point(278, 408)
        Me.btnGuardar.Name = "btnGuardar"
        Me.btnGuardar.Size = New System.Drawing.Size(87, 46)
        Me.btnGuardar.TabIndex = 3
        Me.btnGuardar.Text = "Guardar"
        Me.btnGuardar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnGuardar.UseVisualStyleBackColor = True
        '
        'eligeSerie
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(491, 463)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cmbRfc)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.btnGuardar)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "eligeSerie"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bralador :: Alta de Series"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtCert As System.Windows.Forms.TextBox
    Friend WithEvents txtKey As System.Windows.Forms.TextBox
    Friend WithEvents btnCer As System.Windows.Forms.Button
    Friend WithEvents btnKey As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblSerie As System.Windows.Forms.Label
    Friend WithEvents txtSerie As System.Windows.Forms.TextBox
    Friend WithEvents txtCantidad As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtFolioFinal As System.Windows.Forms.TextBox
    Friend WithEvents lblFolioFinal As System.Windows.Forms.Label
    Friend WithEvents txtFolioInicial As System.Windows.Forms.TextBox
    Friend WithEvents lblFolioInicial As System.Windows.Forms.Label
    Friend WithEvents txtNoAprobacion As System.Windows.Forms.TextBox
    Friend WithEvents lblNoAprobacion As System.Windows.Forms.Label
    Friend WithEvents txtAnioAprobacion As System.Windows.Forms.TextBox
    Friend WithEvents lblAnioAprobacion As System.Windows.Forms.Label
    Friend WithEvents lblCert As System.Windows.Forms.Label
    Friend WithEvents lblKey As System.Windows.Forms.Label
    Friend WithEvents txtPwd As System.Windows.Forms.TextBox
    Friend WithEvents lblPwd As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnGuardar As System.Windows.Forms.Button
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbRfc As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblSucursal As System.Windows.Forms.Label
    Friend WithEvents txtSucursal As System.Windows.Forms.TextBox
End Class
