''' <summary>
''' Prints a sales listing per store and per day as an ActiveReports report in unbound mode. Each
''' FetchData call reads one row of the shared table gdtbMain and turns its amounts into formatted
''' field strings, including truncated ratios and per-KYAKU figures, where KYAKU is looked up by
''' date in gdtbKyaku. DataInitialize runs first and fills the group header once: it copies thirty
''' captions from gudt帳票ヘッダー項目Data, builds the search-condition lines from the print-range form
''' gFrmプリント範囲 in POSY order, and registers every field FetchData writes. Detail_Format adds a
''' bookmark and alternating shading to each row, and GrpFTENPO_Format recomputes the ratio boxes of
''' the store footer from the amounts already in its own text boxes. FetchData keeps its position in
''' mintI and Detail_Format keeps its shading count in i. gdtbMain must already hold its rows when
''' the report is constructed, because mintDetailMax captures the row count at that moment.
''' </summary>
Public Class RptSK5015_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' These constants are the item keys of gudt項目Data in Sub検索条件格納.
    ''' </summary>
    Private Const C_店舗 As Integer = 1
    ''' <summary>
    ''' Sub検索条件格納 visits keys 1 to 20 in numeric order. The printed order of the conditions comes
    ''' afterwards from each item's mintPosY, not from these numbers, so renumbering a key does not
    ''' move its line on the page.
    ''' </summary>
    Private Const C_年月 As Integer = 2
    Private Const C_日付 As Integer = 3
    Private Const C_大分 As Integer = 4
    Private Const C_分類 As Integer = 5
    Private Const C_部門 As Integer = 6
    Private Const C_仕入先 As Integer = 7
    Private Const C_メーカー As Integer = 8
    Private Const C_商品 As Integer = 9
    Private Const C_得意先 As Integer = 10
    Private Const C_担当者 As Integer = 11
    ''' <summary>
    ''' At 91 this key lies above C_年月日, the upper bound of the loop in Sub検索条件格納, and no Case in
    ''' that loop names it, so it never produces a condition row.
    ''' </summary>
    Private Const C_担当者変更 As Integer = 91
    Private Const C_クラス As Integer = 12
    Private Const C_委託 As Integer = 13
    Private Const C_レポート As Integer = 14
    Private Const C_レジ As Integer = 15
    Private Const C_品番 As Integer = 16
    Private Const C_カラー As Integer = 17
    Private Const C_サイズ As Integer = 18
    Private Const C_季節 As Integer = 19
    ''' <summary>
    ''' C_年月日 is both the last item key and the upper bound of the For loop in Sub検索条件格納, so a key
    ''' numbered above 20 is only visited if that bound is raised too.
    ''' </summary>
    Private Const C_年月日 As Integer = 20


    ''' <summary>
    ''' Zero-based index of the next gdtbMain row for FetchData to read. It grows by one per fetched
    ''' row, and FetchData compares it with mintDetailMax to decide when the data ends.
    ''' </summary>
    Private mintI As Integer = 0
    ''' <summary>
    ''' Counter for the detail shading. The initializer value of 1 is replaced by 0 in
    ''' DataInitialize before any detail row is formatted, so the shading sequence always starts
    ''' from 0.
    ''' </summary>
    Private i As Integer = 1
    Private mintGyo As Integer
    Private mintDataMax As Integer
    ''' <summary>
    ''' The row count of gdtbMain is taken while the report object is being constructed, because
    ''' field initializers run during New. Rows added to gdtbMain after construction are never
    ''' fetched. DataInitialize also hands this count to the progress bar as its total.
    ''' </summary>
    Private mintDetailMax As Integer = ModSK5015_Main.gdtbMain.Rows.Count
    Private mintMaxPage As Integer
    Private mintPage As Integer

    '一行印字用
    Private mbln1LinePrint As Boolean

    'Main  1枚
    Private mRow_Main As DataRow

    ''' <summary>
    ''' Loads the layout and binds every section and control variable before any report event can
    ''' fire. The Handles clauses on Detail.Format and GrpFTENPO.Format depend on the WithEvents
    ''' section fields being set by this call.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        '初期化
        InitializeReport()

    End Sub
