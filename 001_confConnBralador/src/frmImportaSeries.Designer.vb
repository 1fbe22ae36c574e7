<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportaSeries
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportaSeries))
        Me.btnShowImporta = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.gbImporta = New System.Windows.Forms.GroupBox
        Me.btnImporta = New System.Windows.Forms.Button
        Me.btnArch = New System.Windows.Forms.Button
        Me.txtArch = New System.Windows.Forms.TextBox
        Me.lblArch = New System.Windows.Forms.Label
        Me.panSellos = New System.Windows.Forms.Panel
        Me.txtRfc = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnGuardar = New System.Windows.Forms.Button
        Me.btnKey = New System.Windows.Forms.Button
        Me.btnCert = New System.Windows.Forms.Button
        Me.txtPwd = New System.Windows.Forms.TextBox
        Me.lblPwd = New System.Windows.Forms.Label
        Me.txtKey = New System.Windows.Forms.TextBox
        Me.lblKey = New System.Windows.Forms.Label
        Me.txtCert = New System.Windows.Forms.TextBox
        Me.lblCert = New System.Windows.Forms.Label
        Me.cmbSerie = New System.Windows.Forms.ComboBox
        Me.lblSerie = New System.Windows.Forms.Label
        Me.lvDatos = New System.Windows.Forms.ListView
        Me.Panel1.SuspendLayout()
        Me.gbImporta.SuspendLayout()
        Me.panSellos.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnShowImporta
        '
        Me.btnShowImporta.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnShowImporta.Image = My.Resources.Resources._1293049770_table_import
        Me.btnShowImporta.Location = New System.Drawing.Point(12, 12)
        Me.btnShowImporta.Name = "btnShowImporta"
        Me.btnShowImporta.Size = New System.Drawing.Size(134, 27)
        Me.btnShowImporta.TabIndex = 0
        Me.btnShowImporta.Text = "Importar Series"
        Me.btnShowImporta.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnShowImporta.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnShowImporta)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(588, 48)
        Me.Panel1.TabIndex = 1
        '
        'gbImporta
        '
        Me.gbImporta.Controls.Add(Me.btnImporta)
        Me.gbImporta.Controls.Add(Me.btnArch)
        Me.gbImporta.Controls.Add(Me.txtArch)
        Me.gbImporta.Controls.Add(Me.lblArch)
        Me.gbImporta.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbImporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbImporta.Location = New System.Drawing.Point(3, 51)
        Me.gbImporta.Name = "gbImporta"
        Me.gbImporta.Size = New System.Drawing.Size(588, 74)
        Me.gbImporta.TabIndex = 3
        Me.gbImporta.TabStop = False
        Me.gbImporta.Text = "Archivo de Series:  "
        Me.gbImporta.Visible = False
        '
        'btnImporta
        '
        Me.btnImporta.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnImporta.Image = My.Resources.Resources._1293049770_table_import
        Me.btnImporta.Location = New System.Drawing.Point(485, 19)
        Me.btnImporta.Name = "btnImporta"
        Me.btnImporta.Size = New System.Drawing.Size(75, 40)
        Me.btnImporta.TabIndex = 2
        Me.btnImporta.Text = "Importar"
        Me.btnImporta.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnImporta.UseVisualStyleBackColor = True
        '
        'btnArch
        '
        Me.btnArch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnArch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnArch.Image = CType(resources.GetObject("btnArch.Image"), System.Drawing.Image)
        Me.btnArch.Location = New System.Drawing.Point(421, 35)
        Me.btnArch.Name = "btnArch"
        Me.btnArch.Size = New System.Drawing.Size(41, 25)
        Me.btnArch.TabIndex = 1
        Me.btnArch.TabStop = False
        Me.btnArch.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnArch.UseVisualStyleBackColor = True
        '
        'txtArch
        '
        Me.txtArch.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtArch.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.txtArch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtArch.Location = New System.Drawing.Point(47, 38)
        Me.txtArch.Name = "txtArch"
        Me.txtArch.ReadOnly = True
        Me.txtArch.Size = New System.Drawing.Size(374, 20)
        Me.txtArch.TabIndex = 0
        '
        'lblArch
        '
        Me.lblArch.AutoSize = True
        Me.lblArch.Location = New System.Drawing.Point(44, 22)
        Me.lblArch.Name = "lblArch"
        Me.lblArch.Size = New System.Drawing.Size(54, 13)
        Me.lblArch.TabIndex = 0
        Me.lblArch.Text = "Archivo:"
        '
        'panSellos
        '
        Me.panSellos.Controls.Add(Me.txtRfc)
        Me.panSellos.Controls.Add(Me.Label1)
        Me.panSellos.Controls.Add(Me.btnGuardar)
        Me.panSellos.Controls.Add(Me.btnKey)
        Me.panSellos.Controls.Add(Me.btnCert)
        Me.panSellos.Controls.Add(Me.txtPwd)
        Me.panSellos.Controls.Add(Me.lblPwd)
        Me.panSellos.Controls.Add(Me.txtKey)
        Me.panSellos.Controls.Add(Me.lblKey)
        Me.panSellos.Controls.Add(Me.txtCert)
        Me.panSellos.Controls.Add(Me.lblCert)
        Me.panSellos.Controls.Add(Me.cmbSerie)
        Me.panSellos.Controls.Add(Me.lblSerie)
        Me.panSellos.Dock = System.Windows.Forms.DockStyle.Top
        Me.panSellos.Location = New System.Drawing.Point(3, 125)
        Me.panSellos.Name = "panSellos"
        Me.panSellos.Size = New System.Drawing.Size(588, 113)
        Me.panSellos.TabIndex = 4
        '
        'txtRfc
        '
        Me.txtRfc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRfc.Location = New System.Drawing.Point(341, 6)
        Me.txtRfc.Name = "txtRfc"
        Me.txtRfc.ReadOnly = True
        Me.txtRfc.Size = New System.Drawing.Size(138, 20)
        Me.txtRfc.TabIndex = 35
        Me.txtRfc.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(307, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(31, 13)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "RFC:"
        '
        'btnGuardar
        '
        Me.btnGuardar.Image = My.Resources.Resources.save
        Me.btnGuardar.Location = New System.Drawing.Point(450, 47)
        Me.btnGuardar.Name = "btnGuardar"
        Me.btnGuardar.Size = New System.Drawing.Size(64, 45)
        Me.btnGuardar.TabIndex = 6
        Me.btnGuardar.Text = "Guardar"
        Me.btnGuardar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnGuardar.UseVisualStyleBackColor = True
        '
        'btnKey
        '
        Me.btnKey.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnKey.Image = CType(resources.GetObject("btnKey.Image"), System.Drawing.Image)
        Me.btnKey.Location = New System.Drawing.Point(341, 57)
        Me.btnKey.Name = "btnKey"
        Me.btnKey.Size = New System.Drawing.Size(41, 25)
        Me.btnKey.TabIndex = 4
        Me.btnKey.TabStop = False
        Me.btnKey.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnKey.UseVisualStyleBackColor = True
        '
        'btnCert
        '
        Me.btnCert.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCert.Image = CType(resources.GetObject("btnCert.Image"), System.Drawing.Image)
        Me.btnCert.Location = New System.Drawing.Point(341, 31)
        Me.btnCert.Name = "btnCert"
        Me.btnCert.Size = New System.Drawing.Size(41, 25)
        Me.btnCert.TabIndex = 2
        Me.btnCert.TabStop = False
        Me.btnCert.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnCert.UseVisualStyleBackColor = True
        '
        'txtPwd
        '
        Me.txtPwd.Location = New System.Drawing.Point(152, 86)
        Me.txtPwd.MaxLength = 50
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.Size = New System.Drawing.Size(121, 20)
        Me.txtPwd.TabIndex = 5
        Me.txtPwd.UseSystemPasswordChar = True
        '
        'lblPwd
        '
        Me.lblPwd.AutoSize = True
        Me.lblPwd.Location = New System.Drawing.Point(82, 89)
        Me.lblPwd.Name = "lblPwd"
        Me.lblPwd.Size = New System.Drawing.Size(64, 13)
        Me.lblPwd.TabIndex = 33
        Me.lblPwd.Text = "Contraseña:"
        '
        'txtKey
        '
        Me.txtKey.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtKey.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.txtKey.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtKey.Location = New System.Drawing.Point(152, 60)
        Me.txtKey.MaxLength = 255
        Me.txtKey.Name = "txtKey"
        Me.txtKey.Size = New System.Drawing.Size(189, 20)
        Me.txtKey.TabIndex = 3
        '
        'lblKey
        '
        Me.lblKey.AutoSize = True
        Me.lblKey.Location = New System.Drawing.Point(38, 63)
        Me.lblKey.Name = "lblKey"
        Me.lblKey.Size = New System.Drawing.Size(108, 13)
        Me.lblKey.TabIndex = 32
        Me.lblKey.Text = "Llave Privada (*.key):"
        '
        'txtCert
        '
        Me.txtCert.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtCert.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.txtCert.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCert.Location = New System.Drawing.Point(152, 34)
        Me.txtCert.MaxLength = 255
        Me.txtCert.Name = "txtCert"
        Me.txtCert.Size = New System.Drawing.Size(189, 20)
        Me.txtCert.TabIndex = 1
        '
        'lblCert
        '
        Me.lblCert.AutoSize = True
        Me.lblCert.Location = New System.Drawing.Point(55, 37)
        Me.lblCert.Name = "lblCert"
        Me.lblCert.Size = New System.Drawing.Size(91, 13)
        Me.lblCert.TabIndex = 31
        Me.lblCert.Text = "Certificado (*.cer):"
        '
        'cmbSerie
        '
        Me.cmbSerie.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSerie.FormattingEnabled = True
        Me.cmbSerie.Location = New System.Drawing.Point(152, 6)
        Me.cmbSerie.Name = "cmbSerie"
        Me.cmbSerie.Size = New System.Drawing.Size(121, 21)
        Me.cmbSerie.TabIndex = 0
        '
        'lblSerie
        '
        Me.lblSerie.AutoSize = True
        Me.lblSerie.Location = New System.Drawing.Point(112, 9)
        Me.lblSerie.Name = "lblSerie"
        Me.lblSerie.Size = New System.Drawing.Size(34, 13)
        Me.lblSerie.TabIndex = 30
        Me.lblSerie.Text = "Serie:"
        '
        'lvDatos
        '
        Me.lvDatos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvDatos.FullRowSelect = True
        Me.lvDatos.Location = New System.Drawing.Point(3, 238)
        Me.lvDatos.MultiSelect = False
        Me.lvDatos.Name = "lvDatos"
        Me.lvDatos.Size = New System.Drawing.Size(588, 233)
        Me.lvDatos.TabIndex = 5
        Me.lvDatos.UseCompatibleStateImageBehavior = False
        '
        'frmImportaSeries
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(594, 474)
        Me.Controls.Add(Me.lvDatos)
        Me.Controls.Add(Me.panSellos)
        Me.Controls.Add(Me.gbImporta)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.SteelBlue
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmImportaSeries"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bralador  ::  Importación de Series"
        Me.Panel1.ResumeLayout(False)
        Me.gbImporta.ResumeLayout(False)
        Me.gbImporta.PerformLayout()
        Me.panSellos.ResumeLayout(False)
        Me.panSellos.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnShowImporta As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents gbImporta As System.Windows.Forms.GroupBox
    Friend WithEvents btnArch As System.Windows.Forms.Button
    Friend WithEvents txtArch As System.Windows.Forms.TextBox
    Friend WithEvents lblArch As System.Windows.Forms.Label
    Friend WithEvents btnImporta As System.Windows.Forms.Button
    Friend WithEvents panSellos As System.Windows.Forms.Panel
    Friend WithEvents btnGuardar As System.Windows.Forms.Button
    Friend WithEvents btnKey As System.Windows.Forms.Button
    Friend WithEvents btnCert As System.Windows.Forms.Button
    Friend WithEvents txtPwd As System.Windows.Forms.TextBox
    Friend WithEvents lblPwd As System.Windows.Forms.Label
    Friend WithEvents txtKey As System.Windows.Forms.TextBox
    Friend WithEvents lblKey As System.Windows.Forms.Label
    Friend WithEvents txtCert As System.Windows.Forms.TextBox
    Friend WithEvents lblCert As System.Windows.Forms.Label
    Friend WithEvents cmbSerie As System.Windows.Forms.ComboBox
    Friend WithEvents lblSerie As System.Windows.Forms.Label
    Friend WithEvents lvDatos As System.Windows.Forms.ListView
    Friend WithEvents txtRfc As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
