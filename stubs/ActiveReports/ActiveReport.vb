' A plain stand-in for the third-party report engine DataDynamics.ActiveReports, written for SK5015: the report, its fields, the layout reader and the page layout of Run.
Imports System.Globalization
Imports System.Xml

Namespace DataDynamics.ActiveReports

    ''' <summary>帳票の基底クラス。LoadLayout でレイアウトを読み、Run で Document に頁を作る。</summary>
    Public Class ActiveReport

        ''' <summary>FetchData の引数。EOF を False にすると 1 行分の明細を出す。</summary>
        Public Class FetchEventArgs
            Inherits EventArgs
            Public Property EOF As Boolean = True
        End Class

        Public Event DataInitialize(ByVal sender As Object, ByVal e As EventArgs)
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        Public ReadOnly Property Sections As New SectionCollection
        Public ReadOnly Property Fields As New FieldCollection
        Public Property Document As New Document

        'レイアウト中の頁
        Private mPage As Page
        Private msngY As Single
        Private mlstRepeat As New List(Of Section)

        ''' <summary>type のアセンブリに埋め込まれたレイアウト（resourceName）を読む。</summary>
        Public Sub LoadLayout(ByVal type As Type, ByVal resourceName As String)
            Using st As IO.Stream = type.Assembly.GetManifestResourceStream(resourceName)
                If st Is Nothing Then Throw New ArgumentException("レイアウトのリソースがありません: " & resourceName)
                Dim xd As New XmlDocument
                xd.Load(st)
                ' Reads only this stub's own schema: Sections/Section elements with Control
                ' children and sizes in inches. Any other section or control type throws
                ' FormatException. ActiveReports itself loads RPX layouts.
                LayoutReader.subLoad(xd.DocumentElement, Me)
            End Using
        End Sub

        ''' <summary>DataInitialize、FetchData を EOF まで起こし、頁を組んで Document に入れる。</summary>
        Public Sub Run()
            Dim blnData As Boolean
            Document.Pages.Clear()
            mlstRepeat.Clear()
            mPage = Nothing

            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            For Each s As Section In Sections
                For Each c As ReportControl In s.Controls
                    If TypeOf c Is TextBox Then DirectCast(c, TextBox).mdecSum = 0
                Next
            Next

            blnData = fncFetch()
            subNewPage()
            If blnData Then
                'グループヘッダー（レイアウト順）
                For Each s As Section In Sections
                    If TypeOf s Is GroupHeader Then
                        subPlace(s)
                        If s.RepeatOnPage Then mlstRepeat.Add(s)
                    End If
                Next
                '明細
                Do While blnData
                    For Each s As Section In Sections
                        If TypeOf s Is Detail Then
                            subSumAdd()
                            subPlace(s)
                        End If
                    Next
                    blnData = fncFetch()
                Loop
                mlstRepeat.Clear()
                'グループフッター（集計をセットしてから Format）
                For Each s As Section In Sections
                    If TypeOf s Is GroupFooter Then subPlace(s)
                Next
            End If
            For Each s As Section In Sections
                If TypeOf s Is ReportFooter Then subPlace(s)
            Next
            subEndPage()
        End Sub

        Private Function fncFetch() As Boolean
            Dim e As New FetchEventArgs
            RaiseEvent FetchData(Me, e)
            Return Not e.EOF
        End Function

        '明細 1 行分を、フッターの合計欄に足す
        Private Sub subSumAdd()
            Dim dec As Decimal
            For Each s As Section In Sections
                For Each c As ReportControl In s.Controls
                    Dim t As TextBox = TryCast(c, TextBox)
                    If t IsNot Nothing AndAlso t.SummaryType = "Sum" AndAlso Fields.Contains(t.DataField) Then
                        Dim v As Object = Fields(t.DataField).Value
                        If v IsNot Nothing AndAlso Not IsDBNull(v) AndAlso
                           Decimal.TryParse(CStr(v), NumberStyles.Number, CultureInfo.InvariantCulture, dec) Then
                            t.mdecSum += dec
                        End If
                    End If
                Next
            Next
        End Sub

        'フィールドの値をコントロールへ
        Private Sub subBind(ByVal s As Section)
            For Each c As ReportControl In s.Controls
                Dim t As TextControl = TryCast(c, TextControl)
                If t Is Nothing OrElse t.DataField = "" Then Continue For
                Dim tb As TextBox = TryCast(t, TextBox)
                If tb IsNot Nothing AndAlso tb.SummaryType = "Sum" Then
                    tb.Text = Format(tb.mdecSum, If(tb.OutputFormat = "", "#,##0", tb.OutputFormat))
                ElseIf Fields.Contains(t.DataField) Then
                    Dim v As Object = Fields(t.DataField).Value
                    If v Is Nothing OrElse IsDBNull(v) Then
                        t.Text = ""
                    ElseIf t.OutputFormat <> "" AndAlso IsNumeric(v) Then
                        t.Text = Format(CDec(v), t.OutputFormat)
                    Else
                        t.Text = CStr(v)
                    End If
                End If
            Next
        End Sub

        'セクションを 1 つ置く（入らなければ改頁）
        Private Sub subPlace(ByVal s As Section)
            If s Is Nothing Then Exit Sub
            subBind(s)
            s.subFormat()
            If Not s.Visible OrElse s.Height <= 0 Then Exit Sub
            If msngY + s.Height > fncBottom() AndAlso msngY > Document.MarginTop + fncTopHeight() Then
                subEndPage()
                subNewPage()
            End If
            mPage.subAddSection(s, Document.MarginLeft, msngY, Document.PaperWidth - Document.MarginLeft - Document.MarginRight)
            msngY += s.Height
        End Sub

        '頁の先頭に来る高さ（頁ヘッダーと繰り返しのグループヘッダー）
        Private Function fncTopHeight() As Single
            Dim sng As Single = 0
            For Each s As Section In Sections
                If TypeOf s Is PageHeader AndAlso s.Visible Then sng += s.Height
            Next
            For Each s As Section In mlstRepeat
                If s.Visible Then sng += s.Height
            Next
            If Document.Pages.Count = 1 Then
                For Each s As Section In Sections
                    If TypeOf s Is ReportHeader AndAlso s.Visible Then sng += s.Height
                Next
            End If
            Return sng
        End Function

        Private Function fncBottom() As Single
            Dim sng As Single = Document.PaperHeight - Document.MarginBottom
            For Each s As Section In Sections
                If TypeOf s Is PageFooter AndAlso s.Visible Then sng -= s.Height
            Next
            Return sng
        End Function

        Private Sub subNewPage()
            mPage = New Page(Document, Document.Pages.Count + 1)
            Document.Pages.Add(mPage)
            msngY = Document.MarginTop
            If mPage.Number = 1 Then
                For Each s As Section In Sections
                    If TypeOf s Is ReportHeader Then subPlace(s)
                Next
            End If
            For Each s As Section In Sections
                If TypeOf s Is PageHeader Then subPlace(s)
            Next
            For Each s As Section In mlstRepeat
                subPlace(s)
            Next
        End Sub

        Private Sub subEndPage()
            For Each s As Section In Sections
                If TypeOf s Is PageFooter Then
                    subBind(s)
                    s.subFormat()
                    If s.Visible Then mPage.subAddSection(s, Document.MarginLeft, fncBottom(), Document.PaperWidth - Document.MarginLeft - Document.MarginRight)
                End If
            Next
        End Sub

    End Class

    ''' <summary>フィールド 1 つ（Value に明細の値を入れる）。</summary>
    Public Class Field
        Public Property Value As Object
    End Class

    Public Class FieldCollection
        Private mdic As New Dictionary(Of String, Field)(StringComparer.OrdinalIgnoreCase)

        Public Function Add(ByVal name As String) As Field
            If Not mdic.ContainsKey(name) Then mdic.Add(name, New Field)
            Return mdic(name)
        End Function

        Public Function Contains(ByVal name As String) As Boolean
            Return name IsNot Nothing AndAlso mdic.ContainsKey(name)
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Field
            Get
                If Not mdic.ContainsKey(name) Then Throw New ArgumentException("フィールドがありません: " & name)
                Return mdic(name)
            End Get
        End Property

    End Class

    ''' <summary>レイアウト XML（ActiveReportsLayout）の読み込み。</summary>
    Friend Module LayoutReader
        Private mstrFontName As String = "IPAGothic"

        ''' <summary>フォントを作る。無い書体なら汎用のゴシックにする。</summary>
        Friend Function fncFont(ByVal name As String, ByVal size As Single, ByVal bold As Boolean) As Font
            If name = "" Then name = mstrFontName
            Dim st As FontStyle = If(bold, FontStyle.Bold, FontStyle.Regular)
            Dim f As New Font(name, size, st, GraphicsUnit.Point)
            If Not String.Equals(f.FontFamily.Name, name, StringComparison.OrdinalIgnoreCase) Then
                f = New Font(FontFamily.GenericSansSerif, size, st, GraphicsUnit.Point)
            End If
            Return f
        End Function

        Private Function fncA(ByVal el As XmlElement, ByVal name As String, Optional ByVal def As String = "") As String
            Return If(el.HasAttribute(name), el.GetAttribute(name), def)
        End Function

        Private Function fncN(ByVal el As XmlElement, ByVal name As String, Optional ByVal def As Single = 0) As Single
            If Not el.HasAttribute(name) Then Return def
            Return Single.Parse(el.GetAttribute(name), CultureInfo.InvariantCulture)
        End Function

        Private Function fncB(ByVal el As XmlElement, ByVal name As String, ByVal def As Boolean) As Boolean
            If Not el.HasAttribute(name) Then Return def
            Return String.Equals(el.GetAttribute(name), "True", StringComparison.OrdinalIgnoreCase)
        End Function

        Private Function fncC(ByVal el As XmlElement, ByVal name As String, ByVal def As Color) As Color
            If Not el.HasAttribute(name) Then Return def
            Return ColorTranslator.FromHtml(el.GetAttribute(name))
        End Function

        Friend Sub subLoad(ByVal root As XmlElement, ByVal rpt As ActiveReport)
            mstrFontName = fncA(root, "FontName", "IPAGothic")
            With rpt.Document
                .PaperWidth = fncN(root, "PaperWidth", 11.69F)
                .PaperHeight = fncN(root, "PaperHeight", 8.27F)
                .MarginLeft = fncN(root, "MarginLeft", 0.4F)
                .MarginTop = fncN(root, "MarginTop", 0.4F)
                .MarginRight = fncN(root, "MarginRight", 0.4F)
                .MarginBottom = fncN(root, "MarginBottom", 0.4F)
            End With
            rpt.Sections.Clear()
            For Each se As XmlElement In root.SelectNodes("Sections/Section")
                Dim s As Section
                Select Case fncA(se, "Type")
                    Case "ReportHeader" : s = New ReportHeader
                    Case "PageHeader" : s = New PageHeader
                    Case "GroupHeader" : s = New GroupHeader
                    Case "Detail" : s = New Detail
                    Case "GroupFooter" : s = New GroupFooter
                    Case "PageFooter" : s = New PageFooter
                    Case "ReportFooter" : s = New ReportFooter
                    Case Else : Throw New FormatException("セクションの種類が不明: " & fncA(se, "Type"))
                End Select
                s.Name = fncA(se, "Name", fncA(se, "Type"))
                s.Height = fncN(se, "Height")
                s.Visible = fncB(se, "Visible", True)
                s.RepeatOnPage = fncB(se, "RepeatOnPage", False)
                s.BackColor = fncC(se, "BackColor", Color.Empty)
                For Each ce As XmlElement In se.SelectNodes("Control")
                    s.Controls.Add(fncControl(ce))
                Next
                rpt.Sections.Add(s)
            Next
        End Sub

        Private Function fncControl(ByVal ce As XmlElement) As ReportControl
            Dim c As ReportControl
            Select Case fncA(ce, "Type")
                Case "Label" : c = New Label
                Case "TextBox" : c = New TextBox
                Case "Line" : c = New Line
                Case Else : Throw New FormatException("コントロールの種類が不明: " & fncA(ce, "Type"))
            End Select
            c.Left = fncN(ce, "Left") : c.Top = fncN(ce, "Top")
            c.Width = fncN(ce, "Width") : c.Height = fncN(ce, "Height")
            c.Visible = fncB(ce, "Visible", True)
            If TypeOf c Is Line Then
                With DirectCast(c, Line)
                    .X1 = fncN(ce, "X1") : .Y1 = fncN(ce, "Y1") : .X2 = fncN(ce, "X2") : .Y2 = fncN(ce, "Y2")
                    .LineWeight = fncN(ce, "LineWeight", 1)
                    .LineColor = fncC(ce, "Color", Color.Black)
                End With
            Else
                With DirectCast(c, TextControl)
                    .Text = fncA(ce, "Text")
                    .Font = fncFont(fncA(ce, "FontName"), fncN(ce, "FontSize", 9), fncB(ce, "Bold", False))
                    .Alignment = CType([Enum].Parse(GetType(TextAlignment), fncA(ce, "Align", "Left"), True), TextAlignment)
                    .ForeColor = fncC(ce, "ForeColor", Color.Black)
                    .BackColor = fncC(ce, "BackColor", Color.Empty)
                    .DataField = fncA(ce, "DataField")
                    .OutputFormat = fncA(ce, "OutputFormat")
                    .Special = fncA(ce, "Special")
                End With
                If TypeOf c Is TextBox Then DirectCast(c, TextBox).SummaryType = fncA(ce, "SummaryType")
            End If
            Return c
        End Function
    End Module

End Namespace
