' A plain stand-in for the third-party report engine DataDynamics.ActiveReports, written for SK5015: the laid-out document, its pages and printing.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Text

Namespace DataDynamics.ActiveReports

    ''' <summary>Run が作った頁の集まり。用紙と余白はインチ。</summary>
    Public Class Document
        Public ReadOnly Property Pages As New List(Of Page)
        Public Property PaperWidth As Single = 11.69F
        Public Property PaperHeight As Single = 8.27F
        Public Property MarginLeft As Single = 0.4F
        Public Property MarginTop As Single = 0.4F
        Public Property MarginRight As Single = 0.4F
        Public Property MarginBottom As Single = 0.4F
        ''' <summary>印刷先のプリンター名。空なら既定のプリンター。Print のときに PrinterSettings へ入れる。</summary>
        Public Property PrinterName As String = ""
        ''' <summary>印刷の設定（部数など）。</summary>
        Public Property PrinterSettings As New PrinterSettings
        Public Property Name As String = "SK5015"

        ''' <summary>全頁をプリンターへ送る（A4 横、ダイアログなし）。</summary>
        Public Sub Print()
            If Pages.Count = 0 Then Exit Sub
            Dim intNo As Integer = 0
            'Mono は見つからないプリンター名の代入で NullReferenceException を出すので、ここで揃える
            Try
                If PrinterName <> "" Then PrinterSettings.PrinterName = PrinterName
            Catch ex As NullReferenceException
                Throw New InvalidPrinterException(PrinterSettings)
            End Try
            If Not PrinterSettings.IsValid Then Throw New InvalidPrinterException(PrinterSettings)
            Using pd As New PrintDocument
                pd.DocumentName = Name
                pd.PrinterSettings = PrinterSettings
                pd.PrintController = New StandardPrintController
                ' This stub always takes A4 from the printer's paper list, sets the orientation
                ' from PaperWidth > PaperHeight, and prints each page as a 200 dpi picture.
                ' ActiveReports prints its recorded pages with the report's own paper settings.
                pd.DefaultPageSettings.Landscape = PaperWidth > PaperHeight
                For Each ps As PaperSize In PrinterSettings.PaperSizes
                    If ps.Kind = PaperKind.A4 Then pd.DefaultPageSettings.PaperSize = ps : Exit For
                Next
                AddHandler pd.PrintPage,
                    Sub(sender As Object, e As PrintPageEventArgs)
                        '頁を 200dpi の画像にして 1/100 インチ単位で貼る
                        Using bmp As Bitmap = Pages(intNo).ToBitmap(200)
                            e.Graphics.DrawImage(bmp, New RectangleF(-e.PageSettings.HardMarginX, -e.PageSettings.HardMarginY,
                                                                      PaperWidth * 100, PaperHeight * 100))
                        End Using
                        intNo += 1
                        e.HasMorePages = intNo < Pages.Count
                    End Sub
                pd.Print()
            End Using
        End Sub
    End Class

    ''' <summary>1 頁：描画命令の記録。描くときに頁番号・総頁数を入れる。</summary>
    Public Class Page
        Private mDoc As Document
        Private mlst As New List(Of DrawItem)
        Public ReadOnly Property Number As Integer

        Friend Sub New(ByVal doc As Document, ByVal no As Integer)
            mDoc = doc
            Number = no
        End Sub

        Public ReadOnly Property Width As Single
            Get
                Return mDoc.PaperWidth
            End Get
        End Property
        Public ReadOnly Property Height As Single
            Get
                Return mDoc.PaperHeight
            End Get
        End Property

        'セクションの今の姿を記録する（x, y: セクション左上、インチ）
        Friend Sub subAddSection(ByVal s As Section, ByVal x As Single, ByVal y As Single, ByVal w As Single)
            If Not s.BackColor.IsEmpty AndAlso s.BackColor.A > 0 Then
                mlst.Add(New DrawItem With {.Kind = 0, .X = x, .Y = y, .W = w, .H = s.Height, .Color = s.BackColor})
            End If
            For Each c As ReportControl In s.Controls
                If Not c.Visible Then Continue For
                If TypeOf c Is Line Then
                    Dim l As Line = DirectCast(c, Line)
                    mlst.Add(New DrawItem With {.Kind = 2, .X = x + l.X1, .Y = y + l.Y1, .W = x + l.X2, .H = y + l.Y2,
                                                .Color = l.LineColor, .Weight = l.LineWeight})
                Else
                    Dim t As TextControl = DirectCast(c, TextControl)
                    If Not t.BackColor.IsEmpty AndAlso t.BackColor.A > 0 Then
                        mlst.Add(New DrawItem With {.Kind = 0, .X = x + t.Left, .Y = y + t.Top, .W = t.Width, .H = t.Height, .Color = t.BackColor})
                    End If
                    mlst.Add(New DrawItem With {.Kind = 1, .X = x + t.Left, .Y = y + t.Top, .W = t.Width, .H = t.Height,
                                                .Text = If(t.Text, ""), .Font = t.Font, .Color = t.ForeColor,
                                                .Align = t.Alignment, .Special = t.Special})
                End If
            Next
        End Sub

        ''' <summary>g に描く。g の 1 単位 = 1/dpi インチ（PageUnit Pixel の画像など）。</summary>
        Public Sub Draw(ByVal g As Graphics, ByVal dpi As Single)
            g.SmoothingMode = SmoothingMode.None
            g.TextRenderingHint = TextRenderingHint.AntiAliasGridFit
            Dim dicFont As New Dictionary(Of Font, Font)
            Using sf As New StringFormat(StringFormatFlags.NoWrap)
                sf.LineAlignment = StringAlignment.Center
                sf.Trimming = StringTrimming.None
                For Each d As DrawItem In mlst
                    Select Case d.Kind
                        Case 0
                            Using br As New SolidBrush(d.Color)
                                g.FillRectangle(br, d.X * dpi, d.Y * dpi, d.W * dpi, d.H * dpi)
                            End Using
                        Case 2
                            Using pn As New Pen(d.Color, Math.Max(1.0F, d.Weight * dpi / 96.0F))
                                g.DrawLine(pn, d.X * dpi, d.Y * dpi, d.W * dpi, d.H * dpi)
                            End Using
                        Case 1
                            Dim strText As String = d.Text
                            If d.Special = "PageNumber" Then strText = CStr(Number)
                            If d.Special = "PageCount" Then strText = CStr(mDoc.Pages.Count)
                            If strText = "" Then Continue For
                            If Not dicFont.ContainsKey(d.Font) Then
                                dicFont(d.Font) = New Font(d.Font.FontFamily, d.Font.SizeInPoints * dpi / 72.0F, d.Font.Style, GraphicsUnit.Pixel)
                            End If
                            sf.Alignment = If(d.Align = TextAlignment.Right, StringAlignment.Far,
                                           If(d.Align = TextAlignment.Center, StringAlignment.Center, StringAlignment.Near))
                            '左右に少し余白
                            Dim sngPad As Single = 0.035F * dpi
                            Dim rc As New RectangleF(d.X * dpi + sngPad, d.Y * dpi, d.W * dpi - sngPad * 2, d.H * dpi)
                            Using br As New SolidBrush(d.Color)
                                g.DrawString(strText, dicFont(d.Font), br, rc, sf)
                            End Using
                    End Select
                Next
            End Using
            For Each f As Font In dicFont.Values
                f.Dispose()
            Next
        End Sub

        ''' <summary>白地の画像にする（dpi は 1 インチの画素数）。</summary>
        Public Function ToBitmap(ByVal dpi As Single) As Bitmap
            Dim bmp As New Bitmap(CInt(Width * dpi), CInt(Height * dpi))
            bmp.SetResolution(dpi, dpi)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.PageUnit = GraphicsUnit.Pixel
                g.Clear(Color.White)
                Draw(g, dpi)
            End Using
            Return bmp
        End Function
    End Class

    '描画命令 1 つ（Kind 0 塗り、1 文字、2 線：線は X,Y から W,H へ）
    Friend Class DrawItem
        Public Kind As Integer
        Public X, Y, W, H As Single
        Public Text As String
        Public Font As Font
        Public Color As Color
        Public Align As TextAlignment
        Public Special As String
        Public Weight As Single
    End Class

End Namespace
