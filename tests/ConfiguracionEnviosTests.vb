Imports System.Windows.Forms
Imports UtileriasBuzon

''' <summary>001: the retailer delivery settings (Soriana Reverse, Diconsa, HEB, FTP): add one, edit it.</summary>
Public Class ConfiguracionEnviosTests
    ''' <summary>
    ''' Connection string passed to the DAL calls that create, read and remove the RFC and its
    ''' delivery rows.
    ''' </summary>
    Private ReadOnly conexion As String = confConnBralador.ConnString.getConnString()

    ''' <summary>Runs the test with an active RFC of its own, removed (with its rows of the table given) at the end.</summary>
    Private Sub conRfc(tabla As String, columna As String, prueba As Action(Of String))
        ' A fresh RFC per run, so the Single lookups below find exactly the row this test made.
        Dim rfc As String = Dialogos.RfcNuevo()
        Try
            Call New rfcDAL().registraRfcBasico(New rfcBE With {.Rfc = rfc, .Contrasena = RijndaelSimple.encriptaDefault("x")}, conexion)
            prueba(rfc)
        Finally
            ' The delivery row goes first, then any addenda rows, then the RFC itself.
            Dialogos.Sql("DELETE FROM " & tabla & " WHERE " & columna & " = @p0", rfc)
            Dialogos.Sql("DELETE FROM addenda WHERE RfcCont = @p0", rfc)
            Call New rfcDAL().eliminaRfc(rfc, conexion)
        End Try
    End Sub

    ''' <summary>Fills the form as the user does: picks the RFC, types the texts, ticks the boxes, presses Agregar.</summary>
    Private Shared Sub captura(forma As Form, rfc As String, ParamArray campos As Object())
        ' The RFC is picked before the fields are typed.
        Dialogos.Campo(Of ComboBox)(forma, "CmbRfc").SelectedValue = rfc
        ' Campos alternate control name and value; stepping by 2 up to Length − 2 reads pairs,
        ' e.g. ("txtMail", "x", "ChbProduccionPruebas", True) gives i = 0 and 2, and an unpaired
        ' last name is skipped.
        For i As Integer = 0 To campos.Length - 2 Step 2
            Dim control As Control = Dialogos.Campo(Of Control)(forma, CStr(campos(i)))
            ' A CheckBox takes the value as a Boolean; any other control receives it as text.
            If TypeOf control Is CheckBox Then CType(control, CheckBox).Checked = CBool(campos(i + 1)) Else control.Text = CStr(campos(i + 1))
        Next
        ' The same button adds a new record and, after a double-click has loaded one, saves the
        ' edit.
        Dialogos.Campo(Of Button)(forma, "btnAgregar").PerformClick()
    End Sub

    ''' <summary>Double-clicks the grid row of the RFC, as the user does to edit it.</summary>
    Private Shared Sub editaRenglon(forma As Form, columna As String, rfc As String)
        Dim grid As DataGridView = Dialogos.Campo(Of DataGridView)(forma, "dgvRegistro")
        ' Single fails the test if the RFC is in no row or in several.
        Dim renglon As DataGridViewRow = grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells(columna).Value) = rfc)
        ' The handler is called through reflection with column 0 and the row's index, as the grid
        ' event would pass them.
        Dialogos.Llama(forma, "dgvRegistro_CellDoubleClick", grid, New DataGridViewCellEventArgs(0, renglon.Index))
    End Sub

    <Fact>
    Public Sub SorianaReverseSeAgregaYSeEdita()
        conRfc("addsr", "Rfc", Sub(rfc)
                                   Using d As New Dialogos, f As New confConnBralador.frmEnvioSR
                                       f.Show()
                                       captura(f, rfc, "TxtRutaAcuse", "/tmp/acuses", "ChbEntAuto", True)
                                       editaRenglon(f, "Rfc", rfc)
                                       Assert.Equal("/tmp/acuses", Dialogos.Campo(Of TextBox)(f, "TxtRutaAcuse").Text)
                                       ' Only the path is retyped; the tick from the first capture
                                       ' stays, so EntregaAuto is still true after the edit.
                                       captura(f, rfc, "TxtRutaAcuse", "/tmp/otros")
                                       Assert.Equal("", d.Todo())
                                   End Using
                                   Dim guardado As AddSRBE = New AddSRDAL().getSR(conexion).Single(Function(s) s.Rfc = rfc)
                                   Assert.Equal("/tmp/otros", guardado.RutaAcuse)
                                   Assert.True(guardado.EntregaAuto)
                               End Sub)
    End Sub

    <Fact>
    Public Sub DiconsaSeAgregaYSeEditaConCorreoValido()
        conRfc("adddico", "Rfc", Sub(rfc)
                                     Using d As New Dialogos, f As New confConnBralador.frmEnvioDiconsa
                                         f.Show()
                                         ' An invalid address is answered with a message
                                         ' mentioning correo.
                                         captura(f, rfc, "TxtRutaAcuse", "/tmp/acuses", "txtProv", "123", "txtMail", "no es correo")
                                         Assert.Contains("correo", d.Todo(), StringComparison.OrdinalIgnoreCase)
                                         ' Only the address is retyped; the path and provider
                                         ' typed before stay in the form and are saved with it.
                                         captura(f, rfc, "txtMail", "compras@diconsa.example")
                                         editaRenglon(f, "Rfc", rfc)
                                         ' The edit changes the provider and ticks the production
                                         ' box, giving 456 and EntregaProductivo true.
                                         captura(f, rfc, "txtProv", "456", "ChbProduccionPruebas", True)
                                     End Using
                                     Dim guardado As addDicoBE = New AddDicoDAL().getDico(conexion).Single(Function(s) s.Rfc = rfc)
                                     Assert.Equal({"456", "compras@diconsa.example", "/tmp/acuses"}, {guardado.Proveedor, guardado.Mail, guardado.RutaAcuse})
                                     Assert.True(guardado.EntregaProductivo)
                                 End Sub)
    End Sub

    ' Also catches the production URL of an edited record staying in the form for the next one.
    <Fact>
    Public Sub HebSeAgregaYSeEditaSinArrastrarLaUrl()
        conRfc("addheb", "Rfc", Sub(rfc)
                                    Using d As New Dialogos, f As New confConnBralador.frmEnvioHeb
                                        f.Show()
                                        captura(f, rfc, "TxtRutaAcuse", "/tmp/acuses", "txtUser", "usr", "txtPwd", "pwd", "txtUrlProd", "http://127.0.0.1:8090/HEB")
                                        editaRenglon(f, "Rfc", rfc)
                                        ' Double-clicking loads the production URL of the stored
                                        ' record into the form.
                                        Assert.Equal("http://127.0.0.1:8090/HEB", Dialogos.Campo(Of TextBox)(f, "txtUrlProd").Text)
                                        captura(f, rfc, "txtPwd", "otra")
                                        ' After saving the edit the URL box is empty, so the next
                                        ' record starts without it.
                                        Assert.Equal("", Dialogos.Campo(Of TextBox)(f, "txtUrlProd").Text)
                                        Assert.Equal("", d.Todo())
                                    End Using
                                    Dim guardado As addHebBE = New AddHebDAL().getListaConfigHeb(conexion).Single(Function(s) s.Rfc = rfc)
                                    ' The stored URL is still the one from the first add, and the
                                    ' password is the edited one.
                                    Assert.Equal({"usr", "otra", "http://127.0.0.1:8090/HEB"}, {guardado.Usuario, guardado.Password, guardado.UrlProd})
                                End Sub)
    End Sub

    <Fact>
    Public Sub FtpSeAgregaPorAddendaYSeEditaConContrasenaCifrada()
        conRfc("ftp", "RfcCont", Sub(rfc)
                                     ' The form offers the addendas registered for the RFC, so
                                     ' SORIANA is registered before it opens.
                                     Call New AddendaDAL().registraAddenda(rfc, "SORIANA", conexion)
                                     Using d As New Dialogos, f As New confConnBralador.frmEnvioFTP
                                         f.Show()
                                         Dialogos.Campo(Of ComboBox)(f, "CmbRfc").SelectedValue = rfc
                                         Dialogos.Campo(Of ComboBox)(f, "CmbAddenda").SelectedValue = "SORIANA"
                                         captura(f, rfc, "TxtUsuario", "edi", "TxtContraseña", "secreta", "TxtUrl", "ftp://127.0.0.1/")
                                         editaRenglon(f, "RfcCont", rfc)
                                         ' Editing shows the password decrypted.
                                         Assert.Equal("secreta", Dialogos.Campo(Of TextBox)(f, "TxtContraseña").Text)
                                         captura(f, rfc, "TxtUrl", "ftp://127.0.0.1/edi")
                                         Assert.Equal("", d.Todo())
                                     End Using
                                     Dim guardado As ftpBE = New ftpDAL().getFTP(conexion).Single(Function(s) s.RfcCont = rfc)
                                     ' The password is stored encrypted and decrypts to the typed
                                     ' text.
                                     Assert.Equal({"SORIANA", "ftp://127.0.0.1/edi", "secreta"}, {guardado.ADDENDA, guardado.URL, RijndaelSimple.desencriptaDefault(guardado.Contrasena)})
                                     ' A record stored without a password, opened after one with it, shows no password.
                                     Call New ftpDAL().registraFtp(New ftpBE With {.RfcCont = rfc, .Usuario = "otro", .ADDENDA = "DICONSA"}, conexion)
                                     Using d As New Dialogos, f As New confConnBralador.frmEnvioFTP
                                         f.Show()
                                         Dim grid As DataGridView = Dialogos.Campo(Of DataGridView)(f, "dgvRegistro")
                                         ' The record with a password is opened first and the one
                                         ' without it second; the box must end empty.
                                         For Each addenda In {"SORIANA", "DICONSA"}
                                             Dialogos.Llama(f, "dgvRegistro_CellDoubleClick", grid, New DataGridViewCellEventArgs(0, grid.Rows.Cast(Of DataGridViewRow)().Single(
                                                 Function(r) CStr(r.Cells("RfcCont").Value) = rfc AndAlso CStr(r.Cells("Addenda").Value) = addenda).Index))
                                         Next
                                         Assert.Equal("", Dialogos.Campo(Of TextBox)(f, "TxtContraseña").Text)
                                     End Using
                                 End Sub)
    End Sub

End Class
