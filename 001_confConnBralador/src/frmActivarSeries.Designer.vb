<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActivarSeries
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmActivarSeries))
        Me.dgvSeries = New System.Windows.Forms.DataGridView()
        Me.CHECK = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.EMPRESA = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IDSERIE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RFC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MODELO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SERIE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FOLIO_I = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FOLIO_F = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FOLIO_SIG = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EXPEDIDOS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CANTIDAD = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnEnviaSeries = New System.Windows.Forms.Button()
        CType(Me.dgvSeries, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvSeries
        '
        Me.dgvSeries.AllowUserToAddRows = False
        Me.dgvSeries.AllowUserToDeleteRows = False
        Me.dgvSeries.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.dgvSeries.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSeries.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CHECK, Me.EMPRESA, Me.IDSERIE, Me.RFC, Me.MODELO, Me.SERIE, Me.FOLIO_I, Me.FOLIO_F, Me.FOLIO_SIG, Me.EXPEDIDOS, Me.CANTIDAD})
        Me.dgvSeries.Location = New System.Drawing.Point(12, 26)
        Me.dgvSeries.Name = "dgvSeries"
        Me.dgvSeries.Size = New System.Drawing.Size(590, 160)
        Me.dgvSeries.TabIndex = 0
        '
        'CHECK
        '
        Me.CHECK.HeaderText = "CHECK"
        Me.CHECK.Name = "CHECK"
        Me.CHECK.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.CHECK.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'EMPRESA
        '
        Me.EMPRESA.DataPropertyName = "EMPRESA"
        Me.EMPRESA.HeaderText = "EMPRESA"
        Me.EMPRESA.Name = "EMPRESA"
        Me.EMPRESA.ReadOnly = True
        '
        'IDSERIE
        '
        Me.IDSERIE.DataPropertyName = "IDSERIE"
        Me.IDSERIE.HeaderText = "IDSERIE"
        Me.IDSERIE.Name = "IDSERIE"
        Me.IDSERIE.ReadOnly = True
        '
        'RFC
        '
        Me.RFC.DataPropertyName = "RFC"
        Me.RFC.HeaderText = "RFC"
        Me.RFC.Name = "RFC"
        Me.RFC.ReadOnly = True
        '
        'MODELO
        '
        Me.MODELO.DataPropertyName = "MODELO"
        Me.MODELO.HeaderText = "MODELO"
        Me.MODELO.Name = "MODELO"
        Me.MODELO.ReadOnly = True
        '
        'SERIE
        '
        Me.SERIE.DataPropertyName = "SERIE"
        Me.SERIE.HeaderText = "SERIE"
        Me.SERIE.Name = "SERIE"
        Me.SERIE.ReadOnly = True
        '
        'FOLIO_I
        '
        Me.FOLIO_I.DataPropertyName = "FOLIO_I"
        Me.FOLIO_I.HeaderText = "FOLIO_I"
        Me.FOLIO_I.Name = "FOLIO_I"
        Me.FOLIO_I.ReadOnly = True
        '
        'FOLIO_F
        '
        Me.FOLIO_F.DataPropertyName = "FOLIO_F"
        Me.FOLIO_F.HeaderText = "FOLIO_F"
        Me.FOLIO_F.Name = "FOLIO_F"
        Me.FOLIO_F.ReadOnly = True
        '
        'FOLIO_SIG
        '
        Me.FOLIO_SIG.DataPropertyName = "FOLIO_SIG"
        Me.FOLIO_SIG.HeaderText = "FOLIO_SIG"
        Me.FOLIO_SIG.Name = "FOLIO_SIG"
        Me.FOLIO_SIG.ReadOnly = True
        '
        'EXPEDIDOS
        '
        Me.EXPEDIDOS.DataPropertyName = "EXPEDIDOS"
        Me.EXPEDIDOS.HeaderText = "EXPEDIDOS"
        Me.EXPEDIDOS.Name = "EXPEDIDOS"
        Me.EXPEDIDOS.ReadOnly = True
        '
        'CANTIDAD
        '
        Me.CANTIDAD.DataPropertyName = "CANTIDAD"
        Me.CANTIDAD.HeaderText = "CANTIDAD"
        Me.CANTIDAD.Name = "CANTIDAD"
        Me.CANTIDAD.ReadOnly = True
        '
        'btnEnviaSeries
        '
        Me.btnEnviaSeries.BackColor = System.Drawing.Color.White
        Me.btnEnviaSeries.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnEnviaSeries.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEnviaSeries.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEnviaSeries.Image = CType(resources.GetObject("btnEnviaSeries.Image"), System.Drawing.Image)
        Me.btnEnviaSeries.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEnviaSeries.Location = New System.Drawing.Point(510, 193)
        Me.btnEnviaSeries.Name = "btnEnviaSeries"
        Me.btnEnviaSeries.Size = New System.Drawing.Size(78, 47)
        Me.btnEnviaSeries.TabIndex = 1
        Me.btnEnviaSeries.Text = "Enviar"
        Me.btnEnviaSeries.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnEnviaSeries.UseVisualStyleBackColor = False
        '
        'frmActivarSeries
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(612, 252)
        Me.Controls.Add(Me.btnEnviaSeries)
        Me.Controls.Add(Me.dgvSeries)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmActivarSeries"
        Me.Text = "Activación de Series"
        CType(Me.dgvSeries, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvSeries As System.Windows.Forms.DataGridView
    Friend WithEvents CHECK As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents EMPRESA As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IDSERIE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RFC As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MODELO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SERIE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FOLIO_I As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FOLIO_F As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FOLIO_SIG As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EXPEDIDOS As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CANTIDAD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnEnviaSeries As System.Windows.Forms.Button
End Class