#Region "ActiveReports デザイナで生成されたコード "

    ''' <summary>
    ''' Sections are declared WithEvents so that Detail_Format and GrpFTENPO_Format can attach
    ''' through Handles. They stay Nothing until InitializeReport assigns them from the loaded
    ''' layout.
    ''' </summary>
    Dim WithEvents ReportHeader As DataDynamics.ActiveReports.ReportHeader = Nothing
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing
    Dim WithEvents GrpHead As DataDynamics.ActiveReports.GroupHeader = Nothing
    Dim WithEvents GrpHTENPO As DataDynamics.ActiveReports.GroupHeader = Nothing
    Dim WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing
    Dim WithEvents GrpFTENPO As DataDynamics.ActiveReports.GroupFooter = Nothing
    Dim WithEvents GroupFooter1 As DataDynamics.ActiveReports.GroupFooter = Nothing
    Dim WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing
    Dim WithEvents ReportFooter As DataDynamics.ActiveReports.ReportFooter = Nothing
    ''' <summary>
    ''' Captions lblH1 to lblH30 get their text from subヘッダー項目設定処理. The declaration order here
    ''' differs from the control order in the layout; InitializeReport maps each one explicitly by
    ''' its index in GrpHead.
    ''' </summary>
    Dim lblH19 As DataDynamics.ActiveReports.Label
    Dim lblH20 As DataDynamics.ActiveReports.Label
    Dim lblH18 As DataDynamics.ActiveReports.Label
    Dim lblH17 As DataDynamics.ActiveReports.Label
    Dim lblH16 As DataDynamics.ActiveReports.Label
    Dim lblH15 As DataDynamics.ActiveReports.Label
    Dim lblH4 As DataDynamics.ActiveReports.Label
    Dim lblH5 As DataDynamics.ActiveReports.Label
    Dim lblH6 As DataDynamics.ActiveReports.Label
    Dim lblH7 As DataDynamics.ActiveReports.Label
    Dim lblH8 As DataDynamics.ActiveReports.Label
    Dim lblH9 As DataDynamics.ActiveReports.Label
    Dim lblH10 As DataDynamics.ActiveReports.Label
    Dim lblH11 As DataDynamics.ActiveReports.Label
    Dim lblH12 As DataDynamics.ActiveReports.Label
    Dim lblH13 As DataDynamics.ActiveReports.Label
    Dim lblH14 As DataDynamics.ActiveReports.Label
    Dim lblH3 As DataDynamics.ActiveReports.Label
    Dim lblH2 As DataDynamics.ActiveReports.Label
    Dim lblH1 As DataDynamics.ActiveReports.Label
    Dim txtHead As DataDynamics.ActiveReports.TextBox
    Dim lblDATE As DataDynamics.ActiveReports.Label
    Dim Label1 As DataDynamics.ActiveReports.Label
    Dim Label3 As DataDynamics.ActiveReports.Label
    Dim Label4 As DataDynamics.ActiveReports.Label
    Dim txtPGMID As DataDynamics.ActiveReports.TextBox
    Dim txtVer As DataDynamics.ActiveReports.TextBox
    Dim txtSEQ As DataDynamics.ActiveReports.TextBox
    Dim txtPage As DataDynamics.ActiveReports.TextBox
    Dim txtTotalPage As DataDynamics.ActiveReports.TextBox
    Dim Label5 As DataDynamics.ActiveReports.Label
    Dim Label6 As DataDynamics.ActiveReports.Label
    Dim Line1 As DataDynamics.ActiveReports.Line
    Dim lblF_NM As DataDynamics.ActiveReports.Label
    Dim lblH_TENPO_CD As DataDynamics.ActiveReports.Label
    Dim lblH_TENPO_NM As DataDynamics.ActiveReports.Label
    Dim lblH21 As DataDynamics.ActiveReports.Label
    Dim lblH22 As DataDynamics.ActiveReports.Label
    Dim lblH23 As DataDynamics.ActiveReports.Label
    Dim lblH24 As DataDynamics.ActiveReports.Label
    Dim lblH25 As DataDynamics.ActiveReports.Label
    Dim lblH26 As DataDynamics.ActiveReports.Label
    Dim lblH27 As DataDynamics.ActiveReports.Label
    Dim lblH28 As DataDynamics.ActiveReports.Label
    Dim lblH29 As DataDynamics.ActiveReports.Label
    Dim lblH30 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' lbl1 to lbl10, with their From, Kara and To partners, form ten condition slots. Sub検索条件設定
    ''' fills slot n from the n-th condition row after the rows are sorted by POSY.
    ''' </summary>
    Dim lbl1 As DataDynamics.ActiveReports.Label
    Dim lbl2 As DataDynamics.ActiveReports.Label
    Dim lbl3 As DataDynamics.ActiveReports.Label
    Dim lbl4 As DataDynamics.ActiveReports.Label
    Dim lbl5 As DataDynamics.ActiveReports.Label
    Dim lbl6 As DataDynamics.ActiveReports.Label
    Dim lbl1Kara As DataDynamics.ActiveReports.Label
    Dim lbl2Kara As DataDynamics.ActiveReports.Label
    Dim lbl4Kara As DataDynamics.ActiveReports.Label
    Dim lbl3Kara As DataDynamics.ActiveReports.Label
    Dim lbl1From As DataDynamics.ActiveReports.Label
    Dim lbl1To As DataDynamics.ActiveReports.Label
    Dim lbl2From As DataDynamics.ActiveReports.Label
    Dim lbl2To As DataDynamics.ActiveReports.Label
    Dim lbl3From As DataDynamics.ActiveReports.Label
    Dim lbl4From As DataDynamics.ActiveReports.Label
    Dim lbl3To As DataDynamics.ActiveReports.Label
    Dim lbl4To As DataDynamics.ActiveReports.Label
    Dim lbl5Kara As DataDynamics.ActiveReports.Label
    Dim lbl6Kara As DataDynamics.ActiveReports.Label
    Dim lbl5From As DataDynamics.ActiveReports.Label
    Dim lbl6From As DataDynamics.ActiveReports.Label
    Dim lbl5To As DataDynamics.ActiveReports.Label
    Dim lbl6To As DataDynamics.ActiveReports.Label
    Dim lbl7 As DataDynamics.ActiveReports.Label
    Dim lbl8 As DataDynamics.ActiveReports.Label
    Dim lbl7Kara As DataDynamics.ActiveReports.Label
    Dim lbl8Kara As DataDynamics.ActiveReports.Label
    Dim lbl7From As DataDynamics.ActiveReports.Label
    Dim lbl8From As DataDynamics.ActiveReports.Label
    Dim lbl7To As DataDynamics.ActiveReports.Label
    Dim lbl8To As DataDynamics.ActiveReports.Label
    Dim lbl9 As DataDynamics.ActiveReports.Label
    Dim lbl10 As DataDynamics.ActiveReports.Label
    Dim lbl9Kara As DataDynamics.ActiveReports.Label
    Dim lbl9From As DataDynamics.ActiveReports.Label
    Dim lbl10From As DataDynamics.ActiveReports.Label
    Dim lbl9To As DataDynamics.ActiveReports.Label
    Dim lbl10To As DataDynamics.ActiveReports.Label
    Dim lbl10Kara As DataDynamics.ActiveReports.Label
    Dim LineHead As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' lbl12 and lbl11 hold the two radio-button group lines that sub検索条件設定処理 writes and makes
    ''' visible.
    ''' </summary>
    Dim lbl12 As DataDynamics.ActiveReports.Label
    Dim lbl11 As DataDynamics.ActiveReports.Label
    Dim Line As DataDynamics.ActiveReports.Line
    Dim Line3 As DataDynamics.ActiveReports.Line
    Dim Line8 As DataDynamics.ActiveReports.Line
    Dim Line9 As DataDynamics.ActiveReports.Line
    Dim Line10 As DataDynamics.ActiveReports.Line
    Dim Line11 As DataDynamics.ActiveReports.Line
    Dim Line12 As DataDynamics.ActiveReports.Line
    Dim Line13 As DataDynamics.ActiveReports.Line
    Dim Line14 As DataDynamics.ActiveReports.Line
    Dim Line15 As DataDynamics.ActiveReports.Line
    Dim Line16 As DataDynamics.ActiveReports.Line
    Dim Line17 As DataDynamics.ActiveReports.Line
    Dim Line18 As DataDynamics.ActiveReports.Line
    Dim Line19 As DataDynamics.ActiveReports.Line
    Dim Line20 As DataDynamics.ActiveReports.Line
    Dim Line21 As DataDynamics.ActiveReports.Line
    Dim Line62 As DataDynamics.ActiveReports.Line
    Dim Line63 As DataDynamics.ActiveReports.Line
    Dim Line64 As DataDynamics.ActiveReports.Line
    Dim Line65 As DataDynamics.ActiveReports.Line
    Dim Line66 As DataDynamics.ActiveReports.Line
    Dim Line67 As DataDynamics.ActiveReports.Line
    Dim Line68 As DataDynamics.ActiveReports.Line
    Dim Line69 As DataDynamics.ActiveReports.Line
    Dim Line70 As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' Detail_Format reads txtTENPO_KEY and txtP_DATE back for its bookmark. GrpFTENPO_Format
    ''' copies the current text of txtM_TOTAL_URI_YOS, txtM_TOTAL_URI and txtZ_TOTAL_URI into the
    ''' store footer.
    ''' </summary>
    Dim txtP_DATE As DataDynamics.ActiveReports.TextBox
    Dim txtYOUBI As DataDynamics.ActiveReports.TextBox
    Dim txtTENPO_KEY As DataDynamics.ActiveReports.TextBox
    Dim txtD_URI As DataDynamics.ActiveReports.TextBox
    Dim txtD_URI_YOS As DataDynamics.ActiveReports.TextBox
    Dim txtD_SAI As DataDynamics.ActiveReports.TextBox
    Dim txtD_TASSEI As DataDynamics.ActiveReports.TextBox
    Dim txtM_TOTAL_URI As DataDynamics.ActiveReports.TextBox
    Dim txtM_TOTAL_URI_YOS As DataDynamics.ActiveReports.TextBox
    Dim txtM_SAI As DataDynamics.ActiveReports.TextBox
    Dim txtM_TASSEI As DataDynamics.ActiveReports.TextBox
    Dim txtZ_TOTAL_URI As DataDynamics.ActiveReports.TextBox
    Dim txtZ_URI As DataDynamics.ActiveReports.TextBox
    Dim txtSAKUTAI As DataDynamics.ActiveReports.TextBox
    Dim txtKYAKU As DataDynamics.ActiveReports.TextBox
    Dim txtURI_KOSU As DataDynamics.ActiveReports.TextBox
    Dim txtKYAKU_TANKA As DataDynamics.ActiveReports.TextBox
    Dim txtSET_RITU As DataDynamics.ActiveReports.TextBox
    Dim txtKYAKU_CARD_YOS As DataDynamics.ActiveReports.TextBox
    Dim txtKYAKU_CARD_CNT As DataDynamics.ActiveReports.TextBox
    Dim txtARIGATOU_CNT As DataDynamics.ActiveReports.TextBox
    Dim Line5 As DataDynamics.ActiveReports.Line
    Dim Line6 As DataDynamics.ActiveReports.Line
    Dim Line7 As DataDynamics.ActiveReports.Line
    Dim Line22 As DataDynamics.ActiveReports.Line
    Dim Line23 As DataDynamics.ActiveReports.Line
    Dim Line24 As DataDynamics.ActiveReports.Line
    Dim Line25 As DataDynamics.ActiveReports.Line
    Dim Line26 As DataDynamics.ActiveReports.Line
    Dim Line27 As DataDynamics.ActiveReports.Line
    Dim Line28 As DataDynamics.ActiveReports.Line
    Dim Line29 As DataDynamics.ActiveReports.Line
    Dim Line30 As DataDynamics.ActiveReports.Line
    Dim Line31 As DataDynamics.ActiveReports.Line
    Dim Line32 As DataDynamics.ActiveReports.Line
    Dim Line33 As DataDynamics.ActiveReports.Line
    Dim Line34 As DataDynamics.ActiveReports.Line
    Dim Line35 As DataDynamics.ActiveReports.Line
    Dim Line36 As DataDynamics.ActiveReports.Line
    Dim Line37 As DataDynamics.ActiveReports.Line
    Dim Line38 As DataDynamics.ActiveReports.Line
    Dim Line39 As DataDynamics.ActiveReports.Line
    Dim Line40 As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' GrpFTENPO_Format reads the D_URI, D_URI_YOS, Z_URI and URI_KOSU amounts already present in
    ''' these store-footer boxes. It overwrites the TASSEI, SAKUTAI, KYAKU_TANKA, SET_RITU, M_ and
    ''' Z_TOTAL_URI boxes and leaves the other boxes as they are.
    ''' </summary>
    Dim txtTENPO_ARIGATOU_CNT As DataDynamics.ActiveReports.TextBox
    Dim txtTENPO_KYAKU_CARD_CNT As DataDynamics.ActiveReports.TextBox
    Dim txtTENPO_KYAKU_CARD_YOS As DataDynamics.ActiveReports.TextBox
    Dim txtTENPO_SET_RITU As DataDynamics.ActiveReports.TextBox
    Dim txtTENPO_KYAKU_TANKA As DataDynamics.ActiveReports.TextBox
    Dim txtTENPO_URI_KOSU As DataDynamics.ActiveReports.TextBox
    Dim txtTENPO_KYAKU As DataDynamics.ActiveReports.TextBox
    Dim txtTENPO_SAKUTAI As DataDynamics.ActiveReports.TextBox
    Dim txtTENPO_Z_TOTAL_URI As DataDynamics.ActiveReports.TextBox
    Dim txtTENPO_Z_URI As DataDynamics.ActiveReports.TextBox
    Dim txtTENPO_M_SAI As DataDynamics.ActiveReports.TextBox
    Dim txtTENPO_M_TASSEI As DataDynamics.ActiveReports.TextBox
    Dim txtTENPO_M_TOTAL_URI As DataDynamics.ActiveReports.TextBox
    Dim txtTENPO_M_TOTAL_URI_YOS As DataDynamics.ActiveReports.TextBox
    Dim txtTENPO_D_SAI As DataDynamics.ActiveReports.TextBox
    Dim txtTENPO_D_TASSEI As DataDynamics.ActiveReports.TextBox
    Dim txtTENPO_D_URI As DataDynamics.ActiveReports.TextBox
    Dim txtTENPO_D_URI_YOS As DataDynamics.ActiveReports.TextBox
    Dim txtTEST As DataDynamics.ActiveReports.TextBox
    Dim Line41 As DataDynamics.ActiveReports.Line
    Dim Line58 As DataDynamics.ActiveReports.Line
    Dim Line57 As DataDynamics.ActiveReports.Line
    Dim Line56 As DataDynamics.ActiveReports.Line
    Dim Line55 As DataDynamics.ActiveReports.Line
    Dim Line54 As DataDynamics.ActiveReports.Line
    Dim Line53 As DataDynamics.ActiveReports.Line
    Dim Line52 As DataDynamics.ActiveReports.Line
    Dim Line51 As DataDynamics.ActiveReports.Line
    Dim Line50 As DataDynamics.ActiveReports.Line
    Dim Line49 As DataDynamics.ActiveReports.Line
    Dim Line48 As DataDynamics.ActiveReports.Line
    Dim Line47 As DataDynamics.ActiveReports.Line
    Dim Line46 As DataDynamics.ActiveReports.Line
    Dim Line45 As DataDynamics.ActiveReports.Line
    Dim Line44 As DataDynamics.ActiveReports.Line
    Dim Line43 As DataDynamics.ActiveReports.Line
    Dim Line42 As DataDynamics.ActiveReports.Line
    Dim Line59 As DataDynamics.ActiveReports.Line
    Dim Line60 As DataDynamics.ActiveReports.Line
    Dim Line61 As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' DataInitialize hides the whole ReportFooter, so these total boxes do not print while that
    ''' setting stands.
    ''' </summary>
    Dim txtTOTAL_M_ZENNEN As DataDynamics.ActiveReports.TextBox
    Dim txtTOTAL_M_KINGAKU As DataDynamics.ActiveReports.TextBox
    Dim txtTOTAL_M_KOSU As DataDynamics.ActiveReports.TextBox
    Dim txtTOTAL_W_ZENNEN As DataDynamics.ActiveReports.TextBox
    Dim txtTOTAL_W_KINGAKU As DataDynamics.ActiveReports.TextBox
    Dim txtTOTAL_W_KOSU As DataDynamics.ActiveReports.TextBox
    Dim txtTOTAL_D_ZENNEN As DataDynamics.ActiveReports.TextBox
    Dim txtTOTAL_D_KINGAKU As DataDynamics.ActiveReports.TextBox
    Dim txtTOTAL_D_KOSU As DataDynamics.ActiveReports.TextBox
    Dim Label7 As DataDynamics.ActiveReports.Label
    Dim Line4 As DataDynamics.ActiveReports.Line
    'メモ: 以下のプロシージャは ActiveReports デザイナで必要です。
    'ActiveReports デザイナを使用して変更できます。
    'コード エディタを使用して変更しないでください。
    Public Sub InitializeReport()

        ' Loads the layout from an embedded resource by name. Every lookup that follows relies on
        ' the section names in that resource and on each section's control order. Inserting or
        ' reordering a control in the designer shifts the indices, and a cast then either fails or
        ' binds the wrong control.
        Me.LoadLayout(Me.GetType, "SK5015.RptSK5015_Out.rpx")

        ' Sections are looked up by name, so these strings must match the section names in the
        ' layout exactly.
        Me.ReportHeader = DirectCast(Me.Sections("ReportHeader"), DataDynamics.ActiveReports.ReportHeader)
        Me.PageHeader = DirectCast(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        Me.GrpHead = DirectCast(Me.Sections("GrpHead"), DataDynamics.ActiveReports.GroupHeader)
        Me.GrpHTENPO = DirectCast(Me.Sections("GrpHTENPO"), DataDynamics.ActiveReports.GroupHeader)
        Me.Detail = DirectCast(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.GrpFTENPO = DirectCast(Me.Sections("GrpFTENPO"), DataDynamics.ActiveReports.GroupFooter)
        Me.GroupFooter1 = DirectCast(Me.Sections("GroupFooter1"), DataDynamics.ActiveReports.GroupFooter)
        Me.PageFooter = DirectCast(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        Me.ReportFooter = DirectCast(Me.Sections("ReportFooter"), DataDynamics.ActiveReports.ReportFooter)
        ' GrpHead controls 0 to 113 cover the captions, the program, version, sequence, page and
        ' date boxes, the ten condition slots, the two radio-group labels and the grid lines.
        Me.lblH19 = CType(Me.GrpHead.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblH20 = CType(Me.GrpHead.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblH18 = CType(Me.GrpHead.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblH17 = CType(Me.GrpHead.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblH16 = CType(Me.GrpHead.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblH15 = CType(Me.GrpHead.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblH4 = CType(Me.GrpHead.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblH5 = CType(Me.GrpHead.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblH6 = CType(Me.GrpHead.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lblH7 = CType(Me.GrpHead.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblH8 = CType(Me.GrpHead.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblH9 = CType(Me.GrpHead.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lblH10 = CType(Me.GrpHead.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lblH11 = CType(Me.GrpHead.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lblH12 = CType(Me.GrpHead.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lblH13 = CType(Me.GrpHead.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lblH14 = CType(Me.GrpHead.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lblH3 = CType(Me.GrpHead.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lblH2 = CType(Me.GrpHead.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lblH1 = CType(Me.GrpHead.Controls(19), DataDynamics.ActiveReports.Label)
        Me.txtHead = CType(Me.GrpHead.Controls(20), DataDynamics.ActiveReports.TextBox)
        Me.lblDATE = CType(Me.GrpHead.Controls(21), DataDynamics.ActiveReports.Label)
        Me.Label1 = CType(Me.GrpHead.Controls(22), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.GrpHead.Controls(23), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.GrpHead.Controls(24), DataDynamics.ActiveReports.Label)
        Me.txtPGMID = CType(Me.GrpHead.Controls(25), DataDynamics.ActiveReports.TextBox)
        Me.txtVer = CType(Me.GrpHead.Controls(26), DataDynamics.ActiveReports.TextBox)
        Me.txtSEQ = CType(Me.GrpHead.Controls(27), DataDynamics.ActiveReports.TextBox)
        Me.txtPage = CType(Me.GrpHead.Controls(28), DataDynamics.ActiveReports.TextBox)
        Me.txtTotalPage = CType(Me.GrpHead.Controls(29), DataDynamics.ActiveReports.TextBox)
        Me.Label5 = CType(Me.GrpHead.Controls(30), DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.GrpHead.Controls(31), DataDynamics.ActiveReports.Label)
        Me.Line1 = CType(Me.GrpHead.Controls(32), DataDynamics.ActiveReports.Line)
        Me.lblF_NM = CType(Me.GrpHead.Controls(33), DataDynamics.ActiveReports.Label)
        Me.lblH_TENPO_CD = CType(Me.GrpHead.Controls(34), DataDynamics.ActiveReports.Label)
        Me.lblH_TENPO_NM = CType(Me.GrpHead.Controls(35), DataDynamics.ActiveReports.Label)
        Me.lblH21 = CType(Me.GrpHead.Controls(36), DataDynamics.ActiveReports.Label)
        Me.lblH22 = CType(Me.GrpHead.Controls(37), DataDynamics.ActiveReports.Label)
        Me.lblH23 = CType(Me.GrpHead.Controls(38), DataDynamics.ActiveReports.Label)
        Me.lblH24 = CType(Me.GrpHead.Controls(39), DataDynamics.ActiveReports.Label)
        Me.lblH25 = CType(Me.GrpHead.Controls(40), DataDynamics.ActiveReports.Label)
        Me.lblH26 = CType(Me.GrpHead.Controls(41), DataDynamics.ActiveReports.Label)
        Me.lblH27 = CType(Me.GrpHead.Controls(42), DataDynamics.ActiveReports.Label)
        Me.lblH28 = CType(Me.GrpHead.Controls(43), DataDynamics.ActiveReports.Label)
        Me.lblH29 = CType(Me.GrpHead.Controls(44), DataDynamics.ActiveReports.Label)
        Me.lblH30 = CType(Me.GrpHead.Controls(45), DataDynamics.ActiveReports.Label)
        Me.lbl1 = CType(Me.GrpHead.Controls(46), DataDynamics.ActiveReports.Label)
        Me.lbl2 = CType(Me.GrpHead.Controls(47), DataDynamics.ActiveReports.Label)
        Me.lbl3 = CType(Me.GrpHead.Controls(48), DataDynamics.ActiveReports.Label)
        Me.lbl4 = CType(Me.GrpHead.Controls(49), DataDynamics.ActiveReports.Label)
        Me.lbl5 = CType(Me.GrpHead.Controls(50), DataDynamics.ActiveReports.Label)
        Me.lbl6 = CType(Me.GrpHead.Controls(51), DataDynamics.ActiveReports.Label)
        Me.lbl1Kara = CType(Me.GrpHead.Controls(52), DataDynamics.ActiveReports.Label)
        Me.lbl2Kara = CType(Me.GrpHead.Controls(53), DataDynamics.ActiveReports.Label)
        Me.lbl4Kara = CType(Me.GrpHead.Controls(54), DataDynamics.ActiveReports.Label)
        Me.lbl3Kara = CType(Me.GrpHead.Controls(55), DataDynamics.ActiveReports.Label)
        Me.lbl1From = CType(Me.GrpHead.Controls(56), DataDynamics.ActiveReports.Label)
        Me.lbl1To = CType(Me.GrpHead.Controls(57), DataDynamics.ActiveReports.Label)
        Me.lbl2From = CType(Me.GrpHead.Controls(58), DataDynamics.ActiveReports.Label)
        Me.lbl2To = CType(Me.GrpHead.Controls(59), DataDynamics.ActiveReports.Label)
        Me.lbl3From = CType(Me.GrpHead.Controls(60), DataDynamics.ActiveReports.Label)
        Me.lbl4From = CType(Me.GrpHead.Controls(61), DataDynamics.ActiveReports.Label)
        Me.lbl3To = CType(Me.GrpHead.Controls(62), DataDynamics.ActiveReports.Label)
        Me.lbl4To = CType(Me.GrpHead.Controls(63), DataDynamics.ActiveReports.Label)
        Me.lbl5Kara = CType(Me.GrpHead.Controls(64), DataDynamics.ActiveReports.Label)
        Me.lbl6Kara = CType(Me.GrpHead.Controls(65), DataDynamics.ActiveReports.Label)
        Me.lbl5From = CType(Me.GrpHead.Controls(66), DataDynamics.ActiveReports.Label)
        Me.lbl6From = CType(Me.GrpHead.Controls(67), DataDynamics.ActiveReports.Label)
        Me.lbl5To = CType(Me.GrpHead.Controls(68), DataDynamics.ActiveReports.Label)
        Me.lbl6To = CType(Me.GrpHead.Controls(69), DataDynamics.ActiveReports.Label)
        Me.lbl7 = CType(Me.GrpHead.Controls(70), DataDynamics.ActiveReports.Label)
        Me.lbl8 = CType(Me.GrpHead.Controls(71), DataDynamics.ActiveReports.Label)
        Me.lbl7Kara = CType(Me.GrpHead.Controls(72), DataDynamics.ActiveReports.Label)
        Me.lbl8Kara = CType(Me.GrpHead.Controls(73), DataDynamics.ActiveReports.Label)
        Me.lbl7From = CType(Me.GrpHead.Controls(74), DataDynamics.ActiveReports.Label)
        Me.lbl8From = CType(Me.GrpHead.Controls(75), DataDynamics.ActiveReports.Label)
        Me.lbl7To = CType(Me.GrpHead.Controls(76), DataDynamics.ActiveReports.Label)
        Me.lbl8To = CType(Me.GrpHead.Controls(77), DataDynamics.ActiveReports.Label)
        Me.lbl9 = CType(Me.GrpHead.Controls(78), DataDynamics.ActiveReports.Label)
        Me.lbl10 = CType(Me.GrpHead.Controls(79), DataDynamics.ActiveReports.Label)
        Me.lbl9Kara = CType(Me.GrpHead.Controls(80), DataDynamics.ActiveReports.Label)
        Me.lbl9From = CType(Me.GrpHead.Controls(81), DataDynamics.ActiveReports.Label)
        Me.lbl10From = CType(Me.GrpHead.Controls(82), DataDynamics.ActiveReports.Label)
        Me.lbl9To = CType(Me.GrpHead.Controls(83), DataDynamics.ActiveReports.Label)
        Me.lbl10To = CType(Me.GrpHead.Controls(84), DataDynamics.ActiveReports.Label)
        Me.lbl10Kara = CType(Me.GrpHead.Controls(85), DataDynamics.ActiveReports.Label)
        Me.LineHead = CType(Me.GrpHead.Controls(86), DataDynamics.ActiveReports.Line)
        Me.lbl12 = CType(Me.GrpHead.Controls(87), DataDynamics.ActiveReports.Label)
        Me.lbl11 = CType(Me.GrpHead.Controls(88), DataDynamics.ActiveReports.Label)
        Me.Line = CType(Me.GrpHead.Controls(89), DataDynamics.ActiveReports.Line)
        Me.Line3 = CType(Me.GrpHead.Controls(90), DataDynamics.ActiveReports.Line)
        Me.Line8 = CType(Me.GrpHead.Controls(91), DataDynamics.ActiveReports.Line)
        Me.Line9 = CType(Me.GrpHead.Controls(92), DataDynamics.ActiveReports.Line)
        Me.Line10 = CType(Me.GrpHead.Controls(93), DataDynamics.ActiveReports.Line)
        Me.Line11 = CType(Me.GrpHead.Controls(94), DataDynamics.ActiveReports.Line)
        Me.Line12 = CType(Me.GrpHead.Controls(95), DataDynamics.ActiveReports.Line)
        Me.Line13 = CType(Me.GrpHead.Controls(96), DataDynamics.ActiveReports.Line)
        Me.Line14 = CType(Me.GrpHead.Controls(97), DataDynamics.ActiveReports.Line)
        Me.Line15 = CType(Me.GrpHead.Controls(98), DataDynamics.ActiveReports.Line)
        Me.Line16 = CType(Me.GrpHead.Controls(99), DataDynamics.ActiveReports.Line)
        Me.Line17 = CType(Me.GrpHead.Controls(100), DataDynamics.ActiveReports.Line)
        Me.Line18 = CType(Me.GrpHead.Controls(101), DataDynamics.ActiveReports.Line)
        Me.Line19 = CType(Me.GrpHead.Controls(102), DataDynamics.ActiveReports.Line)
        Me.Line20 = CType(Me.GrpHead.Controls(103), DataDynamics.ActiveReports.Line)
        Me.Line21 = CType(Me.GrpHead.Controls(104), DataDynamics.ActiveReports.Line)
        Me.Line62 = CType(Me.GrpHead.Controls(105), DataDynamics.ActiveReports.Line)
        Me.Line63 = CType(Me.GrpHead.Controls(106), DataDynamics.ActiveReports.Line)
        Me.Line64 = CType(Me.GrpHead.Controls(107), DataDynamics.ActiveReports.Line)
        Me.Line65 = CType(Me.GrpHead.Controls(108), DataDynamics.ActiveReports.Line)
        Me.Line66 = CType(Me.GrpHead.Controls(109), DataDynamics.ActiveReports.Line)
        Me.Line67 = CType(Me.GrpHead.Controls(110), DataDynamics.ActiveReports.Line)
        Me.Line68 = CType(Me.GrpHead.Controls(111), DataDynamics.ActiveReports.Line)
        Me.Line69 = CType(Me.GrpHead.Controls(112), DataDynamics.ActiveReports.Line)
        Me.Line70 = CType(Me.GrpHead.Controls(113), DataDynamics.ActiveReports.Line)
        ' Detail controls 0 to 42 are 21 text boxes (0 to 20) followed by 22 grid lines.
        Me.txtP_DATE = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtYOUBI = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KEY = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtD_URI = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtD_URI_YOS = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtD_SAI = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtD_TASSEI = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtM_TOTAL_URI = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtM_TOTAL_URI_YOS = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtM_SAI = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.txtM_TASSEI = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.txtZ_TOTAL_URI = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.txtZ_URI = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.txtSAKUTAI = CType(Me.Detail.Controls(13), DataDynamics.ActiveReports.TextBox)
        Me.txtKYAKU = CType(Me.Detail.Controls(14), DataDynamics.ActiveReports.TextBox)
        Me.txtURI_KOSU = CType(Me.Detail.Controls(15), DataDynamics.ActiveReports.TextBox)
        Me.txtKYAKU_TANKA = CType(Me.Detail.Controls(16), DataDynamics.ActiveReports.TextBox)
        Me.txtSET_RITU = CType(Me.Detail.Controls(17), DataDynamics.ActiveReports.TextBox)
        Me.txtKYAKU_CARD_YOS = CType(Me.Detail.Controls(18), DataDynamics.ActiveReports.TextBox)
        Me.txtKYAKU_CARD_CNT = CType(Me.Detail.Controls(19), DataDynamics.ActiveReports.TextBox)
        Me.txtARIGATOU_CNT = CType(Me.Detail.Controls(20), DataDynamics.ActiveReports.TextBox)
        Me.Line5 = CType(Me.Detail.Controls(21), DataDynamics.ActiveReports.Line)
        Me.Line6 = CType(Me.Detail.Controls(22), DataDynamics.ActiveReports.Line)
        Me.Line7 = CType(Me.Detail.Controls(23), DataDynamics.ActiveReports.Line)
        Me.Line22 = CType(Me.Detail.Controls(24), DataDynamics.ActiveReports.Line)
        Me.Line23 = CType(Me.Detail.Controls(25), DataDynamics.ActiveReports.Line)
        Me.Line24 = CType(Me.Detail.Controls(26), DataDynamics.ActiveReports.Line)
        Me.Line25 = CType(Me.Detail.Controls(27), DataDynamics.ActiveReports.Line)
        Me.Line26 = CType(Me.Detail.Controls(28), DataDynamics.ActiveReports.Line)
        Me.Line27 = CType(Me.Detail.Controls(29), DataDynamics.ActiveReports.Line)
        Me.Line28 = CType(Me.Detail.Controls(30), DataDynamics.ActiveReports.Line)
        Me.Line29 = CType(Me.Detail.Controls(31), DataDynamics.ActiveReports.Line)
        Me.Line30 = CType(Me.Detail.Controls(32), DataDynamics.ActiveReports.Line)
        Me.Line31 = CType(Me.Detail.Controls(33), DataDynamics.ActiveReports.Line)
        Me.Line32 = CType(Me.Detail.Controls(34), DataDynamics.ActiveReports.Line)
        Me.Line33 = CType(Me.Detail.Controls(35), DataDynamics.ActiveReports.Line)
        Me.Line34 = CType(Me.Detail.Controls(36), DataDynamics.ActiveReports.Line)
        Me.Line35 = CType(Me.Detail.Controls(37), DataDynamics.ActiveReports.Line)
        Me.Line36 = CType(Me.Detail.Controls(38), DataDynamics.ActiveReports.Line)
        Me.Line37 = CType(Me.Detail.Controls(39), DataDynamics.ActiveReports.Line)
        Me.Line38 = CType(Me.Detail.Controls(40), DataDynamics.ActiveReports.Line)
        Me.Line39 = CType(Me.Detail.Controls(41), DataDynamics.ActiveReports.Line)
        Me.Line40 = CType(Me.Detail.Controls(42), DataDynamics.ActiveReports.Line)
        ' GrpFTENPO controls 0 to 39 are 19 text boxes (0 to 18) followed by 21 lines.
        Me.txtTENPO_ARIGATOU_CNT = CType(Me.GrpFTENPO.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KYAKU_CARD_CNT = CType(Me.GrpFTENPO.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KYAKU_CARD_YOS = CType(Me.GrpFTENPO.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_SET_RITU = CType(Me.GrpFTENPO.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KYAKU_TANKA = CType(Me.GrpFTENPO.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URI_KOSU = CType(Me.GrpFTENPO.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KYAKU = CType(Me.GrpFTENPO.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_SAKUTAI = CType(Me.GrpFTENPO.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_Z_TOTAL_URI = CType(Me.GrpFTENPO.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_Z_URI = CType(Me.GrpFTENPO.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_M_SAI = CType(Me.GrpFTENPO.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_M_TASSEI = CType(Me.GrpFTENPO.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_M_TOTAL_URI = CType(Me.GrpFTENPO.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_M_TOTAL_URI_YOS = CType(Me.GrpFTENPO.Controls(13), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_D_SAI = CType(Me.GrpFTENPO.Controls(14), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_D_TASSEI = CType(Me.GrpFTENPO.Controls(15), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_D_URI = CType(Me.GrpFTENPO.Controls(16), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_D_URI_YOS = CType(Me.GrpFTENPO.Controls(17), DataDynamics.ActiveReports.TextBox)
        Me.txtTEST = CType(Me.GrpFTENPO.Controls(18), DataDynamics.ActiveReports.TextBox)
        Me.Line41 = CType(Me.GrpFTENPO.Controls(19), DataDynamics.ActiveReports.Line)
        Me.Line58 = CType(Me.GrpFTENPO.Controls(20), DataDynamics.ActiveReports.Line)
        Me.Line57 = CType(Me.GrpFTENPO.Controls(21), DataDynamics.ActiveReports.Line)
        Me.Line56 = CType(Me.GrpFTENPO.Controls(22), DataDynamics.ActiveReports.Line)
        Me.Line55 = CType(Me.GrpFTENPO.Controls(23), DataDynamics.ActiveReports.Line)
        Me.Line54 = CType(Me.GrpFTENPO.Controls(24), DataDynamics.ActiveReports.Line)
        Me.Line53 = CType(Me.GrpFTENPO.Controls(25), DataDynamics.ActiveReports.Line)
        Me.Line52 = CType(Me.GrpFTENPO.Controls(26), DataDynamics.ActiveReports.Line)
        Me.Line51 = CType(Me.GrpFTENPO.Controls(27), DataDynamics.ActiveReports.Line)
        Me.Line50 = CType(Me.GrpFTENPO.Controls(28), DataDynamics.ActiveReports.Line)
        Me.Line49 = CType(Me.GrpFTENPO.Controls(29), DataDynamics.ActiveReports.Line)
        Me.Line48 = CType(Me.GrpFTENPO.Controls(30), DataDynamics.ActiveReports.Line)
        Me.Line47 = CType(Me.GrpFTENPO.Controls(31), DataDynamics.ActiveReports.Line)
        Me.Line46 = CType(Me.GrpFTENPO.Controls(32), DataDynamics.ActiveReports.Line)
        Me.Line45 = CType(Me.GrpFTENPO.Controls(33), DataDynamics.ActiveReports.Line)
        Me.Line44 = CType(Me.GrpFTENPO.Controls(34), DataDynamics.ActiveReports.Line)
        Me.Line43 = CType(Me.GrpFTENPO.Controls(35), DataDynamics.ActiveReports.Line)
        Me.Line42 = CType(Me.GrpFTENPO.Controls(36), DataDynamics.ActiveReports.Line)
        Me.Line59 = CType(Me.GrpFTENPO.Controls(37), DataDynamics.ActiveReports.Line)
        Me.Line60 = CType(Me.GrpFTENPO.Controls(38), DataDynamics.ActiveReports.Line)
        Me.Line61 = CType(Me.GrpFTENPO.Controls(39), DataDynamics.ActiveReports.Line)
        ' ReportFooter controls 0 to 10 are nine total boxes, one label and one line.
        Me.txtTOTAL_M_ZENNEN = CType(Me.ReportFooter.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_M_KINGAKU = CType(Me.ReportFooter.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_M_KOSU = CType(Me.ReportFooter.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_W_ZENNEN = CType(Me.ReportFooter.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_W_KINGAKU = CType(Me.ReportFooter.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_W_KOSU = CType(Me.ReportFooter.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_D_ZENNEN = CType(Me.ReportFooter.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_D_KINGAKU = CType(Me.ReportFooter.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_D_KOSU = CType(Me.ReportFooter.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.Label7 = CType(Me.ReportFooter.Controls(9), DataDynamics.ActiveReports.Label)
        Me.Line4 = CType(Me.ReportFooter.Controls(10), DataDynamics.ActiveReports.Line)
    End Sub
#End Region

    ''' <summary>
    ''' Runs once before the first FetchData. It sets the condition labels and captions on the
    ''' header controls, fixes which footers print, and registers the field names. FetchData assigns
    ''' fields by name through Me.Fields, so each name it uses must be added in the list below
    ''' first.
    ''' </summary>
    Private Sub RptSK5015_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize


        ''検索条件設定
        sub検索条件設定処理()
        '帳票ヘッダー項目設定処理
        subヘッダー項目設定処理()


        'ReportFooter Visibleプロパティ 
        GrpFTENPO.Visible = True
        ' Together with the line above, this prints the store summary GrpFTENPO for each store
        ' while suppressing the ReportFooter and its txtTOTAL_* boxes for the whole run.
        ReportFooter.Visible = False


        '各フィールドの初期化
        Me.Fields.Add("PGMID")
        Me.Fields.Add("VER")
        Me.Fields.Add("SEQ")
        Me.Fields.Add("DATE")

        ' The fields from TITLE onward that FetchData assigns get new values on every fetch. The
        ' four header fields above them are filled once at the end of this method.
        Me.Fields.Add("TITLE")
        Me.Fields.Add("H_TENPO_CD")
        Me.Fields.Add("H_TENPO_NM")
        Me.Fields.Add("TENPO_KEY")
        Me.Fields.Add("P_DATE")
        Me.Fields.Add("YOUBI")
        Me.Fields.Add("D_URI_YOS")
        Me.Fields.Add("D_URI")
        Me.Fields.Add("D_TASSEI")
        Me.Fields.Add("D_SAI")
        Me.Fields.Add("M_TOTAL_URI_YOS")
        Me.Fields.Add("M_TOTAL_URI")
        Me.Fields.Add("M_TASSEI")
        Me.Fields.Add("M_SAI")
        Me.Fields.Add("Z_URI")
        Me.Fields.Add("Z_TOTAL_URI")
        Me.Fields.Add("SAKUTAI")
        Me.Fields.Add("KYAKU")
        Me.Fields.Add("URI_KOSU")
        Me.Fields.Add("KYAKU_TANKA")
        Me.Fields.Add("SET_RITU")
        Me.Fields.Add("KYAKU_CARD_YOS")
        Me.Fields.Add("KYAKU_CARD_CNT")
        Me.Fields.Add("ARIGATOU_CNT")
        Me.Fields.Add("SUBTITLE")
        Me.Fields.Add("F_NM")
        Me.Fields.Add("F_NM_KEI")
        Me.Fields.Add("TENPO_CD")
        Me.Fields.Add("TENPO_NM")

        '変数初期化
        i = 0
        mintPage = 0
        mintGyo = 0
        mbln1LinePrint = True

        ' These four header fields are set only here. FetchData never reassigns them, so they keep
        ' the same values on every page of the run.
        Me.Fields("PGMID").Value = gstrPGMID
        Me.Fields("VER").Value = gstrVER
        ' The pattern prints the sequence number without group separators and with at least one
        ' digit, so 0 prints as 0 and 1234 as 1234.
        Me.Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")
        ' Now is read once here, so every page shows the same print time. The Japanese characters
        ' in the pattern print as literal text around the year, month, day and time parts.
        Me.Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")


        '進捗バー件数初期化
        gcntFP.mcntFPintPbar(0) = mintDetailMax


    End Sub


    ''' <summary>
    ''' Acts as the data source in unbound mode. ActiveReports calls this repeatedly, and each call
    ''' either loads one gdtbMain row into the fields and sets EOF to False, or sets EOF to True to
    ''' end the detail. All amounts become display strings here. Each ratio prints 0 when either
    ''' operand is 0, and it is cut toward zero with Fix rather than rounded.
    ''' </summary>
    Private Sub RptSK5015_Out_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles MyBase.FetchData

        Dim curKYAKU As Decimal
        Dim objKEY(0) As Object
        Dim mROW As DataRow
        Dim curPAR As Decimal

        ' With mintDetailMax rows, indices 0 to mintDetailMax - 1 are fetched. For 3 rows the
        ' calls read 0, 1 and 2, and the fourth call sees mintI = 3 > 2 and ends the data. An
        ' empty gdtbMain ends on the first call, so no detail row prints.
        If mintI > mintDetailMax - 1 Then
            'データ終了
            eArgs.EOF = True
            Exit Sub
        Else
            'Mainの1行をセット
            mRow_Main = gdtbMain.Rows(mintI)
            ' TITLE is written on every fetch from the shared gHeaderTitle rather than once in
            ' DataInitialize.
            Me.Fields("TITLE").Value = gHeaderTitle

            ' Only characters 7 and 8 of DATE are printed. Mid returns fewer characters when DATE
            ' is shorter, down to an empty string for a value of six characters or fewer.
            Me.Fields("P_DATE").Value = Mid(mRow_Main("DATE"), 7, 2)
            Me.Fields("YOUBI").Value = mRow_Main("YOUBI")
            ' The pattern ###,###,##0 gives thousands separators, no decimals and a 0 for zero:
            ' 1234567 prints as 1,234,567, and a negative value keeps its minus sign.
            Me.Fields("D_URI_YOS").Value = Format(mRow_Main("URI_YOS"), "###,###,##0")
            Me.Fields("D_URI").Value = Format(mRow_Main("URI"), "###,###,##0")
            ' The ratio is URI / URI_YOS * 100, truncated. URI 1500 against URI_YOS 2000 gives 75,
            ' and 1999 against 2000 gives 99.95, which Fix cuts to 99. A zero on either side
            ' prints 0, which also keeps a zero URI_YOS out of the division.
            If CDec(mRow_Main("URI")) = 0 Or CDec(mRow_Main("URI_YOS")) = 0 Then
                Me.Fields("D_TASSEI").Value = Format(0, "###,###,##0")
            Else
                Me.Fields("D_TASSEI").Value = Format(Fix(CDec(mRow_Main("URI")) / CDec(mRow_Main("URI_YOS")) * 100), "###,###,##0")
            End If
            ' The difference is URI minus URI_YOS, so it is negative when URI falls short: 1500
            ' against 2000 prints -500.
            Me.Fields("D_SAI").Value = Format(CDec(mRow_Main("URI")) - CDec(mRow_Main("URI_YOS")), "###,###,##0")
            '統括
            Me.Fields("M_TOTAL_URI_YOS").Value = Format(mRow_Main("M_TOTAL_URI_YOS"), "###,###,##0")
            ' The M_ values follow the same pattern as the daily ones but read the cumulative
            ' columns of the same gdtbMain row. Nothing here adds them up across rows.
            Me.Fields("M_TOTAL_URI").Value = Format(mRow_Main("M_TOTAL_URI"), "###,###,##0")
            ' M_TOTAL_URI 45000 against M_TOTAL_URI_YOS 60000 gives 45000 / 60000 * 100 = 75,
            ' printed as 75. A zero on either side prints 0.
            If CDec(mRow_Main("M_TOTAL_URI")) = 0 Or CDec(mRow_Main("M_TOTAL_URI_YOS")) = 0 Then
                Me.Fields("M_TASSEI").Value = Format(0, "###,###,##0")
            Else
                Me.Fields("M_TASSEI").Value = Format(Fix(CDec(mRow_Main("M_TOTAL_URI")) / CDec(mRow_Main("M_TOTAL_URI_YOS")) * 100), "###,###,##0")
            End If
            Me.Fields("M_SAI").Value = Format(CDec(mRow_Main("M_TOTAL_URI")) - CDec(mRow_Main("M_TOTAL_URI_YOS")), "###,###,##0")

            ' Z_URI and Z_TOTAL_URI print as given. Only Z_URI enters the SAKUTAI ratio that
            ' follows.
            Me.Fields("Z_URI").Value = Format(mRow_Main("Z_URI"), "###,###,##0")
            Me.Fields("Z_TOTAL_URI").Value = Format(mRow_Main("Z_TOTAL_URI"), "###,###,##0")
            ' SAKUTAI is URI / Z_URI * 100, truncated. 1200 against 1000 gives 120, and 800
            ' against 1000 gives 80. A zero on either side prints 0.
            If CDec(mRow_Main("URI")) = 0 Or CDec(mRow_Main("Z_URI")) = 0 Then
                Me.Fields("SAKUTAI").Value = Format(0, "###,###,##0")
            Else
                Me.Fields("SAKUTAI").Value = Format(Fix(CDec(mRow_Main("URI")) / CDec(mRow_Main("Z_URI")) * 100), "###,###,##0")
            End If
            ' KYAKU comes from gdtbKyaku rather than gdtbMain, found by this row's DATE value.
            ' Rows.Find requires a primary key on gdtbKyaku, and the one-element key array means a
            ' single key column. A date with no matching row gives 0, which then turns KYAKU_TANKA
            ' and SET_RITU into 0 as well.
            objKEY(0) = mRow_Main("DATE")
            mROW = gdtbKyaku.Rows.Find(objKEY)
            If mROW Is Nothing Then
                curKYAKU = 0
            Else
                curKYAKU = mROW("KYAKU")
            End If
            ' The looked-up count prints like the other amounts, and shows 0 when no gdtbKyaku row
            ' matched the date.
            Me.Fields("KYAKU").Value = Format(curKYAKU, "###,###,##0")
            Me.Fields("URI_KOSU").Value = Format(mRow_Main("URI_KOSU"), "###,###,##0")
            ' The per-KYAKU amount is URI / KYAKU, truncated, with no factor of 100. URI 100000
            ' over KYAKU 37 is 2702.7..., printed as 2,702. A zero on either side prints 0.
            If CDec(mRow_Main("URI")) = 0 Or curKYAKU = 0 Then
                Me.Fields("KYAKU_TANKA").Value = Format(0, "###,###,##0")
            Else
                Me.Fields("KYAKU_TANKA").Value = Format(Fix(CDec(mRow_Main("URI")) / curKYAKU), "###,###,##0")
            End If
            ' SET_RITU is URI_KOSU / KYAKU, cut to two decimals. URI_KOSU 250 and KYAKU 120 give
            ' 208.33... after multiplying by 100; Fix makes that 208, dividing by 100 makes 2.08,
            ' and 2.08 prints. A zero on either side prints 0.00.
            If CDec(mRow_Main("URI_KOSU")) = 0 Or curKYAKU = 0 Then
                Me.Fields("SET_RITU").Value = Format(0, "###,###,##0.00")
            Else
                ' Multiplying by 100 before Fix and dividing by 100 afterwards keeps two decimal
                ' places and drops the rest instead of rounding: 1.999 becomes 1.99, not 2.00.
                Dim curREN As Decimal = 0
                Dim curREN1 As Decimal = 0
                curREN = CDec(mRow_Main.Item("URI_KOSU")) / curKYAKU * 100
                curREN1 = Fix(curREN)
                curPAR = curREN1 / 100

                Me.Fields("SET_RITU").Value = Format(curPAR, "###,###,##0.00")
            End If
            ' These three counts are copied from gdtbMain and formatted with no ratio and no zero
            ' guard.
            Me.Fields("KYAKU_CARD_YOS").Value = Format(mRow_Main("KYAKU_CARD_YOS"), "###,###,##0")
            Me.Fields("KYAKU_CARD_CNT").Value = Format(mRow_Main("KYAKU_CARD_CNT"), "###,###,##0")
            Me.Fields("ARIGATOU_CNT").Value = Format(mRow_Main("ARIGATOU_CNT"), "###,###,##0")

            ''明細の行カウント
            mintI = mintI + 1

            ' Writes the number of rows fetched so far into slot 1 of the progress bar.
            ' DataInitialize put the total into slot 0, so after the last row both slots hold
            ' mintDetailMax.
            gcntFP.mcntFPintPbar(1) = mintI
            gcntFP.cntsubFP_Disp(6)

            '次のデータへ
            eArgs.EOF = False

        End If


    End Sub

    ''' <summary>
    ''' Runs for each detail row after FetchData has filled its fields. It adds a bookmark built
    ''' from the store key, the store-name header label and the printed day, then shades the row.
    ''' The backslash in the bookmark text is the ActiveReports level separator, so the date entry
    ''' sits under a store entry in the bookmark tree.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Detail.Format
        'ブックマーク作成
        Me.Detail.AddBookmark("(店舗：" + txtTENPO_KEY.Text + ")" + Me.lblH_TENPO_NM.Text + "\(日付：" + txtP_DATE.Text + ")")

        '行色分け
        ' Even counts get a grey background. Because i starts at 0, the first detail row of the
        ' run is grey and rows alternate from there across stores.
        If i Mod 2 = 0 Then
            ' The colour is set on the Detail section itself, so it covers the whole row width.
            Me.Detail.BackColor = Color.Gainsboro
        Else
            ' Color.Empty clears the shading. The same Detail section object formats every row, so
            ' without this branch a row after a grey one would stay grey.
            Me.Detail.BackColor = Color.Empty
        End If
        ' i rises on every detail row. Nothing resets it when the store changes, so the
        ' alternation carries on across store groups.
        i += 1
    End Sub
    ''' <summary>
    ''' Fills captions lblH1 to lblH30 from entry 1 of gudt帳票ヘッダー項目Data, one name per label. This
    ''' runs from DataInitialize, so the captions are set before the group header first prints.
    ''' </summary>
    Private Sub subヘッダー項目設定処理()
        ' Jc stays at 1 throughout, so only entry 1 of the caption array is read.
        Dim Jc As Integer = 1

        '帳票ヘッダー項目名設定
        Me.lblH1.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm1
        Me.lblH2.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm2
        Me.lblH3.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm3
        Me.lblH4.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm4
        Me.lblH5.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm5
        Me.lblH6.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm6
        Me.lblH7.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm7
        Me.lblH8.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm8
        Me.lblH9.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm9
        Me.lblH10.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm10
        Me.lblH11.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm11
        Me.lblH12.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm12
        Me.lblH13.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm13
        Me.lblH14.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm14
        Me.lblH15.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm15
        Me.lblH16.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm16
        Me.lblH17.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm17
        Me.lblH18.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm18
        Me.lblH19.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm19
        Me.lblH20.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm20
        Me.lblH21.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm21
        Me.lblH22.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm22
        Me.lblH23.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm23
        Me.lblH24.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm24
        Me.lblH25.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm25
        Me.lblH26.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm26
        Me.lblH27.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm27
        Me.lblH28.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm28
        Me.lblH29.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm29
        Me.lblH30.Text = gudt帳票ヘッダー項目Data(Jc).mstrHeaderNm30

    End Sub
    ''' <summary>
    ''' Formats the store footer after each store's detail rows. The ratios are recomputed from the
    ''' totals in the footer's own text boxes rather than by adding detail ratios: daily ratios of
    ''' 75 and 80 would add to 155, while the totals give the true ratio. The amounts are read back
    ''' with CDec from the boxes' current text, so that text must hold numbers CDec can parse.
    ''' </summary>
    Private Sub GrpFTENPO_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GrpFTENPO.Format
        '店舗計行 集計行

        If CDec(Me.txtTENPO_D_URI.Text) = 0 Or CDec(Me.txtTENPO_D_URI_YOS.Text) = 0 Then
            ' A zero D_URI or D_URI_YOS total prints 0 and keeps the division out of reach.
            Me.txtTENPO_D_TASSEI.Text = Format(0, "###,###,##0")
        Else
            ' Store totals D_URI 30000 and D_URI_YOS 40000 give 75, using the same
            ' truncated-percentage rule FetchData applies to each daily row.
            Me.txtTENPO_D_TASSEI.Text = Format(Fix(CDec(Me.txtTENPO_D_URI.Text) / CDec(Me.txtTENPO_D_URI_YOS.Text) * 100), "###,###,##0")

        End If
        ' The cumulative figures are not summed. The footer copies the detail text boxes, which at
        ' this point still hold the last formatted detail row of the store, so that day's
        ' cumulative values stand for the store.
        Me.txtTENPO_M_TOTAL_URI_YOS.Text = txtM_TOTAL_URI_YOS.Text
        Me.txtTENPO_M_TOTAL_URI.Text = txtM_TOTAL_URI.Text


        ' Uses the same zero guard and truncation as the daily ratio, applied to the copied
        ' cumulative pair.
        If CDec(Me.txtTENPO_M_TOTAL_URI.Text) = 0 Or CDec(Me.txtTENPO_M_TOTAL_URI_YOS.Text) = 0 Then
            Me.txtTENPO_M_TASSEI.Text = Format(0, "###,###,##0")
        Else
            Me.txtTENPO_M_TASSEI.Text = Format(Fix(CDec(Me.txtTENPO_M_TOTAL_URI.Text) / CDec(Me.txtTENPO_M_TOTAL_URI_YOS.Text) * 100), "###,###,##0")
        End If

        ' This is the difference of the copied cumulative pair. It is negative when M_TOTAL_URI is
        ' below M_TOTAL_URI_YOS: 45000 against 60000 prints -15,000.
        Me.txtTENPO_M_SAI.Text = Format(CDec(Me.txtTENPO_M_TOTAL_URI.Text) - CDec(Me.txtTENPO_M_TOTAL_URI_YOS.Text), "###,###,##0")


        ' Z_TOTAL_URI is also copied from the last detail row, while the SAKUTAI ratio that
        ' follows uses the footer's own Z_URI total.
        Me.txtTENPO_Z_TOTAL_URI.Text = txtZ_TOTAL_URI.Text
        ' D_URI 30000 against Z_URI 25000 gives 120. Either total at 0 prints 0.
        If CDec(Me.txtTENPO_D_URI.Text) = 0 Or CDec(Me.txtTENPO_Z_URI.Text) = 0 Then
            Me.txtTENPO_SAKUTAI.Text = Format(0, "###,###,##0")
        Else
            Me.txtTENPO_SAKUTAI.Text = Format(Fix(CDec(Me.txtTENPO_D_URI.Text) / CDec(Me.txtTENPO_Z_URI.Text) * 100), "###,###,##0")

        End If


        Dim curKYAKU2 As Decimal
        Dim objKEY2(0) As Object
        Dim mROW2 As DataRow
        Dim curPAR2 As Decimal

        ' The footer's KYAKU divisor is looked up with the fixed key 99999999 instead of a date,
        ' and it is 0 when gdtbKyaku has no row with that key. The footer's txtTENPO_KYAKU box is
        ' not used for this calculation.
        objKEY2(0) = 99999999
        ' As in FetchData, Find requires gdtbKyaku to have a primary key.
        mROW2 = gdtbKyaku.Rows.Find(objKEY2)
        If mROW2 Is Nothing Then
            curKYAKU2 = 0
        Else
            curKYAKU2 = mROW2("KYAKU")
        End If
        ' D_URI 30000 over KYAKU 45 is 666.66..., printed as 666, with no factor of 100. A zero on
        ' either side prints 0.
        If CDec(Me.txtTENPO_D_URI.Text) = 0 Or curKYAKU2 = 0 Then
            Me.txtTENPO_KYAKU_TANKA.Text = Format(0, "###,###,##0")
        Else
            Me.txtTENPO_KYAKU_TANKA.Text = Format(Fix(CDec(Me.txtTENPO_D_URI.Text) / curKYAKU2), "###,###,##0")

        End If

        ' URI_KOSU 90 over KYAKU 45 gives 200 after multiplying by 100, still 200 after Fix, and 2
        ' after dividing by 100, which prints as 2.00. The value is cut to two decimals, not
        ' rounded.
        If CDec(Me.txtTENPO_URI_KOSU.Text) = 0 Or curKYAKU2 = 0 Then
            Me.txtTENPO_SET_RITU.Text = Format(0, "###,###,##0.00")
        Else
            Dim curREN2 As Decimal = 0
            Dim curREN3 As Decimal = 0

            curREN2 = CDec(Me.txtTENPO_URI_KOSU.Text) / curKYAKU2 * 100
            curREN3 = Fix(curREN2)
            curPAR2 = curREN3 / 100
            Me.txtTENPO_SET_RITU.Text = Format(curPAR2, "###,###,##0.00")
        End If

    End Sub

    ''' <summary>
    ''' Builds the search-condition block of the group header. The conditions are collected into a
    ''' five-column DataTable, copied in POSY order into a cloned table, and written to the label
    ''' slots by Sub検索条件設定. The two radio-button groups are then written to lbl11 and lbl12.
    ''' </summary>
    Private Sub sub検索条件設定処理()

        Dim dtbTitle As New DataTable
        Dim dtbWork As DataTable
        Dim intSort As Integer
        Dim intmax As Integer
        Dim strSort As String

        Dim drvData As DataRowView

        ' The ascending sort on POSY decides which slot each condition lands in: the smallest POSY
        ' goes to lbl1, the next to lbl2, and so on.
        strSort = " POSY "

        '固定テーブル作成
        Call subdtbTitle_New_Set(dtbTitle)
        '検索条件の内容とキー値を格納
        intmax = -1
        ' intmax starts at -1 and rises by one for each added row, so afterwards it is the index
        ' of the last row. With no conditions it stays -1, and the later loop in Sub検索条件設定 runs
        ' zero times.
        Call Sub検索条件格納(dtbTitle, intmax)

        '値をソート
        Dim view As DataView = dtbTitle.DefaultView
        ' Clone copies only the columns and their defaults, which gives an empty table of the same
        ' shape to receive the rows in sorted order.
        dtbWork = dtbTitle.Clone
        'ソートキー
        view.Sort = strSort

        ' 並び順に新しいテーブルへレコードを追加
        For Each drvData In view
            ' ImportRow copies each row in the view's sorted order, so Rows(0) of dtbWork has the
            ' lowest POSY. Two rows with equal POSY both get slots, one after the other.
            dtbWork.ImportRow(drvData.Row)
        Next

        'テーブル初期化
        dtbTitle.Clear()
        ' The sorted copy replaces the original. The original's rows are cleared only after the
        ' loop over its view has finished.
        dtbTitle = dtbWork

        '検索条件格納
        Call Sub検索条件設定(dtbTitle, intmax)

        dtbTitle = Nothing

        'ラジオボタンがある場合の処理
        For intSort = 1 To 2
            ' Group 1 maps to lbl11 and group 2 to lbl12, and a group prints only when its
            ' mintFlag is 1.
            Select Case intSort
                Case 1
                    If gudtラジオボックス項目Data(intSort).mintFlag = 1 Then
                        ' The label becomes visible as soon as the flag is 1. If gintRbnFlag1 is
                        ' outside 1 to 4, no branch matches and the label shows with its existing
                        ' text.
                        Me.lbl11.Visible = True

                        If gintRbnFlag1 = 1 Then
                            ' The text is the group name, two spaces, then the name of the chosen
                            ' option: gintRbnFlag1 = 2 picks mstrchkNm2.
                            Me.lbl11.Text = gudtラジオボックス項目Data(intSort).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(intSort).mstrchkNm1
                        ElseIf gintRbnFlag1 = 2 Then
                            Me.lbl11.Text = gudtラジオボックス項目Data(intSort).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(intSort).mstrchkNm2
                        ElseIf gintRbnFlag1 = 3 Then
                            Me.lbl11.Text = gudtラジオボックス項目Data(intSort).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(intSort).mstrchkNm3
                        ElseIf gintRbnFlag1 = 4 Then
                            Me.lbl11.Text = gudtラジオボックス項目Data(intSort).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(intSort).mstrchkNm4
                        End If

                    End If

                Case 2
                    If gudtラジオボックス項目Data(intSort).mintFlag = 1 Then

                        ' Group 2 allows six choices, gintRbnFlag2 from 1 to 6, against four for
                        ' group 1. Any other value leaves the visible label with its existing
                        ' text.
                        Me.lbl12.Visible = True
                        If gintRbnFlag2 = 1 Then
                            Me.lbl12.Text = gudtラジオボックス項目Data(intSort).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(intSort).mstrchkNm1
                        ElseIf gintRbnFlag2 = 2 Then
                            Me.lbl12.Text = gudtラジオボックス項目Data(intSort).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(intSort).mstrchkNm2
                        ElseIf gintRbnFlag2 = 3 Then
                            Me.lbl12.Text = gudtラジオボックス項目Data(intSort).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(intSort).mstrchkNm3
                        ElseIf gintRbnFlag2 = 4 Then
                            Me.lbl12.Text = gudtラジオボックス項目Data(intSort).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(intSort).mstrchkNm4
                        ElseIf gintRbnFlag2 = 5 Then
                            Me.lbl12.Text = gudtラジオボックス項目Data(intSort).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(intSort).mstrchkNm5
                        ElseIf gintRbnFlag2 = 6 Then
                            Me.lbl12.Text = gudtラジオボックス項目Data(intSort).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(intSort).mstrchkNm6
                        End If

                    End If
            End Select
        Next

    End Sub

    '検索条件テーブル初期
    Private Sub subdtbTitle_New_Set(ByRef dtbtitle As DataTable)
        ' Defines the condition table as NAME, POSY, FROM, TO and TOFLAG, with defaults of empty
        ' strings and 0 so unset columns read as those values. Clear removes rows only, so the
        ' table passed in must not yet have these columns, or Columns.Add raises a duplicate-name
        ' error.
        dtbtitle.Clear()

        dtbtitle.Columns.Add("NAME", GetType(String))
        ' POSY is typed Integer, so the DataView sorts it numerically: 2 comes before 10, where a
        ' string sort would put 10 first.
        dtbtitle.Columns.Add("POSY", GetType(Integer))
        dtbtitle.Columns.Add("FROM", GetType(String))
        dtbtitle.Columns.Add("TO", GetType(String))
        ' TOFLAG 1 makes Sub検索条件設定 show the slot's Kara and To labels. Any other value leaves only
        ' the caption and the From side shown.
        dtbtitle.Columns.Add("TOFLAG", GetType(Integer))
        dtbtitle.Columns("NAME").DefaultValue = ""
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""
        dtbtitle.Columns("TO").DefaultValue = ""
        dtbtitle.Columns("TOFLAG").DefaultValue = 0

    End Sub

    '検索条件の内容とキー値を格納
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)
        ' Walks item keys 1 to 20. For each item the form marks with mintFlag 1, it adds a row
        ' holding the item's display name, its POSY order, the form's From and To texts and its
        ' TOFLAG. intJ is passed ByRef and counts up once per added row. Items with any other flag
        ' add nothing, apart from the free-selection branch noted in the store case.
        Dim row As DataRow
        Dim intscl As Integer
        For intscl = 1 To C_年月日
            ' With binds gFrmプリント範囲, so .gudt項目Data reads that form's item settings. The From and
            ' To texts come straight from the form's text boxes as they stand when the report
            ' initialises.
            With gFrmプリント範囲
                Select Case intscl
                    Case C_店舗
                        ' Each Case repeats the same shape and differs only in its source text
                        ' boxes. A new item therefore needs its own constant, Case and pair of
                        ' form text boxes.
                        If .gudt項目Data(intscl).mintFlag = 1 Then
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intscl).mintPosY
                            ' Asterisks are removed from the item name before it prints, so a name
                            ' stored as *店舗 prints as 店舗.
                            row("NAME") = Replace(.gudt項目Data(intscl).mstrName, "*", "")
                            row("FROM") = gFrmプリント範囲.txt店舗From.Text
                            row("TO") = gFrmプリント範囲.txt店舗To.Text
                            ' mintToTxtFlag passes straight through as TOFLAG. Only a value of 1
                            ' later shows the To side of the slot.
                            row("TOFLAG") = .gudt項目Data(intscl).mintToTxtFlag
                            dtbTitle.Rows.Add(row)
                        End If
                        ' A flag of 10 or 11 prints the fixed text 自由選択 with no To part. Only the
                        ' store, department, supplier, maker and season items have this branch, so
                        ' these flags on any other item add no row.
                        If .gudt項目Data(intscl).mintFlag = 10 Or .gudt項目Data(intscl).mintFlag = 11 Then
                            ' The fixed text takes the place of the form's range texts. TOFLAG 0
                            ' means the slot's Kara and To labels are not made visible for this
                            ' row.
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intscl).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intscl).mstrName, "*", "")
                            row("FROM") = "自由選択"
                            row("TO") = ""
                            row("TOFLAG") = 0
                            dtbTitle.Rows.Add(row)
                        End If
                    ' Reads the year-month range from txt年月From and txt年月To. This item has no
                    ' free-selection branch.
                    Case C_年月
                        If .gudt項目Data(intscl).mintFlag = 1 Then
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intscl).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intscl).mstrName, "*", "")
                            row("FROM") = gFrmプリント範囲.txt年月From.Text
                            row("TO") = gFrmプリント範囲.txt年月To.Text
                            row("TOFLAG") = .gudt項目Data(intscl).mintToTxtFlag
                            dtbTitle.Rows.Add(row)
                        End If

                    ' Reads the day range from txt日付From and txt日付To with the same flag rule.
                    Case C_日付
                        If .gudt項目Data(intscl).mintFlag = 1 Then
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intscl).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intscl).mstrName, "*", "")
                            row("FROM") = gFrmプリント範囲.txt日付From.Text
                            row("TO") = gFrmプリント範囲.txt日付To.Text
                            row("TOFLAG") = .gudt項目Data(intscl).mintToTxtFlag
                            dtbTitle.Rows.Add(row)
                        End If

                    ' This key reads the text boxes named 大分類, not ones named after the constant.
                    Case C_大分
                        If .gudt項目Data(intscl).mintFlag = 1 Then
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intscl).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intscl).mstrName, "*", "")
                            row("FROM") = gFrmプリント範囲.txt大分類From.Text
                            row("TO") = gFrmプリント範囲.txt大分類To.Text
                            row("TOFLAG") = .gudt項目Data(intscl).mintToTxtFlag
                            dtbTitle.Rows.Add(row)
                        End If

                    ' Reads the classification range from txt分類From and txt分類To.
                    Case C_分類
                        If .gudt項目Data(intscl).mintFlag = 1 Then
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intscl).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intscl).mstrName, "*", "")
                            row("FROM") = gFrmプリント範囲.txt分類From.Text
                            row("TO") = gFrmプリント範囲.txt分類To.Text
                            row("TOFLAG") = .gudt項目Data(intscl).mintToTxtFlag
                            dtbTitle.Rows.Add(row)
                        End If

                    Case C_部門
                        If .gudt項目Data(intscl).mintFlag = 1 Then
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intscl).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intscl).mstrName, "*", "")
                            row("FROM") = gFrmプリント範囲.txt部門From.Text
                            row("TO") = gFrmプリント範囲.txt部門To.Text
                            row("TOFLAG") = .gudt項目Data(intscl).mintToTxtFlag
                            dtbTitle.Rows.Add(row)
                        End If
                        ' Department has both the range branch and the free-selection branch.
                        ' mintFlag holds a single value, so at most one of the two adds a row for
                        ' this item.
                        If .gudt項目Data(intscl).mintFlag = 10 Or .gudt項目Data(intscl).mintFlag = 11 Then
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intscl).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intscl).mstrName, "*", "")
                            row("FROM") = "自由選択"
                            row("TO") = ""
                            row("TOFLAG") = 0
                            dtbTitle.Rows.Add(row)
                        End If

                    ' Supplier has the same pair of branches as department, with its range taken
                    ' from txt仕入先From and txt仕入先To.
                    Case C_仕入先
                        If .gudt項目Data(intscl).mintFlag = 1 Then
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intscl).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intscl).mstrName, "*", "")
                            row("FROM") = gFrmプリント範囲.txt仕入先From.Text
                            row("TO") = gFrmプリント範囲.txt仕入先To.Text
                            row("TOFLAG") = .gudt項目Data(intscl).mintToTxtFlag
                            dtbTitle.Rows.Add(row)
                        End If
                        If .gudt項目Data(intscl).mintFlag = 10 Or .gudt項目Data(intscl).mintFlag = 11 Then
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intscl).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intscl).mstrName, "*", "")
                            row("FROM") = "自由選択"
                            row("TO") = ""
                            row("TOFLAG") = 0
                            dtbTitle.Rows.Add(row)
                        End If

                    ' Maker has the same pair of branches, with its range taken from txtメーカーFrom
                    ' and txtメーカーTo.
                    Case C_メーカー
                        If .gudt項目Data(intscl).mintFlag = 1 Then
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intscl).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intscl).mstrName, "*", "")
                            row("FROM") = gFrmプリント範囲.txtメーカーFrom.Text
                            row("TO") = gFrmプリント範囲.txtメーカーTo.Text
                            row("TOFLAG") = .gudt項目Data(intscl).mintToTxtFlag
                            dtbTitle.Rows.Add(row)
                        End If
                        If .gudt項目Data(intscl).mintFlag = 10 Or .gudt項目Data(intscl).mintFlag = 11 Then
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intscl).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intscl).mstrName, "*", "")
                            row("FROM") = "自由選択"
                            row("TO") = ""
                            row("TOFLAG") = 0
                            dtbTitle.Rows.Add(row)
                        End If
                    ' Product has only the range branch, so flag 10 or 11 adds no row for it.
                    Case C_商品
                        If .gudt項目Data(intscl).mintFlag = 1 Then
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intscl).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intscl).mstrName, "*", "")
                            row("FROM") = gFrmプリント範囲.txt商品From.Text
                            row("TO") = gFrmプリント範囲.txt商品To.Text
                            row("TOFLAG") = .gudt項目Data(intscl).mintToTxtFlag
                            dtbTitle.Rows.Add(row)
                        End If

                    ' Reads the customer range from txt得意先From and txt得意先To, with no
                    ' free-selection branch.
                    Case C_得意先
                        If .gudt項目Data(intscl).mintFlag = 1 Then
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intscl).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intscl).mstrName, "*", "")
                            row("FROM") = gFrmプリント範囲.txt得意先From.Text
                            row("TO") = gFrmプリント範囲.txt得意先To.Text
                            row("TOFLAG") = .gudt項目Data(intscl).mintToTxtFlag
                            dtbTitle.Rows.Add(row)
                        End If

                    ' Reads txt担当者From and txt担当者To. The constant C_担当者変更 has no Case of its own.
                    Case C_担当者
                        If .gudt項目Data(intscl).mintFlag = 1 Then
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intscl).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intscl).mstrName, "*", "")
                            row("FROM") = gFrmプリント範囲.txt担当者From.Text
                            row("TO") = gFrmプリント範囲.txt担当者To.Text
                            row("TOFLAG") = .gudt項目Data(intscl).mintToTxtFlag
                            dtbTitle.Rows.Add(row)
                        End If

                    ' Reads the class range from txtクラスFrom and txtクラスTo.
                    Case C_クラス
                        If .gudt項目Data(intscl).mintFlag = 1 Then
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intscl).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intscl).mstrName, "*", "")
                            row("FROM") = gFrmプリント範囲.txtクラスFrom.Text
                            row("TO") = gFrmプリント範囲.txtクラスTo.Text
                            row("TOFLAG") = .gudt項目Data(intscl).mintToTxtFlag
                            dtbTitle.Rows.Add(row)
                        End If

                    ' Reads txt委託From and txt委託To with the same flag rule.
                    Case C_委託
                        If .gudt項目Data(intscl).mintFlag = 1 Then
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intscl).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intscl).mstrName, "*", "")
                            row("FROM") = gFrmプリント範囲.txt委託From.Text
                            row("TO") = gFrmプリント範囲.txt委託To.Text
                            row("TOFLAG") = .gudt項目Data(intscl).mintToTxtFlag
                            dtbTitle.Rows.Add(row)
                        End If
                    ' Reads txtレポートFrom and txtレポートTo with the same flag rule.
                    Case C_レポート
                        If .gudt項目Data(intscl).mintFlag = 1 Then
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intscl).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intscl).mstrName, "*", "")
                            row("FROM") = gFrmプリント範囲.txtレポートFrom.Text
                            row("TO") = gFrmプリント範囲.txtレポートTo.Text
                            row("TOFLAG") = .gudt項目Data(intscl).mintToTxtFlag
                            dtbTitle.Rows.Add(row)
                        End If
                    ' Reads the register range from txtレジFrom and txtレジTo.
                    Case C_レジ
                        If .gudt項目Data(intscl).mintFlag = 1 Then
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intscl).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intscl).mstrName, "*", "")
                            row("FROM") = gFrmプリント範囲.txtレジFrom.Text
                            row("TO") = gFrmプリント範囲.txtレジTo.Text
                            row("TOFLAG") = .gudt項目Data(intscl).mintToTxtFlag
                            dtbTitle.Rows.Add(row)
                        End If


                    ' Reads the item-number range from txt品番From and txt品番To.
                    Case C_品番
                        If .gudt項目Data(intscl).mintFlag = 1 Then
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intscl).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intscl).mstrName, "*", "")
                            row("FROM") = gFrmプリント範囲.txt品番From.Text
                            row("TO") = gFrmプリント範囲.txt品番To.Text
                            row("TOFLAG") = .gudt項目Data(intscl).mintToTxtFlag
                            dtbTitle.Rows.Add(row)
                        End If

                    ' Reads the colour range from txtカラーFrom and txtカラーTo.
                    Case C_カラー
                        If .gudt項目Data(intscl).mintFlag = 1 Then
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intscl).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intscl).mstrName, "*", "")
                            row("FROM") = gFrmプリント範囲.txtカラーFrom.Text
                            row("TO") = gFrmプリント範囲.txtカラーTo.Text
                            row("TOFLAG") = .gudt項目Data(intscl).mintToTxtFlag
                            dtbTitle.Rows.Add(row)
                        End If

                    ' Reads the size range from txtサイズFrom and txtサイズTo.
                    Case C_サイズ
                        If .gudt項目Data(intscl).mintFlag = 1 Then
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intscl).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intscl).mstrName, "*", "")
                            row("FROM") = gFrmプリント範囲.txtサイズFrom.Text
                            row("TO") = gFrmプリント範囲.txtサイズTo.Text
                            row("TOFLAG") = .gudt項目Data(intscl).mintToTxtFlag
                            dtbTitle.Rows.Add(row)
                        End If

                    ' Season is the last item with both the range branch and the free-selection
                    ' branch.
                    Case C_季節
                        If .gudt項目Data(intscl).mintFlag = 1 Then
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intscl).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intscl).mstrName, "*", "")
                            row("FROM") = gFrmプリント範囲.txt季節From.Text
                            row("TO") = gFrmプリント範囲.txt季節To.Text
                            row("TOFLAG") = .gudt項目Data(intscl).mintToTxtFlag
                            dtbTitle.Rows.Add(row)
                        End If
                        If .gudt項目Data(intscl).mintFlag = 10 Or .gudt項目Data(intscl).mintFlag = 11 Then
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intscl).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intscl).mstrName, "*", "")
                            row("FROM") = "自由選択"
                            row("TO") = ""
                            row("TOFLAG") = 0
                            dtbTitle.Rows.Add(row)
                        End If

                    ' The year-month-day item is the last key the loop visits, and it has only the
                    ' range branch.
                    Case C_年月日
                        If .gudt項目Data(intscl).mintFlag = 1 Then
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intscl).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intscl).mstrName, "*", "")
                            row("FROM") = gFrmプリント範囲.txt年月日From.Text
                            row("TO") = gFrmプリント範囲.txt年月日To.Text
                            row("TOFLAG") = .gudt項目Data(intscl).mintToTxtFlag
                            dtbTitle.Rows.Add(row)
                        End If
                End Select
            End With

        Next

    End Sub

    ''' <summary>
    ''' Writes each sorted condition row into its label slot: row n goes to lbl(n+1), with NAME in
    ''' the caption and FROM in the From label, and both are made visible. Only slots for rows 0 to
    ''' 9 exist, so rows from index 10 onward match no Case and do not print. intmax must not exceed
    ''' Rows.Count - 1, or Rows(intscl) raises an index error.
    ''' </summary>
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)
        Dim row As DataRow
        Dim intscl As Integer

        For intscl = 0 To intmax
            ' dtbTitle must already be in POSY order, because this loop only maps position to
            ' slot.
            row = dtbTitle.Rows(intscl)
            Select Case intscl
                Case 0
                    ' A TOFLAG of 1 shows the Kara separator and the To label holding TO. A
                    ' free-selection row carries TOFLAG 0, so only its caption and 自由選択 appear.
                    If CInt(row("TOFLAG")) = 1 Then
                        Me.lbl1Kara.Visible = True
                        Me.lbl1To.Visible = True
                        ' The TO column defaults to an empty string, so a row added without a TO
                        ' value prints a blank To label.
                        Me.lbl1To.Text = row("TO")
                    End If
                    ' Labels are only ever set visible here, never hidden. Slots beyond the number
                    ' of condition rows keep the visibility and text they already have.
                    Me.lbl1.Visible = True
                    Me.lbl1From.Visible = True
                    Me.lbl1.Text = row("NAME")
                    Me.lbl1From.Text = row("FROM")
                Case 1
                    ' The second slot follows the same rule as the first, fed from the row with
                    ' the second-lowest POSY.
                    If CInt(row("TOFLAG")) = 1 Then
                        Me.lbl2Kara.Visible = True
                        Me.lbl2To.Visible = True
                        Me.lbl2To.Text = row("TO")
                    End If
                    Me.lbl2.Visible = True
                    Me.lbl2From.Visible = True
                    Me.lbl2.Text = row("NAME")
                    Me.lbl2From.Text = row("FROM")
                Case 2
                    ' The third slot again shows Kara and To only when TOFLAG is 1.
                    If CInt(row("TOFLAG")) = 1 Then
                        Me.lbl3Kara.Visible = True
                        Me.lbl3To.Visible = True
                        Me.lbl3To.Text = row("TO")
                    End If
                    Me.lbl3.Visible = True
                    Me.lbl3From.Visible = True
                    Me.lbl3.Text = row("NAME")
                    Me.lbl3From.Text = row("FROM")
                Case 3
                    If CInt(row("TOFLAG")) = 1 Then
                        Me.lbl4Kara.Visible = True
                        Me.lbl4To.Visible = True
                        Me.lbl4To.Text = row("TO")
                    End If
                    Me.lbl4.Visible = True
                    Me.lbl4From.Visible = True
                    Me.lbl4.Text = row("NAME")
                    Me.lbl4From.Text = row("FROM")
                Case 4
                    If CInt(row("TOFLAG")) = 1 Then
                        Me.lbl5Kara.Visible = True
                        Me.lbl5To.Visible = True
                        Me.lbl5To.Text = row("TO")
                    End If
                    Me.lbl5.Visible = True
                    Me.lbl5From.Visible = True
                    Me.lbl5.Text = row("NAME")
                    Me.lbl5From.Text = row("FROM")
                Case 5
                    ' The sixth slot is fed from row index 5. Every slot reads the same three
                    ' columns, so a change to the table shape must be made in all ten Cases.
                    If CInt(row("TOFLAG")) = 1 Then
                        Me.lbl6Kara.Visible = True
                        Me.lbl6To.Visible = True
                        Me.lbl6To.Text = row("TO")
                    End If
                    Me.lbl6.Visible = True
                    Me.lbl6From.Visible = True
                    Me.lbl6.Text = row("NAME")
                    Me.lbl6From.Text = row("FROM")
                Case 6
                    If CInt(row("TOFLAG")) = 1 Then
                        Me.lbl7Kara.Visible = True
                        Me.lbl7To.Visible = True
                        Me.lbl7To.Text = row("TO")
                    End If
                    Me.lbl7.Visible = True
                    Me.lbl7From.Visible = True
                    Me.lbl7.Text = row("NAME")
                    Me.lbl7From.Text = row("FROM")
                Case 7
                    If CInt(row("TOFLAG")) = 1 Then
                        Me.lbl8Kara.Visible = True
                        Me.lbl8To.Visible = True
                        Me.lbl8To.Text = row("TO")
                    End If
                    Me.lbl8.Visible = True
                    Me.lbl8From.Visible = True
                    Me.lbl8.Text = row("NAME")
                    Me.lbl8From.Text = row("FROM")
                Case 8
                    If CInt(row("TOFLAG")) = 1 Then
                        Me.lbl9Kara.Visible = True
                        Me.lbl9To.Visible = True
                        Me.lbl9To.Text = row("TO")
                    End If
                    Me.lbl9.Visible = True
                    Me.lbl9From.Visible = True
                    Me.lbl9.Text = row("NAME")
                    Me.lbl9From.Text = row("FROM")
                ' Index 9 fills lbl10, the last slot. With eleven or more conditions, the ones
                ' with the highest POSY values are the ones left out.
                Case 9
                    If CInt(row("TOFLAG")) = 1 Then
                        Me.lbl10Kara.Visible = True
                        Me.lbl10To.Visible = True
                        Me.lbl10To.Text = row("TO")
                    End If
                    Me.lbl10.Visible = True
                    Me.lbl10From.Visible = True
                    Me.lbl10.Text = row("NAME")
                    Me.lbl10From.Text = row("FROM")

            End Select
        Next

    End Sub

End Class
