<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfig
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfig))
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblBzEntr = New System.Windows.Forms.Label
        Me.lblBzSalid = New System.Windows.Forms.Label
        Me.lblBzErron = New System.Windows.Forms.Label
        Me.lblBzPend = New System.Windows.Forms.Label
        Me.txtBzPend = New System.Windows.Forms.TextBox
        Me.txtBzErron = New System.Windows.Forms.TextBox
        Me.txtBzSalid = New System.Windows.Forms.TextBox
        Me.txtBzEntr = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblUrl = New System.Windows.Forms.Label
        Me.lblUsuario = New System.Windows.Forms.Label
        Me.lblPwd = New System.Windows.Forms.Label
        Me.txtPwd = New System.Windows.Forms.TextBox
        Me.txtUsuario = New System.Windows.Forms.TextBox
        Me.txtUrl = New System.Windows.Forms.TextBox
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnBzSalid = New System.Windows.Forms.Button
        Me.btnBzErron = New System.Windows.Forms.Button
        Me.btnBzPend = New System.Windows.Forms.Button
        Me.btnBzEntr = New System.Windows.Forms.Button
        Me.lblSeg = New System.Windows.Forms.Label
        Me.txtSegundos = New System.Windows.Forms.TextBox
        Me.ckbProcesaSA = New System.Windows.Forms.CheckBox
        Me.gbDatConex = New System.Windows.Forms.GroupBox
        Me.ckbContinuar = New System.Windows.Forms.CheckBox
        Me.lblTitObserv = New System.Windows.Forms.Label
        Me.lblObserv = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtRecepPagos = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtRetencion = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtNomina = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtCartaPorte = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtNCredit = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtNCargo = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtHonor = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtArrend = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtFact = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BtnUbicacionResguardos = New System.Windows.Forms.Button
        Me.TxtUbicacionResguardos = New System.Windows.Forms.TextBox
        Me.LblUbicacionResguardo = New System.Windows.Forms.Label
        Me.ChbBitacora = New System.Windows.Forms.CheckBox
        Me.ChbFoldersSerie = New System.Windows.Forms.RadioButton
        Me.ChbFoldersRfc = New System.Windows.Forms.RadioButton
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.ChbCancExt = New System.Windows.Forms.CheckBox
        Me.lblHrsCicloCanc = New System.Windows.Forms.Label
        Me.txtHrsCicloCanc = New System.Windows.Forms.TextBox
        Me.gbDatConex.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(225, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Configuración de ruta de las Carpetas:"
        '
        'lblBzEntr
        '
        Me.lblBzEntr.AutoSize = True
        Me.lblBzEntr.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblBzEntr.Location = New System.Drawing.Point(50, 34)
        Me.lblBzEntr.Name = "lblBzEntr"
        Me.lblBzEntr.Size = New System.Drawing.Size(95, 13)
        Me.lblBzEntr.TabIndex = 1
        Me.lblBzEntr.Text = "Buzón de Entrada:"
        Me.ToolTip1.SetToolTip(Me.lblBzEntr, "Ruta donde se guardarán sus facturas")
        '
        'lblBzSalid
        '
        Me.lblBzSalid.AutoSize = True
        Me.lblBzSalid.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblBzSalid.Location = New System.Drawing.Point(50, 161)
        Me.lblBzSalid.Name = "lblBzSalid"
        Me.lblBzSalid.Size = New System.Drawing.Size(87, 13)
        Me.lblBzSalid.TabIndex = 2
        Me.lblBzSalid.Text = "Buzón de Salida:"
        Me.ToolTip1.SetToolTip(Me.lblBzSalid, "Ruta donde inicia el proceso de facturación (Ahí deben depositarse los archivos ." & _
                    "TXT)")
        '
        'lblBzErron
        '
        Me.lblBzErron.AutoSize = True
        Me.lblBzErron.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblBzErron.Location = New System.Drawing.Point(50, 189)
        Me.lblBzErron.Name = "lblBzErron"
        Me.lblBzErron.Size = New System.Drawing.Size(100, 13)
        Me.lblBzErron.TabIndex = 3
        Me.lblBzErron.Text = "Buzón de Erróneos:"
        Me.ToolTip1.SetToolTip(Me.lblBzErron, "Ruta de archivos TXT erróneos")
        '
        'lblBzPend
        '
        Me.lblBzPend.AutoSize = True
        Me.lblBzPend.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblBzPend.Location = New System.Drawing.Point(50, 217)
        Me.lblBzPend.Name = "lblBzPend"
        Me.lblBzPend.Size = New System.Drawing.Size(111, 13)
        Me.lblBzPend.TabIndex = 4
        Me.lblBzPend.Text = "Buzón de Pendientes:"
        Me.ToolTip1.SetToolTip(Me.lblBzPend, "Ruta de los archivos TXT Pendientes")
        '
        'txtBzPend
        '
        Me.txtBzPend.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBzPend.Location = New System.Drawing.Point(167, 214)
        Me.txtBzPend.MaxLength = 255
        Me.txtBzPend.Name = "txtBzPend"
        Me.txtBzPend.ReadOnly = True
        Me.txtBzPend.Size = New System.Drawing.Size(351, 20)
        Me.txtBzPend.TabIndex = 7
        Me.txtBzPend.TabStop = False
        Me.ToolTip1.SetToolTip(Me.txtBzPend, "Ruta de los archivos TXT Pendientes")
        '
        'txtBzErron
        '
        Me.txtBzErron.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBzErron.Location = New System.Drawing.Point(167, 186)
        Me.txtBzErron.MaxLength = 255
        Me.txtBzErron.Name = "txtBzErron"
        Me.txtBzErron.ReadOnly = True
        Me.txtBzErron.Size = New System.Drawing.Size(351, 20)
        Me.txtBzErron.TabIndex = 5
        Me.txtBzErron.TabStop = False
        Me.ToolTip1.SetToolTip(Me.txtBzErron, "Ruta de archivos TXT erróneos")
        '
        'txtBzSalid
        '
        Me.txtBzSalid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBzSalid.Location = New System.Drawing.Point(167, 158)
        Me.txtBzSalid.MaxLength = 255
        Me.txtBzSalid.Name = "txtBzSalid"
        Me.txtBzSalid.ReadOnly = True
        Me.txtBzSalid.Size = New System.Drawing.Size(351, 20)
        Me.txtBzSalid.TabIndex = 3
        Me.txtBzSalid.TabStop = False
        Me.ToolTip1.SetToolTip(Me.txtBzSalid, "Ruta donde inicia el proceso de facturación (Ahí deben depositarse los archivos ." & _
                    "TXT)")
        '
        'txtBzEntr
        '
        Me.txtBzEntr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBzEntr.Location = New System.Drawing.Point(167, 31)
        Me.txtBzEntr.MaxLength = 255
        Me.txtBzEntr.Name = "txtBzEntr"
        Me.txtBzEntr.ReadOnly = True
        Me.txtBzEntr.Size = New System.Drawing.Size(351, 20)
        Me.txtBzEntr.TabIndex = 0
        Me.txtBzEntr.TabStop = False
        Me.ToolTip1.SetToolTip(Me.txtBzEntr, "Ruta donde se guardarán sus facturas")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label6.Location = New System.Drawing.Point(12, 268)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(260, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Configuración de Procesamiento de Layouts:"
        '
        'lblUrl
        '
        Me.lblUrl.AutoSize = True
        Me.lblUrl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUrl.Location = New System.Drawing.Point(18, 33)
        Me.lblUrl.Name = "lblUrl"
        Me.lblUrl.Size = New System.Drawing.Size(32, 13)
        Me.lblUrl.TabIndex = 14
        Me.lblUrl.Text = "URL:"
        '
        'lblUsuario
        '
        Me.lblUsuario.AutoSize = True
        Me.lblUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUsuario.Location = New System.Drawing.Point(18, 59)
        Me.lblUsuario.Name = "lblUsuario"
        Me.lblUsuario.Size = New System.Drawing.Size(31, 13)
        Me.lblUsuario.TabIndex = 15
        Me.lblUsuario.Text = "RFC:"
        '
        'lblPwd
        '
        Me.lblPwd.AutoSize = True
        Me.lblPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPwd.Location = New System.Drawing.Point(18, 85)
        Me.lblPwd.Name = "lblPwd"
        Me.lblPwd.Size = New System.Drawing.Size(64, 13)
        Me.lblPwd.TabIndex = 16
        Me.lblPwd.Text = "Contraseña:"
        '
        'txtPwd
        '
        Me.txtPwd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPwd.Location = New System.Drawing.Point(88, 82)
        Me.txtPwd.MaxLength = 30
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.Size = New System.Drawing.Size(191, 20)
        Me.txtPwd.TabIndex = 2
        Me.txtPwd.UseSystemPasswordChar = True
        '
        'txtUsuario
        '
        Me.txtUsuario.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUsuario.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsuario.Location = New System.Drawing.Point(88, 56)
        Me.txtUsuario.MaxLength = 60
        Me.txtUsuario.Name = "txtUsuario"
        Me.txtUsuario.Size = New System.Drawing.Size(191, 20)
        Me.txtUsuario.TabIndex = 1
        '
        'txtUrl
        '
        Me.txtUrl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUrl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUrl.Location = New System.Drawing.Point(88, 30)
        Me.txtUrl.MaxLength = 255
        Me.txtUrl.Name = "txtUrl"
        Me.txtUrl.Size = New System.Drawing.Size(408, 20)
        Me.txtUrl.TabIndex = 0
        '
        'btnOk
        '
        Me.btnOk.Image = My.Resources.Resources.save
        Me.btnOk.Location = New System.Drawing.Point(507, 336)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(77, 43)
        Me.btnOk.TabIndex = 20
        Me.btnOk.Text = "Guardar"
        Me.btnOk.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnBzSalid
        '
        Me.btnBzSalid.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBzSalid.Image = My.Resources.Resources.openFile
        Me.btnBzSalid.Location = New System.Drawing.Point(524, 154)
        Me.btnBzSalid.Name = "btnBzSalid"
        Me.btnBzSalid.Size = New System.Drawing.Size(40, 27)
        Me.btnBzSalid.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.btnBzSalid, "Ruta donde inicia el proceso de facturación (Ahí deben depositarse los archivos ." & _
                    "TXT)")
        Me.btnBzSalid.UseVisualStyleBackColor = True
        '
        'btnBzErron
        '
        Me.btnBzErron.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBzErron.Image = My.Resources.Resources.openFile
        Me.btnBzErron.Location = New System.Drawing.Point(524, 182)
        Me.btnBzErron.Name = "btnBzErron"
        Me.btnBzErron.Size = New System.Drawing.Size(40, 27)
        Me.btnBzErron.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.btnBzErron, "Ruta de archivos TXT erróneos")
        Me.btnBzErron.UseVisualStyleBackColor = True
        '
        'btnBzPend
        '
        Me.btnBzPend.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBzPend.Image = My.Resources.Resources.openFile
        Me.btnBzPend.Location = New System.Drawing.Point(524, 210)
        Me.btnBzPend.Name = "btnBzPend"
        Me.btnBzPend.Size = New System.Drawing.Size(40, 27)
        Me.btnBzPend.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.btnBzPend, "Ruta de los archivos TXT Pendientes")
        Me.btnBzPend.UseVisualStyleBackColor = True
        '
        'btnBzEntr
        '
        Me.btnBzEntr.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBzEntr.Image = My.Resources.Resources.openFile
        Me.btnBzEntr.Location = New System.Drawing.Point(524, 27)
        Me.btnBzEntr.Name = "btnBzEntr"
        Me.btnBzEntr.Size = New System.Drawing.Size(40, 27)
        Me.btnBzEntr.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.btnBzEntr, "Ruta donde se guardarán sus facturas")
        Me.btnBzEntr.UseVisualStyleBackColor = True
        '
        'lblSeg
        '
        Me.lblSeg.AutoSize = True
        Me.lblSeg.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSeg.Location = New System.Drawing.Point(66, 289)
        Me.lblSeg.Name = "lblSeg"
        Me.lblSeg.Size = New System.Drawing.Size(102, 13)
        Me.lblSeg.TabIndex = 20
        Me.lblSeg.Text = "Segundos por Ciclo:"
        '
        'txtSegundos
        '
        Me.txtSegundos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSegundos.Location = New System.Drawing.Point(167, 287)
        Me.txtSegundos.MaxLength = 2
        Me.txtSegundos.Name = "txtSegundos"
        Me.txtSegundos.Size = New System.Drawing.Size(45, 20)
        Me.txtSegundos.TabIndex = 11
        Me.txtSegundos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ckbProcesaSA
        '
        Me.ckbProcesaSA.AutoSize = True
        Me.ckbProcesaSA.ForeColor = System.Drawing.Color.SteelBlue
        Me.ckbProcesaSA.Location = New System.Drawing.Point(333, 362)
        Me.ckbProcesaSA.Name = "ckbProcesaSA"
        Me.ckbProcesaSA.Size = New System.Drawing.Size(148, 17)
        Me.ckbProcesaSA.TabIndex = 19
        Me.ckbProcesaSA.Text = "Procesa CFDs localmente"
        Me.ckbProcesaSA.UseVisualStyleBackColor = True
        Me.ckbProcesaSA.Visible = False
        '
        'gbDatConex
        '
        Me.gbDatConex.Controls.Add(Me.txtUrl)
        Me.gbDatConex.Controls.Add(Me.lblUrl)
        Me.gbDatConex.Controls.Add(Me.lblUsuario)
        Me.gbDatConex.Controls.Add(Me.lblPwd)
        Me.gbDatConex.Controls.Add(Me.txtPwd)
        Me.gbDatConex.Controls.Add(Me.txtUsuario)
        Me.gbDatConex.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbDatConex.Location = New System.Drawing.Point(487, 283)
        Me.gbDatConex.Name = "gbDatConex"
        Me.gbDatConex.Size = New System.Drawing.Size(66, 24)
        Me.gbDatConex.TabIndex = 11
        Me.gbDatConex.TabStop = False
        Me.gbDatConex.Text = "Datos de Conexión al Web Service:"
        Me.gbDatConex.Visible = False
        '
        'ckbContinuar
        '
        Me.ckbContinuar.AutoSize = True
        Me.ckbContinuar.ForeColor = System.Drawing.Color.SteelBlue
        Me.ckbContinuar.Location = New System.Drawing.Point(53, 386)
        Me.ckbContinuar.Name = "ckbContinuar"
        Me.ckbContinuar.Size = New System.Drawing.Size(131, 17)
        Me.ckbContinuar.TabIndex = 13
        Me.ckbContinuar.Text = "Continuar Procesando"
        Me.ckbContinuar.UseVisualStyleBackColor = True
        '
        'lblTitObserv
        '
        Me.lblTitObserv.AutoSize = True
        Me.lblTitObserv.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblTitObserv.Location = New System.Drawing.Point(50, 406)
        Me.lblTitObserv.Name = "lblTitObserv"
        Me.lblTitObserv.Size = New System.Drawing.Size(81, 13)
        Me.lblTitObserv.TabIndex = 13
        Me.lblTitObserv.Text = "Observaciones:"
        '
        'lblObserv
        '
        Me.lblObserv.AutoSize = True
        Me.lblObserv.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblObserv.Location = New System.Drawing.Point(50, 422)
        Me.lblObserv.Name = "lblObserv"
        Me.lblObserv.Size = New System.Drawing.Size(39, 13)
        Me.lblObserv.TabIndex = 14
        Me.lblObserv.Text = "Label3"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtRecepPagos)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.txtRetencion)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.txtNomina)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.txtCartaPorte)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txtNCredit)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txtNCargo)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtHonor)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtArrend)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtFact)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.SteelBlue
        Me.GroupBox1.Location = New System.Drawing.Point(53, 57)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(511, 94)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Subfolders de Entrada:"
        '
        'txtRecepPagos
        '
        Me.txtRecepPagos.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRecepPagos.Location = New System.Drawing.Point(418, 70)
        Me.txtRecepPagos.MaxLength = 20
        Me.txtRecepPagos.Name = "txtRecepPagos"
        Me.txtRecepPagos.Size = New System.Drawing.Size(79, 20)
        Me.txtRecepPagos.TabIndex = 8
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label11.Location = New System.Drawing.Point(349, 73)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(69, 13)
        Me.Label11.TabIndex = 18
        Me.Label11.Text = "R. de Pagos:"
        '
        'txtRetencion
        '
        Me.txtRetencion.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRetencion.Location = New System.Drawing.Point(259, 70)
        Me.txtRetencion.MaxLength = 20
        Me.txtRetencion.Name = "txtRetencion"
        Me.txtRetencion.Size = New System.Drawing.Size(79, 20)
        Me.txtRetencion.TabIndex = 7
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label10.Location = New System.Drawing.Point(193, 73)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(59, 13)
        Me.Label10.TabIndex = 17
        Me.Label10.Text = "Retención:"
        '
        'txtNomina
        '
        Me.txtNomina.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNomina.Location = New System.Drawing.Point(101, 70)
        Me.txtNomina.MaxLength = 20
        Me.txtNomina.Name = "txtNomina"
        Me.txtNomina.Size = New System.Drawing.Size(79, 20)
        Me.txtNomina.TabIndex = 6
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label9.Location = New System.Drawing.Point(32, 73)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(60, 13)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "R. Nomina:"
        '
        'txtCartaPorte
        '
        Me.txtCartaPorte.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCartaPorte.Location = New System.Drawing.Point(418, 44)
        Me.txtCartaPorte.MaxLength = 20
        Me.txtCartaPorte.Name = "txtCartaPorte"
        Me.txtCartaPorte.Size = New System.Drawing.Size(79, 20)
        Me.txtCartaPorte.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label7.Location = New System.Drawing.Point(355, 47)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(63, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Carta Porte:"
        '
        'txtNCredit
        '
        Me.txtNCredit.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNCredit.Location = New System.Drawing.Point(418, 18)
        Me.txtNCredit.MaxLength = 20
        Me.txtNCredit.Name = "txtNCredit"
        Me.txtNCredit.Size = New System.Drawing.Size(79, 20)
        Me.txtNCredit.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label8.Location = New System.Drawing.Point(349, 21)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(69, 13)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "Nota Crédito:"
        '
        'txtNCargo
        '
        Me.txtNCargo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNCargo.Location = New System.Drawing.Point(259, 44)
        Me.txtNCargo.MaxLength = 20
        Me.txtNCargo.Name = "txtNCargo"
        Me.txtNCargo.Size = New System.Drawing.Size(79, 20)
        Me.txtNCargo.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label4.Location = New System.Drawing.Point(195, 47)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Nota Cargo:"
        '
        'txtHonor
        '
        Me.txtHonor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtHonor.Location = New System.Drawing.Point(259, 18)
        Me.txtHonor.MaxLength = 20
        Me.txtHonor.Name = "txtHonor"
        Me.txtHonor.Size = New System.Drawing.Size(79, 20)
        Me.txtHonor.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label5.Location = New System.Drawing.Point(184, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "R. Honorarios:"
        '
        'txtArrend
        '
        Me.txtArrend.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtArrend.Location = New System.Drawing.Point(101, 44)
        Me.txtArrend.MaxLength = 20
        Me.txtArrend.Name = "txtArrend"
        Me.txtArrend.Size = New System.Drawing.Size(79, 20)
        Me.txtArrend.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label3.Location = New System.Drawing.Point(12, 47)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "R. Arrendamiento"
        '
        'txtFact
        '
        Me.txtFact.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtFact.Location = New System.Drawing.Point(101, 18)
        Me.txtFact.MaxLength = 20
        Me.txtFact.Name = "txtFact"
        Me.txtFact.Size = New System.Drawing.Size(79, 20)
        Me.txtFact.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label2.Location = New System.Drawing.Point(50, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Facturas:"
        '
        'BtnUbicacionResguardos
        '
        Me.BtnUbicacionResguardos.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnUbicacionResguardos.Image = My.Resources.Resources.openFile
        Me.BtnUbicacionResguardos.Location = New System.Drawing.Point(524, 241)
        Me.BtnUbicacionResguardos.Name = "BtnUbicacionResguardos"
        Me.BtnUbicacionResguardos.Size = New System.Drawing.Size(40, 27)
        Me.BtnUbicacionResguardos.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.BtnUbicacionResguardos, "Ruta de los archivos TXT Pendientes")
        Me.BtnUbicacionResguardos.UseVisualStyleBackColor = True
        Me.BtnUbicacionResguardos.Visible = False
        '
        'TxtUbicacionResguardos
        '
        Me.TxtUbicacionResguardos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtUbicacionResguardos.Location = New System.Drawing.Point(167, 245)
        Me.TxtUbicacionResguardos.MaxLength = 255
        Me.TxtUbicacionResguardos.Name = "TxtUbicacionResguardos"
        Me.TxtUbicacionResguardos.ReadOnly = True
        Me.TxtUbicacionResguardos.Size = New System.Drawing.Size(351, 20)
        Me.TxtUbicacionResguardos.TabIndex = 9
        Me.TxtUbicacionResguardos.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TxtUbicacionResguardos, "Ruta de los archivos Resguardados")
        Me.TxtUbicacionResguardos.Visible = False
        '
        'LblUbicacionResguardo
        '
        Me.LblUbicacionResguardo.AutoSize = True
        Me.LblUbicacionResguardo.ForeColor = System.Drawing.Color.SteelBlue
        Me.LblUbicacionResguardo.Location = New System.Drawing.Point(50, 248)
        Me.LblUbicacionResguardo.Name = "LblUbicacionResguardo"
        Me.LblUbicacionResguardo.Size = New System.Drawing.Size(118, 13)
        Me.LblUbicacionResguardo.TabIndex = 29
        Me.LblUbicacionResguardo.Text = "Ubicación Resguardos:"
        Me.ToolTip1.SetToolTip(Me.LblUbicacionResguardo, "Ruta de los archivos TXT Pendientes")
        Me.LblUbicacionResguardo.Visible = False
        '
        'ChbBitacora
        '
        Me.ChbBitacora.AutoSize = True
        Me.ChbBitacora.ForeColor = System.Drawing.Color.SteelBlue
        Me.ChbBitacora.Location = New System.Drawing.Point(255, 339)
        Me.ChbBitacora.Name = "ChbBitacora"
        Me.ChbBitacora.Size = New System.Drawing.Size(136, 17)
        Me.ChbBitacora.TabIndex = 17
        Me.ChbBitacora.Text = "Desea utilizar bitacora?"
        Me.ChbBitacora.UseVisualStyleBackColor = True
        '
        'ChbFoldersSerie
        '
        Me.ChbFoldersSerie.AutoSize = True
        Me.ChbFoldersSerie.ForeColor = System.Drawing.Color.SteelBlue
        Me.ChbFoldersSerie.Location = New System.Drawing.Point(255, 312)
        Me.ChbFoldersSerie.Name = "ChbFoldersSerie"
        Me.ChbFoldersSerie.Size = New System.Drawing.Size(221, 17)
        Me.ChbFoldersSerie.TabIndex = 16
        Me.ChbFoldersSerie.TabStop = True
        Me.ChbFoldersSerie.Text = "Desea crear una carpeta por cada Serie?"
        Me.ChbFoldersSerie.UseVisualStyleBackColor = True
        '
        'ChbFoldersRfc
        '
        Me.ChbFoldersRfc.AutoSize = True
        Me.ChbFoldersRfc.ForeColor = System.Drawing.Color.SteelBlue
        Me.ChbFoldersRfc.Location = New System.Drawing.Point(255, 289)
        Me.ChbFoldersRfc.Name = "ChbFoldersRfc"
        Me.ChbFoldersRfc.Size = New System.Drawing.Size(214, 17)
        Me.ChbFoldersRfc.TabIndex = 15
        Me.ChbFoldersRfc.TabStop = True
        Me.ChbFoldersRfc.Text = "Desea crear una carpeta por cada Rfc?"
        Me.ChbFoldersRfc.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(230, 291)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox1.TabIndex = 14
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'ChbCancExt
        '
        Me.ChbCancExt.AutoSize = True
        Me.ChbCancExt.ForeColor = System.Drawing.Color.SteelBlue
        Me.ChbCancExt.Location = New System.Drawing.Point(209, 362)
        Me.ChbCancExt.Name = "ChbCancExt"
        Me.ChbCancExt.Size = New System.Drawing.Size(118, 17)
        Me.ChbCancExt.TabIndex = 18
        Me.ChbCancExt.Text = "Cancela otros CFDI"
        Me.ChbCancExt.UseVisualStyleBackColor = True
        '
        'lblHrsCicloCanc
        '
        Me.lblHrsCicloCanc.AutoSize = True
        Me.lblHrsCicloCanc.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblHrsCicloCanc.Location = New System.Drawing.Point(24, 316)
        Me.lblHrsCicloCanc.Name = "lblHrsCicloCanc"
        Me.lblHrsCicloCanc.Size = New System.Drawing.Size(144, 13)
        Me.lblHrsCicloCanc.TabIndex = 20
        Me.lblHrsCicloCanc.Text = "Horas por Ciclo Cancelación:"
        '
        'txtHrsCicloCanc
        '
        Me.txtHrsCicloCanc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtHrsCicloCanc.Location = New System.Drawing.Point(167, 314)
        Me.txtHrsCicloCanc.MaxLength = 2
        Me.txtHrsCicloCanc.Name = "txtHrsCicloCanc"
        Me.txtHrsCicloCanc.Size = New System.Drawing.Size(45, 20)
        Me.txtHrsCicloCanc.TabIndex = 12
        Me.txtHrsCicloCanc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'frmConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(596, 442)
        Me.Controls.Add(Me.ChbCancExt)
        Me.Controls.Add(Me.BtnUbicacionResguardos)
        Me.Controls.Add(Me.TxtUbicacionResguardos)
        Me.Controls.Add(Me.LblUbicacionResguardo)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.ChbFoldersSerie)
        Me.Controls.Add(Me.ChbFoldersRfc)
        Me.Controls.Add(Me.ChbBitacora)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblObserv)
        Me.Controls.Add(Me.lblTitObserv)
        Me.Controls.Add(Me.ckbContinuar)
        Me.Controls.Add(Me.gbDatConex)
        Me.Controls.Add(Me.ckbProcesaSA)
        Me.Controls.Add(Me.txtHrsCicloCanc)
        Me.Controls.Add(Me.lblHrsCicloCanc)
        Me.Controls.Add(Me.txtSegundos)
        Me.Controls.Add(Me.lblSeg)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnBzSalid)
        Me.Controls.Add(Me.btnBzErron)
        Me.Controls.Add(Me.btnBzPend)
        Me.Controls.Add(Me.btnBzEntr)
        Me.Controls.Add(Me.txtBzEntr)
        Me.Controls.Add(Me.txtBzSalid)
        Me.Controls.Add(Me.txtBzErron)
        Me.Controls.Add(Me.txtBzPend)
        Me.Controls.Add(Me.lblBzPend)
        Me.Controls.Add(Me.lblBzErron)
        Me.Controls.Add(Me.lblBzSalid)
        Me.Controls.Add(Me.lblBzEntr)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmConfig"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bralador :: Configuración Buzón"
        Me.gbDatConex.ResumeLayout(False)
        Me.gbDatConex.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblBzEntr As System.Windows.Forms.Label
    Friend WithEvents lblBzSalid As System.Windows.Forms.Label
    Friend WithEvents lblBzErron As System.Windows.Forms.Label
    Friend WithEvents lblBzPend As System.Windows.Forms.Label
    Friend WithEvents txtBzPend As System.Windows.Forms.TextBox
    Friend WithEvents txtBzErron As System.Windows.Forms.TextBox
    Friend WithEvents txtBzSalid As System.Windows.Forms.TextBox
    Friend WithEvents txtBzEntr As System.Windows.Forms.TextBox
    Friend WithEvents btnBzEntr As System.Windows.Forms.Button
    Friend WithEvents btnBzPend As System.Windows.Forms.Button
    Friend WithEvents btnBzErron As System.Windows.Forms.Button
    Friend WithEvents btnBzSalid As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblUrl As System.Windows.Forms.Label
    Friend WithEvents lblUsuario As System.Windows.Forms.Label
    Friend WithEvents lblPwd As System.Windows.Forms.Label
    Friend WithEvents txtPwd As System.Windows.Forms.TextBox
    Friend WithEvents txtUsuario As System.Windows.Forms.TextBox
    Friend WithEvents txtUrl As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblSeg As System.Windows.Forms.Label
    Friend WithEvents txtSegundos As System.Windows.Forms.TextBox
    Friend WithEvents ckbProcesaSA As System.Windows.Forms.CheckBox
    Friend WithEvents gbDatConex As System.Windows.Forms.GroupBox
    Friend WithEvents ckbContinuar As System.Windows.Forms.CheckBox
    Friend WithEvents lblTitObserv As System.Windows.Forms.Label
    Friend WithEvents lblObserv As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtFact As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtCartaPorte As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtNCredit As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtNCargo As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtHonor As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtArrend As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ChbBitacora As System.Windows.Forms.CheckBox
    Friend WithEvents ChbFoldersSerie As System.Windows.Forms.RadioButton
    Friend WithEvents ChbFoldersRfc As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents txtNomina As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents BtnUbicacionResguardos As System.Windows.Forms.Button
    Friend WithEvents TxtUbicacionResguardos As System.Windows.Forms.TextBox
    Friend WithEvents LblUbicacionResguardo As System.Windows.Forms.Label
    Friend WithEvents txtRetencion As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ChbCancExt As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtRecepPagos As System.Windows.Forms.TextBox
    Friend WithEvents lblHrsCicloCanc As System.Windows.Forms.Label
    Friend WithEvents txtHrsCicloCanc As System.Windows.Forms.TextBox
End Class
