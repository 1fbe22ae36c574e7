Imports System.IO

Namespace UtileriasBuzon
    ''' <summary>Reglas propias de algunos clientes.</summary>
    Public Class csUtilsPersonalizaciones
        ''' <summary>Archivo con los RFCs de las inmobiliarias (uno por renglón), en la carpeta del programa.</summary>
        Public Const archivoInmobiliarias As String = "Inmobiliarias.txt"

        ''' <summary>
        ''' True si el RFC es de un cliente inmobiliario (archivos TXT de respuesta, sin impresión
        ''' automática): los que lista Inmobiliarias.txt junto al programa.
        ''' </summary>
        Public Shared Function esRfcDeInmobiliaria(ByVal rfc As String) As Boolean
            Dim archivo As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, archivoInmobiliarias)
            If String.IsNullOrEmpty(rfc) OrElse Not File.Exists(archivo) Then Return False
            Return File.ReadAllLines(archivo).Any(Function(l) String.Equals(l.Trim, rfc.Trim, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class
End Namespace
