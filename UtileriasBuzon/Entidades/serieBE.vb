Namespace UtileriasBuzon
    ''' <summary>Serie de folios con su CSD (tabla serie).</summary>
    Partial Public Class serieBE
        Public Property Id As Integer
        Public Property idEmpresa As Integer
        Public Property rfcCont As String = ""
        Public Property Serie As String = ""
        Public Property FolioInicial As Integer
        Public Property FolioFinal As Integer
        Public Property FolioSig As Integer
        Public Property Cantidad As Integer
        Public Property Expedidos As Integer
        ''' <summary>"A" autorizada, "R" reemplazada.</summary>
        Public Property StatusAutoriza As String = ""
        Public Property noCertificado As String = ""
        Public Property noAprobacion As String = ""
        Public Property anioAprobacion As Short
        ''' <summary>Rutas completas del .cer y del .key.</summary>
        Public Property rutaCert As String = ""
        Public Property rutaKey As String = ""
        Public Property pwd As String = ""
        ''' <summary>"CFD", "CFD22", "CFDI", "CFDI32".</summary>
        Public Property Esquema As String = ""
        Public Property Sucursal As String = ""

        ''' <summary>
        ''' Siguiente folio de la serie mientras Expedidos &lt; Cantidad, y lo marca consumido en la base.
        ''' 0 = no se asignó folio (sin folios disponibles o error; el motivo va en msg).
        ''' </summary>
        Public Function obtenFolioLocal(ByVal conexion As String, ByVal ruta As String, ByRef msg As String) As Long
            Return consumeFolio(FolioSig, conexion, msg)
        End Function

        ''' <summary>La misma verificación de folios disponibles, pero el folio es el que trae el ERP.</summary>
        Public Function verificaCantidadERP(ByVal folio As Long, ByVal conexion As String, ByVal ruta As String, ByRef msg As String) As Long
            Return consumeFolio(folio, conexion, msg)
        End Function

        Private Function consumeFolio(ByVal folio As Long, ByVal conexion As String, ByRef msg As String) As Long
            Try
                If Expedidos < Cantidad Then
                    If New serieDAL().actualizaSerieFolioConsumido(Id, conexion) Then
                        Expedidos += 1
                        FolioSig += 1
                        Return folio
                    End If
                    msg = "Ocurrió un error al consumir el folio."
                ElseIf Expedidos = Cantidad Then
                    msg = "No se pueden expedir mas folios de esta serie '" & Serie & "'. No existen folios disponibles."
                Else
                    msg = "Informacion incoherente, favor de verificar la administracion de sus folios!!!"
                End If
            Catch ex As Exception
                msg = "Ocurrió un error al obtener el Folio localmente: " & ex.Message
            End Try
            Return 0
        End Function
    End Class
End Namespace
