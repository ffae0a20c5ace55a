' A plain stand-in for the third-party report engine DataDynamics.ActiveReports, written for SK5015: PDF output, one JPEG image per page.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Text

Namespace DataDynamics.ActiveReports.Export.Pdf

    ''' <summary>Document を PDF に書く。各頁は頁画像（JPEG, DCTDecode）1 枚。</summary>
    Public Class PdfExport
        ''' <summary>頁画像の解像度（1 インチの画素数）。</summary>
        Public Property Dpi As Single = 150
        Public Property JpegQuality As Long = 85

        ''' <summary>
        ''' Every page is rasterized at Dpi, so the file holds no selectable text, fonts or vector
        ''' lines. The ActiveReports PDF export differs here, because it writes a page's text and
        ''' drawings as PDF content.
        ''' </summary>
        Public Sub Export(ByVal document As Document, ByVal filePath As String)
            Dim lstOfs As New List(Of Long)
            Dim intPages As Integer = document.Pages.Count
            Using fs As New FileStream(filePath, FileMode.Create, FileAccess.Write)
                subPut(fs, "%PDF-1.4" & vbLf & "%" & ChrW(&HE2) & ChrW(&HE3) & ChrW(&HCF) & ChrW(&HD3) & vbLf)
                '1 カタログ、2 頁一覧、頁 i は 3+3i（頁）, 4+3i（内容）, 5+3i（画像）
                Dim sbKids As New StringBuilder
                For i As Integer = 0 To intPages - 1
                    sbKids.Append(CStr(3 + 3 * i) & " 0 R ")
                Next
                subObj(fs, lstOfs, 1, "<< /Type /Catalog /Pages 2 0 R >>")
                subObj(fs, lstOfs, 2, "<< /Type /Pages /Kids [" & sbKids.ToString & "] /Count " & intPages & " >>")
                For i As Integer = 0 To intPages - 1
                    Dim pg As Page = document.Pages(i)
                    Dim strW As String = fncNum(pg.Width * 72), strH As String = fncNum(pg.Height * 72)
                    Dim bytJpg() As Byte
                    Dim intW, intH As Integer
                    Using bmp As Bitmap = pg.ToBitmap(Dpi), ms As New MemoryStream
                        intW = bmp.Width : intH = bmp.Height
                        bmp.Save(ms, fncJpegCodec, fncJpegParams)
                        bytJpg = ms.ToArray
                    End Using
                    subObj(fs, lstOfs, 3 + 3 * i, "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " & strW & " " & strH & "] " &
                           "/Resources << /XObject << /Im0 " & (5 + 3 * i) & " 0 R >> >> /Contents " & (4 + 3 * i) & " 0 R >>")
                    Dim strContent As String = "q " & strW & " 0 0 " & strH & " 0 0 cm /Im0 Do Q"
                    subObj(fs, lstOfs, 4 + 3 * i, "<< /Length " & strContent.Length & " >>" & vbLf & "stream" & vbLf & strContent & vbLf & "endstream")
                    lstOfs.Add(fs.Position)
                    subPut(fs, (5 + 3 * i) & " 0 obj" & vbLf & "<< /Type /XObject /Subtype /Image /Width " & intW & " /Height " & intH &
                           " /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode /Length " & bytJpg.Length & " >>" & vbLf & "stream" & vbLf)
                    fs.Write(bytJpg, 0, bytJpg.Length)
                    subPut(fs, vbLf & "endstream" & vbLf & "endobj" & vbLf)
                Next
                '相互参照表
                Dim lngXref As Long = fs.Position
                Dim sb As New StringBuilder
                sb.Append("xref" & vbLf & "0 " & (lstOfs.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
                For Each lng As Long In lstOfs
                    sb.Append(lng.ToString("0000000000") & " 00000 n " & vbLf)
                Next
                sb.Append("trailer" & vbLf & "<< /Size " & (lstOfs.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & lngXref & vbLf & "%%EOF" & vbLf)
                subPut(fs, sb.ToString)
            End Using
        End Sub

        Private Sub subObj(ByVal fs As Stream, ByVal lstOfs As List(Of Long), ByVal no As Integer, ByVal body As String)
            lstOfs.Add(fs.Position)
            subPut(fs, no & " 0 obj" & vbLf & body & vbLf & "endobj" & vbLf)
        End Sub

        Private Sub subPut(ByVal fs As Stream, ByVal s As String)
            Dim byt() As Byte = Encoding.GetEncoding(28591).GetBytes(s)
            fs.Write(byt, 0, byt.Length)
        End Sub

        Private Function fncNum(ByVal v As Single) As String
            Return v.ToString("0.##", Globalization.CultureInfo.InvariantCulture)
        End Function

        Private Function fncJpegCodec() As ImageCodecInfo
            For Each ci As ImageCodecInfo In ImageCodecInfo.GetImageEncoders
                If ci.FormatID = ImageFormat.Jpeg.Guid Then Return ci
            Next
            Throw New InvalidOperationException("JPEG の符号化ができません")
        End Function

        Private Function fncJpegParams() As EncoderParameters
            Dim ep As New EncoderParameters(1)
            ep.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Quality, JpegQuality)
            Return ep
        End Function
    End Class

End Namespace
