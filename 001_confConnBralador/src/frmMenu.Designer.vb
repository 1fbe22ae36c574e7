<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenu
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMenu))
        Me.lblLicencia = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BtnAddDiconsa = New System.Windows.Forms.Button
        Me.BtnAddSR = New System.Windows.Forms.Button
        Me.BtnEnvioFTP = New System.Windows.Forms.Button
        Me.BtnActivaAddenda = New System.Windows.Forms.Button
        Me.btnPFX = New System.Windows.Forms.Button
        Me.btnRegistraEmpresa = New System.Windows.Forms.Button
        Me.btnRegistroRfc = New System.Windows.Forms.Button
        Me.btnActivaSeries = New System.Windows.Forms.Button
        Me.btnImg = New System.Windows.Forms.Button
        Me.btnCnfgFold = New System.Windows.Forms.Button
        Me.llblAbout = New System.Windows.Forms.LinkLabel
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.btnEnvHeb = New System.Windows.Forms.Button
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblLicencia
        '
        Me.lblLicencia.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicencia.ForeColor = System.Drawing.Color.Red
        Me.lblLicencia.Location = New System.Drawing.Point(12, 418)
        Me.lblLicencia.Name = "lblLicencia"
        Me.lblLicencia.Size = New System.Drawing.Size(512, 10)
        Me.lblLicencia.TabIndex = 7
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        '
        'BtnAddDiconsa
        '
        Me.BtnAddDiconsa.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnAddDiconsa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnAddDiconsa.Image = My.Resources.Resources.diconsa3
        Me.BtnAddDiconsa.Location = New System.Drawing.Point(470, 182)
        Me.BtnAddDiconsa.Name = "BtnAddDiconsa"
        Me.BtnAddDiconsa.Size = New System.Drawing.Size(204, 48)
        Me.BtnAddDiconsa.TabIndex = 11
        Me.BtnAddDiconsa.Text = "Envio Addenda Diconsa"
        Me.BtnAddDiconsa.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.BtnAddDiconsa, "Configuración de envio para Addenda Diconsa")
        Me.BtnAddDiconsa.UseVisualStyleBackColor = True
        '
        'BtnAddSR
        '
        Me.BtnAddSR.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnAddSR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnAddSR.Image = My.Resources.Resources.Soriana
        Me.BtnAddSR.Location = New System.Drawing.Point(470, 128)
        Me.BtnAddSR.Name = "BtnAddSR"
        Me.BtnAddSR.Size = New System.Drawing.Size(204, 48)
        Me.BtnAddSR.TabIndex = 11
        Me.BtnAddSR.Text = "Envio Addenda Soriana Reverse"
        Me.BtnAddSR.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.BtnAddSR, "Configuración de envio para Addenda Soriana Reverse")
        Me.BtnAddSR.UseVisualStyleBackColor = True
        '
        'BtnEnvioFTP
        '
        Me.BtnEnvioFTP.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnEnvioFTP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnEnvioFTP.Image = My.Resources.Resources.FTP_icon1
        Me.BtnEnvioFTP.Location = New System.Drawing.Point(248, 290)
        Me.BtnEnvioFTP.Name = "BtnEnvioFTP"
        Me.BtnEnvioFTP.Size = New System.Drawing.Size(204, 48)
        Me.BtnEnvioFTP.TabIndex = 10
        Me.BtnEnvioFTP.Text = "Envio FTP"
        Me.BtnEnvioFTP.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.BtnEnvioFTP, "Configuración de envio Ftp para addendas BriroZo")
        Me.BtnEnvioFTP.UseVisualStyleBackColor = True
        '
        'BtnActivaAddenda
        '
        Me.BtnActivaAddenda.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnActivaAddenda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnActivaAddenda.Image = CType(resources.GetObject("BtnActivaAddenda.Image"), System.Drawing.Image)
        Me.BtnActivaAddenda.Location = New System.Drawing.Point(18, 290)
        Me.BtnActivaAddenda.Name = "BtnActivaAddenda"
        Me.BtnActivaAddenda.Size = New System.Drawing.Size(204, 48)
        Me.BtnActivaAddenda.TabIndex = 9
        Me.BtnActivaAddenda.Text = "Activa Addenda"
        Me.BtnActivaAddenda.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.BtnActivaAddenda, "Activación de Addendas ")
        Me.BtnActivaAddenda.UseVisualStyleBackColor = True
        '
        'btnPFX
        '
        Me.btnPFX.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnPFX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPFX.Image = My.Resources.Resources._1294183638_image_x_xpixmap
        Me.btnPFX.Location = New System.Drawing.Point(248, 236)
        Me.btnPFX.Name = "btnPFX"
        Me.btnPFX.Size = New System.Drawing.Size(204, 48)
        Me.btnPFX.TabIndex = 8
        Me.btnPFX.Text = "Generación de archivo PFX"
        Me.btnPFX.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnPFX, "Genere su archivo PFX para poder realizar cancelaciones en línea")
        Me.btnPFX.UseVisualStyleBackColor = True
        '
        'btnRegistraEmpresa
        '
        Me.btnRegistraEmpresa.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnRegistraEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRegistraEmpresa.Image = My.Resources.Resources.empresas
        Me.btnRegistraEmpresa.Location = New System.Drawing.Point(248, 182)
        Me.btnRegistraEmpresa.Name = "btnRegistraEmpresa"
        Me.btnRegistraEmpresa.Size = New System.Drawing.Size(204, 48)
        Me.btnRegistraEmpresa.TabIndex = 4
        Me.btnRegistraEmpresa.Text = "Registrar Empresas"
        Me.btnRegistraEmpresa.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnRegistraEmpresa, "Registre a nuevas empresas")
        Me.btnRegistraEmpresa.UseVisualStyleBackColor = True
        '
        'btnRegistroRfc
        '
        Me.btnRegistroRfc.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnRegistroRfc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRegistroRfc.Image = CType(resources.GetObject("btnRegistroRfc.Image"), System.Drawing.Image)
        Me.btnRegistroRfc.Location = New System.Drawing.Point(18, 182)
        Me.btnRegistroRfc.Name = "btnRegistroRfc"
        Me.btnRegistroRfc.Size = New System.Drawing.Size(204, 48)
        Me.btnRegistroRfc.TabIndex = 1
        Me.btnRegistroRfc.Text = "Registro de RFC"
        Me.btnRegistroRfc.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnRegistroRfc, "Registre su RFC para poder ocupar el servicio  BRALADOR Service")
        Me.btnRegistroRfc.UseVisualStyleBackColor = True
        '
        'btnActivaSeries
        '
        Me.btnActivaSeries.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnActivaSeries.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnActivaSeries.Image = CType(resources.GetObject("btnActivaSeries.Image"), System.Drawing.Image)
        Me.btnActivaSeries.Location = New System.Drawing.Point(248, 128)
        Me.btnActivaSeries.Name = "btnActivaSeries"
        Me.btnActivaSeries.Size = New System.Drawing.Size(204, 48)
        Me.btnActivaSeries.TabIndex = 3
        Me.btnActivaSeries.Text = "Activación de Series"
        Me.btnActivaSeries.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnActivaSeries, "Configuración de Series y Administracion de Certificados")
        Me.btnActivaSeries.UseVisualStyleBackColor = True
        '
        'btnImg
        '
        Me.btnImg.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnImg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImg.Image = My.Resources.Resources._1294183638_image_x_xpixmap
        Me.btnImg.Location = New System.Drawing.Point(18, 236)
        Me.btnImg.Name = "btnImg"
        Me.btnImg.Size = New System.Drawing.Size(204, 48)
        Me.btnImg.TabIndex = 2
        Me.btnImg.Text = "Configuración de Logos"
        Me.btnImg.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnImg, "Configure los logos que saldran en sus facturas")
        Me.btnImg.UseVisualStyleBackColor = True
        '
        'btnCnfgFold
        '
        Me.btnCnfgFold.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCnfgFold.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCnfgFold.Image = My.Resources.Resources.openFile
        Me.btnCnfgFold.Location = New System.Drawing.Point(18, 128)
        Me.btnCnfgFold.Name = "btnCnfgFold"
        Me.btnCnfgFold.Size = New System.Drawing.Size(204, 48)
        Me.btnCnfgFold.TabIndex = 0
        Me.btnCnfgFold.Text = "Configuración de Folders"
        Me.btnCnfgFold.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnCnfgFold, "Seleccione la ubicación donde se procesaran y guardarán sus facturas")
        Me.btnCnfgFold.UseVisualStyleBackColor = True
        '
        'llblAbout
        '
        Me.llblAbout.AutoSize = True
        Me.llblAbout.BackColor = System.Drawing.Color.Transparent
        Me.llblAbout.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llblAbout.Location = New System.Drawing.Point(589, 99)
        Me.llblAbout.Name = "llblAbout"
        Me.llblAbout.Size = New System.Drawing.Size(96, 17)
        Me.llblAbout.TabIndex = 13
        Me.llblAbout.TabStop = True
        Me.llblAbout.Text = "Acerca de..."
        '
        'PictureBox2
        '
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox2.Image = My.Resources.Resources.premiumFondo
        Me.PictureBox2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(685, 96)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 12
        Me.PictureBox2.TabStop = False
        '
        'btnEnvHeb
        '
        Me.btnEnvHeb.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnEnvHeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEnvHeb.Image = My.Resources.Resources._0
        Me.btnEnvHeb.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnEnvHeb.Location = New System.Drawing.Point(470, 236)
        Me.btnEnvHeb.Name = "btnEnvHeb"
        Me.btnEnvHeb.Size = New System.Drawing.Size(204, 48)
        Me.btnEnvHeb.TabIndex = 11
        Me.btnEnvHeb.Text = "Envio Addenda HEB"
        Me.btnEnvHeb.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnEnvHeb.UseVisualStyleBackColor = True
        '
        'frmMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(685, 350)
        Me.Controls.Add(Me.llblAbout)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.btnEnvHeb)
        Me.Controls.Add(Me.BtnAddDiconsa)
        Me.Controls.Add(Me.BtnAddSR)
        Me.Controls.Add(Me.BtnEnvioFTP)
        Me.Controls.Add(Me.BtnActivaAddenda)
        Me.Controls.Add(Me.btnPFX)
        Me.Controls.Add(Me.btnRegistraEmpresa)
        Me.Controls.Add(Me.lblLicencia)
        Me.Controls.Add(Me.btnRegistroRfc)
        Me.Controls.Add(Me.btnActivaSeries)
        Me.Controls.Add(Me.btnImg)
        Me.Controls.Add(Me.btnCnfgFold)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bralador  ::  Menú de Configuración"
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCnfgFold As System.Windows.Forms.Button
    Friend WithEvents btnImg As System.Windows.Forms.Button
    Friend WithEvents btnActivaSeries As System.Windows.Forms.Button
    Friend WithEvents btnRegistroRfc As System.Windows.Forms.Button
    Friend WithEvents lblLicencia As System.Windows.Forms.Label
    Friend WithEvents btnRegistraEmpresa As System.Windows.Forms.Button
    Friend WithEvents btnPFX As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents BtnActivaAddenda As System.Windows.Forms.Button
    Friend WithEvents BtnEnvioFTP As System.Windows.Forms.Button
    Friend WithEvents BtnAddSR As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents llblAbout As System.Windows.Forms.LinkLabel
    Friend WithEvents BtnAddDiconsa As System.Windows.Forms.Button
    Friend WithEvents btnEnvHeb As System.Windows.Forms.Button
End Class
