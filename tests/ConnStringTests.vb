''' <summary>
''' Checks how connection strings are built from the "Servidor" setting. A value "host|database"
''' gives a MySQL string with that server and database, and the catalogue string uses the same
''' server with database catalogossat. An empty database part after the bar throws. The wizard
''' library cuentaBralador takes its database and Series URL from the confConnBralador program's
''' settings. Each test changes settings and resets them in Finally, so later tests see the local
''' server again.
''' </summary>
Public Class ConnStringTests

    <Fact>
    Public Sub ServidorConBaseDeDatosYMalFormado()
        Dim parte As Type = GetType(connBralador.ConnString)
        Try
            PonSetting(parte, "Servidor", "db1|ventas")
            ' "db1|ventas" splits at the bar into Server=db1 and Database=ventas, followed by the
            ' fixed user, password and port 3306.
            Assert.Equal("Server=db1;Database=ventas;Uid=connbralador;Pwd=connbralador;Port=3306;", connBralador.ConnString.getConnString())
            Assert.StartsWith("Server=db1;Database=catalogossat;", connBralador.ConnString.getConnStringCatSAT())
            PonSetting(parte, "Servidor", "db1|")
            ' Nothing after the bar is rejected, with a message naming the database-access server
            ' setting.
            Dim ex = Assert.Throws(Of Exception)(Function() connBralador.ConnString.getConnString())
            Assert.Contains("Servidor de acceso a base de datos", ex.Message)
        Finally
            PonSetting(parte, "Servidor", "127.0.0.1")
        End Try
        ' A value with no bar falls back to the database connBralador.
        Assert.StartsWith("Server=127.0.0.1;Database=connBralador;", connBralador.ConnString.getConnString())
    End Sub

    ' The wizard's library (cuentaBralador) connects to the database and Series service that the
    ' program's own settings (confConnBralador's My.Settings) name.
    <Fact>
    Public Sub CuentaBraladorLeeLosSettingsDelPrograma()
        Dim parte As Type = GetType(confConnBralador.frmMenu)
        ' The current Series URL is saved so Finally can put it back.
        Dim series = Dialogos.Setting(parte, "confConnBralador_Series_WSseries_certificados")
        Try
            PonSetting(parte, "Servidor", "127.0.0.1|otraBase")
            PonSetting(parte, "confConnBralador_Series_WSseries_certificados", "http://127.0.0.1:1/SERIES")
            Assert.StartsWith("Server=127.0.0.1;Database=otraBase;", cuentaBralador.ConnString.getConnString())
            Assert.Equal("http://127.0.0.1:1/SERIES", New cuentaBralador.Series.WSseriescertificados().Url)
        Finally
            PonSetting(parte, "Servidor", "127.0.0.1")
            PonSetting(parte, "confConnBralador_Series_WSseries_certificados", series)
        End Try
    End Sub

End Class
