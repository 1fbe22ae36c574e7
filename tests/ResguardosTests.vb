Imports System.Security.Cryptography

Public Class ResguardosTests

    ' The backup proxy (RPC/encoded) asks whether an RFC has the service and uploads a PDF.
    <Fact>
    Public Sub RfcSinServicioRechazadoYConServicioResguardaPdf()
        Dim rfc = "RES" & Guid.NewGuid().ToString("N").Substring(0, 9).ToUpper()
        Dim ws As New confConnBralador.Resguardos.WS_Backup_Documents With {.Url = Servidor & "RESGUARDOS"}
        ArrancaServidor()
        Dim r = ws.validaServicio(New confConnBralador.Resguardos.requestVServicio With {.rfc = rfc, .tipo = "EMITIDOS"})
        Assert.False(r.status)
        Assert.Contains(rfc, r.description)

        Control("RESGUARDOS/alta", rfc)
        Dim pdf = Convert.ToBase64String(Text.Encoding.ASCII.GetBytes("%PDF-1.4" & vbLf & "%%EOF" & vbLf))
        Dim hash = String.Concat(SHA1.Create().ComputeHash(Text.Encoding.UTF8.GetBytes(pdf)).Select(Function(b) b.ToString("x2")))
        Dim uuid = Guid.NewGuid().ToString().ToUpper()
        r = ws.agregaPdf(New confConnBralador.Resguardos.requestPdf With {.rfc = rfc, .password = "x", .uuid = uuid, .pdf = pdf, .hash = hash})
        Assert.True(r.status, r.description)
        Assert.Equal(rfc & "/" & uuid, r.id)
    End Sub

End Class
