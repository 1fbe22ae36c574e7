Imports System.Security.Permissions


Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Raised in the already running instance, and only while IsSingleInstance is True.
        ''' </summary>
        Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            'Se ha intentado ejecutar la aplicación una segunda vez. Recupere el tamaño y la ubicación
            'guardados de la ventana principal de esta aplicación
            My.Forms.frmVisor.Size = My.Forms.frmVisor.RestoreBounds.Size
            ' RestoreBounds keeps the normal-state bounds even while the window is minimized or
            ' maximized.
            My.Forms.frmVisor.Location = My.Forms.frmVisor.RestoreBounds.Location
            'Si la ventana principal está oculta, p.ej. en el
            'sistema de iconos, hágala visible:
            e.BringToForeground = True
            'Traiga la ventana existente a primer/primer plano:
            My.Forms.frmVisor.Show()
        End Sub
    End Class

End Namespace
