<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogo))
        Me.lblRfc = New System.Windows.Forms.Label
        Me.cmbRfc = New System.Windows.Forms.ComboBox
        Me.txtRuta = New System.Windows.Forms.TextBox
        Me.lblRuta = New System.Windows.Forms.Label
        Me.pcbLogo = New System.Windows.Forms.PictureBox
        Me.btnGuardar = New System.Windows.Forms.Button
        Me.btnRuta = New System.Windows.Forms.Button
        CType(Me.pcbLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblRfc
        '
        Me.lblRfc.AutoSize = True
        Me.lblRfc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRfc.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblRfc.Location = New System.Drawing.Point(46, 40)
        Me.lblRfc.Name = "lblRfc"
        Me.lblRfc.Size = New System.Drawing.Size(117, 13)
        Me.lblRfc.TabIndex = 0
        Me.lblRfc.Text = "RFC Contribuyente:"
        '
        'cmbRfc
        '
        Me.cmbRfc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRfc.FormattingEnabled = True
        Me.cmbRfc.Location = New System.Drawing.Point(49, 56)
        Me.cmbRfc.Name = "cmbRfc"
        Me.cmbRfc.Size = New System.Drawing.Size(180, 21)
        Me.cmbRfc.TabIndex = 1
        '
        'txtRuta
        '
        Me.txtRuta.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtRuta.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.txtRuta.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRuta.Location = New System.Drawing.Point(49, 108)
        Me.txtRuta.MaxLength = 255
        Me.txtRuta.Name = "txtRuta"
        Me.txtRuta.Size = New System.Drawing.Size(189, 20)
        Me.txtRuta.TabIndex = 32
        '
        'lblRuta
        '
        Me.lblRuta.AutoSize = True
        Me.lblRuta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRuta.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblRuta.Location = New System.Drawing.Point(46, 92)
        Me.lblRuta.Name = "lblRuta"
        Me.lblRuta.Size = New System.Drawing.Size(70, 13)
        Me.lblRuta.TabIndex = 34
        Me.lblRuta.Text = "Ruta Logo:"
        '
        'pcbLogo
        '
        Me.pcbLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pcbLogo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pcbLogo.Image = My.Resources.Resources.nodisponiblenvo__Custom_
        Me.pcbLogo.Location = New System.Drawing.Point(285, 9)
        Me.pcbLogo.Name = "pcbLogo"
        Me.pcbLogo.Size = New System.Drawing.Size(150, 150)
        Me.pcbLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pcbLogo.TabIndex = 37
        Me.pcbLogo.TabStop = False
        '
        'btnGuardar
        '
        Me.btnGuardar.Image = My.Resources.Resources.save
        Me.btnGuardar.Location = New System.Drawing.Point(371, 172)
        Me.btnGuardar.Name = "btnGuardar"
        Me.btnGuardar.Size = New System.Drawing.Size(64, 45)
        Me.btnGuardar.TabIndex = 36
        Me.btnGuardar.Text = "Guardar"
        Me.btnGuardar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnGuardar.UseVisualStyleBackColor = True
        '
        'btnRuta
        '
        Me.btnRuta.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRuta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRuta.Image = CType(resources.GetObject("btnRuta.Image"), System.Drawing.Image)
        Me.btnRuta.Location = New System.Drawing.Point(238, 105)
        Me.btnRuta.Name = "btnRuta"
        Me.btnRuta.Size = New System.Drawing.Size(41, 25)
        Me.btnRuta.TabIndex = 33
        Me.btnRuta.TabStop = False
        Me.btnRuta.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnRuta.UseVisualStyleBackColor = True
        '
        'frmLogo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(460, 226)
        Me.Controls.Add(Me.pcbLogo)
        Me.Controls.Add(Me.btnGuardar)
        Me.Controls.Add(Me.btnRuta)
        Me.Controls.Add(Me.txtRuta)
        Me.Controls.Add(Me.lblRuta)
        Me.Controls.Add(Me.cmbRfc)
        Me.Controls.Add(Me.lblRfc)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmLogo"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bralador ..::.. Configuración de Logos"
        CType(Me.pcbLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblRfc As System.Windows.Forms.Label
    Friend WithEvents cmbRfc As System.Windows.Forms.ComboBox
    Friend WithEvents btnRuta As System.Windows.Forms.Button
    Friend WithEvents txtRuta As System.Windows.Forms.TextBox
    Friend WithEvents lblRuta As System.Windows.Forms.Label
    Friend WithEvents btnGuardar As System.Windows.Forms.Button
    Friend WithEvents pcbLogo As System.Windows.Forms.PictureBox
End Class
