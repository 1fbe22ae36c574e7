Imports System.IO
''' <summary>
''' Holds the notification settings kept in BraladorNotifier.ini beside the program's exe. Each
''' line of that file has the form Clave=Valor.
''' </summary>
Public Class csUtilsNotificaciones
	' Beside connBralador.exe: the viewer's own exe, or its copy beside 003's and 004's exe (under
	' mono-service Application.StartupPath is Mono's folder).
	Private Shared ReadOnly archivoIni As String = Path.Combine(Path.GetDirectoryName(GetType(csUtilsNotificaciones).Assembly.Location), "BraladorNotifier.ini")
	Private _notificaciones As Boolean
	Private _frecuencia As Integer
	Private _duracion As Integer
	Private _mostrarMes As String

	Public Property NotificacionesActivadas() As Boolean
		Get
			Return _notificaciones
		End Get
		Set(ByVal Value As Boolean)
			_notificaciones = Value
		End Set
	End Property

	Public Property FrecuenciaMin() As Integer
		Get
			Return _frecuencia
		End Get
		Set(ByVal Value As Integer)
			_frecuencia = Value
		End Set
	End Property

	Public Property DuracionSeg() As Integer
		Get
			Return _duracion
		End Get
		Set(ByVal Value As Integer)
			_duracion = Value
		End Set
	End Property

	Public Property MostrarMes() As String
		Get
			Return _mostrarMes
		End Get
		Set(ByVal Value As String)
			_mostrarMes = Value
		End Set
	End Property

	''' <summary>
	''' Loads the INI file, or creates it with defaults if it is missing. An unknown key, a blank
	''' line or a non-numeric Frecuencia or Duracion raises an error. The Catch then applies the
	''' defaults: notifications on, 1 min, 10 s and MostrarMes "N".
	''' </summary>
	Public Sub New()
		Dim sr As StreamReader
		Try
			If File.Exists(archivoIni) Then
				sr = New StreamReader(archivoIni)
				Dim linea As String = ""
				Dim opcion() As String
				Dim cadena As ArrayList = New ArrayList
				Dim existeMm As Boolean = False
				Do
					linea = sr.ReadLine
					If Not linea Is Nothing Then
						opcion = linea.Split("="c)
						If opcion(0) = "Notificar" Then
							' Only the value "1" turns notifications on; any other value turns
							' them off.
							If opcion(1) = "1" Then
								_notificaciones = True
							Else
								_notificaciones = False
							End If
						ElseIf opcion(0) = "Frecuencia" Then
							_frecuencia = CInt(opcion(1))
						ElseIf opcion(0) = "Duracion" Then
							_duracion = CInt(opcion(1))
						ElseIf opcion(0) = "MostrarMes" Then
							_mostrarMes = opcion(1)
							existeMm = True
						Else
							Throw New Exception("Error en archivo de configuración")
						End If
					End If
				Loop While (Not linea Is Nothing)
				sr.Close()
				' desactivaNotificaciones writes no MostrarMes line, so a missing key must fall
				' back to "N".
				If Not existeMm Then
					_mostrarMes = "N"
				End If
			Else
				creaArchivoConfiguracion()
			End If

		Catch ex As Exception
			If sr IsNot Nothing Then sr.Close()
			NotificacionesActivadas = True
			FrecuenciaMin = 1
			DuracionSeg = 10
			_mostrarMes = "N"
		End Try
	End Sub

	'Crea un archivo nuevo con los valores de notificaciones por default.
	'Encaso de estar los valores de notificaciones incorrectos.
	Public Function creaArchivoConfiguracion() As Boolean

		Dim sw As StreamWriter
		Dim cadena As String
		sw = New StreamWriter(archivoIni)
		' This overwrites the whole file. Keep these values equal to the defaults set in the Catch
		' of New.
		cadena = "Notificar=1" + vbNewLine + "Frecuencia=1" + vbNewLine + "Duracion=10" + vbNewLine + "MostrarMes=N"
		sw.WriteLine(cadena)
		sw.Flush()
		sw.Close()

		NotificacionesActivadas = True
		FrecuenciaMin = 1
		DuracionSeg = 10
		MostrarMes = "N"

	End Function

	Public Function eliminarArchivoConfiguracion() As Boolean
		If File.Exists(archivoIni) Then
			File.Delete(archivoIni)
		End If
		Return True
	End Function

	''' <summary>
	''' Always writes Notificar=1, and MostrarMes as the property holds it. frecuencia and duracion go into the file as
	''' given, before conversion, so non-numeric text makes the next load fall back to defaults.
	''' </summary>
	Public Function modificaArchivoConfiguracion(ByVal frecuencia As String, ByVal duracion As String) As Boolean
		Dim sw As StreamWriter
		Dim cadena As String
		sw = New StreamWriter(archivoIni)
		cadena = _
		"Notificar=1" + vbNewLine + _
		"Frecuencia=" + frecuencia + vbNewLine + _
		"Duracion=" + duracion + vbNewLine + _
		"MostrarMes=" + MostrarMes
		Try
			sw.WriteLine(cadena)
			sw.Flush()
			sw.Close()
			NotificacionesActivadas = True
			' If CInt fails here, the properties keep their old values while the file already
			' holds the new text.
			FrecuenciaMin = CInt(frecuencia)
			DuracionSeg = CInt(duracion)
		Catch ex As Exception

		End Try
	End Function

	Public Function desactivaNotificaciones() As Boolean
		Dim sw As StreamWriter
		Dim cadena As String
		sw = New StreamWriter(archivoIni)
		cadena = "Notificar=0" + vbNewLine + "Frecuencia=1" + vbNewLine + "Duracion=10" + vbNewLine + "MostrarMes=" + MostrarMes
		Try
			sw.WriteLine(cadena)
			sw.Flush()
			sw.Close()
			NotificacionesActivadas = False
			FrecuenciaMin = 1
			DuracionSeg = 10
		Catch ex As Exception
		End Try
	End Function
End Class
