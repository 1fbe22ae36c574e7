<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAgregaFolios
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAgregaFolios))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFolioInicial = New System.Windows.Forms.TextBox()
        Me.txtFolioFinal = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCantidad = New System.Windows.Forms.TextBox()
        Me.lblCantidad = New System.Windows.Forms.Label()
        Me.txtSerie = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtRFC = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.LblExpedidos = New System.Windows.Forms.Label()
        Me.TxtExpedidos = New System.Windows.Forms.TextBox()
        Me.LblFoliosDisponibles = New System.Windows.Forms.Label()
        Me.TxtFoliosDisponibles = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label1.Location = New System.Drawing.Point(22, 154)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Folio Inicial"
        '
        'txtFolioInicial
        '
        Me.txtFolioInicial.Enabled = False
        Me.txtFolioInicial.Location = New System.Drawing.Point(107, 147)
        Me.txtFolioInicial.Name = "txtFolioInicial"
        Me.txtFolioInicial.Size = New System.Drawing.Size(76, 20)
        Me.txtFolioInicial.TabIndex = 1
        '
        'txtFolioFinal
        '
        Me.txtFolioFinal.Enabled = False
        Me.txtFolioFinal.Location = New System.Drawing.Point(107, 173)
        Me.txtFolioFinal.Name = "txtFolioFinal"
        Me.txtFolioFinal.Size = New System.Drawing.Size(76, 20)
        Me.txtFolioFinal.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label2.Location = New System.Drawing.Point(22, 180)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Folio Final"
        '
        'txtCantidad
        '
        Me.txtCantidad.Location = New System.Drawing.Point(107, 199)
        Me.txtCantidad.MaxLength = 8
        Me.txtCantidad.Name = "txtCantidad"
        Me.txtCantidad.Size = New System.Drawing.Size(76, 20)
        Me.txtCantidad.TabIndex = 0
        '
        'lblCantidad
        '
        Me.lblCantidad.AutoSize = True
        Me.lblCantidad.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCantidad.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblCantidad.Location = New System.Drawing.Point(22, 206)
        Me.lblCantidad.Name = "lblCantidad"
        Me.lblCantidad.Size = New System.Drawing.Size(57, 13)
        Me.lblCantidad.TabIndex = 4
        Me.lblCantidad.Text = "Cantidad"
        '
        'txtSerie
        '
        Me.txtSerie.Enabled = False
        Me.txtSerie.Location = New System.Drawing.Point(107, 121)
        Me.txtSerie.Name = "txtSerie"
        Me.txtSerie.Size = New System.Drawing.Size(138, 20)
        Me.txtSerie.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label4.Location = New System.Drawing.Point(22, 128)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Serie"
        '
        'txtRFC
        '
        Me.txtRFC.Enabled = False
        Me.txtRFC.Location = New System.Drawing.Point(107, 93)
        Me.txtRFC.Name = "txtRFC"
        Me.txtRFC.Size = New System.Drawing.Size(138, 20)
        Me.txtRFC.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label3.Location = New System.Drawing.Point(22, 100)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "RFC"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.SteelBlue
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(314, 80)
        Me.Panel1.TabIndex = 12
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(168, 38)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(134, 42)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Ingrese la cantidad de folios que necesite."
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(167, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(145, 24)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "CFDi Premium"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.confConnBralador.My.Resources.Resources.BRALADOR_LogoContraste__Custom_
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(158, 77)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'btnCancelar
        '
        Me.btnCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelar.Image = Global.confConnBralador.My.Resources.Resources.cancel
        Me.btnCancelar.Location = New System.Drawing.Point(212, 273)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(90, 51)
        Me.btnCancelar.TabIndex = 2
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'btnAceptar
        '
        Me.btnAceptar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAceptar.Image = Global.confConnBralador.My.Resources.Resources.ok
        Me.btnAceptar.Location = New System.Drawing.Point(116, 273)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(90, 51)
        Me.btnAceptar.TabIndex = 1
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'LblExpedidos
        '
        Me.LblExpedidos.AutoSize = True
        Me.LblExpedidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblExpedidos.ForeColor = System.Drawing.Color.SteelBlue
        Me.LblExpedidos.Location = New System.Drawing.Point(15, 236)
        Me.LblExpedidos.Name = "LblExpedidos"
        Me.LblExpedidos.Size = New System.Drawing.Size(69, 13)
        Me.LblExpedidos.TabIndex = 25
        Me.LblExpedidos.Text = "Expedidos:"
        Me.LblExpedidos.Visible = False
        '
        'TxtExpedidos
        '
        Me.TxtExpedidos.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtExpedidos.Enabled = False
        Me.TxtExpedidos.Location = New System.Drawing.Point(90, 233)
        Me.TxtExpedidos.MaxLength = 100
        Me.TxtExpedidos.Name = "TxtExpedidos"
        Me.TxtExpedidos.ShortcutsEnabled = False
        Me.TxtExpedidos.Size = New System.Drawing.Size(61, 20)
        Me.TxtExpedidos.TabIndex = 24
        Me.TxtExpedidos.Visible = False
        '
        'LblFoliosDisponibles
        '
        Me.LblFoliosDisponibles.AutoSize = True
        Me.LblFoliosDisponibles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFoliosDisponibles.ForeColor = System.Drawing.Color.SteelBlue
        Me.LblFoliosDisponibles.Location = New System.Drawing.Point(157, 236)
        Me.LblFoliosDisponibles.Name = "LblFoliosDisponibles"
        Me.LblFoliosDisponibles.Size = New System.Drawing.Size(76, 13)
        Me.LblFoliosDisponibles.TabIndex = 23
        Me.LblFoliosDisponibles.Text = "Disponibles:"
        Me.LblFoliosDisponibles.Visible = False
        '
        'TxtFoliosDisponibles
        '
        Me.TxtFoliosDisponibles.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtFoliosDisponibles.Enabled = False
        Me.TxtFoliosDisponibles.Location = New System.Drawing.Point(239, 233)
        Me.TxtFoliosDisponibles.MaxLength = 100
        Me.TxtFoliosDisponibles.Name = "TxtFoliosDisponibles"
        Me.TxtFoliosDisponibles.ShortcutsEnabled = False
        Me.TxtFoliosDisponibles.Size = New System.Drawing.Size(63, 20)
        Me.TxtFoliosDisponibles.TabIndex = 22
        Me.TxtFoliosDisponibles.Visible = False
        '
        'frmAgregaFolios
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(314, 332)
        Me.Controls.Add(Me.LblExpedidos)
        Me.Controls.Add(Me.TxtExpedidos)
        Me.Controls.Add(Me.LblFoliosDisponibles)
        Me.Controls.Add(Me.TxtFoliosDisponibles)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.txtRFC)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.btnAceptar)
        Me.Controls.Add(Me.txtSerie)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtCantidad)
        Me.Controls.Add(Me.lblCantidad)
        Me.Controls.Add(Me.txtFolioFinal)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtFolioInicial)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAgregaFolios"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bralador :: Agregar Folios"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFolioInicial As System.Windows.Forms.TextBox
    Friend WithEvents txtFolioFinal As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtCantidad As System.Windows.Forms.TextBox
    Friend WithEvents lblCantidad As System.Windows.Forms.Label
    Friend WithEvents txtSerie As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents txtRFC As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LblExpedidos As System.Windows.Forms.Label
    Friend WithEvents TxtExpedidos As System.Windows.Forms.TextBox
    Friend WithEvents LblFoliosDisponibles As System.Windows.Forms.Label
    Friend WithEvents TxtFoliosDisponibles As System.Windows.Forms.TextBox
End Class
