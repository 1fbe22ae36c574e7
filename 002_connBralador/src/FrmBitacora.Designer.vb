<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBitacora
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmBitacora))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GrbBitacoraFecha = New System.Windows.Forms.GroupBox()
        Me.ChbFecha = New System.Windows.Forms.CheckBox()
        Me.dtpFechaDesde = New System.Windows.Forms.DateTimePicker()
        Me.LblFechaDesde = New System.Windows.Forms.Label()
        Me.LblFechaHasta = New System.Windows.Forms.Label()
        Me.dtpFechaHasta = New System.Windows.Forms.DateTimePicker()
        Me.GrbBitacoraFolios = New System.Windows.Forms.GroupBox()
        Me.ChbFolios = New System.Windows.Forms.CheckBox()
        Me.CmbSeries = New System.Windows.Forms.ComboBox()
        Me.LblSerie = New System.Windows.Forms.Label()
        Me.TxtFolioDesde = New System.Windows.Forms.TextBox()
        Me.LblFolioDesde = New System.Windows.Forms.Label()
        Me.TxtFolioHasta = New System.Windows.Forms.TextBox()
        Me.LblFolioHasta = New System.Windows.Forms.Label()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrbBitacoraFecha.SuspendLayout()
        Me.GrbBitacoraFolios.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.SteelBlue
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(458, 91)
        Me.Panel1.TabIndex = 6
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.White
        Me.Label11.Location = New System.Drawing.Point(159, 38)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(263, 44)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Puedes consultar el reporte de Bitacora por rango de fecha o rango de folios."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(159, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(162, 25)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "CFDi Premium"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.BRALADOR_LogoContraste__Custom_
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(150, 79)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'GrbBitacoraFecha
        '
        Me.GrbBitacoraFecha.Controls.Add(Me.ChbFecha)
        Me.GrbBitacoraFecha.Controls.Add(Me.dtpFechaDesde)
        Me.GrbBitacoraFecha.Controls.Add(Me.LblFechaDesde)
        Me.GrbBitacoraFecha.Controls.Add(Me.LblFechaHasta)
        Me.GrbBitacoraFecha.Controls.Add(Me.dtpFechaHasta)
        Me.GrbBitacoraFecha.Location = New System.Drawing.Point(13, 97)
        Me.GrbBitacoraFecha.Name = "GrbBitacoraFecha"
        Me.GrbBitacoraFecha.Size = New System.Drawing.Size(207, 120)
        Me.GrbBitacoraFecha.TabIndex = 22
        Me.GrbBitacoraFecha.TabStop = False
        Me.GrbBitacoraFecha.Text = "Reporte por Fecha"
        '
        'ChbFecha
        '
        Me.ChbFecha.AutoSize = True
        Me.ChbFecha.Checked = True
        Me.ChbFecha.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChbFecha.Location = New System.Drawing.Point(6, 19)
        Me.ChbFecha.Name = "ChbFecha"
        Me.ChbFecha.Size = New System.Drawing.Size(15, 14)
        Me.ChbFecha.TabIndex = 12
        Me.ChbFecha.UseVisualStyleBackColor = True
        '
        'dtpFechaDesde
        '
        Me.dtpFechaDesde.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFechaDesde.Location = New System.Drawing.Point(100, 47)
        Me.dtpFechaDesde.Name = "dtpFechaDesde"
        Me.dtpFechaDesde.Size = New System.Drawing.Size(101, 20)
        Me.dtpFechaDesde.TabIndex = 9
        '
        'LblFechaDesde
        '
        Me.LblFechaDesde.AutoSize = True
        Me.LblFechaDesde.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFechaDesde.ForeColor = System.Drawing.Color.SteelBlue
        Me.LblFechaDesde.Location = New System.Drawing.Point(8, 49)
        Me.LblFechaDesde.Name = "LblFechaDesde"
        Me.LblFechaDesde.Size = New System.Drawing.Size(86, 13)
        Me.LblFechaDesde.TabIndex = 8
        Me.LblFechaDesde.Text = "Fecha Desde:"
        '
        'LblFechaHasta
        '
        Me.LblFechaHasta.AutoSize = True
        Me.LblFechaHasta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFechaHasta.ForeColor = System.Drawing.Color.SteelBlue
        Me.LblFechaHasta.Location = New System.Drawing.Point(8, 73)
        Me.LblFechaHasta.Name = "LblFechaHasta"
        Me.LblFechaHasta.Size = New System.Drawing.Size(83, 13)
        Me.LblFechaHasta.TabIndex = 10
        Me.LblFechaHasta.Text = "Fecha Hasta:"
        '
        'dtpFechaHasta
        '
        Me.dtpFechaHasta.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFechaHasta.Location = New System.Drawing.Point(100, 73)
        Me.dtpFechaHasta.Name = "dtpFechaHasta"
        Me.dtpFechaHasta.Size = New System.Drawing.Size(101, 20)
        Me.dtpFechaHasta.TabIndex = 11
        '
        'GrbBitacoraFolios
        '
        Me.GrbBitacoraFolios.Controls.Add(Me.ChbFolios)
        Me.GrbBitacoraFolios.Controls.Add(Me.CmbSeries)
        Me.GrbBitacoraFolios.Controls.Add(Me.LblSerie)
        Me.GrbBitacoraFolios.Controls.Add(Me.TxtFolioDesde)
        Me.GrbBitacoraFolios.Controls.Add(Me.LblFolioDesde)
        Me.GrbBitacoraFolios.Controls.Add(Me.TxtFolioHasta)
        Me.GrbBitacoraFolios.Controls.Add(Me.LblFolioHasta)
        Me.GrbBitacoraFolios.Location = New System.Drawing.Point(226, 97)
        Me.GrbBitacoraFolios.Name = "GrbBitacoraFolios"
        Me.GrbBitacoraFolios.Size = New System.Drawing.Size(220, 120)
        Me.GrbBitacoraFolios.TabIndex = 21
        Me.GrbBitacoraFolios.TabStop = False
        Me.GrbBitacoraFolios.Text = "Reporte por Folios"
        '
        'ChbFolios
        '
        Me.ChbFolios.AutoSize = True
        Me.ChbFolios.Location = New System.Drawing.Point(6, 19)
        Me.ChbFolios.Name = "ChbFolios"
        Me.ChbFolios.Size = New System.Drawing.Size(15, 14)
        Me.ChbFolios.TabIndex = 18
        Me.ChbFolios.UseVisualStyleBackColor = True
        '
        'CmbSeries
        '
        Me.CmbSeries.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSeries.FormattingEnabled = True
        Me.CmbSeries.Location = New System.Drawing.Point(88, 39)
        Me.CmbSeries.Name = "CmbSeries"
        Me.CmbSeries.Size = New System.Drawing.Size(121, 21)
        Me.CmbSeries.TabIndex = 13
        '
        'LblSerie
        '
        Me.LblSerie.AutoSize = True
        Me.LblSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSerie.ForeColor = System.Drawing.Color.SteelBlue
        Me.LblSerie.Location = New System.Drawing.Point(42, 42)
        Me.LblSerie.Name = "LblSerie"
        Me.LblSerie.Size = New System.Drawing.Size(40, 13)
        Me.LblSerie.TabIndex = 12
        Me.LblSerie.Text = "Serie:"
        '
        'TxtFolioDesde
        '
        Me.TxtFolioDesde.Location = New System.Drawing.Point(88, 66)
        Me.TxtFolioDesde.Name = "TxtFolioDesde"
        Me.TxtFolioDesde.Size = New System.Drawing.Size(100, 20)
        Me.TxtFolioDesde.TabIndex = 15
        '
        'LblFolioDesde
        '
        Me.LblFolioDesde.AutoSize = True
        Me.LblFolioDesde.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFolioDesde.ForeColor = System.Drawing.Color.SteelBlue
        Me.LblFolioDesde.Location = New System.Drawing.Point(4, 69)
        Me.LblFolioDesde.Name = "LblFolioDesde"
        Me.LblFolioDesde.Size = New System.Drawing.Size(78, 13)
        Me.LblFolioDesde.TabIndex = 14
        Me.LblFolioDesde.Text = "Folio Desde:"
        '
        'TxtFolioHasta
        '
        Me.TxtFolioHasta.Location = New System.Drawing.Point(88, 92)
        Me.TxtFolioHasta.Name = "TxtFolioHasta"
        Me.TxtFolioHasta.Size = New System.Drawing.Size(100, 20)
        Me.TxtFolioHasta.TabIndex = 17
        '
        'LblFolioHasta
        '
        Me.LblFolioHasta.AutoSize = True
        Me.LblFolioHasta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFolioHasta.ForeColor = System.Drawing.Color.SteelBlue
        Me.LblFolioHasta.Location = New System.Drawing.Point(7, 95)
        Me.LblFolioHasta.Name = "LblFolioHasta"
        Me.LblFolioHasta.Size = New System.Drawing.Size(75, 13)
        Me.LblFolioHasta.TabIndex = 16
        Me.LblFolioHasta.Text = "Folio Hasta:"
        '
        'btnCancelar
        '
        Me.btnCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelar.Image = My.Resources.Resources.close
        Me.btnCancelar.Location = New System.Drawing.Point(371, 223)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(75, 43)
        Me.btnCancelar.TabIndex = 24
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'btnAceptar
        '
        Me.btnAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAceptar.Image = My.Resources.Resources.ok
        Me.btnAceptar.Location = New System.Drawing.Point(290, 223)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(75, 43)
        Me.btnAceptar.TabIndex = 23
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'FrmBitacora
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(458, 273)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.btnAceptar)
        Me.Controls.Add(Me.GrbBitacoraFecha)
        Me.Controls.Add(Me.GrbBitacoraFolios)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmBitacora"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Bralador ..::.. Bitacora"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrbBitacoraFecha.ResumeLayout(False)
        Me.GrbBitacoraFecha.PerformLayout()
        Me.GrbBitacoraFolios.ResumeLayout(False)
        Me.GrbBitacoraFolios.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GrbBitacoraFecha As System.Windows.Forms.GroupBox
    Friend WithEvents dtpFechaDesde As System.Windows.Forms.DateTimePicker
    Friend WithEvents LblFechaDesde As System.Windows.Forms.Label
    Friend WithEvents LblFechaHasta As System.Windows.Forms.Label
    Friend WithEvents dtpFechaHasta As System.Windows.Forms.DateTimePicker
    Friend WithEvents GrbBitacoraFolios As System.Windows.Forms.GroupBox
    Friend WithEvents CmbSeries As System.Windows.Forms.ComboBox
    Friend WithEvents LblSerie As System.Windows.Forms.Label
    Friend WithEvents TxtFolioDesde As System.Windows.Forms.TextBox
    Friend WithEvents LblFolioDesde As System.Windows.Forms.Label
    Friend WithEvents TxtFolioHasta As System.Windows.Forms.TextBox
    Friend WithEvents LblFolioHasta As System.Windows.Forms.Label
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents ChbFecha As System.Windows.Forms.CheckBox
    Friend WithEvents ChbFolios As System.Windows.Forms.CheckBox
End Class
