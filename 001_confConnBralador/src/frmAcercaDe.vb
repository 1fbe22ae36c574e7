''' <summary>
''' About box opened from the menu's "Acerca de..." link: the product name and its version.
''' </summary>
Public Class frmAcercaDe

    Private Sub frmAcercaDe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblProducto.Text = My.Application.Info.ProductName
        lblVersion.Text = "Versión " & My.Application.Info.Version.ToString()
    End Sub

End Class
