' Exports stamped CFDIs for one RFC and date range to a comma-separated text file. The constructor
' turns the chosen enum into the status code sent to the query and the type code written into each
' line and the file name, then fills the RFC combo. Clicking Accept checks the dates, runs the
' query, builds the text in memory, asks for a folder and saves the file.
Imports System.IO
Imports UtileriasBuzon

Public Class frmRptTimbrados

    Private status As String, tipoCfdi As String
    ''' <summary>
    ''' The 3600-second command timeout is appended here so that both the RFC load and the CFDI
    ''' query use it.
    ''' </summary>
    Private conexion As String = ConnString.getConnString & "default command timeout=3600"

    Public Sub New(ByVal pStatus As statusCfdi)
        InitializeComponent()

        Me.status = pStatus
        'Recuperamos el status e inicializamos el texto a mostrar
        Select Case pStatus
            ' Vigentes maps to status "A" and type "EM"; Cancelados maps to "C" and "CA".
            Case statusCfdi.Vigentes
                Me.lblStatus.Text = "VIGENTES"
                Me.status = "A"
                Me.tipoCfdi = "EM"
            Case statusCfdi.Cancelados
                Me.lblStatus.Text = "CANCELADOS"
                Me.status = "C"
                Me.tipoCfdi = "CA"
        End Select

        cargaRfcs()

    End Sub

    Private Sub cargaRfcs()
        Dim rfcDal As New UtileriasBuzon.rfcDAL
        ' Rfc serves as both value and display text, so SelectedValue at the query is the RFC
        ' string itself.
        Me.cmbRfcCont.DataSource = rfcDal.getRFC(Me.conexion)
        Me.cmbRfcCont.ValueMember = "Rfc"
        Me.cmbRfcCont.DisplayMember = "Rfc"
    End Sub

    Private Sub frmRptTimbrados_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        ' Only the date parts are compared, so a range that starts and ends on the same day is
        ' accepted.
        If Me.dtpFechaHasta.Value.Date < Me.dtpFechaDesde.Value.Date Then
            MessageBox.Show("Las Fechas Desde y Hasta son incorrectas, favor de verificar!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim cfdis As DataTable = cfdDAL.getCfdisTimbrados( _
                                    Me.cmbRfcCont.SelectedValue.ToString, _
                                    Me.status, _
                                    Me.dtpFechaDesde.Value.Date, Me.dtpFechaHasta.Value.Date, _
                                    Me.conexion)

        ' Only a Nothing result stops here; a table with zero rows goes on and produces an empty
        ' file.
        If cfdis Is Nothing Then
            MessageBox.Show("No se encontraron CFDIs con los parámetros especificados!!", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        Else
            Dim nombreArchivo As String = ""
            Dim datos As String = ""
            Dim contRows As Integer = 0

            For Each row As DataRow In cfdis.Rows
                contRows += 1
                ' The archive path is cut to its bare name, so "C:\x\abc.xml" becomes "abc". The
                ' {3:s} format writes the stamp date as yyyy-MM-ddTHH:mm:ss.
                datos += String.Format( _
                                "{0},{1},{2},{3:s},{4},{5},{6},{7}", _
                                Path.GetFileNameWithoutExtension(row("Archivo")), row("NoIdentificacion"), _
                                Me.tipoCfdi, row("FechaTimbrado"), row("UUID"), _
                                row("Total"), row("Serie"), row("Folio") _
                            )

                ' A line break goes only between rows, so three rows get two breaks and there is
                ' none at the end.
                If contRows < cfdis.Rows.Count Then
                    datos += ControlChars.NewLine
                End If

            Next
            ' MMM uses the current culture's month abbreviation, so the file name depends on
            ' regional settings.
            nombreArchivo = String.Format("{0:dd_MMM_yy}_al_{1:dd_MMM_yy}_{2}.txt", Me.dtpFechaDesde.Value.Date, Me.dtpFechaHasta.Value.Date, Me.tipoCfdi)

            Dim dialog As New FolderBrowserDialog()
            dialog.SelectedPath = "C:\"
            dialog.Description = "Seleccione el directorio donde almacenará el archivo resultante"

            If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                File.WriteAllText(System.IO.Path.Combine(dialog.SelectedPath, nombreArchivo), datos)
                MessageBox.Show("El archivo fue generado con exito!", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            ' The form closes even if the folder dialog was cancelled, and the built text is then
            ' lost.
            Me.Close()
            Me.Dispose()
        End If
    End Sub

    Public Enum statusCfdi As Integer
        Vigentes = 0
        Cancelados = 1
    End Enum
End Class
