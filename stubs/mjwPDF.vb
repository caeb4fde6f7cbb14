' Stand-in for mjwPDF (the VB6 PDF writer class): the members and enums the program calls, writing a real PDF (standard fonts, JPEG images).
Public Class mjwPDF

    Public Enum PDFLayoutMd
        LAYOUT_DEFAULT = 0
    End Enum

    Public Enum PDFFormatPgStr
        FORMAT_A4 = 0
    End Enum

    Public Enum PDFOrientationStr
        ORIENT_PORTRAIT = 0
    End Enum

    Public Enum PDFUnitStr
        UNIT_PT = 0
    End Enum

    Public Enum PDFFontNme
        FONT_COURIER = 0
    End Enum

    Public Enum PDFFontStl
        FONT_BOLD = 1
    End Enum

    Public PDFTitle As String = ""
    Public PDFFileName As String = ""
    Public PDFSetLayoutMode As PDFLayoutMd
    ''' <summary>
    ''' PDFFormatPage, PDFOrientation and PDFSetUnit are never read in this stub, so pages are
    ''' always A4 portrait and coordinates are always in points; the library sizes its pages and
    ''' scales coordinates by these settings.
    ''' </summary>
    Public PDFFormatPage As PDFFormatPgStr
    Public PDFOrientation As PDFOrientationStr
    Public PDFSetUnit As PDFUnitStr
    Public PDFUseOutlines As Boolean
    Public PDFView As Boolean

    ' A4 portrait in points; the program's coordinates run from the top left corner.
    Private Const Ancho As Double = 595.28, Alto As Double = 841.89
    Private ReadOnly paginas As New List(Of Text.StringBuilder)
    Private ReadOnly fuentes As New List(Of String)
    Private ReadOnly imagenes As New List(Of Byte())
    Private ReadOnly tamanos As New List(Of Integer())
    Private fuente As Integer = -1, puntos As Double = 10, colorTexto As String = "0 0 0 rg"

    Private ReadOnly Property Pagina As Text.StringBuilder
        Get
            If paginas.Count = 0 Then paginas.Add(New Text.StringBuilder())
            Return paginas(paginas.Count - 1)
        End Get
    End Property

    Public Sub PDFBeginDoc()
        paginas.Clear()
        paginas.Add(New Text.StringBuilder())
    End Sub

    ''' <summary>
    ''' This stub ignores the font name argument: every font is Courier, and bold is the only style
    ''' it applies. The library instead chooses among its standard fonts by that argument and also
    ''' applies its other styles.
    ''' </summary>
    Public Sub PDFSetFont(nombre As PDFFontNme, tamano As Double, Optional estilo As PDFFontStl = 0)
        Dim baseFont As String = "Courier" & If(estilo = PDFFontStl.FONT_BOLD, "-Bold", "")
        If Not fuentes.Contains(baseFont) Then fuentes.Add(baseFont)
        fuente = fuentes.IndexOf(baseFont)
        puntos = tamano
    End Sub

    ''' <summary>An OLE colour (&amp;HBBGGRR) for the text that follows.</summary>
    Public WriteOnly Property PDFSetTextColor As Integer
        Set(ole As Integer)
            Dim c As Color = ColorTranslator.FromOle(ole)
            colorTexto = String.Format(Globalization.CultureInfo.InvariantCulture, "{0:0.###} {1:0.###} {2:0.###} rg", c.R / 255, c.G / 255, c.B / 255)
        End Set
    End Property

    ''' <summary>Text with its baseline at (x, y) from the top left corner.</summary>
    Public Sub PDFTextOut(texto As String, x As Double, y As Double)
        If fuente < 0 Then PDFSetFont(PDFFontNme.FONT_COURIER, 10)
        Dim b As New Text.StringBuilder()
        For Each c As Char In texto
            If c = "("c OrElse c = ")"c OrElse c = "\"c Then b.Append("\"c)
            b.Append(c)
        Next
        Pagina.AppendFormat(Globalization.CultureInfo.InvariantCulture, "BT {0} /F{1} {2:0.##} Tf {3:0.##} {4:0.##} Td ({5}) Tj ET" & vbLf, colorTexto, fuente + 1, puntos, x, Alto - y, b)
    End Sub

    Public Sub PDFEndPage()
    End Sub

    Public Sub PDFNewPage()
        paginas.Add(New Text.StringBuilder())
    End Sub

    ''' <summary>A JPEG file drawn w x h with its top left corner at (x, y); the link is not kept.</summary>
    Public Sub PDFImage(archivo As String, x As Double, y As Double, w As Double, h As Double, Optional liga As String = "")
        Dim datos As Byte() = IO.File.ReadAllBytes(archivo)
        Dim medidas As Integer() = MedidasJpeg(datos)
        imagenes.Add(datos)
        tamanos.Add(medidas)
        Pagina.AppendFormat(Globalization.CultureInfo.InvariantCulture, "q {0:0.##} 0 0 {1:0.##} {2:0.##} {3:0.##} cm /Im{4} Do Q" & vbLf, w, h, x, Alto - y - h, imagenes.Count)
    End Sub

    ' Width, height and colour components from the JPEG's start-of-frame marker.
    Private Shared Function MedidasJpeg(d As Byte()) As Integer()
        Dim i As Integer = 2
        While i + 9 < d.Length
            If d(i) <> &HFF Then i += 1 : Continue While
            Dim marca As Byte = d(i + 1)
            Dim largo As Integer = d(i + 2) * 256 + d(i + 3)
            If marca >= &HC0 AndAlso marca <= &HCF AndAlso marca <> &HC4 AndAlso marca <> &HC8 AndAlso marca <> &HCC Then
                Return {d(i + 7) * 256 + d(i + 8), d(i + 5) * 256 + d(i + 6), d(i + 9)}
            End If
            i += 2 + largo
        End While
        Throw New IO.InvalidDataException("No es un JPEG")
    End Function

    Public Sub PDFEndDoc()
        Dim enc As Text.Encoding = Text.Encoding.GetEncoding(1252)
        Dim objetos As New List(Of Byte())
        ' 1 catalog, 2 pages, 3 info, then fonts, images, and a content and page object for each page.
        Dim primeraFuente As Integer = 4, primeraImagen As Integer = 4 + fuentes.Count, primeraPagina As Integer = 4 + fuentes.Count + imagenes.Count
        Dim recursos As New Text.StringBuilder("<< /Font <<")
        For i As Integer = 0 To fuentes.Count - 1
            recursos.AppendFormat(" /F{0} {1} 0 R", i + 1, primeraFuente + i)
        Next
        recursos.Append(" >> /XObject <<")
        For i As Integer = 0 To imagenes.Count - 1
            recursos.AppendFormat(" /Im{0} {1} 0 R", i + 1, primeraImagen + i)
        Next
        recursos.Append(" >> >>")
        Dim hijos As String = String.Join(" ", Enumerable.Range(0, paginas.Count).Select(Function(p) (primeraPagina + 2 * p + 1) & " 0 R"))
        objetos.Add(enc.GetBytes("<< /Type /Catalog /Pages 2 0 R" & If(PDFUseOutlines, " /PageMode /UseNone", "") & " >>"))
        objetos.Add(enc.GetBytes(String.Format(Globalization.CultureInfo.InvariantCulture, "<< /Type /Pages /Kids [{0}] /Count {1} /MediaBox [0 0 {2} {3}] >>", hijos, paginas.Count, Ancho, Alto)))
        objetos.Add(enc.GetBytes("<< /Title (" & PDFTitle.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)") & ") /Producer (mjwPDF) >>"))
        For Each f As String In fuentes
            objetos.Add(enc.GetBytes("<< /Type /Font /Subtype /Type1 /BaseFont /" & f & " /Encoding /WinAnsiEncoding >>"))
        Next
        For i As Integer = 0 To imagenes.Count - 1
            Dim t As Integer() = tamanos(i)
            Dim cabeza As Byte() = enc.GetBytes(String.Format("<< /Type /XObject /Subtype /Image /Width {0} /Height {1} /ColorSpace /{2} /BitsPerComponent 8 /Filter /DCTDecode /Length {3} >>" & vbLf & "stream" & vbLf, t(0), t(1), If(t(2) = 1, "DeviceGray", If(t(2) = 4, "DeviceCMYK", "DeviceRGB")), imagenes(i).Length))
            objetos.Add(cabeza.Concat(imagenes(i)).Concat(enc.GetBytes(vbLf & "endstream")).ToArray())
        Next
        For p As Integer = 0 To paginas.Count - 1
            Dim contenido As Byte() = enc.GetBytes(paginas(p).ToString())
            objetos.Add(enc.GetBytes("<< /Length " & contenido.Length & " >>" & vbLf & "stream" & vbLf).Concat(contenido).Concat(enc.GetBytes("endstream")).ToArray())
            objetos.Add(enc.GetBytes("<< /Type /Page /Parent 2 0 R /Resources " & recursos.ToString() & " /Contents " & (primeraPagina + 2 * p) & " 0 R >>"))
        Next
        Using s As New IO.FileStream(PDFFileName.Replace("\"c, IO.Path.DirectorySeparatorChar), IO.FileMode.Create)
            Dim escribir = Sub(b As Byte()) s.Write(b, 0, b.Length)
            escribir(enc.GetBytes("%PDF-1.4" & vbLf))
            Dim posiciones As New List(Of Long)
            For i As Integer = 0 To objetos.Count - 1
                posiciones.Add(s.Position)
                escribir(enc.GetBytes((i + 1) & " 0 obj" & vbLf))
                escribir(objetos(i))
                escribir(enc.GetBytes(vbLf & "endobj" & vbLf))
            Next
            Dim xref As Long = s.Position
            Dim tabla As New Text.StringBuilder("xref" & vbLf & "0 " & (objetos.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
            For Each p As Long In posiciones
                tabla.Append(p.ToString("0000000000") & " 00000 n " & vbLf)
            Next
            tabla.Append("trailer" & vbLf & "<< /Size " & (objetos.Count + 1) & " /Root 1 0 R /Info 3 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
            escribir(enc.GetBytes(tabla.ToString()))
        End Using
    End Sub
End Class
