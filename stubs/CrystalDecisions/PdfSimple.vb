' Part of the Crystal Reports stand-in: writes lines of text as a plain PDF 1.4 (Helvetica,
' WinAnsi, letter pages of 60 lines; long lines are wrapped).
Imports System.IO
Imports System.Text

Friend Module PdfSimple

    Private Const LineasPorPagina As Integer = 60
    Private Const Ancho As Integer = 100

    ''' <summary>
    ''' Crystal Reports exports the rendered report layout, but this stub's PDF holds only the given
    ''' text lines, cut into 100-character pieces and set 60 to a page.
    ''' </summary>
    Friend Function Genera(ByVal lineas As IEnumerable(Of String)) As Byte()
        Dim cortadas As New List(Of String)
        For Each l In lineas
            l = If(l, "").Replace(vbCr, "").Replace(vbLf, " ").Replace(vbTab, " ")
            Do
                cortadas.Add(l.Substring(0, Math.Min(Ancho, l.Length)))
                l = l.Substring(Math.Min(Ancho, l.Length))
            Loop While l <> ""
        Next
        Dim paginas As Integer = Math.Max(1, CInt(Math.Ceiling(cortadas.Count / LineasPorPagina)))
        ' Objects: 1 catalog, 2 pages, 3 font, then a page and its content per page.
        Dim objetos As New List(Of String) From {"<< /Type /Catalog /Pages 2 0 R >>", "", "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>"}
        Dim hijos As New List(Of String)
        For p = 0 To paginas - 1
            Dim contenido As New StringBuilder("BT /F1 9 Tf 12 TL 40 752 Td" & vbLf)
            For Each l In cortadas.Skip(p * LineasPorPagina).Take(LineasPorPagina)
                contenido.Append("(").Append(l.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)")).Append(") ' ").Append(vbLf)
            Next
            contenido.Append("ET")
            hijos.Add((objetos.Count + 1) & " 0 R")
            objetos.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 612 792] /Resources << /Font << /F1 3 0 R >> >> /Contents " & (objetos.Count + 2) & " 0 R >>")
            objetos.Add("<< /Length " & Latin1.GetByteCount(contenido.ToString()) & " >>" & vbLf & "stream" & vbLf & contenido.ToString() & vbLf & "endstream")
        Next
        objetos(1) = "<< /Type /Pages /Kids [" & String.Join(" ", hijos) & "] /Count " & paginas & " >>"
        Using ms As New MemoryStream
            Dim escribe = Sub(t As String)
                              Dim b = Latin1.GetBytes(t)
                              ms.Write(b, 0, b.Length)
                          End Sub
            escribe("%PDF-1.4" & vbLf)
            Dim posiciones As New List(Of Long)
            For i = 0 To objetos.Count - 1
                posiciones.Add(ms.Position)
                escribe((i + 1) & " 0 obj" & vbLf & objetos(i) & vbLf & "endobj" & vbLf)
            Next
            Dim xref As Long = ms.Position
            escribe("xref" & vbLf & "0 " & (objetos.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
            For Each p In posiciones
                escribe(p.ToString("0000000000") & " 00000 n " & vbLf)
            Next
            escribe("trailer" & vbLf & "<< /Size " & (objetos.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
            Return ms.ToArray()
        End Using
    End Function

    Private ReadOnly Property Latin1 As Encoding
        Get
            Return Encoding.GetEncoding(1252)
        End Get
    End Property

End Module
