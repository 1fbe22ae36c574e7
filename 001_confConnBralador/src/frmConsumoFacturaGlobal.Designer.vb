<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsumoFacturaGlobal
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
		Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsumoFacturaGlobal))
		Me.dgvSeries = New System.Windows.Forms.DataGridView()
		Me.Panel1 = New System.Windows.Forms.Panel()
		Me.Panel2 = New System.Windows.Forms.Panel()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.btnActualizaVersion = New System.Windows.Forms.Button()
		Me.PictureBox1 = New System.Windows.Forms.PictureBox()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.RFCCONT = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.SERIE = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Folio = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Fecha = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.UUID = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.NoConc = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.foliosConsum = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.btnCancelar = New System.Windows.Forms.Button()
		CType(Me.dgvSeries, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Panel1.SuspendLayout()
		Me.Panel2.SuspendLayout()
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'dgvSeries
		'
		Me.dgvSeries.AllowUserToAddRows = False
		Me.dgvSeries.AllowUserToDeleteRows = False
		DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
		DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
		DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.dgvSeries.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
		Me.dgvSeries.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.dgvSeries.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.RFCCONT, Me.SERIE, Me.Folio, Me.Fecha, Me.UUID, Me.NoConc, Me.foliosConsum})
		DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
		DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
		DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
		Me.dgvSeries.DefaultCellStyle = DataGridViewCellStyle11
		Me.dgvSeries.Dock = System.Windows.Forms.DockStyle.Fill
		Me.dgvSeries.Location = New System.Drawing.Point(0, 85)
		Me.dgvSeries.MultiSelect = False
		Me.dgvSeries.Name = "dgvSeries"
		Me.dgvSeries.ReadOnly = True
		DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
		DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
		DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.dgvSeries.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
		Me.dgvSeries.RowHeadersVisible = False
		Me.dgvSeries.Size = New System.Drawing.Size(627, 282)
		Me.dgvSeries.TabIndex = 1
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.btnCancelar)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.Panel1.Location = New System.Drawing.Point(0, 367)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(627, 56)
		Me.Panel1.TabIndex = 2
		'
		'Panel2
		'
		Me.Panel2.BackColor = System.Drawing.Color.SteelBlue
		Me.Panel2.Controls.Add(Me.Label2)
		Me.Panel2.Controls.Add(Me.Label1)
		Me.Panel2.Controls.Add(Me.btnActualizaVersion)
		Me.Panel2.Controls.Add(Me.PictureBox1)
		Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
		Me.Panel2.Location = New System.Drawing.Point(0, 0)
		Me.Panel2.Name = "Panel2"
		Me.Panel2.Size = New System.Drawing.Size(627, 85)
		Me.Panel2.TabIndex = 3
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.Color.White
		Me.Label1.Location = New System.Drawing.Point(167, 9)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(162, 25)
		Me.Label1.TabIndex = 1
		Me.Label1.Text = "CFDi Premium"
		'
		'btnActualizaVersion
		'
		Me.btnActualizaVersion.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnActualizaVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnActualizaVersion.Image = My.Resources.Resources.registro2
		Me.btnActualizaVersion.Location = New System.Drawing.Point(687, 3)
		Me.btnActualizaVersion.Name = "btnActualizaVersion"
		Me.btnActualizaVersion.Size = New System.Drawing.Size(34, 34)
		Me.btnActualizaVersion.TabIndex = 6
		Me.btnActualizaVersion.Text = "Actualiza Esquema"
		Me.btnActualizaVersion.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.btnActualizaVersion.UseVisualStyleBackColor = True
		Me.btnActualizaVersion.Visible = False
		'
		'PictureBox1
		'
		Me.PictureBox1.Image = My.Resources.Resources.BRALADOR_LogoContraste__Custom_
		Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
		Me.PictureBox1.Name = "PictureBox1"
		Me.PictureBox1.Size = New System.Drawing.Size(158, 88)
		Me.PictureBox1.TabIndex = 0
		Me.PictureBox1.TabStop = False
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.Color.White
		Me.Label2.Location = New System.Drawing.Point(167, 43)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(312, 20)
		Me.Label2.TabIndex = 1
		Me.Label2.Text = "Consumo de folios por Factura Global"
		'
		'RFCCONT
		'
		Me.RFCCONT.DataPropertyName = "RfcCont"
		Me.RFCCONT.HeaderText = "RFC"
		Me.RFCCONT.Name = "RFCCONT"
		Me.RFCCONT.ReadOnly = True
		'
		'SERIE
		'
		Me.SERIE.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
		Me.SERIE.DataPropertyName = "Serie"
		Me.SERIE.HeaderText = "Serie"
		Me.SERIE.Name = "SERIE"
		Me.SERIE.ReadOnly = True
		Me.SERIE.Width = 56
		'
		'Folio
		'
		Me.Folio.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
		Me.Folio.DataPropertyName = "Folio"
		Me.Folio.HeaderText = "Folio"
		Me.Folio.Name = "Folio"
		Me.Folio.ReadOnly = True
		Me.Folio.Width = 54
		'
		'Fecha
		'
		Me.Fecha.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
		Me.Fecha.DataPropertyName = "FechaCons"
		Me.Fecha.HeaderText = "Fecha"
		Me.Fecha.Name = "Fecha"
		Me.Fecha.ReadOnly = True
		Me.Fecha.Width = 62
		'
		'UUID
		'
		Me.UUID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
		Me.UUID.DataPropertyName = "UUID"
		Me.UUID.HeaderText = "UUID"
		Me.UUID.Name = "UUID"
		Me.UUID.ReadOnly = True
		Me.UUID.Width = 59
		'
		'NoConc
		'
		Me.NoConc.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
		Me.NoConc.DataPropertyName = "CantConcCfdi"
		Me.NoConc.HeaderText = "No.Conc."
		Me.NoConc.Name = "NoConc"
		Me.NoConc.ReadOnly = True
		Me.NoConc.Width = 77
		'
		'foliosConsum
		'
		Me.foliosConsum.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
		Me.foliosConsum.DataPropertyName = "FoliosCons"
		Me.foliosConsum.HeaderText = "F. Consumidos"
		Me.foliosConsum.Name = "foliosConsum"
		Me.foliosConsum.ReadOnly = True
		Me.foliosConsum.Width = 101
		'
		'btnCancelar
		'
		Me.btnCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnCancelar.Image = My.Resources.Resources.cancel
		Me.btnCancelar.Location = New System.Drawing.Point(534, 8)
		Me.btnCancelar.Name = "btnCancelar"
		Me.btnCancelar.Size = New System.Drawing.Size(81, 36)
		Me.btnCancelar.TabIndex = 6
		Me.btnCancelar.Text = "Cerrar"
		Me.btnCancelar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
		Me.btnCancelar.UseVisualStyleBackColor = True
		'
		'frmConsumoFacturaGlobal
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.White
		Me.ClientSize = New System.Drawing.Size(627, 423)
		Me.Controls.Add(Me.dgvSeries)
		Me.Controls.Add(Me.Panel2)
		Me.Controls.Add(Me.Panel1)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "frmConsumoFacturaGlobal"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Bralador :: Consumo de Folios por Factura Global"
		CType(Me.dgvSeries, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Panel1.ResumeLayout(False)
		Me.Panel2.ResumeLayout(False)
		Me.Panel2.PerformLayout()
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents dgvSeries As System.Windows.Forms.DataGridView
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents Panel2 As System.Windows.Forms.Panel
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents btnActualizaVersion As System.Windows.Forms.Button
	Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents RFCCONT As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents SERIE As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents Folio As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents Fecha As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents UUID As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents NoConc As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents foliosConsum As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents btnCancelar As System.Windows.Forms.Button
End Class
