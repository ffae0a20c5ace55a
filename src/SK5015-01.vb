' Shows one store's daily sales for one month in the grid mrs店日別売上表, lets the user edit daily
' budgets and card and thank-you counts, and saves those values back as daily budget records. When
' the form is shown it sets up the header and function-key panels, then copies each gdtbMain row
' into one grid row and builds a totals section on the last row from class-level running sums.
' Leaving one of the four editable cells runs sub再計算, which recomputes the derived rates,
' differences, running budgets and totals in the grid. The print, quick-print, PDF, CSV and F12
' keys each end by calling sub更新処理, which asks for confirmation and then writes one budget record
' per day through mclsYOSAN. The store, year-month, customer counts and date range come from
' globals (gFrmプリント範囲, gdtbMain, gdtbKyaku, gintStart日付, gintEnd日付) that must be filled before the
' form opens.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.BaseGrid

''' <summary>
''' Function-key numbers below match the F-key index passed by CntFP, so C_F印刷 = 5 means the F5 key;
''' each constant is also the panel slot that holds that button's label and colors.
''' </summary>
Public Class mFrmSK5015_店日別売上表
#Region "定数定義"
    Const C_F終了 As Integer = 1
    Const C_F中止 As Integer = 3
    Const C_F印刷 As Integer = 5
    Const C_F即印刷 As Integer = 6
    Const C_FＰＤＦ As Integer = 7
    Const C_FＣＳＶ As Integer = 8
    Const C_F実行 As Integer = 12
