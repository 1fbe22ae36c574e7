<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddenda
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddenda))
        Me.LblRfc = New System.Windows.Forms.Label
        Me.LblClave = New System.Windows.Forms.Label
        Me.TxtClave = New System.Windows.Forms.TextBox
        Me.btnActivar = New System.Windows.Forms.Button
        Me.CmbRfc = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'LblRfc
        '
        Me.LblRfc.AutoSize = True
        Me.LblRfc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRfc.ForeColor = System.Drawing.Color.SteelBlue
        Me.LblRfc.Location = New System.Drawing.Point(17, 37)
        Me.LblRfc.Name = "LblRfc"
        Me.LblRfc.Size = New System.Drawing.Size(93, 13)
        Me.LblRfc.TabIndex = 0
        Me.LblRfc.Text = "Rfc del Emisor:"
        '
        'LblClave
        '
        Me.LblClave.AutoSize = True
        Me.LblClave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblClave.ForeColor = System.Drawing.Color.SteelBlue
        Me.LblClave.Location = New System.Drawing.Point(17, 79)
        Me.LblClave.Name = "LblClave"
        Me.LblClave.Size = New System.Drawing.Size(129, 13)
        Me.LblClave.TabIndex = 1
        Me.LblClave.Text = "Clave de la Addenda:"
        '
        'TxtClave
        '
        Me.TxtClave.Location = New System.Drawing.Point(152, 76)
        Me.TxtClave.Name = "TxtClave"
        Me.TxtClave.Size = New System.Drawing.Size(100, 20)
        Me.TxtClave.TabIndex = 3
        '
        'btnActivar
        '
        Me.btnActivar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnActivar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnActivar.Image = My.Resources.Resources.ok
        Me.btnActivar.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnActivar.Location = New System.Drawing.Point(162, 126)
        Me.btnActivar.Name = "btnActivar"
        Me.btnActivar.Size = New System.Drawing.Size(90, 32)
        Me.btnActivar.TabIndex = 5
        Me.btnActivar.Text = "Activar"
        Me.btnActivar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnActivar.UseVisualStyleBackColor = True
        '
        'CmbRfc
        '
        Me.CmbRfc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbRfc.FormattingEnabled = True
        Me.CmbRfc.Location = New System.Drawing.Point(151, 34)
        Me.CmbRfc.Name = "CmbRfc"
        Me.CmbRfc.Size = New System.Drawing.Size(101, 21)
        Me.CmbRfc.TabIndex = 6
        '
        'frmAddenda
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(284, 190)
        Me.Controls.Add(Me.CmbRfc)
        Me.Controls.Add(Me.btnActivar)
        Me.Controls.Add(Me.TxtClave)
        Me.Controls.Add(Me.LblClave)
        Me.Controls.Add(Me.LblRfc)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAddenda"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bralador..::..Activa Addenda"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblRfc As System.Windows.Forms.Label
    Friend WithEvents LblClave As System.Windows.Forms.Label
    Friend WithEvents TxtClave As System.Windows.Forms.TextBox
    Friend WithEvents btnActivar As System.Windows.Forms.Button
    Friend WithEvents CmbRfc As System.Windows.Forms.ComboBox

End Class
