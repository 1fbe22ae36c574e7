<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSeries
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSeries))
        Me.lblCert = New System.Windows.Forms.Label()
        Me.txtCert = New System.Windows.Forms.TextBox()
        Me.lblKey = New System.Windows.Forms.Label()
        Me.txtKey = New System.Windows.Forms.TextBox()
        Me.lblPwd = New System.Windows.Forms.Label()
        Me.txtPwd = New System.Windows.Forms.TextBox()
        Me.btnCert = New System.Windows.Forms.Button()
        Me.btnKey = New System.Windows.Forms.Button()
        Me.btnGuardar = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.txtNoAprob = New System.Windows.Forms.TextBox()
        Me.txtSerie = New System.Windows.Forms.TextBox()
        Me.lblNoAprob = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Editar = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.colId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSerie = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNoAprob = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCert = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colKey = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPwd = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel2.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCert
        '
        Me.lblCert.AutoSize = True
        Me.lblCert.Location = New System.Drawing.Point(40, 69)
        Me.lblCert.Name = "lblCert"
        Me.lblCert.Size = New System.Drawing.Size(91, 13)
        Me.lblCert.TabIndex = 31
        Me.lblCert.Text = "Certificado (*.cer):"
        '
        'txtCert
        '
        Me.txtCert.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtCert.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.txtCert.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCert.Location = New System.Drawing.Point(137, 66)
        Me.txtCert.MaxLength = 255
        Me.txtCert.Name = "txtCert"
        Me.txtCert.Size = New System.Drawing.Size(189, 20)
        Me.txtCert.TabIndex = 2
        '
        'lblKey
        '
        Me.lblKey.AutoSize = True
        Me.lblKey.Location = New System.Drawing.Point(23, 95)
        Me.lblKey.Name = "lblKey"
        Me.lblKey.Size = New System.Drawing.Size(108, 13)
        Me.lblKey.TabIndex = 32
        Me.lblKey.Text = "Llave Privada (*.key):"
        '
        'txtKey
        '
        Me.txtKey.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtKey.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.txtKey.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtKey.Location = New System.Drawing.Point(137, 92)
        Me.txtKey.MaxLength = 255
        Me.txtKey.Name = "txtKey"
        Me.txtKey.Size = New System.Drawing.Size(189, 20)
        Me.txtKey.TabIndex = 4
        '
        'lblPwd
        '
        Me.lblPwd.AutoSize = True
        Me.lblPwd.Location = New System.Drawing.Point(67, 121)
        Me.lblPwd.Name = "lblPwd"
        Me.lblPwd.Size = New System.Drawing.Size(64, 13)
        Me.lblPwd.TabIndex = 33
        Me.lblPwd.Text = "Contraseña:"
        '
        'txtPwd
        '
        Me.txtPwd.Location = New System.Drawing.Point(137, 118)
        Me.txtPwd.MaxLength = 50
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.Size = New System.Drawing.Size(121, 20)
        Me.txtPwd.TabIndex = 6
        Me.txtPwd.UseSystemPasswordChar = True
        '
        'btnCert
        '
        Me.btnCert.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCert.Image = CType(resources.GetObject("btnCert.Image"), System.Drawing.Image)
        Me.btnCert.Location = New System.Drawing.Point(326, 63)
        Me.btnCert.Name = "btnCert"
        Me.btnCert.Size = New System.Drawing.Size(41, 25)
        Me.btnCert.TabIndex = 3
        Me.btnCert.TabStop = False
        Me.btnCert.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnCert.UseVisualStyleBackColor = True
        '
        'btnKey
        '
        Me.btnKey.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnKey.Image = CType(resources.GetObject("btnKey.Image"), System.Drawing.Image)
        Me.btnKey.Location = New System.Drawing.Point(326, 89)
        Me.btnKey.Name = "btnKey"
        Me.btnKey.Size = New System.Drawing.Size(41, 25)
        Me.btnKey.TabIndex = 5
        Me.btnKey.TabStop = False
        Me.btnKey.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnKey.UseVisualStyleBackColor = True
        '
        'btnGuardar
        '
        Me.btnGuardar.Image = Global.confConnBralador.My.Resources.Resources.save
        Me.btnGuardar.Location = New System.Drawing.Point(418, 79)
        Me.btnGuardar.Name = "btnGuardar"
        Me.btnGuardar.Size = New System.Drawing.Size(64, 45)
        Me.btnGuardar.TabIndex = 7
        Me.btnGuardar.Text = "Guardar"
        Me.btnGuardar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnGuardar.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.txtNoAprob)
        Me.Panel2.Controls.Add(Me.txtSerie)
        Me.Panel2.Controls.Add(Me.lblNoAprob)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.btnGuardar)
        Me.Panel2.Controls.Add(Me.btnKey)
        Me.Panel2.Controls.Add(Me.btnCert)
        Me.Panel2.Controls.Add(Me.txtPwd)
        Me.Panel2.Controls.Add(Me.lblPwd)
        Me.Panel2.Controls.Add(Me.txtKey)
        Me.Panel2.Controls.Add(Me.lblKey)
        Me.Panel2.Controls.Add(Me.txtCert)
        Me.Panel2.Controls.Add(Me.lblCert)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(495, 149)
        Me.Panel2.TabIndex = 0
        '
        'txtNoAprob
        '
        Me.txtNoAprob.Location = New System.Drawing.Point(137, 40)
        Me.txtNoAprob.MaxLength = 14
        Me.txtNoAprob.Name = "txtNoAprob"
        Me.txtNoAprob.Size = New System.Drawing.Size(100, 20)
        Me.txtNoAprob.TabIndex = 1
        '
        'txtSerie
        '
        Me.txtSerie.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSerie.Location = New System.Drawing.Point(137, 14)
        Me.txtSerie.MaxLength = 10
        Me.txtSerie.Name = "txtSerie"
        Me.txtSerie.Size = New System.Drawing.Size(100, 20)
        Me.txtSerie.TabIndex = 0
        '
        'lblNoAprob
        '
        Me.lblNoAprob.AutoSize = True
        Me.lblNoAprob.Location = New System.Drawing.Point(47, 43)
        Me.lblNoAprob.Name = "lblNoAprob"
        Me.lblNoAprob.Size = New System.Drawing.Size(84, 13)
        Me.lblNoAprob.TabIndex = 35
        Me.lblNoAprob.Text = "No. Aprobación:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(97, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "Serie:"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToOrderColumns = True
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Editar, Me.colId, Me.colSerie, Me.colNoAprob, Me.colCert, Me.colKey, Me.colPwd})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(3, 152)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(495, 189)
        Me.DataGridView1.TabIndex = 1
        '
        'Editar
        '
        Me.Editar.HeaderText = "Editar"
        Me.Editar.Name = "Editar"
        Me.Editar.Text = "Editar"
        Me.Editar.UseColumnTextForButtonValue = True
        Me.Editar.Width = 40
        '
        'colId
        '
        Me.colId.DataPropertyName = "Id"
        Me.colId.HeaderText = "Id"
        Me.colId.Name = "colId"
        Me.colId.ReadOnly = True
        Me.colId.Width = 41
        '
        'colSerie
        '
        Me.colSerie.DataPropertyName = "Serie"
        Me.colSerie.HeaderText = "Serie"
        Me.colSerie.Name = "colSerie"
        Me.colSerie.ReadOnly = True
        Me.colSerie.Width = 56
        '
        'colNoAprob
        '
        Me.colNoAprob.DataPropertyName = "noAprobacion"
        Me.colNoAprob.HeaderText = "Num. Aprob"
        Me.colNoAprob.Name = "colNoAprob"
        Me.colNoAprob.ReadOnly = True
        Me.colNoAprob.Width = 88
        '
        'colCert
        '
        Me.colCert.DataPropertyName = "rutaCert"
        Me.colCert.HeaderText = "Certificado"
        Me.colCert.Name = "colCert"
        Me.colCert.ReadOnly = True
        Me.colCert.Width = 82
        '
        'colKey
        '
        Me.colKey.DataPropertyName = "rutaKey"
        Me.colKey.HeaderText = "Llave Privada"
        Me.colKey.Name = "colKey"
        Me.colKey.ReadOnly = True
        Me.colKey.Width = 97
        '
        'colPwd
        '
        Me.colPwd.DataPropertyName = "pwd"
        Me.colPwd.HeaderText = "Pwd"
        Me.colPwd.Name = "colPwd"
        Me.colPwd.ReadOnly = True
        Me.colPwd.Visible = False
        Me.colPwd.Width = 53
        '
        'frmSeries
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(501, 344)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmSeries"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bralador :: Configuración de Series"
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblCert As System.Windows.Forms.Label
    Friend WithEvents txtCert As System.Windows.Forms.TextBox
    Friend WithEvents lblKey As System.Windows.Forms.Label
    Friend WithEvents txtKey As System.Windows.Forms.TextBox
    Friend WithEvents lblPwd As System.Windows.Forms.Label
    Friend WithEvents txtPwd As System.Windows.Forms.TextBox
    Friend WithEvents btnCert As System.Windows.Forms.Button
    Friend WithEvents btnKey As System.Windows.Forms.Button
    Friend WithEvents btnGuardar As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txtNoAprob As System.Windows.Forms.TextBox
    Friend WithEvents txtSerie As System.Windows.Forms.TextBox
    Friend WithEvents lblNoAprob As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Editar As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents colId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSerie As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNoAprob As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCert As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colKey As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPwd As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
