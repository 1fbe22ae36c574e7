Imports System.Windows.Forms
Imports UtileriasBuzon

''' <summary>001: frmConfig, the mailbox folders and processing settings (the single configuration row).</summary>
Public Class ConfiguracionBuzonesTests
    Private ReadOnly conexion As String = confConnBralador.ConnString.getConnString()

    ''' <summary>Opens frmConfig (answering its message boxes) and hands it to the test.</summary>
    Private Shared Function abre(prueba As Action(Of confConnBralador.frmConfig)) As String
        Using d As New Dialogos, f As New confConnBralador.frmConfig
            f.Show()
            prueba(f)
            Return d.Todo()
        End Using
    End Function

    ' The first load (no configuration yet) stores the defaults and creates their folders; the user
    ' then edits and saves, and later resumes the processing the service stopped. The configuration
    ' in the database before the test is put back at the end.
    <Fact>
    Public Sub PrimeraCargaGuardaLaConfiguracionPorOmisionYSeEditaYSeReanuda()
        ' The whole table is copied first so the finally block can rebuild it row by row.
        Dim previa As DataTable = csConexionBD.consulta(conexion, "SELECT * FROM configuracion")
        Dim dal As New configDAL
        ' Only mailbox folders that do not exist yet are listed, so cleanup removes what the first
        ' load creates and leaves existing ones alone.
        Dim nuevas = {"Entrada", "Salida", "Erroneos", "Pendientes"}.Select(Function(b) IO.Path.Combine(Application.StartupPath, "Buzon" & b)).Where(Function(c) Not IO.Directory.Exists(c)).ToList()
        Try
            ' An empty table makes the form take its first-load path.
            csConexionBD.ejecuta(conexion, "DELETE FROM configuracion")
            Assert.Equal("", abre(Sub(f) Assert.Equal("5", Dialogos.Campo(Of TextBox)(f, "txtSegundos").Text)))
            Dim creada As configBE = dal.getConfiguracion(conexion)
            ' Tiempo is stored in milliseconds: 5 seconds shown becomes 5000, and the cancellation
            ' cycle defaults to 24 hours.
            Assert.Equal({5000, 24}, {creada.tiempo, CInt(creada.HorasConsultaQr)})
            Assert.True(IO.Directory.Exists(creada.bznEntrada) AndAlso IO.Directory.Exists(creada.bznPendientes), creada.bznEntrada)

            Assert.Contains("se actualizó correctamente", abre(Sub(f)
                                                                   Dialogos.Campo(Of TextBox)(f, "txtSegundos").Text = "10"
                                                                   Dialogos.Campo(Of TextBox)(f, "txtHrsCicloCanc").Text = "48"
                                                                   Dialogos.Campo(Of TextBox)(f, "txtFact").Text = "Facturas"
                                                                   Dialogos.Campo(Of Button)(f, "btnOk").PerformClick()
                                                               End Sub))
            ' Marks processing as stopped with a reason, so the next opening shows the resume box
            ' and that text.
            dal.modificaContinuar(creada.FolderId, False, "Certificado vencido", conexion)
            abre(Sub(f)
                     Assert.True(Dialogos.Campo(Of CheckBox)(f, "ckbContinuar").Visible)
                     Assert.Equal("Certificado vencido", Dialogos.Campo(Of Label)(f, "lblObserv").Text)
                     Dialogos.Campo(Of CheckBox)(f, "ckbContinuar").Checked = True
                     Dialogos.Campo(Of Button)(f, "btnOk").PerformClick()
                 End Sub)
            Dim editada As configBE = dal.getConfiguracion(conexion)
            ' 10 seconds typed are stored as 10000 ms; the 48 hours go to HorasConsultaQr.
            Assert.Equal({10000, 48}, {editada.tiempo, CInt(editada.HorasConsultaQr)})
            ' Resuming clears the stored observation.
            Assert.Equal({"Facturas", ""}, {editada.subFacturas, editada.Observaciones})
            Assert.True(editada.Continuar)
        Finally
            ' Directory.Delete without recursion removes a folder only if it is still empty.
            nuevas.ForEach(Sub(c) If IO.Directory.Exists(c) Then IO.Directory.Delete(c))
            csConexionBD.ejecuta(conexion, "DELETE FROM configuracion")
            For Each renglon As DataRow In previa.Rows
                Dim columnas = previa.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName).ToList()
                Dim parametros As New List(Of Object)
                ' Each column adds a name and value pair, in the same order as the column list
                ' used for the INSERT.
                columnas.ForEach(Sub(c) parametros.AddRange({"@" & c, renglon(c)}))
                csConexionBD.ejecuta(conexion, "INSERT INTO configuracion (" & String.Join(",", columnas) & ") VALUES (@" & String.Join(",@", columnas) & ")", parametros.ToArray())
            Next
        End Try
    End Sub

End Class
