Imports System.IO
Public Class csUtilsArchivo
	Public Shared Function archivoCreadoCompleto(ByVal pRutaArch As String) As Boolean
		Try
			' FileShare.None succeeds only when no other handle is open on the file. A file still
			' being written, a missing file or denied access all return False.
			Using openFile As FileStream = File.Open(pRutaArch, FileMode.Open, FileAccess.Read, FileShare.None)
				Return True
			End Using
		Catch ex As Exception
			Return False
		End Try
	End Function

	Public Shared Function convierteRutaToBytes(ByVal ruta As String) As Byte()
		Dim flujo As IO.FileStream
		flujo = New IO.FileStream(ruta, IO.FileMode.Open, IO.FileAccess.Read)
		' The array is sized to the file length. An empty file gives a zero-length array, and
		' lengths beyond Integer range make CInt overflow.
		ReDim convierteRutaToBytes(CInt(flujo.Length) - 1)
		flujo.Read(convierteRutaToBytes, 0, Convert.ToInt32(flujo.Length))
		flujo.Close()
	End Function

	'Esta funcion es para verificar que el archivo generado por el CFDi esté listo para su uso ANTES de enviárselo al SAT
	'Esto es para evitar que el archivo XML esté 100% creado cuando el CFDi empieza a enviárselo al SAT, lo que genera un error de respuesta y por ende una excepción
	Public Shared Function archivoListoParaUsar(ByVal pRutaArchivo As String) As Boolean
		Try
			Dim listo As Boolean = False
			Dim inicio As Date = Date.Now
			'Inicia un pequeño loop para esperar a que el archivo generado por el CFDi esté listo para usar
			While True
				If archivoCreadoCompleto(pRutaArchivo) Then
					listo = True
					Exit While
				ElseIf Not IO.File.Exists(pRutaArchivo) Then
					Exit While
				ElseIf (Date.Now - inicio).TotalMinutes > 1 Then
					listo = False
					Exit While
				End If
				System.Threading.Thread.Sleep(3000)
			End While
			Return listo
		Catch ex As Exception
			Return False
		End Try
	End Function

	Public Shared Function cargaImagen(ByVal fsource As String) As Byte()
		Try
			Dim data() As Byte = Nothing
			' A missing file or an unreadable image returns Nothing.
			If Not IO.File.Exists(fsource) Then
				Return data
			End If
			Using myImage As System.Drawing.Image = System.Drawing.Image.FromFile(fsource)

				' Create a byte array and copy the data of the image into it.
				Dim oMemoryStream As New IO.MemoryStream

				' RawFormat keeps the image in its original encoding.
				myImage.Save(oMemoryStream, myImage.RawFormat)
				data = oMemoryStream.ToArray
				oMemoryStream.Close()
				Return data
			End Using

		Catch ex As Exception
			Return Nothing
		End Try
	End Function
End Class
