' A plain stand-in for the third-party report engine DataDynamics.ActiveReports, written for SK5015: the controls of a section.
Namespace DataDynamics.ActiveReports

    '文字の横位置
    Public Enum TextAlignment
        Left = 0
        Center = 1
        Right = 2
    End Enum

    ''' <summary>帳票コントロールの基底。位置と大きさはインチ（セクション左上から）。</summary>
    Public MustInherit Class ReportControl
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Visible As Boolean = True
    End Class

    ''' <summary>Label と TextBox 共通の文字コントロール。</summary>
    Public MustInherit Class TextControl
        Inherits ReportControl
        Public Property Text As String = ""
        Public Property Font As Font = LayoutReader.fncFont("", 9, False)
        Public Property Alignment As TextAlignment = TextAlignment.Left
        Public Property ForeColor As Color = Color.Black
        Public Property BackColor As Color = Color.Empty
        ''' <summary>値を受け取るフィールド名（空なら受け取らない）。</summary>
        Public Property DataField As String = ""
        ''' <summary>値の書式（例 #,##0）。空なら値をそのまま文字にする。</summary>
        Public Property OutputFormat As String = ""
        ''' <summary>"PageNumber" か "PageCount"：描画時に頁番号・総頁数を出す。</summary>
        Public Property Special As String = ""
    End Class

    Public Class Label
        Inherits TextControl
    End Class

    Public Class TextBox
        Inherits TextControl
        ''' <summary>"Sum": グループ内の明細の DataField の数値を合計して出す。</summary>
        Public Property SummaryType As String = ""
        ''' <summary>
        ''' SummaryType is a plain string here and only "Sum" is acted on, with the running total
        ''' kept in mdecSum; ActiveReports uses the SummaryType and SummaryFunc enumerations
        ''' instead.
        ''' </summary>
        Friend mdecSum As Decimal
    End Class

    ''' <summary>線。端点はインチ（セクション左上から）。</summary>
    Public Class Line
        Inherits ReportControl
        Public Property X1 As Single
        Public Property Y1 As Single
        Public Property X2 As Single
        Public Property Y2 As Single
        Public Property LineWeight As Single = 1
        Public Property LineColor As Color = Color.Black
    End Class

End Namespace