#End Region

    ''' <summary>
    ''' Current gdtbMain row, set by the fill loop just before each subﾃﾞｰﾀ設定＿Normal call; that
    ''' method reads the row from here instead of taking it as a parameter.
    ''' </summary>
    Private mRow_Main As DataRow

    ''' <summary>
    ''' Running sums for the totals section. They start at zero and are only added to in 店日別売上表表示処理,
    ''' so a second fill would add onto the earlier sums.
    ''' </summary>
    Private mdecTotal_Uri_Yos As Decimal = 0          '日割　＿予算
    Private mdecTotal_Uri As Decimal = 0              '日割　＿実績
    ''' <summary>
    ''' The three cumulative totals are not summed; they are copied from the last day's grid cells,
    ''' since each cumulative column already holds the month-to-date figure.
    ''' </summary>
    Private mdecTotal_M_Total_Uri_Yos As Decimal = 0  '月間　＿累計予算
    Private mdecTotal_M_Total_Uri As Decimal = 0      '月間　＿累計実績

    Private mdecTotal_Z_Uri As Decimal = 0            '昨年　＿実績
    Private mdecTotal_Z_Total_Uri As Decimal = 0      '昨年　＿累計

    Private mdecTotal_Uri_Kosu As Decimal = 0         '点数
    Private mdecTotal_Kyaku_Yos As Decimal = 0        '顧客獲得目標
    Private mdecTotal_Kyaku_Cnt As Decimal = 0        '顧客獲得件数
    Private mdecTotal_Arigatou_Cnt As Decimal = 0        'ありがとう手帳配布数

    ''' <summary>
    ''' One-element array because Shortcuts.Add takes an array of key actions; element 0 is set in
    ''' the Shown handler.
    ''' </summary>
    Private mobjKeyActions(0) As GrapeCity.Win.ElTabelle.MKeyAction    'キー操作


    'キーダウン
    Private Sub mFrmSK5015_店日別売上表_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Maps F1..F24 to 1..24 (F5 gives 5) so key presses reach CntFP the same way as button
        ' clicks and come back through cntFkey_Down.
        If e.KeyCode >= System.Windows.Forms.Keys.F1 And e.KeyCode <= System.Windows.Forms.Keys.F24 Then
            Me.CntFP.cntFkey_Down_Chk(e.KeyCode - System.Windows.Forms.Keys.F1 + 1)
        End If
    End Sub

    '------------------------初期処理
    'フォーム初期処理
    Private Sub FrmSK5015_店日別売上表_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown


        'ヘッダータイトル取得
        gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd


        'ヘッダーパネル
        With CntHP

            ' Header slots: 0 title, 1 name, 2 version, then label/value pairs for store, terminal
            ' and operator, each number formatted without leading zeros.
            .mcntHP_Init()

            .mcntHP_NAME(0) = gHeaderTitle
            .mcntHP_NAME(1) = gstrName
            .mcntHP_NAME(2) = gstrVER

            .mcntHP_NAME(3) = "店舗番号:"
            .mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .mcntHP_NAME(5) = "端末番号:"
            .mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .mcntHP_NAME(7) = "担当者:"
            .mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            .mcntHP_Disp()

        End With

        'ファンクションパネル
        With CntFP
            ' Each button is set up by its constant as index: visibility flag, "F" plus number as
            ' the key label, caption, and back and fore colors.
            .mcntFP_Init()

            '　表示するファンクションボタンを指定
            '　表示するは「TRUE」、表示しないは「FALSE
            .mcntFPintF_FUNC(0) = True
            .mcntFPintF_FUNC(C_F終了) = True

            '　ボタンラベル定義☆
            '終了
            .mcntFPstrL_NAME(C_F終了) = "F" & C_F終了
            .mcntFPstrB_NAME(C_F終了) = "終了"
            .mcntFPcolBColor(C_F終了) = Color.LightCoral
            .mcntFPcolFColor(C_F終了) = Color.Black
            '中止
            .mcntFPintF_FUNC(C_F中止) = False
            .mcntFPstrL_NAME(C_F中止) = "F" & C_F中止
            .mcntFPstrB_NAME(C_F中止) = "中止"
            .mcntFPcolBColor(C_F中止) = Color.LightPink
            .mcntFPcolFColor(C_F中止) = Color.Red
            '印刷
            .mcntFPintF_FUNC(C_F印刷) = True
            .mcntFPstrL_NAME(C_F印刷) = "F" & C_F印刷
            .mcntFPstrB_NAME(C_F印刷) = "印刷"
            .mcntFPcolBColor(C_F印刷) = gcolB表示
            .mcntFPcolFColor(C_F印刷) = gcolF表示
            '即印刷
            .mcntFPintF_FUNC(C_F即印刷) = True
            .mcntFPstrL_NAME(C_F即印刷) = "F" & C_F即印刷
            .mcntFPstrB_NAME(C_F即印刷) = "即印刷"
            .mcntFPcolBColor(C_F即印刷) = gcolB即印字
            .mcntFPcolFColor(C_F即印刷) = gcolF即印字
            'ＰＤＦ
            .mcntFPintF_FUNC(C_FＰＤＦ) = True
            .mcntFPstrL_NAME(C_FＰＤＦ) = "F" & C_FＰＤＦ
            .mcntFPstrB_NAME(C_FＰＤＦ) = "ＰＤＦ"
            .mcntFPcolBColor(C_FＰＤＦ) = gcolBＰＤＦ
            .mcntFPcolFColor(C_FＰＤＦ) = gcolFＰＤＦ
            'ＣＳＶ
            .mcntFPintF_FUNC(C_FＣＳＶ) = True
            .mcntFPstrL_NAME(C_FＣＳＶ) = "F" & C_FＣＳＶ
            .mcntFPstrB_NAME(C_FＣＳＶ) = "ＣＳＶ"
            .mcntFPcolBColor(C_FＣＳＶ) = gcolBＣＳＶ
            .mcntFPcolFColor(C_FＣＳＶ) = gcolFＣＳＶ
            '実行
            .mcntFPintF_FUNC(C_F実行) = True
            .mcntFPstrL_NAME(C_F実行) = "F" & C_F実行
            ' F12 is shown as the budget-update button and only runs sub更新処理.
            .mcntFPstrB_NAME(C_F実行) = "予算更新"
            .mcntFPcolBColor(C_F実行) = Color.WhiteSmoke
            .mcntFPcolFColor(C_F実行) = Color.DarkGreen
            '　ボタン表示
            .cntsubFP_Disp(1)

        End With

        検索条件表示処理()
        店日別売上表表示処理()

        '先頭セルにフォーカス
        mrs店日別売上表.ActivePosition = New GrapeCity.Win.ElTabelle.MPosition(0, 2, 0)

        ' Enter moves to the next cell instead of staying in the edited cell, so LeaveCell fires
        ' after each entry and the totals stay current.
        mobjKeyActions(0) = GrapeCity.Win.ElTabelle.MKeyAction.NextCell
        mrs店日別売上表.Shortcuts.Add(Keys.Enter, mobjKeyActions)
        mrs店日別売上表.HighlightEditText = True        '編集モード時にセルの文字列が選択された状態になる
        mrs店日別売上表.EditType = GrapeCity.Win.ElTabelle.EditType.OneClick

    End Sub                             'フォームが開いたとき


    ''' <summary>
    ''' Copies the store and year-month typed on gFrmプリント範囲 into the condition labels; the same two
    ''' text boxes are read again for the CSV header and the budget write.
    ''' </summary>
    Private Sub 検索条件表示処理()
        'KEY項目の表示　コードNO～コードNM
        lbl店舗NmFrom.Text = gFrmプリント範囲.txt店舗From.Text
        lbl年月NmFrom.Text = gFrmプリント範囲.txt年月From.Text
    End Sub                     '検索条件表示処理

    ''' <summary>
    ''' Fills one grid row per gdtbMain row and writes the totals section onto the last row. Redraw
    ''' and Visible are off during the fill so the grid paints once at the end, and adding rows is
    ''' allowed only while filling.
    ''' </summary>
    Private Sub 店日別売上表表示処理()

        Dim intI As Integer


        'データ設定
        '------------------------------------------------------------------------
        mrs店日別売上表.ColumnHeaders.AllowResize = GrapeCity.Win.ElTabelle.DirectionMode.None
        mrs店日別売上表.AllowUserToAddMRows = True
        ' The grid is capped at exactly the data row count, so grid row index and gdtbMain row
        ' index line up; the recalculation and budget write depend on this.
        mrs店日別売上表.MaxMRows = gdtbMain.Rows.Count
        mrs店日別売上表.Redraw = False
        mrs店日別売上表.Visible = False

        ' Each pass fills the row's cells from mRow_Main and adds its values to the running sums;
        ' an empty gdtbMain leaves the grid empty and writes no totals.
        For intI = 0 To gdtbMain.Rows.Count - 1
            mRow_Main = gdtbMain.Rows(intI)

            'データ設定（通常行）
            subﾃﾞｰﾀ設定＿Normal(intI)

            '（合計用）
            mdecTotal_Uri_Yos = mdecTotal_Uri_Yos + CDec(mRow_Main.Item("URI_YOS"))
            mdecTotal_Uri = mdecTotal_Uri + CDec(mRow_Main.Item("URI"))
            mdecTotal_Z_Uri = mdecTotal_Z_Uri + CDec(mRow_Main.Item("Z_URI"))
            mdecTotal_Uri_Kosu = mdecTotal_Uri_Kosu + CDec(mRow_Main.Item("URI_KOSU"))
            mdecTotal_Kyaku_Yos = mdecTotal_Kyaku_Yos + CDec(mRow_Main.Item("KYAKU_CARD_YOS"))
            mdecTotal_Kyaku_Cnt = mdecTotal_Kyaku_Cnt + CDec(mRow_Main.Item("KYAKU_CARD_CNT"))
            mdecTotal_Arigatou_Cnt = mdecTotal_Arigatou_Cnt + CDec(mRow_Main.Item("ARIGATOU_CNT"))

            ' The totals are written only on the final pass, after every row has added to the
            ' sums.
            If intI = gdtbMain.Rows.Count - 1 Then
                '最後の行
                mdecTotal_M_Total_Uri_Yos = mrs店日別売上表(intI, "月間＿累計予算").Value    '累計
                mdecTotal_M_Total_Uri = mrs店日別売上表(intI, "月間＿累計実績").Value        '累計
                mdecTotal_Z_Total_Uri = mrs店日別売上表(intI, "昨年＿累計").Value        '累計

                ' Sets the second inner row of the last grid row, marked as the totals row, to
                ' height 20.
                mrs店日別売上表.MRows(intI).SetRowHeight(1, 20)        '合計行

                'データ設定（合計行）
                subﾃﾞｰﾀ設定＿Total(intI)

            End If
        Next intI

        ' Turning adding off after the fill stops the user from appending rows that would have no
        ' matching data row.
        mrs店日別売上表.AllowUserToAddMRows = False
        mrs店日別売上表.Redraw = True
        mrs店日別売上表.Visible = True

    End Sub


    'ファンクションキーが押されたときの処理
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down

        ' A print dialog is created on every key press; only the print, quick-print and PDF
        ' branches show and dispose of it.
        Dim frmWK As mFrmRptPrint

        ' F1 focuses its button and closes the form; the rest of the handler still runs with e =
        ' 1, and no later branch matches 1.
        Select Case e
            Case C_F終了
                Call Me.CntFP.cntsubFP_Focus(e)
                Me.Close()
        End Select

        frmWK = New SK5015.mFrmRptPrint

        ' The four output keys show a common message on the panel before their own work starts.
        If e = C_F印刷 Or e = C_F即印刷 Or e = C_FＣＳＶ Or e = C_FＰＤＦ Then
            If gobjCommDB.FncGET_MSG(37, 37) = True Then
                Me.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
            End If
            Me.CntFP.cntsubFP_Disp(5)
        End If

        Select Case e
            Case C_F印刷
                'ファンクションサブパネルにフォーカス
                Call Me.CntFP.cntsubFP_Focus(e)
                subScreenImage_Get()
                ' gintPrintType is global and is set just before the dialog opens: 1 for F5, 2 for
                ' F6, 3 for PDF.
                gintPrintType = 1   '印刷・即印刷
                frmWK.ShowDialog()
                frmWK.Dispose()
                frmWK = Nothing
                sub更新処理()
            Case C_F即印刷
                'ファンクションサブパネルにフォーカス
                Call Me.CntFP.cntsubFP_Focus(e)
                subScreenImage_Get()
                gintPrintType = 2   '印刷・即印刷
                frmWK.ShowDialog()
                frmWK.Dispose()
                frmWK = Nothing
                sub更新処理()
            Case C_FＰＤＦ
                'ファンクションサブパネルにフォーカス
                Call Me.CntFP.cntsubFP_Focus(e)
                subScreenImage_Get()

                If gobjCommDB.FncGET_MSG(28, 28) = True Then
                    Me.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
                End If
                Me.CntFP.cntsubFP_Disp(5)

                ' The PDF dialog opens only when the file step returns status 0; any other status
                ' has already been shown as a message by fncPDFFile_Out.
                If fncPDFFile_Out() = 0 Then
                    gintPrintType = 3   'ＰＤＦ
                    frmWK.ShowDialog()
                    frmWK.Dispose()
                    frmWK = Nothing
                End If
                sub更新処理()
            Case C_FＣＳＶ
                'ファンクションサブパネルにフォーカス
                Call Me.CntFP.cntsubFP_Focus(e)
                ' After the CSV write, the budget update still runs, so the same confirmation
                ' appears after every output key.
                subＣＳＶ書出処理()
                sub更新処理()
            Case C_F実行
                'ファンクションサブパネルにフォーカス
                Call Me.CntFP.cntsubFP_Focus(e)
                ' F12 skips all output and goes straight to the confirmed budget write.
                sub更新処理()
        End Select

        e = 0

    End Sub

    '開いている画面のイメージ取得
    Private Sub subScreenImage_Get()
        ' Alt + PrintScreen キーを押したことにする
        System.Windows.Forms.SendKeys.SendWait("%{PRTSC}")

        ' クリップボードを取得
        Dim obj As System.Windows.Forms.IDataObject

        ' Alt+PrintScreen puts an image of the active window on the clipboard, which is read back
        ' here.
        obj = System.Windows.Forms.Clipboard.GetDataObject()
        ' An empty clipboard gives no data object.
        If obj IsNot Nothing AndAlso obj.GetDataPresent(System.Windows.Forms.DataFormats.Bitmap) = True Then
            'ビットマップデータを取得して。ファイルに保存する
            Dim bmp As System.Drawing.Bitmap = CType(obj.GetData(System.Windows.Forms.DataFormats.Bitmap), System.Drawing.Bitmap)

            ' Relative path, so the file lands in the process's current directory and replaces the
            ' previous capture each time.
            bmp.Save("ScreenImage.bmp", System.Drawing.Imaging.ImageFormat.Bmp)

        End If

    End Sub

    ''' <summary>
    ''' Only the four editable columns trigger a recalculation; leaving any other cell changes
    ''' nothing.
    ''' </summary>
    Private Sub mrs店日別売上表_LeaveCell(sender As Object, e As GrapeCity.Win.ElTabelle.MLeaveCellEventArgs) Handles mrs店日別売上表.LeaveCell
        If mrs店日別売上表.ActiveCellKey = "日割＿予算" Or mrs店日別売上表.ActiveCellKey = "顧客ｶｰﾄﾞ獲得件数＿目標" Or mrs店日別売上表.ActiveCellKey = "顧客ｶｰﾄﾞ獲得件数＿実績" Or mrs店日別売上表.ActiveCellKey = "ありがとう獲得件数＿実績" Then
            ' Redraw is off while sub再計算 writes many cells, so the grid repaints once instead of
            ' after each write.
            mrs店日別売上表.Redraw = False
            Call sub再計算()
            mrs店日別売上表.Redraw = True
        End If
    End Sub

    '更新処理
    Private Sub sub更新処理()

        'データ更新
        'fnc予算更新処理にて行う

        If fnc予算更新処理() = True Then
            ' Success and failure each show a two-part panel message. A "No" in the confirmation
            ' also returns False and takes the failure branch.
            If gobjCommDB.FncGET_MSG(115, 81) = True Then
                Me.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1 & gobjCommDB.mstrMsg_2
            End If
            Me.CntFP.cntsubFP_Disp(5)

        Else
            If gobjCommDB.FncGET_MSG(115, 21) = True Then
                Me.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1 & gobjCommDB.mstrMsg_2
            End If
            Me.CntFP.cntsubFP_Disp(5)

        End If
    End Sub


    'ＣＳＶ書き出し
    Private Sub subＣＳＶ書出処理()

        Dim intF_Status As Integer

        'ＣＳＶ　ファイル名
        If gobjCommDB.FncGET_MSG(26, 26) = True Then
            Me.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
        End If
        Me.CntFP.cntsubFP_Disp(5)

        ' Both full-width and ASCII spaces are stripped from the title, so the dialog title and
        ' default file name contain no spaces.
        gobjCommDB.mstrCSV_Write_Title = "" & Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
        ' When the setting says to reuse the last folder, the folder saved by the previous
        ' successful write is offered first.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"

        gobjCommDB.pfcCSV_Write_Main()
        ' Status values handled: 0 file ready, 1 create error, 2 file exists, anything else the
        ' date-processing message.
        intF_Status = gobjCommDB.mintCSV_Write_Status

        If intF_Status = 0 Then

            ' Header lines, then data lines; a failure in any step stops the rest, and that step
            ' has already shown its own message box.
            If fncCSV_Write_Head() = True Then
                If fncCSV_Write_Item() = True Then
                    If gobjCommDB.FncGET_MSG(27, 27) = True Then
                        Me.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
                    End If
                    Me.CntFP.cntsubFP_Disp(5)
                    ' Only a fully written file updates the remembered folder.
                    gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path

                End If

            End If

        ElseIf intF_Status = 1 Then
            'ファイル作成エラー
            If gobjCommDB.FncGET_MSG(21, 21) = True Then
                Me.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
            End If
            Me.CntFP.cntsubFP_Disp(5)

        ElseIf intF_Status = 2 Then
            'ファイルが存在しています。
            If gobjCommDB.FncGET_MSG(22, 22) = True Then
                Me.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
            End If
            Me.CntFP.cntsubFP_Disp(5)

        Else
            '年月日処理に失敗しました
            If gobjCommDB.FncGET_MSG(20, 20) = True Then
                Me.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
            End If
            Me.CntFP.cntsubFP_Disp(5)
        End If

    End Sub

    'ＣＳＶ書き込み（ヘッダー部）
    Private Function fncCSV_Write_Head() As Boolean

        Dim strWORK As String = ""

        ' First CSV line is the space-stripped title with the program id in parentheses. It is the
        ' only line written with False as the second argument; every later line passes True.
        strWORK = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf

        'ヘッダー
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strWORK) = True Then
            If fncCSV_Write_Title_Tenpo() = True Then
                If fncCSV_Write_Title() = True Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Else
            If gobjCommDB.FncGET_MSG(20, 20) = True Then
                MsgBox(gobjCommDB.mstrMsg_1)
            End If
            Return False
        End If

    End Function

    ''' <summary>
    ''' Second CSV line, holding the store and year-month exactly as typed on gFrmプリント範囲.
    ''' </summary>
    Private Function fncCSV_Write_Title_Tenpo() As Boolean

        Dim strDATA As String

        '店舗
        strDATA = "店舗:" & gFrmプリント範囲.txt店舗From.Text & ",年月:" & gFrmプリント範囲.txt年月From.Text

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strDATA) = True Then
            Return True
        Else
            If gobjCommDB.FncGET_MSG(20, 20) = True Then
                MsgBox(gobjCommDB.mstrMsg_1)
            End If
            Return False
        End If

    End Function


    'ＣＳＶ書き込み（タイトル部）
    Private Function fncCSV_Write_Title() As Boolean

        ' Column headings in the order fncCSV_Write_Item writes its fields: 17 columns, ending
        ' with customers, items, spend per customer and set rate. The editable card and thank-you
        ' columns are not exported.
        Dim strDATA As String = ""

        'タイトル
        strDATA = "日付,曜日,日割＿予算,日割＿実績,日割＿達成率（％）,日割＿差異," &
                       "月間＿累計予算,月間＿累計実績,月間＿達成率（％）,月間＿差異," &
                       "昨年＿実績,昨年＿累計,昨年＿昨対," &
                       "客数,点数,客単価,ｾｯﾄ率"


        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strDATA) = True Then
            Return True
        Else
            If gobjCommDB.FncGET_MSG(20, 20) = True Then
                MsgBox(gobjCommDB.mstrMsg_1)
            End If
            Return False
        End If

    End Function

    'ＣＳＶ書き込み（データ部）
    Private Function fncCSV_Write_Item() As Boolean

        ' Writes one CSV line per gdtbMain row, recomputing the rates from the data rows rather
        ' than reading the grid, so edits made on screen are not in the file. It returns True
        ' unless a write fails, which stops the loop and returns False.
        Dim intGyo_Cnt As Integer
        Dim strWork As String

        intGyo_Cnt = 0
        ' Progress bar on gFrmプリント範囲's panel: maximum is the row count, and the current value is
        ' updated before each line.
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = gdtbMain.Rows.Count
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intGyo_Cnt

        ' The function result starts as True so that a full loop, or an empty table, reports
        ' success without an explicit Return.
        fncCSV_Write_Item = True

        For Each row As DataRow In gdtbMain.Rows
            'プログレスバー更新
            intGyo_Cnt = intGyo_Cnt + 1
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intGyo_Cnt
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

            strWork = ""
            strWork = strWork + row.Item("DATE").ToString & ","
            strWork = strWork + row.Item("YOUBI").ToString & ","
            strWork = strWork + row.Item("URI_YOS").ToString & ","
            strWork = strWork + row.Item("URI").ToString & ","

            'ゼロ割回避
            If CDec(row.Item("URI")) = 0 Or CDec(row.Item("URI_YOS")) = 0 Then
                strWork = strWork & "0,"
            Else
                ' Achievement rate truncated toward zero: actual 857 against budget 1000 gives
                ' 85.7, written as 85. A zero on either side writes 0 instead of dividing.
                strWork = strWork & Fix((CDec(row.Item("URI")) / CDec(row.Item("URI_YOS"))) * 100).ToString & ","
            End If

            ' & binds more loosely than -, so the difference is computed first: 850 - 1000 writes
            ' -150.
            strWork = strWork & CDec(row.Item("URI")) - CDec(row.Item("URI_YOS")) & ","
            strWork = strWork & row.Item("M_TOTAL_URI_YOS").ToString & ","
            strWork = strWork & row.Item("M_TOTAL_URI").ToString & ","

            'ゼロ割回避
            If CDec(row.Item("M_TOTAL_URI")) = 0 Or CDec(row.Item("M_TOTAL_URI_YOS")) = 0 Then
                strWork = strWork & "0,"
            Else
                strWork = strWork & Fix((CDec(row.Item("M_TOTAL_URI")) / CDec(row.Item("M_TOTAL_URI_YOS"))) * 100).ToString & ","
            End If

            strWork = strWork & CDec(row.Item("M_TOTAL_URI")) - CDec(row.Item("M_TOTAL_URI_YOS")) & ","

            strWork = strWork + row.Item("Z_URI").ToString & ","
            strWork = strWork + row.Item("Z_TOTAL_URI").ToString & ","

            'ゼロ割回避
            If CDec(row.Item("URI")) = 0 Or CDec(row.Item("Z_URI")) = 0 Then
                strWork = strWork & "0,"
            Else
                strWork = strWork & Fix((CDec(row.Item("URI")) / CDec(row.Item("Z_URI"))) * 100).ToString & ","
            End If

            ' Customer count for the day is looked up by DATE in gdtbKyaku, which must have DATE
            ' as its primary key for Rows.Find; a missing date counts as 0 customers.
            Dim strkey(0) As Object
            Dim drWK As DataRow
            Dim decKyaku As Decimal = 0
            strkey(0) = row.Item("DATE")
            drWK = gdtbKyaku.Rows.Find(strkey)
            If drWK Is Nothing Then
                decKyaku = 0
            Else
                decKyaku = CDec(drWK.Item("KYAKU"))
            End If
            strWork = strWork & decKyaku.ToString & ","

            strWork = strWork & row.Item("URI_KOSU").ToString & ","

            ' Spend per customer is truncated: 10000 over 120 customers gives 83. The zero case
            ' writes "0.00", while other rows write a whole number.
            If CDec(row.Item("URI")) = 0 Or decKyaku = 0 Then
                strWork = strWork & Format(0, "####0.00") & ","
            Else
                strWork = strWork & Fix(CDec(row.Item("URI")) / decKyaku).ToString & ","
            End If

            If CDec(row.Item("URI_KOSU")) = 0 Or decKyaku = 0 Then
                strWork = strWork & Format(0, "###0.00") & ","
            Else
                Dim decWK1 As Decimal   'ワーク
                Dim decWK2 As Decimal   'ワーク

                decWK1 = 0
                decWK2 = 0

                ' Set rate kept to two truncated decimals: 250 items over 120 customers is 208.33
                ' percent, Fix gives 208, and dividing by 100 writes 2.08.
                decWK1 = (CDec(row.Item("URI_KOSU")) / decKyaku) * 100
                decWK2 = Fix(decWK1)
                decWK1 = decWK2 / 100
                strWork = strWork & Format(decWK1, "###0.00") & ","
            End If

            ' The empty Then branch means success just moves on to the next row.
            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strWork) = True Then
            Else
                If gobjCommDB.FncGET_MSG(20, 20) = True Then
                    MsgBox(gobjCommDB.mstrMsg_1)
                End If
                Return False
            End If
        Next
        'ループエンド

    End Function

    ''' <summary>
    ''' Writes one budget record per day from the grid, after a Yes/No confirmation. It returns
    ''' False on "No" or on the first failed write, and True once every day from gintStart日付 to
    ''' gintEnd日付 is written.
    ''' </summary>
    Private Function fnc予算更新処理() As Boolean

        Dim blnReturn As Boolean

        Dim msgYesNo As DialogResult

        Dim strWK As String = ""

        Dim lng開始日付 As Integer = 0
        Dim dt日付 As Date

        Dim knum As Integer = 0


        Dim objYosan As clsYOSAN.mclsYOSAN




        objYosan = New clsYOSAN.mclsYOSAN


        blnReturn = True

        Dim strMsg As String = ""


        ' The confirmation text comes from the message table; "No" returns before any record
        ' object setting or write.
        gobjCommDB.FncGET_MSG(11, 0)
        strMsg = gobjCommDB.mstrMsg_1
        msgYesNo = MessageBox.Show(strMsg, "確認", MessageBoxButtons.YesNo)
        If msgYesNo = Windows.Forms.DialogResult.No Then
            Return False
        End If


        If gobjCommDB.FncGET_MSG(115, 38) = True Then
            Me.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
        End If
        Me.CntFP.cntsubFP_Disp(5)


        '予算マスタの追加更新処理

        objYosan.mcnnMate = gobjCommDB.mcnnMate
        ' The record object shares the common connection and DB object, and starts from the global
        ' budget array before it is cut to one element each day.
        objYosan.mobjcommDB = gobjCommDB
        objYosan.mudtYOSAN = gobjYosan.mudtYOSAN


        ' gintStart日付 is an eight-digit yyyymmdd number; formatting it as "0000/00/00" gives a
        ' slashed string that Option Strict Off converts to a Date, so the loop can add days.
        lng開始日付 = gintStart日付
        dt日付 = Format(gintStart日付, "0000/00/00")

        ' One pass per calendar day. knum starts at 0 and advances with the date, so the grid must
        ' hold one row per day of the range in date order.
        Do While lng開始日付 <= gintEnd日付

            ' Clears the array to one fresh element each day so no values carry over from the
            ' previous day.
            ReDim objYosan.mudtYOSAN(0)

            objYosan.mintKAISYA = gintIni会社
            objYosan.mintTENPO = gFrmプリント範囲.txt店舗From.Text

            objYosan.mintKUBN = 4
            objYosan.mudtYOSAN(0).mlngCD = 0
            objYosan.mintYMD = lng開始日付
            objYosan.mintKISETU = 0

            ' The four editable grid columns go into the record's URIAGE, SIIRE, ARARI and ZAIKO
            ' fields in that order; every other amount field is written as 0.
            objYosan.mudtYOSAN(0).mdecURIAGE = mrs店日別売上表(knum, "日割＿予算").Value
            objYosan.mudtYOSAN(0).mdecSIIRE = mrs店日別売上表(knum, "顧客ｶｰﾄﾞ獲得件数＿目標").Value
            objYosan.mudtYOSAN(0).mdecARARI = mrs店日別売上表(knum, "顧客ｶｰﾄﾞ獲得件数＿実績").Value
            objYosan.mudtYOSAN(0).mdecZAIKO = mrs店日別売上表(knum, "ありがとう獲得件数＿実績").Value
            objYosan.mudtYOSAN(0).mdecARITU = 0
            objYosan.mudtYOSAN(0).mdecURIAGE1 = 0
            objYosan.mudtYOSAN(0).mdecSIIRE1 = 0
            objYosan.mudtYOSAN(0).mdecARARI1 = 0
            objYosan.mudtYOSAN(0).mdecZAIKO1 = 0
            objYosan.mudtYOSAN(0).mdecARITU1 = 0

            objYosan.mudtYOSAN(0).mintTNMTNO = gintIni端末
            objYosan.mudtYOSAN(0).mstrPGMID = gstrPGMID
            objYosan.mlngTANTO = glngIni担当者
            ' Year-month with its slashes removed, so a "yyyy/mm" entry becomes a yyyymm number.
            objYosan.mintYYYYMM = Replace(gFrmプリント範囲.txt年月From.Text, "/", "")


            ' The existence check chooses the branch; in each branch the result of
            ' fnc予算Mate2CreateTransa(2, strWK) decides whether the loop goes on.
            If objYosan.fnc予算Mate2_Check_Sub Then
                'レコード存在
                blnReturn = objYosan.fnc予算Mate2CreateTransa(2, strWK)
                If blnReturn Then
                    blnReturn = objYosan.fnc予算Mate2CreateTransa(2, strWK)
                End If
            Else
                'レコード不在
                blnReturn = objYosan.fnc予算Mate2CreateTransa(2, strWK)
            End If


            ' The next day's number comes from the Date's string form with slashes removed, so
            ' that form must read year/month/day with two-digit month and day for the result to be
            ' yyyymmdd.
            dt日付 = dt日付.AddDays(1)                                             '翌日を求める 
            lng開始日付 = Replace(dt日付, "/", "")


            ' The grid row and the date advance together before the failure check, so the failed
            ' day is not retried.
            knum = knum + 1

            If blnReturn = False Then

                GoTo Infunc予算更新処理

            End If

        Loop

        objYosan = Nothing


        Return True

' Failure exit reached by the GoTo above; it drops the record object and reports False to sub更新処理.
Infunc予算更新処理:

        objYosan = Nothing

        Return False

    End Function


    ''' <summary>
    ''' Recomputes after an edit: the active row's daily rate and difference, the four edited totals
    ''' over all rows, the total daily rate and difference, and every row's running budget with its
    ''' monthly rate and difference. Cumulative actuals stay as loaded, because only budgets can be
    ''' edited.
    ''' </summary>
    Private Sub sub再計算()
        Dim dWork_Uri_Yos As Decimal  '日割　＿予算

        Dim intLoop1 As Integer
        Dim intLoop2 As Integer

        Dim i As Integer = 0
        Dim intRow As Integer = 0


        ' Only the row being left gets its daily figures recomputed; other rows' daily values
        ' cannot have changed.
        intRow = mrs店日別売上表.ActiveMRowIndex

        'データ設定（通常行）
        '日割＿達成率
        If CDec(mrs店日別売上表(intRow, "日割＿実績").Value) = 0 Or CDec(mrs店日別売上表(intRow, "日割＿予算").Value) = 0 Then
            mrs店日別売上表(intRow, "日割＿達成率").Value = 0
        Else
            ' Unlike the load path this value is not passed through Fix, so 857 against 1000
            ' stores 85.7.
            mrs店日別売上表(intRow, "日割＿達成率").Value = (CDec(mrs店日別売上表(intRow, "日割＿実績").Value) / CDec(mrs店日別売上表(intRow, "日割＿予算").Value)) * 100
        End If

        mrs店日別売上表(intRow, "日割＿差異").Value = CDec(mrs店日別売上表(intRow, "日割＿実績").Value) - CDec(mrs店日別売上表(intRow, "日割＿予算").Value)

        'データ設定（合計行）
        mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿日割＿予算").Value = 0
        ' Each edited total is zeroed and then summed over every grid row, so an edit anywhere
        ' updates the totals on the last row.
        For i = 0 To gdtbMain.Rows.Count - 1

            mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿日割＿予算").Value = CDec(mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿日割＿予算").Value) + CDec(mrs店日別売上表(i, "日割＿予算").Value)
        Next i

        mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿顧客ｶｰﾄﾞ獲得件数＿目標").Value = 0
        For i = 0 To gdtbMain.Rows.Count - 1

            mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿顧客ｶｰﾄﾞ獲得件数＿目標").Value = CDec(mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿顧客ｶｰﾄﾞ獲得件数＿目標").Value) + CDec(mrs店日別売上表(i, "顧客ｶｰﾄﾞ獲得件数＿目標").Value)
        Next i

        mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿顧客ｶｰﾄﾞ獲得件数＿実績").Value = 0
        For i = 0 To gdtbMain.Rows.Count - 1

            mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿顧客ｶｰﾄﾞ獲得件数＿実績").Value = CDec(mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿顧客ｶｰﾄﾞ獲得件数＿実績").Value) + CDec(mrs店日別売上表(i, "顧客ｶｰﾄﾞ獲得件数＿実績").Value)
        Next i

        mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿ありがとう獲得件数＿実績").Value = 0
        For i = 0 To gdtbMain.Rows.Count - 1

            mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿ありがとう獲得件数＿実績").Value = CDec(mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿ありがとう獲得件数＿実績").Value) + CDec(mrs店日別売上表(i, "ありがとう獲得件数＿実績").Value)
        Next i

        '合計　日割＿達成率
        If CDec(mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿日割＿実績").Value) = 0 Or CDec(mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿日割＿予算").Value) = 0 Then
            mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿日割＿達成率").Value = 0
        Else
            mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿日割＿達成率").Value = (CDec(mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿日割＿実績").Value) / CDec(mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿日割＿予算").Value)) * 100

        End If
        mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿日割＿差異").Value = CDec(mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿日割＿実績").Value) - CDec(mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿日割＿予算").Value)

        ' Running budget per row: daily budgets 100, 200, 300 give 100, 300, 600. The inner loop
        ' re-adds from row 0 each time instead of carrying the previous sum.
        dWork_Uri_Yos = 0
        For intLoop1 = 0 To gdtbMain.Rows.Count - 1

            dWork_Uri_Yos = 0
            For intLoop2 = 0 To intLoop1
                dWork_Uri_Yos = dWork_Uri_Yos + CDec(mrs店日別売上表(intLoop2, "日割＿予算").Value)           '累計
            Next intLoop2
            mrs店日別売上表(intLoop1, "月間＿累計予算").Value = dWork_Uri_Yos

            '月間 ＿達成率
            If CDec(mrs店日別売上表(intLoop1, "月間＿累計実績").Value) = 0 Or CDec(mrs店日別売上表(intLoop1, "月間＿累計予算").Value) = 0 Then
                mrs店日別売上表(intLoop1, "月間＿達成率").Value = 0
            Else
                mrs店日別売上表(intLoop1, "月間＿達成率").Value = (CDec(mrs店日別売上表(intLoop1, "月間＿累計実績").Value) / CDec(mrs店日別売上表(intLoop1, "月間＿累計予算").Value)) * 100
            End If

            mrs店日別売上表(intLoop1, "月間＿差異").Value = CDec(mrs店日別売上表(intLoop1, "月間＿累計実績").Value) - CDec(mrs店日別売上表(intLoop1, "月間＿累計予算").Value)

            '合計　月間＿累計予算
            If intLoop1 = gdtbMain.Rows.Count - 1 Then
                mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿月間＿累計予算").Value = dWork_Uri_Yos  '累計

                '合計　　月間＿達成率
                If CDec(mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿月間＿累計実績").Value) = 0 Or CDec(mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿月間＿累計予算").Value) = 0 Then
                    mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿月間＿達成率").Value = 0
                Else
                    mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿月間＿達成率").Value = (CDec(mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿月間＿累計実績").Value) / CDec(mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿月間＿累計予算").Value)) * 100
                End If

                mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿月間＿差異").Value = CDec(mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿月間＿累計実績").Value) - CDec(mrs店日別売上表(gdtbMain.Rows.Count - 1, "合計＿月間＿累計予算").Value)
            End If

        Next intLoop1
    End Sub

    'PDF書き出し
    Private Function fncPDFFile_Out() As Integer

        ' Sets up the shared file dialog fields for a PDF and reports the status as a panel
        ' message. The status is returned so the caller opens the report dialog only on 0.
        Dim intF_Status As Integer

        ' Reuses the CSV dialog fields of gobjCommDB, with the PDF folder and extension instead.
        gobjCommDB.mstrCSV_Write_Title = "" & Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"

        gobjCommDB.pfcCSV_Write_Main()
        intF_Status = gobjCommDB.mintCSV_Write_Status

        ' The status codes are the same as in the CSV path, but an existing file shows a different
        ' message number.
        If intF_Status = 0 Then
            If gobjCommDB.FncGET_MSG(29, 29) = True Then
                Me.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
            End If
            Me.CntFP.cntsubFP_Disp(5)
        ElseIf intF_Status = 1 Then
            'ファイル作成エラー

            If gobjCommDB.FncGET_MSG(21, 21) = True Then
                Me.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
            End If
            Me.CntFP.cntsubFP_Disp(5)

        ElseIf intF_Status = 2 Then
            'ファイルが存在しています。
            If gobjCommDB.FncGET_MSG(23, 23) = True Then
                Me.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
            End If
            Me.CntFP.cntsubFP_Disp(5)
        Else
            '年月日処理に失敗しました
            If gobjCommDB.FncGET_MSG(20, 20) = True Then
                Me.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
            End If
            Me.CntFP.cntsubFP_Disp(5)
        End If
        fncPDFFile_Out = intF_Status
    End Function

    'データ設定（通常行）
    Private Sub subﾃﾞｰﾀ設定＿Normal(ByVal intI As Integer)

        '日付
        mrs店日別売上表(intI, "日付").Value = Mid(mRow_Main("DATE"), 5, 2) & "/" & Mid(mRow_Main("DATE"), 7, 2)

        '曜日
        mrs店日別売上表(intI, "曜日").Value = mRow_Main("YOUBI")

        '日割＿予算
        mrs店日別売上表(intI, "日割＿予算").Value = mRow_Main("URI_YOS")

        '日割＿実績
        mrs店日別売上表(intI, "日割＿実績").Value = mRow_Main("URI")

        '日割＿達成率
        If CDec(mRow_Main("URI")) = 0 Or CDec(mRow_Main("URI_YOS")) = 0 Then
            ' Daily achievement rate, truncated: 857 against 1000 shows 85. A zero actual or zero
            ' budget shows 0 instead of dividing.
            mrs店日別売上表(intI, "日割＿達成率").Value = 0
        Else
            mrs店日別売上表(intI, "日割＿達成率").Value = Fix((CDec(mRow_Main("URI")) / CDec(mRow_Main("URI_YOS"))) * 100)
        End If

        ' A negative difference means actual is below budget: 850 against 1000 gives -150.
        mrs店日別売上表(intI, "日割＿差異").Value = CDec(mRow_Main("URI")) - CDec(mRow_Main("URI_YOS"))        '差異

        '月間＿累計予算
        mrs店日別売上表(intI, "月間＿累計予算").Value = mRow_Main("M_TOTAL_URI_YOS")

        '月間 ＿累計実績
        mrs店日別売上表(intI, "月間＿累計実績").Value = mRow_Main("M_TOTAL_URI")

        ' Monthly rate uses the month-to-date columns from the data row, with the same zero guard
        ' and truncation as the daily rate.
        If CDec(mRow_Main("M_TOTAL_URI")) = 0 Or CDec(mRow_Main("M_TOTAL_URI_YOS")) = 0 Then
            mrs店日別売上表(intI, "月間＿達成率").Value = 0
        Else
            mrs店日別売上表(intI, "月間＿達成率").Value = Fix((CDec(mRow_Main("M_TOTAL_URI")) / CDec(mRow_Main("M_TOTAL_URI_YOS"))) * 100)
        End If

        mrs店日別売上表(intI, "月間＿差異").Value = CDec(mRow_Main("M_TOTAL_URI")) - CDec(mRow_Main("M_TOTAL_URI_YOS")) '差異

        '昨年＿実績
        mrs店日別売上表(intI, "昨年＿実績").Value = mRow_Main("Z_URI")

        '昨年＿累計
        mrs店日別売上表(intI, "昨年＿累計").Value = mRow_Main("Z_TOTAL_URI")

        '昨年＿昨対
        If CDec(mRow_Main("URI")) = 0 Or CDec(mRow_Main("Z_URI")) = 0 Then
            mrs店日別売上表(intI, "昨年＿昨対").Value = 0
        Else
            mrs店日別売上表(intI, "昨年＿昨対").Value = Fix((CDec(mRow_Main("URI")) / CDec(mRow_Main("Z_URI"))) * 100)
        End If

        '客数
        Dim strKEY(0) As Object
        Dim drWK As DataRow
        Dim decKyaku As Decimal = 0

        ' Customers come from gdtbKyaku by this row's DATE, keyed by its primary key; no matching
        ' row gives 0, which then zeroes spend per customer and set rate.
        strKEY(0) = mRow_Main("DATE")
        drWK = gdtbKyaku.Rows.Find(strKEY)
        If drWK Is Nothing Then
            decKyaku = 0
        Else
            decKyaku = CDec(drWK.Item("KYAKU"))
        End If
        mrs店日別売上表(intI, "客数").Value = decKyaku

        '点数
        mrs店日別売上表(intI, "点数").Value = mRow_Main("URI_KOSU")

        '客単価
        If CDec(mRow_Main("URI")) = 0 Or decKyaku = 0 Then
            mrs店日別売上表(intI, "客単価").Value = 0
        Else
            ' Spend per customer truncated to a whole amount: 10000 over 120 customers shows 83.
            mrs店日別売上表(intI, "客単価").Value = Fix(CDec(mRow_Main("URI")) / decKyaku)
        End If

        'ｾｯﾄ率
        If CDec(mRow_Main("URI_KOSU")) = 0 Or decKyaku = 0 Then
            mrs店日別売上表(intI, "ｾｯﾄ率").Value = 0
        Else
            ' Set rate with two truncated decimals: 250 items over 120 customers is 208.33
            ' percent, Fix gives 208, and the cell shows 2.08.
            Dim decWK_setsu As Decimal
            Dim decend As Decimal
            decWK_setsu = 0
            decend = 0
            decWK_setsu = (CDec(mRow_Main("URI_KOSU")) / decKyaku) * 100
            decend = Fix(decWK_setsu)
            decWK_setsu = decend / 100
            mrs店日別売上表(intI, "ｾｯﾄ率").Value = decWK_setsu
        End If


        '顧客ｶｰﾄﾞ獲得件数＿目標
        mrs店日別売上表(intI, "顧客ｶｰﾄﾞ獲得件数＿目標").Value = mRow_Main("KYAKU_CARD_YOS")

        '顧客ｶｰﾄﾞ獲得件数＿実績
        mrs店日別売上表(intI, "顧客ｶｰﾄﾞ獲得件数＿実績").Value = mRow_Main("KYAKU_CARD_CNT")

        'ありがとう獲得件数＿実績
        mrs店日別売上表(intI, "ありがとう獲得件数＿実績").Value = mRow_Main("ARIGATOU_CNT")

    End Sub

    'データ設定（合計行）
    Private Sub subﾃﾞｰﾀ設定＿Total(ByVal intI As Integer)

        '日割＿予算
        mrs店日別売上表(intI, "合計＿日割＿予算").Value = mdecTotal_Uri_Yos
        '日割＿実績
        mrs店日別売上表(intI, "合計＿日割＿実績").Value = mdecTotal_Uri

        '合計　日割＿達成率
        If mdecTotal_Uri = 0 Or mdecTotal_Uri_Yos = 0 Then
            ' Total daily rate is computed from the summed actual and budget, not from the daily
            ' rates: 1700 against 2000 gives 85.
            mrs店日別売上表(intI, "合計＿日割＿達成率").Value = 0
        Else
            mrs店日別売上表(intI, "合計＿日割＿達成率").Value = Fix((mdecTotal_Uri / mdecTotal_Uri_Yos) * 100)
        End If

        ' Totals difference uses the same sums, so it equals the sum of the daily differences.
        mrs店日別売上表(intI, "合計＿日割＿差異").Value = mdecTotal_Uri - mdecTotal_Uri_Yos        '差異

        '月間＿累計予算
        mrs店日別売上表(intI, "合計＿月間＿累計予算").Value = mdecTotal_M_Total_Uri_Yos

        '月間 ＿累計実績
        mrs店日別売上表(intI, "合計＿月間＿累計実績").Value = mdecTotal_M_Total_Uri

        '合計　　月間＿達成率
        If mdecTotal_M_Total_Uri = 0 Or mdecTotal_M_Total_Uri_Yos = 0 Then
            mrs店日別売上表(intI, "合計＿月間＿達成率").Value = 0
        Else
            mrs店日別売上表(intI, "合計＿月間＿達成率").Value = Fix((mdecTotal_M_Total_Uri / mdecTotal_M_Total_Uri_Yos) * 100)
        End If

        mrs店日別売上表(intI, "合計＿月間＿差異").Value = mdecTotal_M_Total_Uri - mdecTotal_M_Total_Uri_Yos        '差異

        '昨年＿実績
        mrs店日別売上表(intI, "合計＿昨年＿実績").Value = mdecTotal_Z_Uri

        '昨年＿累計
        mrs店日別売上表(intI, "合計＿昨年＿累計").Value = mdecTotal_Z_Total_Uri

        '昨年＿昨対
        If mdecTotal_Uri = 0 Or mdecTotal_Z_Uri = 0 Then
            mrs店日別売上表(intI, "合計＿昨年＿昨対").Value = 0
        Else
            mrs店日別売上表(intI, "合計＿昨年＿昨対").Value = Fix((mdecTotal_Uri / mdecTotal_Z_Uri) * 100)
        End If

        '客数
        Dim strKEY(0) As Object
        Dim drWK As DataRow
        Dim decKyaku As Decimal

        decKyaku = 0
        ' The total customer count is not summed from the daily rows; it is read from the
        ' gdtbKyaku row keyed 99999999, and is 0 if that row is missing.
        strKEY(0) = 99999999
        drWK = gdtbKyaku.Rows.Find(strKEY)
        If drWK Is Nothing Then
            decKyaku = 0
        Else
            decKyaku = CDec(drWK.Item("KYAKU"))
        End If
        ' This count drives the total spend per customer and total set rate below.
        mrs店日別売上表(intI, "合計＿客数").Value = decKyaku

        '点数
        mrs店日別売上表(intI, "合計＿点数").Value = mdecTotal_Uri_Kosu

        '客単価
        If mdecTotal_Uri = 0 Or decKyaku = 0 Then
            mrs店日別売上表(intI, "合計＿客単価").Value = 0
        Else
            ' Total spend per customer, truncated: 170000 over 2000 customers gives 85.
            mrs店日別売上表(intI, "合計＿客単価").Value = Fix(mdecTotal_Uri / decKyaku)
        End If

        'ｾｯﾄ率
        If mdecTotal_Uri_Kosu = 0 Or decKyaku = 0 Then
            mrs店日別売上表(intI, "合計＿ｾｯﾄ率").Value = 0
        Else
            Dim decWK_setsu As Decimal
            Dim decend As Decimal
            decWK_setsu = 0
            decend = 0
            ' Total set rate, same truncation as the daily rows: 2500 items over 1200 customers is
            ' 208.33 percent, shown as 2.08.
            decWK_setsu = (mdecTotal_Uri_Kosu / decKyaku) * 100
            decend = Fix(decWK_setsu)
            decWK_setsu = decend / 100
            mrs店日別売上表(intI, "合計＿ｾｯﾄ率").Value = decWK_setsu
        End If


        '顧客ｶｰﾄﾞ獲得件数＿目標
        mrs店日別売上表(intI, "合計＿顧客ｶｰﾄﾞ獲得件数＿目標").Value = mdecTotal_Kyaku_Yos

        '顧客ｶｰﾄﾞ獲得件数＿実績
        mrs店日別売上表(intI, "合計＿顧客ｶｰﾄﾞ獲得件数＿実績").Value = mdecTotal_Kyaku_Cnt

        'ありがとう獲得件数＿実績
        mrs店日別売上表(intI, "合計＿ありがとう獲得件数＿実績").Value = mdecTotal_Arigatou_Cnt

    End Sub

End Class
