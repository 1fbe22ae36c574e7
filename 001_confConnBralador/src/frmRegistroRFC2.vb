' Lists the registered RFCs in a grid. On accept, it builds an XML document from the machine
' configuration plus each checked RFC row, then hands it to frmActivarSeries. The grid is filled
' from rfcDAL on load, and again after the registration dialog closes. btnAceptar_Click chains
' verificaRegistro and then generaXML, and shows a different message for an empty grid, a failed
' machine lookup or no checked rows. Both data lookups use the connection string read once into
' the conexion field.
Imports UtileriasBuzon
Imports System.Linq
Imports System.Security.Cryptography
Imports System.Xml

Public Class frmRegistroRFC2

    ''' <summary>
    ''' Read once when the form is created and reused by llenaGrid and verificaRegistro, so both
    ''' queries use the same connection string.
    ''' </summary>
    Private conexion As String = ConnString.getConnString()
    Dim dt As New DataTable

    Public Sub New()
        Try
            ' Llamada necesaria para el diseñador.
            InitializeComponent()

            ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
            Me.dt.Columns.Add("RFC")
            Me.dt.Columns.Add("CONTRASENA")



        Catch ex As Exception

        End Try

    End Sub

    Private Sub llenaGrid()
        Dim bRfc As New rfcBE
        Dim dal As New rfcDAL
        ' Binds the grid directly to whatever getRFC returns. generaXML later expects this source
        ' to provide RFC and CONTRASENA columns, with column 0 as a check box.
        dgvRFC.DataSource = dal.getRFC(conexion)

    End Sub

    Private Sub btnAgregar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        Try
            ' A row count of zero means nothing has been registered, so no XML is attempted.
            If dgvRFC.Rows.Count > 0 Then
                Dim equipobe As New UtileriasBuzon.equipoBE()

                equipobe = verificaRegistro()
                If Not equipobe Is Nothing Then
                    Dim xmlDoc As New XmlDocument()
                    xmlDoc = Me.generaXML(equipobe)
                    ' generaXML returns Nothing when no row was checked, which is why this branch
                    ' reports a missing selection rather than an error.
                    If Not xmlDoc Is Nothing Then
                        Dim frm As New frmActivarSeries
                        ' The document is assigned before ShowDialog so the activation form has it
                        ' while it runs modally.
                        frm.XML = xmlDoc
                        frm.ShowDialog()
                        frm.Close()
                        frm.Dispose()
                    Else
                        MessageBox.Show("Selecciona por lo menos un RFC", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else
                    MessageBox.Show("Usted no cuenta con la configuración del equipo" & Chr(13) & Chr(10) & "Por favor, desinstale el programa y vuelva a instalar", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                equipobe = Nothing
            Else
                MessageBox.Show("No tienes RFCs registrados, para solicitar series debes registrarte.!", "Advertencia", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            MessageBox.Show("Hubo un error al generar el XML: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the machine record from equipoDAL. Any exception from the lookup is swallowed and
    ''' turned into Nothing, which btnAceptar_Click reports as a missing configuration.
    ''' </summary>
    Public Function verificaRegistro() As equipoBE
        Try
            Dim equipobe As New UtileriasBuzon.equipoBE()
            Dim dal As New equipoDAL
            equipobe = dal.getEquipo(conexion)
            dal = Nothing
            Return equipobe
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds Configuracion with one Equipos child holding DesEquipo and ClaveEquipo, then one
    ''' catclientescfd element per checked row holding RfcCont and Clave. Exceptions are rethrown
    ''' with a Spanish prefix plus the original message.
    ''' </summary>
    Function generaXML(ByVal equipo As equipoBE) As XmlDocument
        Try
            Dim xDoc As New XmlDocument
            Dim xElemento As XmlNode
            Dim seleccionados As Boolean = False

            xElemento = xDoc.CreateElement("Configuracion")
            xDoc.AppendChild(xElemento)

            xElemento = xDoc.CreateElement("Equipos")
            xDoc("Configuracion").AppendChild(xElemento)

            xElemento = xDoc.CreateElement("DesEquipo")
            xElemento.InnerText = equipo.Descripcion
            xDoc("Configuracion")("Equipos").AppendChild(xElemento)

            xElemento = xDoc.CreateElement("ClaveEquipo")
            xElemento.InnerText = equipo.Clave
            xDoc("Configuracion")("Equipos").AppendChild(xElemento)

            Dim cont As Integer = 0
            Dim isChecked As Boolean

            For Each r As DataGridViewRow In dgvRFC.Rows
                ' A check box that was never touched has a Nothing value, which Convert.ToBoolean
                ' turns into False, so that row is skipped.
                isChecked = Convert.ToBoolean(DirectCast(r.Cells(0), DataGridViewCheckBoxCell).Value)
                If (isChecked) Then

                    seleccionados = True

                    xElemento = xDoc.CreateElement("catclientescfd")
                    xDoc("Configuracion").AppendChild(xElemento)

                    xElemento = xDoc.CreateElement("RfcCont")
                    xElemento.InnerText = r.Cells("RFC").Value.ToString
                    ' cont counts only checked rows, so it is the index of the catclientescfd
                    ' element just appended. For example, with rows 0 and 2 checked, row 0 fills
                    ' element 0 and row 2 fills element 1.
                    xDoc("Configuracion").GetElementsByTagName("catclientescfd")(cont).AppendChild(xElemento)


                    xElemento = xDoc.CreateElement("Clave")
                    ' Clave receives the result of RijndaelSimple.desencriptaDefault applied to
                    ' the CONTRASENA text, not the grid value itself.
                    xElemento.InnerText = RijndaelSimple.desencriptaDefault(r.Cells("CONTRASENA").Value.ToString)
                    xDoc("Configuracion").GetElementsByTagName("catclientescfd")(cont).AppendChild(xElemento)

                    cont += 1

                End If
            Next

            xElemento = Nothing

            ' Dropping the document tells the caller that nothing was selected, even though the
            ' equipment nodes were already built.
            If Not seleccionados Then
                xDoc = Nothing
            End If

            Return xDoc
        Catch ex As Exception
            Throw New Exception("Ocurrio el siguiente error al genera el XML " & ex.Message)
        End Try
    End Function

    Private Sub txtContrasena_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub frmRegistroRFC2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        llenaGrid()
    End Sub

    Private Sub btnAgrega_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAgrega.Click
        Try
            Dim frm As New frmRegistro
            frm.ShowDialog()
            frm.Close()
            frm.Dispose()
            ' Reloads the grid after the registration dialog closes so new RFCs appear. This runs
            ' whether or not anything was added.
            llenaGrid()
        Catch ex As Exception
            MessageBox.Show("Hubo un error al cargar los RFCs: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
