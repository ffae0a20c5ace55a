Imports System.IO
Public Class mFrmSK5015

    ''' <summary>
    ''' True only when Load opened the connection itself through pfcDBOpen; FormClosed closes
    ''' gobjCommDB.mcnnMate only in that case, so a connection that was already open on entry is
    ''' left open for whoever opened it.
    ''' </summary>
    Private mblnDBOpen As Boolean
    Public mtrnOracle As OracleClient.OracleTransaction

    ''' <summary>
    ''' Relative path of the screen definition; subXml_画面定義_Read prefixes it with the startup path,
    ''' and Shown passes the same relative name on to the range dialog.
    ''' </summary>
    Private mstr画面定義_File As String = "\INI\SK5015_店日別売上表.xml"
    Private mstrXml画面定義_File As String               'xml定義File
    ''' <summary>
    ''' The definition file is read with this encoding and, when missing, written with it too, so a
    ''' hand edit of the file must keep Shift_JIS for the Japanese labels to read back correctly.
    ''' </summary>
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Holds the raw comma-separated records, either deserialized from the file or filled by
    ''' subXML_NoFile; subXml_to_項目Data splits each record into the shared item tables.
    ''' </summary>
    Public mXml画面定義 As New XmlData                  'xml定義

    ''' <summary>
    ''' Each member is one comma-separated record whose field 0 is a placeholder; XmlSerializer maps
    ''' each public field to an element of the same name, so renaming a member means existing files
    ''' no longer supply it.
    ''' </summary>
    Structure XmlData                               'xml定義ﾃﾞｰﾀStructure
        Dim Xml名称 As String
        Dim Xmlタイトル As String
        Dim Xml店舗 As String
        Dim Xml年月 As String
        Dim Xml日付 As String
        Dim Xml大分類 As String
        Dim Xml分類 As String
        Dim Xml部門 As String
        Dim Xml仕入先 As String
        Dim Xmlメーカー As String
        Dim Xml商品 As String
        Dim Xml得意先 As String
        Dim Xml担当者 As String
        Dim Xmlクラス As String
        Dim Xml委託 As String
        Dim Xmlレポート As String
        Dim Xmlレジ As String
        Dim Xml品番 As String
        Dim Xmlカラー As String
        Dim Xmlサイズ As String
        Dim Xml季節 As String
        Dim Xml年月日 As String
        Dim Xml年月日２ As String
        Dim Xml年月日３ As String
        Dim Xml年月日４ As String
        Dim Xmlチェック1 As String
        Dim Xmlチェック2 As String
        Dim Xmlラジオ1 As String
        Dim Xmlラジオ2 As String
        Dim Xml帳票ヘッダーA As String
        Dim Xml帳票ヘッダーB As String
        Dim Xml帳票ヘッダーC As String
        Dim Xml帳票ヘッダーD As String
        Dim Xmlプリンター As String
    End Structure
    ''' <summary>
    ''' Built once for XmlData and used both to read the definition file and to write the default
    ''' one.
    ''' </summary>
    Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(XmlData))

    ''' <summary>
    ''' Row count of gdtbMain after subプリント実行処理; gFrmプリント範囲_Out opens the report form only when it
    ''' is above zero.
    ''' </summary>
    Private mdecRec_Cnt As Decimal = 0
    Private mdecRec_Cnt_M As Decimal = 0
    Private mdecRec_Cnt_T As Decimal = 0

    Private mTxtBox As NnsTextBox.NnsTextBox
    Private mintTag As Integer

    Private mstrCommand As String
    Private mstrSQL As String
    ''' <summary>
    ''' Reused by fncDATA_Get for each customer-count query; its command text and connection are set
    ''' again before every execution.
    ''' </summary>
    Private mcmdMate As New OracleClient.OracleCommand

    ''' <summary>
    ''' Row count of gdtbKyaku after a customer-count fetch, or 0 when the query fails.
    ''' </summary>
    Private mintRowCo As Integer
    Private mudtOutTable_1 As New DataTable

    '---------------------------------------------------------------------
    'ファンクション
    '---------------------------------------------------------------------
    Private Const C_F終了 As Integer = 1
    ''' <summary>
    ''' Function-key numbers index the CntFP arrays and the dialog's Fkey flags, and they are the
    ''' values gFrmプリント範囲_Out compares its argument against.
    ''' </summary>
    Private Const C_F中止 As Integer = 3
    Private Const C_F印刷 As Integer = 5
    Private Const C_F即印刷 As Integer = 6
    Private Const C_FＰＤＦ As Integer = 7
    Private Const C_FＣＳＶ As Integer = 8
    Private Const C_F実行 As Integer = 12
    ''' <summary>
    ''' Slots 13 and 17 carry the labels "F1 " and "F5 " with a trailing space, so they are entries
    ''' separate from F1 and F5 that show the same key names.
    ''' </summary>
    Private Const C_F担当 As Integer = 13
    Private Const C_F設定 As Integer = 17

    '---------------------------------------------------------------------
    'Txt項目
    '---------------------------------------------------------------------
    Private Const C_店舗 As Integer = 1
    ''' <summary>
    ''' Item numbers index gudt項目Data, whose element 0 holds the title record; each number also
    ''' decides which XmlData record subXml_to_項目Data converts into that element.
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
    Private Const C_担当者変更 As Integer = 91
    Private Const C_クラス As Integer = 12
    Private Const C_委託 As Integer = 13
    Private Const C_レポート As Integer = 14
    Private Const C_レジ As Integer = 15
    Private Const C_品番 As Integer = 16
    Private Const C_カラー As Integer = 17
    Private Const C_サイズ As Integer = 18
    Private Const C_季節 As Integer = 19
    Private Const C_年月日 As Integer = 20
    Private Const C_年月日２ As Integer = 21
    Private Const C_年月日３ As Integer = 22
    Private Const C_年月日４ As Integer = 23

    ''' <summary>
    ''' From-field numbers are 2n-1 and pair with the To-field numbers below, which are 2n.
    ''' </summary>
    Private Const C_店舗F As Integer = 1
    Private Const C_年月F As Integer = 3
    Private Const C_日付F As Integer = 5
    Private Const C_大分F As Integer = 7
    Private Const C_分類F As Integer = 9
    Private Const C_部門F As Integer = 11
    Private Const C_仕入先F As Integer = 13
    Private Const C_メーカーF As Integer = 15
    Private Const C_商品F As Integer = 17
    Private Const C_得意先F As Integer = 19
    Private Const C_担当者F As Integer = 21
    Private Const C_クラスF As Integer = 23
    Private Const C_委託F As Integer = 25
    Private Const C_レポートF As Integer = 27
    Private Const C_レジF As Integer = 29
    Private Const C_品番F As Integer = 31
    Private Const C_カラーF As Integer = 33
    Private Const C_サイズF As Integer = 35
    Private Const C_季節F As Integer = 37
    Private Const C_年月日F As Integer = 39
    Private Const C_年月日２F As Integer = 41
    Private Const C_年月日３F As Integer = 43
    Private Const C_年月日４F As Integer = 45

    Private Const C_店舗T As Integer = 2
    Private Const C_年月T As Integer = 4
    Private Const C_日付T As Integer = 6
    Private Const C_大分T As Integer = 8
    Private Const C_分類T As Integer = 10
    Private Const C_部門T As Integer = 12
    Private Const C_仕入先T As Integer = 14
    Private Const C_メーカーT As Integer = 16
    Private Const C_商品T As Integer = 18
    Private Const C_得意先T As Integer = 20
    Private Const C_担当者T As Integer = 22
    Private Const C_クラスT As Integer = 24
    Private Const C_委託T As Integer = 26
    Private Const C_レポートT As Integer = 28
    Private Const C_レジT As Integer = 30
    Private Const C_品番T As Integer = 32
    Private Const C_カラーT As Integer = 34
    Private Const C_サイズT As Integer = 36
    Private Const C_季節T As Integer = 38
    Private Const C_年月日T As Integer = 40
    Private Const C_年月日２T As Integer = 42
    Private Const C_年月日３T As Integer = 44
    Private Const C_年月日４T As Integer = 46

    '---------------------------------------------------------------------
    'チェックBOX
    '---------------------------------------------------------------------
    Private Const C_チェック1 As Integer = 1
    ''' <summary>
    ''' Indexes into gudtチェックボックス項目Data, filled from the Xmlチェック1 and Xmlチェック2 records.
    ''' </summary>
    Private Const C_チェック2 As Integer = 2

    '---------------------------------------------------------------------
    'ラジオBOX
    '---------------------------------------------------------------------
    Private Const C_ラジオ1 As Integer = 1
    ''' <summary>
    ''' Indexes into gudtラジオボックス項目Data; subCommand_処理 uses C_ラジオ2 to preselect an option from the
    ''' command line.
    ''' </summary>
    Private Const C_ラジオ2 As Integer = 2

    '---------------------------------------------------------------------
    '帳票ヘッダー
    '---------------------------------------------------------------------
    Private Const C_ヘッダー1 As Integer = 1
    ''' <summary>
    ''' Indexes into gudt帳票ヘッダー項目Data, one for each of the header records A to D.
    ''' </summary>
    Private Const C_ヘッダー2 As Integer = 2
    Private Const C_ヘッダー3 As Integer = 3
    Private Const C_ヘッダー4 As Integer = 4

    '集計単位
    Private Const C_基本 As Integer = 0
    ''' <summary>
    ''' Values for the aggregation form's gintBaraType; sub集計明細_共通項目作成 always passes C_基本.
    ''' </summary>
    Private Const C_バラ As Integer = 1

#Region "API関数"
#Region "初期処理"
    '--------------------------------------------------------------------------------------------------
    'クローズ時   : F_系
    '--------------------------------------------------------------------------------------------------
    Private Sub mFrmSK5015_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        '--------my終了処理--------
        '前回値、現在値の保存をする
        With gobjCommDB.Xml初期設定
            ' Stores the operator number back as five digits, so 42 is saved as "00042"; when F1
            ' ended the run, glngIni担当者 already holds the number chosen in the dialog.
            .Xml担当者 = Format(glngIni担当者, "00000")
            .Xml担当Level = Format(gintIni担当Level, "0")
            .XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        End With

        '---------------------
        gobjCommDB.psb共通終了()                                'O対応
        ' psb共通終了 runs while the connection is still open, and the connection is closed only when
        ' this form opened it.
        If mblnDBOpen Then
            gobjCommDB.mcnnMate.Close()
        End If

        'O対応
        gobjCommDB = Nothing                                    '終了処理その２＝Classの開放
        ' Every shared object is released after the common end, so nothing may use them once this
        ' handler has run.
        gobjTenpo = Nothing
        gobjDbnri = Nothing
        gobjBunri = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSiire = Nothing
        gobjMaker = Nothing
        gobjRegmf = Nothing
        gobjSystm = Nothing
        gobjClass = Nothing
        gobjSname = Nothing
        gobjTanakan = Nothing
        gobjEigyo = Nothing
        gobjYosan = Nothing
        gFrmMs_Get = Nothing
        gFrm集計明細 = Nothing
        gFrmプリント範囲 = Nothing
    End Sub

    '--------------------------------------------------------------------------------------------------
    'ロード時     : F_系
    '--------------------------------------------------------------------------------------------------
    Private Sub mFrmSK5015_Load(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles MyBase.Load

        ' The startup path is needed by pfc共通開始 and later prefixes the definition file path.
        gstrAPL_PATH = Application.StartupPath                 'アプリケーション実行パスの取得
        gobjCommDB.mstrPATH = gstrAPL_PATH

        'プロジェクト＆開発本番モードを設定する
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            ' End stops the program at once, so nothing after it in Load runs.
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        '-------------------Start 今回追加------------------------
        If mcnnMate.State = ConnectionState.Closed Then
            'DB接続
            If gobjCommDB.pfcDBOpen = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            Else
                ' A connection opened here is adopted as the form-level connection and marked as
                ' owned, so FormClosed closes it.
                mcnnMate = gobjCommDB.mcnnMate                           'KANRI
                mblnDBOpen = True
            End If
        Else
            ' An already-open connection is handed to gobjCommDB instead, and mblnDBOpen stays
            ' False so this form never closes it.
            gobjCommDB.mcnnMate = mcnnMate                          'KANRI
            mblnDBOpen = False
        End If

        '-------------------End   今回追加------------------------

        '各オブジェクトでの処理
        'O対応
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        ' Every lookup object and helper form receives the same connection, so all their queries
        ' run on the one connection chosen above.
        gobjDbnri.mcnnMate = gobjCommDB.mcnnMate
        gobjBunri.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjMaker.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjKmf.mcnnMate = gobjCommDB.mcnnMate
        gobjClass.mcnnMate = gobjCommDB.mcnnMate
        gobjSname.mcnnMate = gobjCommDB.mcnnMate
        gobjTanakan.mcnnMate = gobjCommDB.mcnnMate
        gobjEigyo.mcnnMate = gobjCommDB.mcnnMate
        gobjYosan.mcnnMate = gobjCommDB.mcnnMate
        gobjRegmf.mcnnMate = gobjCommDB.mcnnMate            '追加（2014/03/6）
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate            '追加（2014/03/6）
        'Ｆｍｉ処理
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate           'KANRI
        'Ｆｍｉ処理
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrm集計明細.gintKAISYA = CInt(gobjCommDB.Xml初期設定.Xml会社)
        'Ｆｍｉ処理
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate
        '************************************************************************************
        '各オブジェクトでの処理
        'O対応
        gobjTenpo.mobjcommDB = gobjCommDB
        ' The same common object is handed to each lookup object and to the range dialog.
        gobjDbnri.mobjcommDB = gobjCommDB
        gobjBunri.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSiire.mobjcommDB = gobjCommDB
        gobjMaker.mobjcommDB = gobjCommDB
        gobjRegmf.mobjcommDB = gobjCommDB
        gobjSystm.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjKmf.mobjcommDB = gobjCommDB
        gobjClass.mobjcommDB = gobjCommDB
        gobjSname.mobjcommDB = gobjCommDB
        gobjTanakan.mobjcommDB = gobjCommDB
        gobjEigyo.mobjcommDB = gobjCommDB
        gobjYosan.mobjcommDB = gobjCommDB
        'Ｆｍｉ処理(F連)
        gFrmプリント範囲.gobjCommDB = gobjCommDB

        ' The database date read here becomes gintSTART_Date, which ShownGo and Disp_New_Go format
        ' into the default date fields.
        gobjCommDB.pfcGetSysdate()                  'SYSDATEを取得する
        gintSTART_Date = gobjCommDB.mintSYSDATE     'SYSYSDATEをグローバル日付に設定
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time     'SYSYSDATEをグローバル時間に設定

        '全体の初期設定を取得する（現在はSYSTEMマスタから）
        gintIni会社 = CInt(gobjCommDB.Xml初期設定.Xml会社)
        ' Every setting is kept as text in Xml初期設定; CInt, CLng and CBool throw on text they cannot
        ' convert, so each numeric setting must hold a number.
        gintIni店舗 = CInt(gobjCommDB.Xml初期設定.Xml店舗)                    ' 店舗番号
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称                        ' システム名称
        gintIni端末 = CInt(gobjCommDB.Xml初期設定.Xml端末)                    ' 端末番号
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
        gintIni複数起動 = CInt(gobjCommDB.Xml初期設定.Xml複数起動)              ' 多重起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル

        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_READ_Last)

        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last)

        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH

        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG

        gintIni端末Level = CInt(gobjCommDB.Xml初期設定.Xml端末Level)
        gintIni担当Level = CInt(gobjCommDB.Xml初期設定.Xml担当Level)

        gintIniメンテMode = CInt(gobjCommDB.Xml初期設定.XmlメンテMode)
        gblnIni実行chk = CBool(gobjCommDB.Xml初期設定.Xml実行チェック)
        gintIniSuperPassWord = CInt(gobjCommDB.Xml初期設定.XmlSuperPassWord)
        gintIniPrintNo = CInt(gobjCommDB.Xml初期設定.XmlPrintNo)
        '　追加（2014/04/9）
        gintIni検索 = CInt(gobjCommDB.Xml初期設定.Xml検索)                  'プリントチェック項目の設定
        gintIni処理店舗 = CInt(gobjCommDB.Xml初期設定.Xml処理店舗)          '(7)
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター       '(10)
        gintIni週開始曜日 = CInt(gobjCommDB.Xml初期設定.Xml週開始曜日) '(15)

        'Program開始
        mstrCommand = Command()

        ' mstrCommand has to be read before this call, because subXml_to_項目Data ends by splitting
        ' it into gudtCommandData.
        subXml_画面定義_Read()                          'XMLファイル定義読込

        'システムマスタセット 
        gobjSystm.subシステム_Clear_All()
        ' Only element 0 is used: the company number is put in before the fetch, and the 期首 and 締日
        ' values are read from the same element afterwards.
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        gobjSystm.fncシステム_get()

        ' Both values are handed to gobj日付管理 before each date-range calculation in subプリント実行処理.
        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME

        ' The three schemas are built once here; DataTable.Clear removes rows but not columns, so
        ' running these methods again on the same tables would raise a duplicate-column error.
        subMainDataTable_Set()                          'gdtbMainセット
        subZ_MainDataTable_Set()                        'gdtbZ_Mainセット
        subKyakuDataTable_Set()                         'gdtbKyakuセット
        'ｼｽﾃﾑ処理
        subGetSnameNM()                                 '追加（2014/04/24）
    End Sub

    ''' <summary>
    ''' Runs once the form is visible: prepares the range dialog, hands control to it modally and
    ''' closes this form when the dialog returns.
    ''' </summary>
    Private Sub FrmSK5015_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Dim intCnt As Integer

        ' The handlers are attached before ShowDialog so that the dialog's events, including its
        ' shown, key and field events, reach the methods below.
        With gFrmプリント範囲
            'コントロールクラスにイベントを追加する
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out '決定ｷｰ処理用に格納
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go

            'xml定義ファイル
            .mstr画面定義_File = Me.mstr画面定義_File

            'コマンドデータセット
            ReDim .gudtCommandData(UBound(gudtCommandData) + 1)
            ' The ReDim is superseded at once: assigning an array copies its reference, so the
            ' dialog and this form then share one array and later edits through either name, like
            ' those in subCommand_処理, are seen by both.
            .gudtCommandData = gudtCommandData                  'コマンドライン情報(共通)の格納

            'チェックボックスデータセット
            ReDim .gudtチェックボックス項目Data(UBound(gudtチェックボックス項目Data) + 1)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data

            'ラジオボックスデータセット
            ReDim .gudtラジオボックス項目Data(UBound(gudtラジオボックス項目Data) + 1)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data

            'プリント範囲項目データセット
            ReDim .gudt項目Data(UBound(gudt項目Data) + 1)
            .gudt項目Data = gudt項目Data

            ' The title comes from the title record's Memo1; removing full-width and half-width
            ' spaces turns the default "店 日 別 売 上 表" into "店日別売上表" after the program id in the
            ' dialog caption.
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd
            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "")

            '初期処理

            'ヘッダー部の初期処理-共通処理
            .CntHP.mcntHP_Init()                                    '初期処理
            ' Header slots 0 to 8 take the title, name, version and three label/value pairs; slot
            ' 11 is filled only when the definition names a printer.
            .CntHP.mcntHP_NAME(0) = gHeaderTitle                             'ヘッダタイトル
            .CntHP.mcntHP_NAME(1) = gstrName
            .CntHP.mcntHP_NAME(2) = gstrVER
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            ' A blank Xmlプリンター leaves header slot 11 untouched.
            If Len(Me.mXml画面定義.Xmlプリンター.Trim) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If
            .CntHP.mcntHP_Disp()                                    'ヘッダー部の設定&画面への表示

            'ファンクション部の共通処理
            .CntFP.mcntFP_Init() '初期処理

            ' Slot 0 is switched on along with the named keys.
            .CntFP.mcntFPintF_FUNC(0) = True

            .CntFP.mcntFPintF_FUNC(C_F終了) = True
            .CntFP.mcntFPstrL_NAME(C_F終了) = "F1"
            .CntFP.mcntFPstrB_NAME(C_F終了) = "終了"
            .CntFP.mcntFPcolBColor(C_F終了) = Color.LightCoral
            .CntFP.mcntFPcolFColor(C_F終了) = Color.Black

            ' F3 starts disabled in the function part but is enabled again through Fkey further
            ' down, after the first draw.
            .CntFP.mcntFPintF_FUNC(C_F中止) = False
            .CntFP.mcntFPstrL_NAME(C_F中止) = "F3"
            .CntFP.mcntFPstrB_NAME(C_F中止) = "中止"
            .CntFP.mcntFPcolBColor(C_F中止) = Color.LightPink
            .CntFP.mcntFPcolFColor(C_F中止) = Color.Red

            .CntFP.mcntFPintF_FUNC(C_F実行) = True
            .CntFP.mcntFPstrL_NAME(C_F実行) = "F12"
            .CntFP.mcntFPstrB_NAME(C_F実行) = "実行"
            .CntFP.mcntFPcolBColor(C_F実行) = Color.WhiteSmoke
            .CntFP.mcntFPcolFColor(C_F実行) = Color.DarkGreen

            .CntFP.mcntFPintF_FUNC(C_F印刷) = True
            .CntFP.mcntFPstrL_NAME(C_F印刷) = "F5"
            .CntFP.mcntFPstrB_NAME(C_F印刷) = "表示"
            .CntFP.mcntFPcolBColor(C_F印刷) = gcolB表示
            .CntFP.mcntFPcolFColor(C_F印刷) = gcolF表示

            .CntFP.mcntFPintF_FUNC(C_F即印刷) = True
            .CntFP.mcntFPstrL_NAME(C_F即印刷) = "F6"
            .CntFP.mcntFPstrB_NAME(C_F即印刷) = "即印字"
            .CntFP.mcntFPcolBColor(C_F即印刷) = gcolB即印字
            .CntFP.mcntFPcolFColor(C_F即印刷) = gcolF即印字

            .CntFP.mcntFPintF_FUNC(C_FＰＤＦ) = True
            .CntFP.mcntFPstrL_NAME(C_FＰＤＦ) = "F7"
            .CntFP.mcntFPstrB_NAME(C_FＰＤＦ) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(C_FＰＤＦ) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(C_FＰＤＦ) = gcolFＰＤＦ

            .CntFP.mcntFPintF_FUNC(C_FＣＳＶ) = True
            .CntFP.mcntFPstrL_NAME(C_FＣＳＶ) = "F8"
            .CntFP.mcntFPstrB_NAME(C_FＣＳＶ) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(C_FＣＳＶ) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(C_FＣＳＶ) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(C_F担当) = False
            .CntFP.mcntFPstrL_NAME(C_F担当) = "F1 "
            .CntFP.mcntFPstrB_NAME(C_F担当) = "担当者"
            .CntFP.mcntFPcolBColor(C_F担当) = Color.LightGray
            .CntFP.mcntFPcolFColor(C_F担当) = Color.Black

            .CntFP.mcntFPintF_FUNC(C_F設定) = False
            .CntFP.mcntFPstrL_NAME(C_F設定) = "F5 "
            .CntFP.mcntFPstrB_NAME(C_F設定) = "設定"
            .CntFP.mcntFPcolBColor(C_F設定) = Color.LightGray
            .CntFP.mcntFPcolFColor(C_F設定) = Color.Black


            ' This copies the enable flags for slots 1 to 24, which cover every function-key
            ' constant, the highest being C_F設定 (17).
            For intCnt = 1 To 24
                .Fkey(intCnt) = .CntFP.mcntFPintF_FUNC(intCnt)
            Next

            ' Draws the function part from the flags just set.
            .CntFP.cntsubFP_Disp(1)
            .mblnChk_Cancel = False

            ' 初期表示
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            ' The operator number is redrawn zero-padded, so 42 shows as "00042" instead of the
            ' "42" of the first header draw.
            .CntHP.mcntHP_Disp()           ' ヘッダー部の設定&画面への表示

            ' These overrides are applied after the draw through subFkey_Function: the output keys
            ' F5 to F8 start off, while end, cancel, run, operator and settings are on.
            .Fkey(C_F終了) = True       'Ｆ1：終了
            .Fkey(C_F中止) = True       'Ｆ3：中止
            .Fkey(C_F印刷) = False      'Ｆ5：実行
            .Fkey(C_F即印刷) = False    'Ｆ6：即印字
            .Fkey(C_FＰＤＦ) = False    'Ｆ7：ＰＤＦ
            .Fkey(C_FＣＳＶ) = False    'Ｆ8：ＣＳＶ
            .Fkey(C_F実行) = True       'Ｆ12：実行
            .Fkey(C_F担当) = True       'Ｆ1：担当者
            .Fkey(C_F設定) = True       'Ｆ5：設定

            .subFkey_Function()
        End With

        'コマンドライン処理
        subCommand_処理()

        'ShowDialog
        gFrmプリント範囲.ShowDialog()

        ' ShowDialog returns only when the range dialog closes, so closing here ends this form and
        ' triggers the cleanup in FormClosed.
        Me.Close()
    End Sub

    '20140708 コマンドライン処理追加 Start----------------------------------------------------------------
    Private Sub subCommand_処理()                                           'コマンドライン処理
        ' Runs only when radio group 2 has Flag 1 in its definition; the first command-line field
        ' then preselects one of its six options.
        With gFrmプリント範囲
            '********************************
            '（データ区分用 7/1)
            '********************************
            If .gudtラジオボックス項目Data(C_ラジオ2).mintFlag = 1 Then
                ' In VB a String compared with Nothing is also equal when empty, so a missing or
                ' empty first field picks option 6.
                If gudtCommandData(1).mstrConnand = Nothing Then                          '入力なし
                    .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True
                Else
                    If IsNumeric(gudtCommandData(1).mstrConnand) Then                      '数字チェック(True=数字)
                        ' Zero, any number outside 1 to 6, and non-numeric text all fall back to
                        ' option 6.
                        If CInt(gudtCommandData(1).mstrConnand) = 0 Then                   '入力なし（０）
                            .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True
                        Else
                            ' CInt rounds a fractional value first, so text such as "3.2" selects
                            ' option 3.
                            Select Case CInt(gudtCommandData(1).mstrConnand)
                                Case 1
                                    .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm1_Chk = True
                                Case 2
                                    .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm2_Chk = True
                                Case 3
                                    .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm3_Chk = True
                                Case 4
                                    .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm4_Chk = True
                                Case 5
                                    .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm5_Chk = True
                                Case 6
                                    .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True
                                Case Else
                                    .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True
                            End Select
                        End If
                    Else
                        .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True
                    End If

                End If
            End If

        End With
    End Sub

#End Region

    '=====================================================================
    'Xml Module
    '=====================================================================
    Private Sub subXml_画面定義_Read()              'XMLファイル読込処理
        ' Built from gstrAPL_PATH, so Load must set the startup path before this runs.
        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File

        If File.Exists(mstrXml画面定義_File) = True Then
            ' Reads the existing file with the Shift_JIS encoding set at form level.
            Dim objReadStream As New StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                ' Deserialization replaces the whole structure, and conversion into the item
                ' tables follows only when it succeeds.
                mXml画面定義 = CType(serializer.Deserialize(objReadStream), XmlData)
                objReadStream.Close()

                subXml_to_項目Data()

            Catch objException As System.Exception
                'File読込失敗時の処理を書く
                Dim objCommon As clsCommDB.mclsCommDB = gobjCommDB
                ' On a read or conversion failure, message 90 is shown when it can be fetched, the
                ' stream is closed and the form is asked to close; tables converted before the
                ' failure keep their values.
                If objCommon.FncGET_MSG(90, 90) = True Then
                    MsgBox(objCommon.mstrMsg_1)
                End If
                objCommon = Nothing
                objReadStream.Close()

                '　強制的に終了します
                Me.Close()
            End Try
        Else
            'File読込失敗時の処理を書く
            Call subXML_NoFile()

            ' Without a file the defaults are written out first, so the next start reads them from
            ' disk, and the same conversion then runs on the in-memory defaults.
            subXml_to_項目Data()
        End If
    End Sub

    ''' <summary>
    ''' Fills every record with built-in defaults and then writes them as a new definition file at
    ''' the same path.
    ''' </summary>
    Private Sub subXML_NoFile()                     'XMLファイル読込処理
        With mXml画面定義
            ' Xml名称 is a header row naming the fields of every item record in order: Dummy, Name,
            ' Flag, Key, PosX, PosY, Inde, Tabs, Home, Order, Note, NoteContents, ToTxtFlag,
            ' InitFrom, InitTo, NnsMaxByte, CopyFlag, Memo1 and Meno2; sub各項目定義変換処理 reads fields
            ' by these positions.
            .Xml名称 = "Dummy,Name              ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
            .Xmlタイトル = "Dummy,              ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,店 日 別 売 上 表                                          ,                  ,"
            '店舗
            .Xml店舗 = "Dummy,店舗コード*:      ,0001,003,0220,0124,0001,0001,0003,00001,0000,店舗                  ,000000000,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
            '年月日
            .Xml年月 = "Dummy,基準年月*:        ,0001,000,0220,0176,0002,0001,0900,00000,0002,年月                  ,000000000,0000000000000,0000000999999,0000000007,00000000,年月を設定してください。                                   ,                  ,"
            ' Zero-padded numbers convert normally: in this record Flag "0000" becomes 0, so the
            ' conversion drops its ToTxtFlag "000000001" to 0, while InitTo "0000099999999"
            ' becomes 99999999 and NnsMaxByte becomes 7.
            .Xml日付 = "Dummy,売上対象期間*:    ,0000,001,0220,0332,0000,0001,0900,00000,0002,日付                  ,000000001,0000000000000,0000099999999,0000000007,00000000,売上対象期間を設定してください。                                   ,                  ,"
            '大分類
            .Xml大分類 = "Dummy,大分類*:        ,0000,004,0220,0234,0000,0001,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
            .Xml分類 = "Dummy,分類*:            ,0000,005,0220,0286,0000,0001,0006,00000,0000,分類                  ,000000000,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
            '部門
            .Xml部門 = "Dummy,部門*:            ,0000,006,0220,0336,0000,0001,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
            '仕入先
            .Xml仕入先 = "Dummy,仕入先*:        ,0000,007,0220,0386,0000,0001,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
            'メーカー
            .Xmlメーカー = "Dummy,ブランド*:    ,0000,008,0220,0386,0000,0001,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"
            '商品
            .Xml商品 = "Dummy,商品*:            ,0000,010,0220,0498,0000,0001,0101,00001,0000,商品　　              ,000000001,0000000000000,0999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
            '得意先
            .Xml得意先 = "Dummy,得意先*:        ,0000,012,0220,0554,0000,0001,0022,00001,0000,得意先　              ,000000001,0000000000000,0999999999999,0000000013,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
            '担当者
            .Xml担当者 = "Dummy,担当者*:      　,0000,011,0220,0234,0000,0001,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
            'クラス
            .Xmlクラス = "Dummy,クラス*:      　,0000,009,0220,0498,0000,0001,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
            '委託
            .Xml委託 = "Dummy,委託:        　   ,0000,019,0220,0554,0000,0001,0999,00001,0000,委託　　　            ,000000001,0000000000000,0000000000009,0000000001,00000001,委託を設定してください。　０－９  　　               　　　,                  ,"
            'レポート
            .Xmlレポート = "Dummy,順位:         ,0000,015,0220,0286,0000,0001,0999,00001,0000,レポート　            ,000000000,0000000000000,0000000000999,0000000003,00000001,順位を設定してください。　                      　　       ,                  ,"

            'レジ番号(追加　2006/02/02)
            .Xmlレジ = "Dummy,レジ番号:         ,0000,020,0220,0430,0000,0001,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"
            '品番
            .Xml品番 = "Dummy,品番*: 　   　　　,0000,021,0220,0436,0000,0001,0030,00001,0000,品番番号　            ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"
            '*******************************************************
            'カラー
            .Xmlカラー = "Dummy,カラー*:      　,0000,021,0220,0286,0000,0001,0999,00001,0000,カラー　　            ,000000000,0000000000000,0000000000999,0000000003,00000001,カラーを設定してください。　　　　　　　　　　　　     ,                  ,"
            'サイズ
            .Xmlサイズ = "Dummy,サイズ*:    　　,0000,021,0220,0486,0000,0001,1306,00001,0000,サイズ                ,000000001,0000000000000,0000000000099,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　     ,                  ,"
            'シーズン
            .Xml季節 = "Dummy,シーズン*: 　　   ,0000,021,0220,0176,0000,0001,1303,00001,0000,シーズン              ,000000001,0000000000000,0000000000009,0000000001,00000001,シーズン番号を設定してください。　　　　　　　　　　　　   ,                  ,"
            '年月日
            .Xml年月日 = "Dummy,仕入対象期間*:  ,0000,001,0220,0228,0000,0001,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,仕入対象期間を設定してください。                                 ,                  ,"
            .Xml年月日２ = "Dummy,在庫基準日*:  ,0000,001,0220,0280,0000,0001,0900,00000,0002,年月日                ,000000000,0000000000000,0000099999999,0000000008,00000000,在庫基準日を設定してください。                                 ,                  ,"
            .Xml年月日３ = "Dummy,売上対象期間*:,0000,001,0220,0332,0000,0001,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,売上対象期間を設定してください。                                 ,                  ,"
            .Xml年月日４ = "Dummy,年月日４*:    ,0000,001,0220,0536,0000,0001,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"

            'チェックボックス定義
            .Xmlチェック1 = "Dummy,0,プリント店舗,270,420,590,062,1,152,024,個別店舗,1,304,024,事業部合計,1,456,024,店舗合計,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"
            .Xmlチェック2 = "Dummy,0,プリント店舗,222,400,590,062,1,152,024,個別店舗,1,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"

            'ラジオボックス定義
            .Xmlラジオ1 = "　Dummy,0,ﾍﾞｽﾄ・ﾜｰｽﾄ  ,270,490,590,062,1,152,024,ﾍﾞｽﾄ    ,1,388,024,ﾜｰｽﾄ    ,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"
            ' These six options are the ones subCommand_処理 presets; with this default Flag of 0
            ' the command line has no effect on them until the definition file sets the flag to 1.
            .Xmlラジオ2 = "　Dummy,0,期間指定    ,030,114,220,300,1,060,040,日 次   ,1,060,080,週      ,1,060,120,月　次  ,1,060,160,４半期  ,1,060,200,年　次  ,1,060,240,期間指定,"

            '****************************************************
            '帳票ヘッダー
            '****************************************************
            .Xml帳票ヘッダーA = "Dummy,日付,曜日,日割,月間,昨年,客数,点数,客単価,ｾｯﾄ率,顧数,あ数,予算,実績,達成率,差異,累計予算,累計実績,達成率,差異,実績,累計,昨対,目標,実績,実績,,,,,,,"
            .Xml帳票ヘッダーB = "Dummy,    ,        ,         ,        ,        ,      ,      ,        ,        ,      ,      ,        ,        ,      ,      ,,,,,,,,,,,,,,,,,"
            .Xml帳票ヘッダーC = "Dummy,部門,部門名称,売上点数,売上金額,構成比,前年比,売上点数,売上金額,構成比,前年比,売上点数,売上金額,構成比,前年比,,,,,,,,,,,,,,,,,,"
            .Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
            ' An empty printer name leaves the header's printer slot unchanged and sets
            ' gstrPrinterNm to empty.
            .Xmlプリンター = ""
        End With

        ' Overwrites any file at the path, since append is False, with the defaults just set.
        Dim objWriteStream As New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        serializer.Serialize(objWriteStream, mXml画面定義)
        objWriteStream.Close()
    End Sub

    ''' <summary>
    ''' Splits each record on commas and passes the fields to the converter for its table; the item
    ''' index passed is the same C_ constant the range dialog and the aggregation setup use.
    ''' </summary>
    Private Sub subXml_to_項目Data()                'Xml to 項目Data
        Dim strData() As String

        gudt項目Data(0).mintHome = 14              'ここは直書きする

        'Ｆｍｉ処理
        'タイトル
        strData = Split(mXml画面定義.Xmlタイトル, ",")
        ' Element 0 receives the title record, whose Memo1 becomes the header title in Shown.
        sub各項目定義変換処理(strData, 0)
        '店舗
        strData = Split(mXml画面定義.Xml店舗, ",")
        sub各項目定義変換処理(strData, C_店舗)
        '基準年月
        strData = Split(mXml画面定義.Xml年月, ",")
        sub各項目定義変換処理(strData, C_年月)
        '売上対象期間
        strData = Split(mXml画面定義.Xml日付, ",")
        sub各項目定義変換処理(strData, C_日付)
        '大分類
        strData = Split(mXml画面定義.Xml大分類, ",")
        sub各項目定義変換処理(strData, C_大分)
        '分類
        strData = Split(mXml画面定義.Xml分類, ",")
        sub各項目定義変換処理(strData, C_分類)
        '部門
        strData = Split(mXml画面定義.Xml部門, ",")
        sub各項目定義変換処理(strData, C_部門)
        '仕入先
        strData = Split(mXml画面定義.Xml仕入先, ",")
        sub各項目定義変換処理(strData, C_仕入先)
        'メーカー
        strData = Split(mXml画面定義.Xmlメーカー, ",")
        sub各項目定義変換処理(strData, C_メーカー)
        '商品
        strData = Split(mXml画面定義.Xml商品, ",")
        sub各項目定義変換処理(strData, C_商品)
        '得意先
        strData = Split(mXml画面定義.Xml得意先, ",")
        sub各項目定義変換処理(strData, C_得意先)
        '担当者
        strData = Split(mXml画面定義.Xml担当者, ",")
        sub各項目定義変換処理(strData, C_担当者)
        'クラス
        strData = Split(mXml画面定義.Xmlクラス, ",")
        sub各項目定義変換処理(strData, C_クラス)

        '委託(Add 2007/04/20)
        strData = Split(mXml画面定義.Xml委託, ",")
        sub各項目定義変換処理(strData, C_委託)

        'レポート(Add 2007/04/20)
        strData = Split(mXml画面定義.Xmlレポート, ",")
        sub各項目定義変換処理(strData, C_レポート)

        'レジ番号(Add 2016/02/02)
        strData = Split(mXml画面定義.Xmlレジ, ",")
        sub各項目定義変換処理(strData, C_レジ)

        '品番番号
        strData = Split(mXml画面定義.Xml品番, ",")
        sub各項目定義変換処理(strData, C_品番)
        'カラー
        strData = Split(mXml画面定義.Xmlカラー, ",")
        sub各項目定義変換処理(strData, C_カラー)
        'サイズ
        strData = Split(mXml画面定義.Xmlサイズ, ",")
        sub各項目定義変換処理(strData, C_サイズ)
        '季節
        strData = Split(mXml画面定義.Xml季節, ",")
        sub各項目定義変換処理(strData, C_季節)
        '年月日
        strData = Split(mXml画面定義.Xml年月日, ",")
        sub各項目定義変換処理(strData, C_年月日)
        '年月日２
        strData = Split(mXml画面定義.Xml年月日２, ",")
        sub各項目定義変換処理(strData, C_年月日２)
        '年月日３
        strData = Split(mXml画面定義.Xml年月日３, ",")
        sub各項目定義変換処理(strData, C_年月日３)
        '年月日４(未使用)
        strData = Split(mXml画面定義.Xml年月日４, ",")
        sub各項目定義変換処理(strData, C_年月日４)

        'チェックボックス1
        strData = Split(mXml画面定義.Xmlチェック1, ",")
        subチェックボックス定義変換処理(strData, C_チェック1)
        'チェックボックス2
        strData = Split(mXml画面定義.Xmlチェック2, ",")
        subチェックボックス定義変換処理(strData, C_チェック2)

        'ラジオボックス1
        strData = Split(mXml画面定義.Xmlラジオ1, ",")
        subラジオボックス定義変換処理(strData, C_ラジオ1)
        'ラジオボックス2
        strData = Split(mXml画面定義.Xmlラジオ2, ",")
        subラジオボックス定義変換処理(strData, C_ラジオ2)

        '帳票ヘッダー
        strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー1)

        '帳票ヘッダー
        strData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー2)

        '帳票ヘッダー
        strData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー3)

        '帳票ヘッダー
        strData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー4)

        ' The printer name is also published globally as gstrPrinterNm.
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        ' Split returns one empty field for an empty command line, which lands in
        ' gudtCommandData(1); fields past the fifth are ignored.
        strData = Split(mstrCommand, ",")
        subＣｏｍｍａｎｄ項目定義変換処理(strData)
    End Sub

    ''' <summary>
    ''' Copies up to five command-line fields, each moved up one place so field 0 lands in element
    ''' 1; elements without a matching field keep their earlier values.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        Dim intCnt As Integer

        For intCnt = 0 To strData.GetUpperBound(0)
            Select Case intCnt
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)
                Case Else

            End Select
        Next
    End Sub

    ''' <summary>
    ''' Copies fields 1 to 30 into the thirty caption slots; a record with fewer fields raises an
    ''' index error.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudt帳票ヘッダー項目Data(intI)
            .mstrHeaderNm1 = strData(1)
            .mstrHeaderNm2 = strData(2)
            .mstrHeaderNm3 = strData(3)
            .mstrHeaderNm4 = strData(4)
            .mstrHeaderNm5 = strData(5)
            .mstrHeaderNm6 = strData(6)
            .mstrHeaderNm7 = strData(7)
            .mstrHeaderNm8 = strData(8)
            .mstrHeaderNm9 = strData(9)
            .mstrHeaderNm10 = strData(10)
            .mstrHeaderNm11 = strData(11)
            .mstrHeaderNm12 = strData(12)
            .mstrHeaderNm13 = strData(13)
            .mstrHeaderNm14 = strData(14)
            .mstrHeaderNm15 = strData(15)
            .mstrHeaderNm16 = strData(16)
            .mstrHeaderNm17 = strData(17)
            .mstrHeaderNm18 = strData(18)
            .mstrHeaderNm19 = strData(19)
            .mstrHeaderNm20 = strData(20)
            .mstrHeaderNm21 = strData(21)
            .mstrHeaderNm22 = strData(22)
            .mstrHeaderNm23 = strData(23)
            .mstrHeaderNm24 = strData(24)
            .mstrHeaderNm25 = strData(25)
            .mstrHeaderNm26 = strData(26)
            .mstrHeaderNm27 = strData(27)
            .mstrHeaderNm28 = strData(28)
            .mstrHeaderNm29 = strData(29)
            .mstrHeaderNm30 = strData(30)
        End With
    End Sub

    ''' <summary>
    ''' Numeric positions go through CInt and CBool, so "1" and "0" give True and False; non-numeric
    ''' text in any of these positions throws.
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudtチェックボックス項目Data(intI)
            .mintFlag = CInt(strData(1))                'Flag
            .mstrGbxNm = strData(2)                     'チェックボックス名称
            .mintLocationX = CInt(strData(3))           '配置位置（Ｘ座標）
            .mintLocationY = CInt(strData(4))           '配置位置（Ｙ座標）
            .mintSizeWidth = CInt(strData(5))           'チェックボックスサイズ（幅）
            .mintSizeHeight = CInt(strData(6))          'チェックボックスサイズ（高さ）
            .mblnchkNm1Flag = CBool(strData(7))         '　Ａチェックボックス名称・表示フラグ
            .mintchkNm1_X = CInt(strData(8))            '　　Ａチェックボックス名称・表示位置（Ｘ座標）
            .mintchkNm1_Y = CInt(strData(9))            '　　Ａチェックボックス名称・表示位置（Ｙ座標）
            .mstrchkNm1 = strData(10)	                '　　Ａチェックボックス名称
            .mblnchkNm2Flag = CBool(strData(11))        '　Ｂチェックボックス名称・表示フラグ
            .mintchkNm2_X = CInt(strData(12))           '　　Ｂチェックボックス名称・表示位置（Ｘ座標）
            .mintchkNm2_Y = CInt(strData(13))           '　　Ｂチェックボックス名称・表示位置（Ｙ座標）
            .mstrchkNm2 = strData(14)	                '　　Ｂチェックボックス名称
            .mblnchkNm3Flag = CBool(strData(15))        '　Ｃチェックボックス名称・表示フラグ
            .mintchkNm3_X = CInt(strData(16))           '　　Ｃチェックボックス名称・表示位置（Ｘ座標）
            .mintchkNm3_Y = CInt(strData(17))           '　　Ｃチェックボックス名称・表示位置（Ｙ座標）
            .mstrchkNm3 = strData(18)	                '　　Ｃチェックボックス名称
            .mblnchkNm4Flag = CBool(strData(19))        '　Ｄチェックボックス名称・表示フラグ
            .mintchkNm4_X = CInt(strData(20))           '　　Ｄチェックボックス名称・表示位置（Ｘ座標）
            .mintchkNm4_Y = CInt(strData(21))           '　　Ｄチェックボックス名称・表示位置（Ｙ座標）
            .mstrchkNm4 = strData(22)	                '　　Ｄチェックボックス名称
            .mblnchkNm5Flag = CBool(strData(23))        '　Ｅチェックボックス名称・表示フラグ
            ' The record must have at least 31 comma fields.
            .mintchkNm5_X = CInt(strData(24))    '　　Ｅチェックボックス名称・表示位置（Ｘ座標）
            .mintchkNm5_Y = CInt(strData(25))      '　　Ｅチェックボックス名称・表示位置（Ｙ座標）
            .mstrchkNm5 = strData(26)              '　　Ｅチェックボックス名称
            .mblnchkNm6Flag = CBool(strData(27))     	'　Ｆチェックボックス名称・表示フラグ
            .mintchkNm6_X = CInt(strData(28))  '　　Ｆチェックボックス名称・表示位置（Ｘ座標）
            .mintchkNm6_Y = CInt(strData(29))      '　　Ｆチェックボックス名称・表示位置（Ｙ座標）
            .mstrchkNm6 = strData(30)              '　　Ｆチェックボックス名称
        End With
    End Sub

    ''' <summary>
    ''' Same field layout and conversions as the check box records, but into the radio box table.
    ''' </summary>
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudtラジオボックス項目Data(intI)
            .mintFlag = CInt(strData(1))                'Flag
            .mstrGbxNm = strData(2)                     'ラジオボックス名称
            .mintLocationX = CInt(strData(3))           '配置位置（Ｘ座標）
            .mintLocationY = CInt(strData(4))           '配置位置（Ｙ座標）
            .mintSizeWidth = CInt(strData(5))           'ラジオボックスサイズ（幅）
            .mintSizeHeight = CInt(strData(6))          'ラジオボックスサイズ（高さ）
            .mblnchkNm1Flag = CBool(strData(7))         '　Ａラジオボックス名称・表示フラグ
            .mintchkNm1_X = CInt(strData(8))            '　　Ａラジオボックス名称・表示位置（Ｘ座標）
            .mintchkNm1_Y = CInt(strData(9))            '　　Ａラジオボックス名称・表示位置（Ｙ座標）
            .mstrchkNm1 = strData(10)	                '　　Ａラジオボックス名称
            .mblnchkNm2Flag = CBool(strData(11))        '　Ｂラジオボックス名称・表示フラグ
            .mintchkNm2_X = CInt(strData(12))           '　　Ｂラジオボックス名称・表示位置（Ｘ座標）
            .mintchkNm2_Y = CInt(strData(13))           '　　Ｂラジオボックス名称・表示位置（Ｙ座標）
            .mstrchkNm2 = strData(14)                   '　　Ｂラジオボックス名称
            .mblnchkNm3Flag = CBool(strData(15))        '　Ｃラジオボックス名称・表示フラグ
            .mintchkNm3_X = CInt(strData(16))           '　　Ｃラジオボックス名称・表示位置（Ｘ座標）
            .mintchkNm3_Y = CInt(strData(17))           '　　Ｃラジオボックス名称・表示位置（Ｙ座標）
            .mstrchkNm3 = strData(18)                   '　　Ｃラジオボックス名称
            .mblnchkNm4Flag = CBool(strData(19))        '　Ｄラジオボックス名称・表示フラグ
            .mintchkNm4_X = CInt(strData(20))           '　　Ｄラジオボックス名称・表示位置（Ｘ座標）
            .mintchkNm4_Y = CInt(strData(21))           '　　Ｄラジオボックス名称・表示位置（Ｙ座標）
            .mstrchkNm4 = strData(22)                   '　　Ｄラジオボックス名称
            .mblnchkNm5Flag = CBool(strData(23))        '　Ｅラジオボックス名称・表示フラグ
            .mintchkNm5_X = CInt(strData(24))    '　　Ｅラジオボックス名称・表示位置（Ｘ座標）
            .mintchkNm5_Y = CInt(strData(25))      '　　Ｅラジオボックス名称・表示位置（Ｙ座標）
            .mstrchkNm5 = strData(26)              '　　Ｅラジオボックス名称
            .mblnchkNm6Flag = CBool(strData(27))     '　Ｆラジオボックス名称・表示フラグ
            .mintchkNm6_X = CInt(strData(28))  '　　Ｆラジオボックス名称・表示位置（Ｘ座標）
            .mintchkNm6_Y = CInt(strData(29))      '　　Ｆラジオボックス名称・表示位置（Ｙ座標）
            .mstrchkNm6 = strData(30)              '　　Ｆラジオボックス名称
        End With
    End Sub

    ''' <summary>
    ''' Maps fields 1 to 18 of an item record into element intI; field 0 is skipped.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudt項目Data(intI)
            .mstrName = strData(1)
            .mintFlag = CInt(strData(2))
            .mintKey = CInt(strData(3))
            .mintPosX = CInt(strData(4))
            .mintPosY = CInt(strData(5))
            .mintIndex = CInt(strData(6))
            .mintTabStop = CInt(strData(7))
            .mintHome = CInt(strData(8))
            .mintOrder = CInt(strData(9))
            .mintNoteFlag = CInt(strData(10))
            .mstrNoteContents = strData(11)
            ' ToTxtFlag is kept only for Flag 1; for Flag 0 and for the list-selection flags 10
            ' and 11 it is forced to 0.
            If gudt項目Data(intI).mintFlag = 1 Then
                .mintToTxtFlag = CInt(strData(12))
            Else
                .mintToTxtFlag = 0
            End If
            ' 品番 keeps its range as trimmed text because its default InitFrom is blank and its
            ' InitTo is "zzzzzzzzzzzzzzz", neither of which CLng can convert.
            If intI = C_品番 Then
                .mstrInitFrom = strData(13).Trim
                .mstrInitTo = strData(14).Trim
            Else
                ' Every other item needs numeric InitFrom and InitTo; the default 店舗 record, for
                ' example, gives 0 and 99999.
                .mlngInitFrom = CLng(strData(13))
                .mlngInitTo = CLng(strData(14))
            End If
            .mintNnsMaxByte = CInt(strData(15))
            .mintCopyFlag = CInt(strData(16))
            .mstrMemo1 = strData(17)
            .mstrMemo2 = strData(18)
        End With
    End Sub
#End Region   

    ''' <summary>
    ''' Builds the SNAME lookup table with a two-column key and loads it for the current company.
    ''' </summary>
    Private Sub subGetSnameNM()                                     '追加（2014/04/24）
        Dim udtClass() As DataColumn = Nothing

        Dim strNm As String = ""

        ReDim udtClass(1)
        ' MAIN and SUB together form the primary key, so each MAIN and SUB pair can occur once; NM
        ' holds the name.
        udtClass(0) = gdtbSname.Columns.Add("MAIN", GetType(Integer))
        udtClass(1) = gdtbSname.Columns.Add("SUB", GetType(Long))
        gdtbSname.PrimaryKey = udtClass
        gdtbSname.Columns.Add("NM", GetType(String))
        With gobjSname
            .mintKaisya = gintIni会社          'SNAME用追加
            ' The company number is set before the fetch that fills gdtbSname.
            .fncSQL_DataTable_Index_Get(gdtbSname)
        End With
    End Sub

#Region "各項目 プロシージャ"
    ''' <summary>
    ''' The field index is only copied into a local, so entering a field changes no state here.
    ''' </summary>
    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)
        Dim intindex As Integer

        intindex = e
    End Sub

    '初期表示
    Public Sub gFrmプリント範囲_ShownGo()

        ' Sets the bounds and defaults of the second and third date fields each time the dialog is
        ' shown; the default is the database date from Load in "####/##/##" form, which puts
        ' slashes after the fourth and sixth digits of an eight-digit date.
        With gFrmプリント範囲
            '初期値
            .txt年月日２From.NnsMaxValue = 22222222
            .txt年月日２From.NnsMinValue = 1
            .txt年月日２To.NnsMaxValue = 22222222
            .txt年月日２To.NnsMinValue = 1

            .txt年月日３From.NnsMaxValue = 22222222
            .txt年月日３From.NnsMinValue = 1
            .txt年月日３To.NnsMaxValue = 22222222
            .txt年月日３To.NnsMinValue = 1

            .txt年月日２From.Text = Format(gintSTART_Date, "####/##/##")
            .txt年月日３From.Text = Format(gintSTART_Date, "####/##/##")
            .txt年月日３To.Text = Format(gintSTART_Date, "####/##/##")
        End With

        ' With the all-store setting (99999), focus goes to the first date field only when the
        ' store item uses list selection (Flag 10 or 11); otherwise the store From field is
        ' enabled and focused.
        If gintIni処理店舗 = 99999 Then
            If gudt項目Data(C_店舗).mintFlag = 10 Or _
                   gudt項目Data(C_店舗).mintFlag = 11 Then
                gFrmプリント範囲.txt年月日From.Focus()                      'フォーカスセット
                gFrmプリント範囲.txt年月日From.SelectAll()                  'フォーカスセット時に文字列選択
            End If
        Else
            gFrmプリント範囲.txt店舗From.Enabled = True
            gFrmプリント範囲.txt店舗From.Focus()                      'フォーカスセット
            gFrmプリント範囲.txt店舗From.SelectAll()                  'フォーカスセット時に文字列選択
        End If

    End Sub

    ''' <summary>
    ''' Like TxtIn, the index is only copied into a local.
    ''' </summary>
    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)
        Dim intindex As Integer

        With gFrmプリント範囲
            intindex = e
        End With
    End Sub

    ''' <summary>
    ''' Called when a field loses focus; whatever the cancel flag was, it ends as False, so a cancel
    ''' set by the dialog affects a single lost-focus event.
    ''' </summary>
    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)
        Dim intindex As Integer

        ' FormClosed sets gFrmプリント範囲 to Nothing, so a lost-focus event arriving afterwards does
        ' nothing.
        If gFrmプリント範囲 Is Nothing Then
        Else
            With gFrmプリント範囲
                If .mblnChk_Cancel = False Then
                    intindex = e
                End If
                .mblnChk_Cancel = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' Stores the chosen option of radio group 1 in gintRbnFlag1; none of the cases below runs any
    ''' code.
    ''' </summary>
    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)
        gintRbnFlag1 = e                  '帳票の選択表示
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    ''' <summary>
    ''' Stores the chosen option of radio group 2 in gintRbnFlag2; the cases run no code.
    ''' </summary>
    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)
        gintRbnFlag2 = e                  '帳票の選択表示
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    ''' <summary>
    ''' Unlike the first two groups, this option number is not stored anywhere.
    ''' </summary>
    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    ''' <summary>
    ''' Check box changes arrive here and in Chk2Chg but change no state.
    ''' </summary>
    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    '再表示
    Public Sub gFrmプリント範囲_Disp_New_Go()
        ' Re-display applies the same date bounds and defaults as ShownGo, but under the all-store
        ' setting only for list selection; in every other case focus goes to the first date field
        ' rather than to the store field.
        If gintIni処理店舗 = 99999 Then
            If gudt項目Data(C_店舗).mintFlag = 10 Or _
                   gudt項目Data(C_店舗).mintFlag = 11 Then
                gFrmプリント範囲.txt年月日From.Focus()                      'フォーカスセット
                gFrmプリント範囲.txt年月日From.SelectAll()                  'フォーカスセット時に文字列選択

                gFrmプリント範囲.txt年月日２From.NnsMaxValue = 22222222
                gFrmプリント範囲.txt年月日２From.NnsMinValue = 1
                gFrmプリント範囲.txt年月日２To.NnsMaxValue = 22222222
                gFrmプリント範囲.txt年月日２To.NnsMinValue = 1

                gFrmプリント範囲.txt年月日３From.NnsMaxValue = 22222222
                gFrmプリント範囲.txt年月日３From.NnsMinValue = 1
                gFrmプリント範囲.txt年月日３To.NnsMaxValue = 22222222
                gFrmプリント範囲.txt年月日３To.NnsMinValue = 1

                gFrmプリント範囲.txt年月日２From.Text = Format(gintSTART_Date, "####/##/##")
                gFrmプリント範囲.txt年月日３From.Text = Format(gintSTART_Date, "####/##/##")
                gFrmプリント範囲.txt年月日３To.Text = Format(gintSTART_Date, "####/##/##")
            End If
        Else
            gFrmプリント範囲.txt年月日From.Focus()                      'フォーカスセット
            gFrmプリント範囲.txt年月日From.SelectAll()                  'フォーカスセット時に文字列選択

            gFrmプリント範囲.txt年月日２From.NnsMaxValue = 22222222
            gFrmプリント範囲.txt年月日２From.NnsMinValue = 1
            gFrmプリント範囲.txt年月日２To.NnsMaxValue = 22222222
            gFrmプリント範囲.txt年月日２To.NnsMinValue = 1

            gFrmプリント範囲.txt年月日３From.NnsMaxValue = 22222222
            gFrmプリント範囲.txt年月日３From.NnsMinValue = 1
            gFrmプリント範囲.txt年月日３To.NnsMaxValue = 22222222
            gFrmプリント範囲.txt年月日３To.NnsMinValue = 1

            gFrmプリント範囲.txt年月日２From.Text = Format(gintSTART_Date, "####/##/##")
            gFrmプリント範囲.txt年月日３From.Text = Format(gintSTART_Date, "####/##/##")
            gFrmプリント範囲.txt年月日３To.Text = Format(gintSTART_Date, "####/##/##")
        End If
    End Sub

    '起動時処理
    Private Sub subKyakuDataTable_Set()
        ' Customer counts are keyed by SDATE, matching the SDATE alias in the customer-count
        ' query, so DataTable.Load merges fetched rows by date.
        Dim udtClass() As DataColumn = Nothing

        '各データテーブルセット
        gdtbKyaku.Clear()

        'プライマリー キー セット
        ReDim udtClass(0)
        udtClass(0) = gdtbKyaku.Columns.Add("SDATE", GetType(Integer))
        gdtbKyaku.Columns("SDATE").DefaultValue = 0
        gdtbKyaku.PrimaryKey = udtClass
        'デフォルト値セット
        gdtbKyaku.Columns.Add("KYAKU", GetType(Decimal))
        ' Rows that arrive without a value get 0 through DefaultValue.
        gdtbKyaku.Columns("KYAKU").DefaultValue = 0
    End Sub

    ''' <summary>
    ''' One row per sales date; the fold methods add into URI_YOS, URI, URI_KOSU and the KYAKU_CARD
    ''' and ARIGATOU columns, while the M_TOTAL, Z and INDEX columns are filled only when
    ''' sub表示用ﾃﾞｰﾀ編集処理 rebuilds the table.
    ''' </summary>
    Private Sub subMainDataTable_Set()
        Dim udtClass() As DataColumn = Nothing
        '各データテーブルセット
        gdtbMain.Clear()
        'プライマリー キー セット
        ReDim udtClass(0)
        ' DATE is the primary key, so Rows.Find with a date returns the single row for that day.
        udtClass(0) = gdtbMain.Columns.Add("DATE", GetType(Integer))
        gdtbMain.Columns("DATE").DefaultValue = 0
        gdtbMain.PrimaryKey = udtClass

        'デフォルト値セット
        gdtbMain.Columns.Add("YOUBI", GetType(String))
        gdtbMain.Columns("YOUBI").DefaultValue = ""
        gdtbMain.Columns.Add("URI_YOS", GetType(Decimal))
        gdtbMain.Columns("URI_YOS").DefaultValue = 0
        gdtbMain.Columns.Add("URI", GetType(Decimal))
        gdtbMain.Columns("URI").DefaultValue = 0
        gdtbMain.Columns.Add("URI_KOSU", GetType(Decimal))
        gdtbMain.Columns("URI_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("M_TOTAL_URI_YOS", GetType(Decimal))
        gdtbMain.Columns("M_TOTAL_URI_YOS").DefaultValue = 0
        gdtbMain.Columns.Add("M_TOTAL_URI", GetType(Decimal))
        gdtbMain.Columns("M_TOTAL_URI").DefaultValue = 0
        gdtbMain.Columns.Add("Z_URI", GetType(Decimal))
        gdtbMain.Columns("Z_URI").DefaultValue = 0
        gdtbMain.Columns.Add("Z_TOTAL_URI", GetType(Decimal))
        gdtbMain.Columns("Z_TOTAL_URI").DefaultValue = 0
        'インデックスカラム
        gdtbMain.Columns.Add("INDEX", GetType(Integer))
        gdtbMain.Columns("INDEX").DefaultValue = 0

        gdtbMain.Columns.Add("KYAKU_CARD_YOS", GetType(Decimal))
        gdtbMain.Columns("KYAKU_CARD_YOS").DefaultValue = 0
        gdtbMain.Columns.Add("KYAKU_CARD_CNT", GetType(Decimal))
        gdtbMain.Columns("KYAKU_CARD_CNT").DefaultValue = 0
        gdtbMain.Columns.Add("ARIGATOU_CNT", GetType(Decimal))
        gdtbMain.Columns("ARIGATOU_CNT").DefaultValue = 0
    End Sub

    ''' <summary>
    ''' Previous-year table: one row per date, with Z_URI accumulated by the fold and Z_TOTAL_URI
    ''' and INDEX left at their defaults.
    ''' </summary>
    Private Sub subZ_MainDataTable_Set()
        Dim udtClass() As DataColumn = Nothing
        '各データテーブルセット
        gdtbZ_Main.Clear()
        'プライマリー キー セット
        ReDim udtClass(0)
        udtClass(0) = gdtbZ_Main.Columns.Add("DATE", GetType(Integer))
        gdtbZ_Main.Columns("DATE").DefaultValue = 0
        gdtbZ_Main.PrimaryKey = udtClass

        'デフォルト値セット
        gdtbZ_Main.Columns.Add("Z_URI", GetType(Decimal))
        gdtbZ_Main.Columns("Z_URI").DefaultValue = 0
        gdtbZ_Main.Columns.Add("Z_TOTAL_URI", GetType(Decimal))
        gdtbZ_Main.Columns("Z_TOTAL_URI").DefaultValue = 0
        'インデックスカラム
        gdtbZ_Main.Columns.Add("INDEX", GetType(Integer))
        gdtbZ_Main.Columns("INDEX").DefaultValue = 0

    End Sub

    'メインテーブル処理
    Private Sub subdtbData_To_dtbMain_Syori()
        '集計データテーブルから表示用データテーブルへの取り込み
        Dim intROWS As Integer
        Dim intCnt As Integer
        ' Called right after gFrm集計明細 has been shown modally and closed, so gudtOutTable_1 holds
        ' the rows that run produced.
        Dim frmW As Frm集計明細.mFrm集計明細

        '集計画面(Frm集計明細)のシート(0)からメモリデータを取得
        frmW = gFrm集計明細

        'mudtOutTable_1取得
        intROWS = frmW.gudtOutTable_1.Rows.Count
        ' Each output row is folded into gdtbMain by its date, so several rows for the same day
        ' add up into one.
        For intCnt = 0 To intROWS - 1
            '行データの初期処理
            Call subRowData_Syori(frmW.gudtOutTable_1.Rows.Item(intCnt))
        Next
        ' Only the local reference is cleared; the global form stays in place.
        frmW = Nothing
    End Sub

    'メインテーブル処理
    Private Sub subRowData_Syori(ByVal dROW As DataRow)
        ' Rows.Find takes the key values as an object array; its single element is the date.
        Dim intKEY(0) As Object
        Dim rowFind As DataRow

        ' GDATE and the amount columns are copied into the shared gItemData, which subMain_Insert
        ' and subMain_Update read instead of taking parameters.
        gItemData.intDate = dROW.Item("GDATE")
        gItemData.decUri_Yos = dROW.Item("YOS_TEN_URKEI")
        gItemData.decUri = dROW.Item("URIALL_URKEI")
        gItemData.decUri_Kosu = dROW.Item("URIALL_KOSU")
        gItemData.decKyaku_Card_Yos = dROW.Item("YOS_TEN_DKEI")     '端末運用予算
        gItemData.decKyaku_Card_Cnt = dROW.Item("YOS_TEN_SORI")
        gItemData.decArigatou_Cnt = dROW.Item("YOS_TEN_ZAIKO")

        ' gblnItemTenpo is set True at the start of each print run; while it is False, rows are
        ' read but not stored.
        If gblnItemTenpo Then
            intKEY(0) = gItemData.intDate
            '１）INSERT処理
            rowFind = gdtbMain.Rows.Find(intKEY)
            ' A day without a row is inserted, otherwise its sums grow; two output rows for one
            ' day with URI 1000 and 500 leave a single row with URI 1500.
            If rowFind Is Nothing Then                  'INSERT処理
                subMain_Insert()
            Else
                subMain_Update(rowFind)
            End If
        End If
    End Sub

    Private Sub subMain_Insert()
        'インサート処理
        Dim rowNew As DataRow
        rowNew = gdtbMain.NewRow
        rowNew.Item("DATE") = gItemData.intDate
        ' The weekday text comes from gFnc曜日取得 applied to the date.
        rowNew.Item("YOUBI") = gFnc曜日取得(gItemData.intDate)
        rowNew.Item("URI_YOS") = 0
        rowNew.Item("URI") = 0
        rowNew.Item("URI_KOSU") = 0
        rowNew.Item("KYAKU_CARD_YOS") = 0
        rowNew.Item("KYAKU_CARD_CNT") = 0
        rowNew.Item("ARIGATOU_CNT") = 0

        ' The values are added while the row is still detached, starting from the zeros above, and
        ' only then is it added to the table, so the first row for a day holds exactly that output
        ' row's values.
        subMain_Update(rowNew)
        gdtbMain.Rows.Add(rowNew)
    End Sub

    Private Sub subMain_Update(ByVal rowFind As DataRow)
        ' Each column becomes its previous sum plus the current output row's value.
        rowFind.Item("URI_YOS") = CDec(rowFind.Item("URI_YOS")) + gItemData.decUri_Yos
        rowFind.Item("URI") = CDec(rowFind.Item("URI")) + gItemData.decUri
        rowFind.Item("URI_KOSU") = CDec(rowFind.Item("URI_KOSU")) + gItemData.decUri_Kosu
        rowFind.Item("KYAKU_CARD_YOS") = CDec(rowFind.Item("KYAKU_CARD_YOS")) + gItemData.decKyaku_Card_Yos
        rowFind.Item("KYAKU_CARD_CNT") = CDec(rowFind.Item("KYAKU_CARD_CNT")) + gItemData.decKyaku_Card_Cnt
        rowFind.Item("ARIGATOU_CNT") = CDec(rowFind.Item("ARIGATOU_CNT")) + gItemData.decArigatou_Cnt
    End Sub

    ''' <summary>
    ''' Previous-year version of the fold: only the date and URIALL_URKEI are taken, into Z_URI of
    ''' gdtbZ_Main.
    ''' </summary>
    Private Sub subZ_RowData_Syori(ByVal dROW As DataRow)
        Dim intKEY(0) As Object
        Dim rowFind As DataRow

        gItemData.intDate = dROW.Item("GDATE")
        gItemData.decZ_Uri = dROW.Item("URIALL_URKEI")

        If gblnItemTenpo Then
            intKEY(0) = gItemData.intDate
            '１）INSERT処理
            rowFind = gdtbZ_Main.Rows.Find(intKEY)
            If rowFind Is Nothing Then                  'INSERT処理
                subZ_Main_Insert()
            Else
                subZ_Main_Update(rowFind)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same fold as for the current year, but into gdtbZ_Main; it runs right after the aggregation
    ''' form's second modal run.
    ''' </summary>
    Private Sub subdtbData_To_dtbZ_Main_Syori()
        '昨年データテーブルから表示用データテーブルへの取り込み
        Dim intROWS As Integer
        Dim intCnt As Integer
        Dim frmW As Frm集計明細.mFrm集計明細

        '集計画面(Frm集計明細)のシート(0)からメモリデータを取得
        frmW = gFrm集計明細

        'mudtOutTable_1取得
        intROWS = frmW.gudtOutTable_1.Rows.Count
        For intCnt = 0 To intROWS - 1
            '行データの初期処理
            Call subZ_RowData_Syori(frmW.gudtOutTable_1.Rows.Item(intCnt))
        Next
        frmW = Nothing
    End Sub

    'Ｚ_メインテーブル処理
    Private Sub subZ_Main_Insert()
        'インサート処理
        Dim rowNew As DataRow
        rowNew = gdtbZ_Main.NewRow
        rowNew.Item("DATE") = gItemData.intDate
        rowNew.Item("Z_URI") = 0

        ' As for the current year, the detached row starts at 0 and receives the first amount
        ' before it is added.
        subZ_Main_Update(rowNew)
        gdtbZ_Main.Rows.Add(rowNew)
    End Sub

    Private Sub subZ_Main_Update(ByVal rowFind As DataRow)
        rowFind.Item("Z_URI") = CDec(rowFind.Item("Z_URI")) + gItemData.decZ_Uri
    End Sub
#End Region

#Region "ＦkeyClick時 プロシージャ"
    ''' <summary>
    ''' Handles the dialog's function keys: every press first resets progress slot 1 and clears the
    ''' message, then end closes both forms, settings opens the settings dialog, and run validates,
    ''' aggregates and shows the report when rows exist; any other key does nothing further.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)
        Dim frmRptPrint As New mFrmRptPrint
        Dim frmRpt As New mFrmSK5015_店日別売上表
        Dim frm設定 As FrmSK5015_設定
        Dim frm集計 As Frmプリント範囲.mFrmプリント範囲

        frm集計 = gFrmプリント範囲

        'プリントbar初期化
        '実行ボタンを押されたときのみ

        With frm集計
            .CntFP.mcntFPintPbar(1) = 0
            '表示
            .CntFP.cntsubFP_Disp(6)

            'メッセージクリア
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)
        End With

        Select Case e
            Case C_F終了
                ' The operator number chosen in the dialog is copied back before closing, so
                ' FormClosed saves it.
                glngIni担当者 = frm集計.glngIni担当者
                frm集計.Close()
                Me.Close()
            Case C_F設定
                ' The settings dialog is modal, and the function part is redrawn once it returns.
                frm設定 = New FrmSK5015_設定                '設定画面を開く
                frm設定.ShowDialog()
                frm設定.Dispose()
                frm設定 = Nothing
                frm集計.CntFP.cntsubFP_Disp(1)                '画面表示の戻す

            Case C_F実行
                ' Nothing is aggregated while the dialog reports an input error.
                If fnc実行条件チェック() = True Then                       '実行チェック
                    Call subプリント実行処理()
                    ' mdecRec_Cnt is the row count subプリント実行処理 leaves in gdtbMain.
                    If mdecRec_Cnt > 0 Then
                        '実行ボタンを押されたときのみ
                        frmRpt.ShowDialog()
                        frmRpt.Dispose()
                        frmRpt = Nothing
                    End If
                End If
            Case Else

        End Select

        frm集計 = Nothing
        '全てのファンクションボタンを触れないようにする
        e = 0
    End Sub

    ''' <summary>
    ''' Returns False and shows message 17 in the function part when the dialog's error flag is set;
    ''' otherwise returns True.
    ''' </summary>
    Private Function fnc実行条件チェック() As Boolean          '実行ボタン押下時処理

        Dim objCommon As clsCommDB.mclsCommDB
        Dim frm集計 As Frmプリント範囲.mFrmプリント範囲

        fnc実行条件チェック = True

        frm集計 = gFrmプリント範囲
        If frm集計.mblnERR_On = True Then
            objCommon = gobjCommDB
            If objCommon.FncGET_MSG(17, 17) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = objCommon.mstrMsg_1
            End If
            objCommon = Nothing
            frm集計.CntFP.cntsubFP_Disp(5)
            fnc実行条件チェック = False
            Exit Function
        End If

        frm集計 = Nothing
    End Function

    '当月データ　取得
    Public Sub sub売上関連ﾃﾞｰﾀ取得()
        ' Runs the current-period aggregation: sets the common parameters, takes the date range
        ' from gobj日付管理, shows the aggregation form modally, folds its rows into gdtbMain and
        ' reads the customer counts.
        Dim frm集計 As Frmプリント範囲.mFrmプリント範囲

        Dim frmW As Frm集計明細.mFrm集計明細

        frm集計 = gFrmプリント範囲

        ' Comes first because it resets and fills the aggregation form's parameters, to which the
        ' date range below is then added.
        Call sub集計明細_共通項目作成()

        ' Progress moves to step 2 here and to step 3 after the fold.
        frm集計.CntFP.mcntFPintPbar(1) = 2
        frm集計.CntFP.cntsubFP_Disp(6)

        '集計画面(Frm集計明細)のシート(0)からメモリデータを取得
        frmW = gFrm集計明細

        '表の日付範囲指定 Start
        With frmW.gPara基本(1)
            ' The month start and end computed in subプリント実行処理 become the date condition; slot 1's
            ' where flag was switched on by the common setup.
            .lngFrom = gobj日付管理.mintStart月日付
            .lngTo = gobj日付管理.mintEnd月日付
        End With
        ' The range is kept in these globals for the day-by-day rebuild and, just below, in the
        ' search globals for the customer-count query.
        gintStart日付 = gobj日付管理.mintStart月日付
        gintEnd日付 = gobj日付管理.mintEnd月日付
        '表の日付範囲指定 End
        '集計画面（Frm集計明細）にある値をグローバル変数にセットする
        glngSearchFromS_date = gobj日付管理.mintStart月日付                    'SQL引渡用変数
        glngSearchToS_date = gobj日付管理.mintEnd月日付                      'SQL引渡用変数

        ' Shown modally; the fold that follows reads the form's output table after it closes.
        frmW.ShowDialog()
        frmW = Nothing
        subdtbData_To_dtbMain_Syori()

        frm集計.CntFP.mcntFPintPbar(1) = 3
        frm集計.CntFP.cntsubFP_Disp(6)

        ' The customer-count query uses the dates just stored in glngSearchFromS_date and
        ' glngSearchToS_date.
        Call sub客数取得_Main()

        frm集計 = Nothing
    End Sub

    '客数情報
    Public Sub sub客数取得_Main()

        '初期処理
        mstrSQL = ""

        'SQL文字列の作成
        Call subMake_Sql()

        'データ取得
        Call fncDATA_Get()

        ' The count is taken before the table is disposed.
        mintRowCo = gdtbKyaku.Rows.Count

        gdtbKyaku.Dispose()

    End Sub

    'SQL文作成
    Private Sub subMake_Sql()

        ' A store condition is built only when the store item is a plain range (Flag 1); with any
        ' other flag the store globals stay at 0 from the reset in subプリント実行処理, which adds no
        ' store filter.
        If gudt項目Data(C_店舗).mintFlag = 1 Then
            ' Under the all-store setting, From 0 with To at 99999 or more leaves the globals at 0
            ' and so unfiltered; any other pair becomes a range.
            If gintIni処理店舗 = 99999 Then
                '全店処理ならば、確認
                '範囲指定で０～９９９９なら全店と見なす
                If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                Else
                    '単店指定
                    glngSearchFromTenpo = CLng(gFrmプリント範囲.txt店舗From.Text)       'SQL引渡用変数
                    glngSearchToTenpo = CLng(gFrmプリント範囲.txt店舗To.Text)         'SQL引渡用変数
                End If
            Else
                '店舗データ
                glngSearchFromTenpo = CLng(gFrmプリント範囲.txt店舗From.Text)          'SQL引渡用変数
                ' Outside that setting only the From store is used, for both ends, so the query
                ' covers that one store.
                glngSearchToTenpo = CLng(gFrmプリント範囲.txt店舗From.Text)          'SQL引渡用変数
            End If
        End If

        Call subMake_Main_Sql()                       'メインSQL文作成処理
    End Sub

    'データ取得
    Private Function fncDATA_Get() As Integer
        Dim dataReader As OracleClient.OracleDataReader = Nothing

        Try
            '２）データ取得
            With mcmdMate
                ' The statement is the full SQL built by subMake_Sql.
                .CommandText = mstrSQL
                .Connection = mcnnMate
            End With

            'SQL実行
            dataReader = mcmdMate.ExecuteReader()

            ' Load with PreserveChanges merges fetched rows into existing rows with the same SDATE
            ' key; gdtbKyaku is cleared at the start of each print run.
            gdtbKyaku.Load(dataReader, LoadOption.PreserveChanges)

            ' Returns the row count on success and -1 on failure, after the statement is logged.
            fncDATA_Get = gdtbKyaku.Rows.Count

        Catch ex As Exception
            '通信エラー
            If dataReader IsNot Nothing Then dataReader.Close()
            Call gobjCommDB.psbログ出力ERR("," & gstrPGMID, mstrSQL, Nothing)
            mintRowCo = 0               '件数取得
            Return -1
        End Try

        'データリーダークローズ
        dataReader.Close()

    End Function

    '１　担当者振分（売上ファイルより)
    Private Sub subMake_Main_Sql()


        ' Builds two SELECTs over URTZT joined by UNION ALL: one row per S_DATE, then one total
        ' row with SDATE 99999999; both filter on the company, DELDATE 0 and DKUBN 0 plus the
        ' shared store and date conditions.
        mstrSQL = mstrSQL & " SELECT  "
        mstrSQL = mstrSQL & "       NVL(A.S_DATE,0) AS SDATE, "
        ' KYAKU adds the DATA1 sums of KUBN 1 rows and KUBN 2 rows, and DECODE yields 0 for any
        ' other KUBN; a day with KUBN 1 totalling 10 and KUBN 2 totalling 5 gives 15. The leading
        ' plus signs are unary.
        mstrSQL = mstrSQL & "       + NVL(SUM(DECODE(A.KUBN,1,(NVL(A.DATA1,0)),0)),0)            "
        mstrSQL = mstrSQL & "       + NVL(SUM(DECODE(A.KUBN,2,(NVL(A.DATA1,0)),0)),0)  AS KYAKU  "
        mstrSQL = mstrSQL & " FROM  URTZT A "

        ' The company number is concatenated as a number, so it needs no quotes.
        mstrSQL = mstrSQL & " WHERE A.KAISYA   = " & gintIni会社 & ""
        mstrSQL = mstrSQL & "   AND A.DELDATE  = 0 "        '20160219 追加
        mstrSQL = mstrSQL & "   AND A.DKUBN    = 0 "

        'ＷｈｅｒｅＣｌａｕｓｅ ２項目
        Call subWhere＿共通()

        ' This GROUP BY belongs to the first SELECT only; the second has none, so its sums cover
        ' every matched row in a single row.
        mstrSQL = mstrSQL & " GROUP BY A.S_DATE"

        'ひとつにする
        mstrSQL = mstrSQL & " UNION ALL   "
        mstrSQL = mstrSQL & " SELECT  "
        mstrSQL = mstrSQL & "       99999999        AS SDATE, "
        mstrSQL = mstrSQL & "       + NVL(SUM(DECODE(A.KUBN,1,(NVL(A.DATA1,0)),0)),0)            "
        mstrSQL = mstrSQL & "       + NVL(SUM(DECODE(A.KUBN,2,(NVL(A.DATA1,0)),0)),0)  AS KYAKU  "
        mstrSQL = mstrSQL & " FROM  URTZT A "

        mstrSQL = mstrSQL & " WHERE A.KAISYA   = " & gintIni会社 & ""
        mstrSQL = mstrSQL & "   AND A.DELDATE  = 0 "        '20160219 追加
        mstrSQL = mstrSQL & "   AND A.DKUBN    = 0 "

        'ＷｈｅｒｅＣｌａｕｓｅ ２項目
        Call subWhere＿共通()
    End Sub

    ''' <summary>
    ''' Appends store and sales-date conditions to mstrSQL; it is called for each half of the UNION
    ''' so both halves filter alike.
    ''' </summary>
    Private Sub subWhere＿共通()
        '店舗

        If (glngSearchFromTenpo = 0 And glngSearchToTenpo = 0) Or _
           (glngSearchFromTenpo = 99999 And glngSearchToTenpo = 99999) Then
            '条件なし
        Else
            ' Equal ends give an equality, so 20 to 20 adds " AND A.TENPO = 20", while 3 to 7 adds
            ' BETWEEN 3 AND 7; both 0, both 99999, or 0 with 99999 or more add nothing.
            If glngSearchFromTenpo = glngSearchToTenpo Then
                mstrSQL = mstrSQL & "  AND  A.TENPO = " & glngSearchFromTenpo
            Else
                If glngSearchFromTenpo = 0 And glngSearchToTenpo >= 99999 Then
                Else
                    mstrSQL = mstrSQL & "  AND  A.TENPO BETWEEN " & glngSearchFromTenpo & " AND " & glngSearchToTenpo
                End If
            End If
        End If

        '売上日付

        If (glngSearchFromS_date = 0 And glngSearchToS_date = 0) Or _
           (glngSearchFromS_date = 99999999 And glngSearchToS_date = 99999999) Then
            '条件なし
        Else
            ' Dates follow the same rules with 99999999 as the open upper end: equal ends use =,
            ' different ends use BETWEEN, and the empty or full range adds nothing.
            If glngSearchFromS_date = glngSearchToS_date Then
                mstrSQL = mstrSQL & "  AND  A.S_DATE = " & glngSearchFromS_date
            Else
                If glngSearchFromS_date = 0 And glngSearchToS_date >= 99999999 Then
                Else
                    mstrSQL = mstrSQL & "  AND  A.S_DATE BETWEEN " & glngSearchFromS_date & " AND " & glngSearchToS_date
                End If
            End If
        End If

    End Sub

#Region "集計メインプロシージャー"
    ''' <summary>
    ''' Resets the aggregation form's parameters and fills them from the range dialog: fixed
    ''' settings for sales slips, the columns to fetch, an index hint, and one where-slot for each
    ''' criterion the user actually narrowed.
    ''' </summary>
    Private Sub sub集計明細_共通項目作成()
        Dim frmW As Frm集計明細.mFrm集計明細

        frmW = gFrm集計明細

        Call frmW.subPara_new()
        'パラメタ初期値
        frmW.gintDataTableNo = 1                                '売上伝票
        frmW.gintBaraType = C_基本                                '集計単位(バラ指定)
        frmW.gblnFrmDisp = True                                 '集計動作中画面の表示
        frmW.gintTanaDate = 0                                   '棚卸期間日付指定
        frmW.WindowState = Windows.Forms.FormWindowState.Normal

        frmW.gPara基本(1).intGroup = 0

        '取得項目の指定----------------------------------------------------------------------------------
        frmW.gPara取得(30).blnGetFlag = True            'レジ番号
        ' subRowData_Syori later reads GDATE, YOS_TEN_URKEI, URIALL_URKEI, URIALL_KOSU,
        ' YOS_TEN_DKEI, YOS_TEN_SORI and YOS_TEN_ZAIKO from the aggregation output, so any change
        ' to these fetch flags must keep those columns in it.
        frmW.gPara取得(51).blnGetFlag = True
        '明細
        frmW.gPara明細(1).blnGetFlag = True
        frmW.gPara明細(4).blnGetFlag = True
        frmW.gPara明細(2).blnGetFlag = True
        frmW.gPara明細(7).blnGetFlag = True
        frmW.gPara明細(5).blnGetFlag = True

        frmW.gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "

        '共通項目の範囲指定
        If gudt項目Data(C_店舗).mintFlag <> 0 Then
            ' Flags 10 and 11 mean list selection, and the ticked codes are copied as a list;
            ' otherwise the From and To texts form a numeric range.
            If (gudt項目Data(C_店舗).mintFlag = 10 Or _
            gudt項目Data(C_店舗).mintFlag = 11) Then
                'リストから選択
                Call sub店舗_範囲_To_集計()
            Else
                If gintIni処理店舗 = 99999 Then
                    '全店処理ならば、確認
                    '範囲指定で０～９９９９なら全店と見なす
                    If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                        ' A range from 0 up to 99999 or more counts as all stores and leaves slot
                        ' 3 off.
                        frmW.gPara基本(3).blnWhereFlag = False
                    Else
                        '単店指定
                        frmW.gPara基本(3).blnWhereFlag = True
                        frmW.gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)        '単店指定
                        frmW.gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗To.Text)            '単店指定
                    End If
                Else
                    '店舗データ
                    frmW.gPara基本(3).blnWhereFlag = True
                    ' Outside the all-store setting both ends take the From store, so a single
                    ' store is aggregated.
                    frmW.gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)        '単店指定
                    frmW.gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗From.Text)            '単店指定
                End If
            End If
        End If

        '売上日付
        frmW.gPara基本(1).blnWhereFlag = True

        ' Each remaining criterion follows one rule: when From is 0 and To reaches the field's
        ' full maximum (9999 here) the slot stays off, and any narrower range switches the slot on
        ' with From and To; 大分類 10 to 20, for example, sets slot 4 to 10 through 20.
        If gudt項目Data(C_大分).mintFlag = 1 Then
            If CLng(gFrmプリント範囲.txt大分類From.Text) = 0 And CLng(gFrmプリント範囲.txt大分類To.Text) >= 9999 Then
            Else
                frmW.gPara基本(4).blnWhereFlag = True
                frmW.gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
                frmW.gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類To.Text)
            End If
        End If

        If gudt項目Data(C_分類).mintFlag = 1 Then
            If CLng(gFrmプリント範囲.txt分類From.Text) = 0 And CLng(gFrmプリント範囲.txt分類To.Text) >= 9999 Then
            Else
                frmW.gPara基本(5).blnWhereFlag = True
                frmW.gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
                frmW.gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類To.Text)
            End If
        End If

        ' 部門, 仕入先, メーカー and 季節 test Flag <> 0, so they also accept list selection through flags 10
        ' and 11; the other criteria take part only with Flag 1.
        If gudt項目Data(C_部門).mintFlag <> 0 Then   'Add 2010.06.29
            If (gudt項目Data(C_部門).mintFlag = 10 Or _
                gudt項目Data(C_部門).mintFlag = 11) Then
                'リストから選択
                Call sub部門_範囲_To_集計()
            Else
                If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then
                Else
                    frmW.gPara基本(6).blnWhereFlag = True
                    frmW.gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                    frmW.gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門To.Text)
                End If
            End If
        End If
        If gudt項目Data(C_仕入先).mintFlag <> 0 Then
            If (gudt項目Data(C_仕入先).mintFlag = 10 Or _
                gudt項目Data(C_仕入先).mintFlag = 11) Then
                'リストから選択
                Call sub仕入先_範囲_To_集計()
            Else
                If CLng(gFrmプリント範囲.txt仕入先From.Text) = 0 And CLng(gFrmプリント範囲.txt仕入先To.Text) >= 999999 Then
                Else
                    frmW.gPara基本(7).blnWhereFlag = True
                    frmW.gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                    frmW.gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先To.Text)
                End If
            End If
        End If
        If gudt項目Data(C_メーカー).mintFlag <> 0 Then
            If (gudt項目Data(C_メーカー).mintFlag = 10 Or _
                gudt項目Data(C_メーカー).mintFlag = 11) Then
                'リストから選択
                Call subメーカー_範囲_To_集計()
            Else
                If CLng(gFrmプリント範囲.txtメーカーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtメーカーTo.Text) >= 999999999 Then
                Else
                    frmW.gPara基本(8).blnWhereFlag = True
                    frmW.gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                    frmW.gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーTo.Text)
                End If
            End If
        End If

        If gudt項目Data(C_クラス).mintFlag = 1 Then
            If CLng(gFrmプリント範囲.txtクラスFrom.Text) = 0 And CLng(gFrmプリント範囲.txtクラスTo.Text) >= 9999 Then
            Else
                frmW.gPara基本(9).blnWhereFlag = True
                frmW.gPara基本(9).lngFrom = CLng(gFrmプリント範囲.txtクラスFrom.Text)
                frmW.gPara基本(9).lngTo = CLng(gFrmプリント範囲.txtクラスTo.Text)
            End If
        End If
        '
        If gudt項目Data(C_商品).mintFlag = 1 Then
            If CLng(gFrmプリント範囲.txt商品From.Text) = 0 And CLng(gFrmプリント範囲.txt商品To.Text) >= 9999999999999 Then
            Else
                frmW.gPara基本(10).blnWhereFlag = True
                frmW.gPara基本(10).lngFrom = CLng(gFrmプリント範囲.txt商品From.Text)
                frmW.gPara基本(10).lngTo = CLng(gFrmプリント範囲.txt商品To.Text)
            End If
        End If

        If gudt項目Data(C_担当者).mintFlag = 1 Then
            If CLng(gFrmプリント範囲.txt担当者From.Text) = 0 And CLng(gFrmプリント範囲.txt担当者To.Text) >= 9999999999999 Then
            Else
                frmW.gPara基本(11).blnWhereFlag = True
                frmW.gPara基本(11).lngFrom = CLng(gFrmプリント範囲.txt担当者From.Text)
                frmW.gPara基本(11).lngTo = CLng(gFrmプリント範囲.txt担当者To.Text)
            End If
        End If


        If gudt項目Data(C_得意先).mintFlag = 1 Then
            If CLng(gFrmプリント範囲.txt得意先From.Text) = 0 And CLng(gFrmプリント範囲.txt得意先To.Text) >= 9999999999999 Then
            Else
                frmW.gPara基本(12).blnWhereFlag = True
                frmW.gPara基本(12).lngFrom = CLng(gFrmプリント範囲.txt得意先From.Text)
                frmW.gPara基本(12).lngTo = CLng(gFrmプリント範囲.txt得意先To.Text)
            End If
        End If

        '委託対象(Add 2007/04/20)
        If gudt項目Data(C_委託).mintFlag = 1 Then
            If CLng(gFrmプリント範囲.txt委託From.Text) = 0 And CLng(gFrmプリント範囲.txt委託To.Text) >= 9 Then
            Else
                frmW.gPara基本(19).blnWhereFlag = True
                frmW.gPara基本(19).lngFrom = CLng(gFrmプリント範囲.txt委託From.Text)
                frmW.gPara基本(19).lngTo = CLng(gFrmプリント範囲.txt委託To.Text)
            End If
        End If

        'レポート順位(Add 2007/04/20)
        If gudt項目Data(C_レポート).mintFlag = 1 Then
            If CLng(gFrmプリント範囲.txtレポートFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレポートTo.Text) >= 9999 Then
            Else
                frmW.gPara基本(15).blnWhereFlag = True
                frmW.gPara基本(15).lngFrom = CLng(gFrmプリント範囲.txtレポートFrom.Text)
                frmW.gPara基本(15).lngTo = CLng(gFrmプリント範囲.txtレポートTo.Text)
            End If
        End If

        'レジ番号(追加　2006/02/02)
        If gudt項目Data(C_レジ).mintFlag = 1 Then
            If CLng(gFrmプリント範囲.txtレジFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレジTo.Text) >= 9999 Then
            Else
                frmW.gPara基本(20).blnWhereFlag = True
                frmW.gPara基本(20).lngFrom = CLng(gFrmプリント範囲.txtレジFrom.Text)
                frmW.gPara基本(20).lngTo = CLng(gFrmプリント範囲.txtレジTo.Text)
            End If
        End If


        If gudt項目Data(C_品番).mintFlag = 1 Then
            ' 品番 is compared as text: an empty From with a To of "zzzzzzzzzzzzzzz" or later in
            ' string order counts as the full range.
            If gFrmプリント範囲.txt品番From.Text = "" And gFrmプリント範囲.txt品番To.Text >= "zzzzzzzzzzzzzzz" Then
            Else
                ' Slot 26 turns the 品番 condition on. The range itself travels in gstrHINBANFrom
                ' and gstrHINBANTo.
                frmW.gPara基本(26).blnWhereFlag = True
                'Ｆｍｉ処理
                frmW.gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
                frmW.gstrHINBANTo = gFrmプリント範囲.txt品番To.Text
            End If
        End If

        If gudt項目Data(C_カラー).mintFlag = 1 Then
            If CLng(gFrmプリント範囲.txtカラーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtカラーTo.Text) >= 999 Then
            Else
                frmW.gPara基本(27).blnWhereFlag = True
                frmW.gPara基本(27).lngFrom = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                frmW.gPara基本(27).lngTo = CLng(gFrmプリント範囲.txtカラーTo.Text)
            End If
        End If

        If gudt項目Data(C_サイズ).mintFlag = 1 Then
            If CLng(gFrmプリント範囲.txtサイズFrom.Text) = 0 And CLng(gFrmプリント範囲.txtサイズTo.Text) >= 999 Then
            Else
                frmW.gPara基本(28).blnWhereFlag = True
                frmW.gPara基本(28).lngFrom = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                frmW.gPara基本(28).lngTo = CLng(gFrmプリント範囲.txtサイズTo.Text)
            End If
        End If

        If gudt項目Data(C_季節).mintFlag <> 0 Then
            If (gudt項目Data(C_季節).mintFlag = 10 Or _
                gudt項目Data(C_季節).mintFlag = 11) Then
                'リストから選択
                Call sub季節_範囲_To_集計()
            Else
                If CLng(gFrmプリント範囲.txt季節From.Text) = 0 And CLng(gFrmプリント範囲.txt季節To.Text) >= 999 Then
                Else
                    frmW.gPara基本(29).blnWhereFlag = True
                    frmW.gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
                    frmW.gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節To.Text)
                End If
            End If
        End If

        frmW = Nothing
    End Sub



    ''' <summary>
    ''' Copies the codes ticked in the store selection dialog into the aggregation form's list, in
    ''' selection-dialog order, and sets the count; the store slot is switched on before the list is
    ''' built.
    ''' </summary>
    Private Sub sub店舗_範囲_To_集計()
        Dim intMAX As Integer                                                       '最大要素
        Dim intIndex As Integer
        Dim intCnt As Integer
        Dim frm集計 As Frm集計明細.mFrm集計明細

        ' mintTenpo_Max is the number of entries scanned in the selection array.
        intMAX = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max

        frm集計 = gFrm集計明細
        intIndex = -1

        frm集計.gPara基本(3).blnWhereFlag = True              '選択条件有効

        ' ReDim to -1 gives an empty array, so the list starts empty on every call.
        ReDim frm集計.mudtTENPO_SET(-1)
        frm集計.mintTENPO_Free_MAX = 0
        frm集計.mblnTenpoFree = True

        For intCnt = 0 To intMAX - 1
            If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intCnt).blnTSEL = True Then
                intIndex = intIndex + 1
                ' The count stays one above the last index; ticks at positions 0 and 2 of three
                ' entries give a two-element list with those two codes and a count of 2.
                frm集計.mintTENPO_Free_MAX = intIndex + 1        '添え字
                ReDim Preserve frm集計.mudtTENPO_SET(intIndex)
                frm集計.mudtTENPO_SET(intIndex) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intCnt).intCd
            End If
        Next

        frm集計 = Nothing

    End Sub

    ''' <summary>
    ''' Same packing for departments into slot 6 through mudtBUMON_SET.
    ''' </summary>
    Private Sub sub部門_範囲_To_集計()
        Dim intMAX As Integer                                                       '最大要素
        Dim intIndex As Integer
        Dim intCnt As Integer
        Dim frm集計 As Frm集計明細.mFrm集計明細

        intMAX = gFrmプリント範囲.gFrm部門選択.mintBumon_Max

        frm集計 = gFrm集計明細
        intIndex = -1

        frm集計.gPara基本(6).blnWhereFlag = True              '選択条件有効

        ReDim frm集計.mudtBUMON_SET(-1)
        frm集計.mintBUMON_Free_MAX = 0
        frm集計.mblnBumonFree = True

        '***
        For intCnt = 0 To intMAX - 1
            If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intCnt).blnBSEL = True Then
                intIndex = intIndex + 1
                frm集計.mintBUMON_Free_MAX = intIndex + 1        '添え字
                ReDim Preserve frm集計.mudtBUMON_SET(intIndex)
                frm集計.mudtBUMON_SET(intIndex) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intCnt).intCd
            End If
        Next

        frm集計 = Nothing

    End Sub

    ''' <summary>
    ''' Same packing for suppliers into slot 7 through mudtSIIRE_SET.
    ''' </summary>
    Private Sub sub仕入先_範囲_To_集計()
        Dim intMAX As Integer                                                       '最大要素
        Dim intIndex As Integer
        Dim intCnt As Integer
        Dim frm集計 As Frm集計明細.mFrm集計明細

        intMAX = gFrmプリント範囲.gFrm仕入選択.mintSiire_Max

        frm集計 = gFrm集計明細
        intIndex = -1

        frm集計.gPara基本(7).blnWhereFlag = True              '選択条件有効

        ReDim frm集計.mudtSIIRE_SET(-1)
        frm集計.mintSIIRE_Free_MAX = 0
        frm集計.mblnSiireFree = True

        For intCnt = 0 To intMAX - 1
            If gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intCnt).blnSEL = True Then
                intIndex = intIndex + 1
                frm集計.mintSIIRE_Free_MAX = intIndex + 1        '添え字
                ReDim Preserve frm集計.mudtSIIRE_SET(intIndex)
                frm集計.mudtSIIRE_SET(intIndex) = gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intCnt).intCd
            End If
        Next

        frm集計 = Nothing

    End Sub

    ''' <summary>
    ''' Same packing for makers into slot 8 through mudtMAKER_SET.
    ''' </summary>
    Private Sub subメーカー_範囲_To_集計()
        Dim intMAX As Integer                                                       '最大要素
        Dim intIndex As Integer
        Dim intCnt As Integer
        Dim frm集計 As Frm集計明細.mFrm集計明細

        intMAX = gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max

        frm集計 = gFrm集計明細
        intIndex = -1

        frm集計.gPara基本(8).blnWhereFlag = True              '選択条件有効

        ReDim frm集計.mudtMAKER_SET(-1)
        frm集計.mintMAKER_Free_MAX = 0
        frm集計.mblnMakerFree = True

        For intCnt = 0 To intMAX - 1
            If gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intCnt).blnSEL = True Then
                intIndex = intIndex + 1
                frm集計.mintMAKER_Free_MAX = intIndex + 1        '添え字
                ReDim Preserve frm集計.mudtMAKER_SET(intIndex)
                frm集計.mudtMAKER_SET(intIndex) = gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intCnt).intCd
            End If
        Next

        frm集計 = Nothing

    End Sub


    ''' <summary>
    ''' This uses the same packing, for 季節 into slot 29.
    ''' </summary>
    Private Sub sub季節_範囲_To_集計()
        Dim intMAX As Integer                                                       '最大要素
        Dim intIndex As Integer
        Dim intCnt As Integer
        Dim frm集計 As Frm集計明細.mFrm集計明細

        intMAX = gFrmプリント範囲.gFrm季節選択.mintKisetu_Max
        '
        frm集計 = gFrm集計明細
        intIndex = -1

        frm集計.gPara基本(29).blnWhereFlag = True              '選択条件有効

        ReDim frm集計.mudtKISETU_SET(-1)
        frm集計.mintKISETU_Free_MAX = 0
        frm集計.mblnKisetuFree = True

        For intCnt = 0 To intMAX - 1
            If gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intCnt).blnSEL = True Then
                intIndex = intIndex + 1
                frm集計.mintKISETU_Free_MAX = intIndex + 1        '添え字
                ReDim Preserve frm集計.mudtKISETU_SET(intIndex)
                frm集計.mudtKISETU_SET(intIndex) = gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intCnt).intCd
            End If
        Next

        frm集計 = Nothing

    End Sub
#End Region

    '昨年度データ　取得
    Public Sub sub昨年売上関連ﾃﾞｰﾀ取得()
        ' Runs the previous-year aggregation with the same criteria; gobj日付管理 must already hold
        ' last year's dates, which subプリント実行処理 sets between the two fetches.
        Dim frm集計 As Frmプリント範囲.mFrmプリント範囲

        Dim frmW As Frm集計明細.mFrm集計明細

        frm集計 = gFrmプリント範囲

        ' The common parameters are rebuilt from the dialog, so both runs use the same criteria.
        Call sub集計明細_共通項目作成()

        ' Progress moves to step 4 here and to step 5 after the fold.
        frm集計.CntFP.mcntFPintPbar(1) = 4
        frm集計.CntFP.cntsubFP_Disp(6)

        '集計明細画面(Frm集計明細)のシート(0)からメモリデータを取得
        frmW = gFrm集計明細

        '表の日付範囲指定 Start
        With frmW.gPara基本(1)
            .lngFrom = gobj日付管理.mintStart月日付
            .lngTo = gobj日付管理.mintEnd月日付
        End With
        ' Last year's range is kept separately for the day-by-day merge; the search globals of the
        ' customer-count query are left untouched.
        gintStart昨年日付 = gobj日付管理.mintStart月日付
        gintEnd昨年日付 = gobj日付管理.mintEnd月日付
        '表の日付範囲指定 End

        frmW.ShowDialog()
        frmW = Nothing
        subdtbData_To_dtbZ_Main_Syori()

        frm集計.CntFP.mcntFPintPbar(1) = 5
        frm集計.CntFP.cntsubFP_Disp(6)

        frm集計 = Nothing
    End Sub

#End Region

#Region "実行時プロシージャ"
    ''' <summary>
    ''' Rebuilds gdtbMain as exactly one row per day of this year's range, each holding that day's
    ''' values, this year's running totals, and last year's value and running total for the day at
    ''' the same position.
    ''' </summary>
    Private Sub sub表示用ﾃﾞｰﾀ編集処理()

        Dim CASE1_ROW As DataRow                'メインテーブルの行カウント用 変数（画面表示時　当年用）
        Dim CASE2_ROW As DataRow                'Ｚメインテーブルの行カウント用 変数（画面表示時　昨年用）
        Dim dROW As DataRow                     '表示用データテーブルの行
        Dim intKEY(0) As Object

        Dim intM1cnt As Integer
        Dim dateM1 As Date
        Dim intM2cnt As Integer
        Dim dateM2 As Date

        Dim intZ1cnt As Integer
        Dim dateZ1 As Date
        Dim intZ2cnt As Integer
        Dim dateZ2 As Date

        Dim int月計Indexcnt As Integer
        Dim rowHaki As DataRow                       'キー

        Dim udtWK() As UriData
        Dim udtW() As UriData
        '****************************************************
        'メインテーブル処理
        '****************************************************
        '２）表示日付作成
        'デフォルト値セット
        gdtbDisp.Clear()
        ' Clone copies the columns, defaults and the DATE key but no rows.
        gdtbDisp = gdtbMain.Clone()

        ' INDEX numbers the days from 0, and the same index later addresses the running-total
        ' arrays.
        intM1cnt = gintStart日付
        int月計Indexcnt = 0

        ' Days are stepped as Date values: the yyyymmdd number is formatted with slashes,
        ' converted to Date, advanced one day and turned back into digits by removing "/" from its
        ' string form, which relies on the machine's short date format being year/month/day with
        ' two-digit month and day.
        dateM1 = Format(gintStart日付, "0000/00/00")
        While intM1cnt <= gintEnd日付
            CASE1_ROW = gdtbDisp.NewRow()
            CASE1_ROW.Item("DATE") = intM1cnt
            CASE1_ROW.Item("YOUBI") = gFnc曜日取得(CASE1_ROW.Item("DATE"))
            CASE1_ROW.Item("URI_YOS") = 0
            CASE1_ROW.Item("URI") = 0
            CASE1_ROW.Item("URI_KOSU") = 0

            CASE1_ROW.Item("M_TOTAL_URI_YOS") = 0
            CASE1_ROW.Item("M_TOTAL_URI") = 0
            CASE1_ROW.Item("Z_URI") = 0
            CASE1_ROW.Item("Z_TOTAL_URI") = 0
            CASE1_ROW.Item("INDEX") = int月計Indexcnt

            CASE1_ROW.Item("KYAKU_CARD_YOS") = 0
            CASE1_ROW.Item("KYAKU_CARD_CNT") = 0
            CASE1_ROW.Item("ARIGATOU_CNT") = 0

            gdtbDisp.Rows.Add(CASE1_ROW)

            dateM1 = dateM1.AddDays(1)
            intM1cnt = Replace(dateM1, "/", "")
            int月計Indexcnt = int月計Indexcnt + 1
        End While

        Dim CASE1OLD_ROW As DataRow
        ' One element per day; element k ends up holding the sum of days 0 to k.
        ReDim udtWK(gdtbDisp.Rows.Count - 1)
        ''２）表示日付作成
        intM1cnt = gintStart日付
        dateM1 = Format(gintStart日付, "0000/00/00")
        ' For the day at index i, the inner loop adds that day's values to every element from i to
        ' the last; with 100, 200 and 50 on three days, element 0 gets 100, element 1 gets
        ' 100+200=300 and element 2 gets 350.
        While intM1cnt <= gintEnd日付
            intKEY(0) = intM1cnt
            CASE1OLD_ROW = gdtbDisp.Rows.Find(intKEY)

            If CASE1OLD_ROW Is Nothing Then
            Else
                int月計Indexcnt = CASE1OLD_ROW.Item("INDEX")
                intM2cnt = intM1cnt
                dateM2 = Format(intM1cnt, "0000/00/00")

                While intM2cnt <= gintEnd日付
                    intKEY(0) = intM1cnt
                    ' The lookup key stays the outer day, not the inner date; the inner date only
                    ' counts how many later elements receive the value.
                    CASE1_ROW = gdtbMain.Rows.Find(intKEY)
                    If CASE1_ROW Is Nothing Then
                    Else
                        udtWK(int月計Indexcnt).decM_Total_Uri_Yos += CDec(CASE1_ROW.Item("URI_YOS"))
                        udtWK(int月計Indexcnt).decM_Total_Uri += CDec(CASE1_ROW.Item("URI"))
                    End If
                    dateM2 = dateM2.AddDays(1)
                    intM2cnt = Replace(dateM2, "/", "")
                    int月計Indexcnt = int月計Indexcnt + 1
                End While
            End If

            dateM1 = dateM1.AddDays(1)
            intM1cnt = Replace(dateM1, "/", "")

        End While
        '****************************************************
        '    Z_メインテーブル処理（画面表示昨年用ﾃﾞｰﾀ）
        '****************************************************
        '２）表示日付作成
        'デフォルト値セット
        gdtbZ_Disp.Clear()
        ' Last year's days are numbered the same way, so day k of each year shares index k.
        gdtbZ_Disp = gdtbZ_Main.Clone()

        intZ1cnt = gintStart昨年日付
        int月計Indexcnt = 0

        dateZ1 = Format(gintStart昨年日付, "0000/00/00")
        While intZ1cnt <= gintEnd昨年日付
            CASE2_ROW = gdtbZ_Disp.NewRow()
            CASE2_ROW.Item("DATE") = intZ1cnt
            CASE2_ROW.Item("Z_URI") = 0
            CASE2_ROW.Item("Z_TOTAL_URI") = 0

            CASE2_ROW.Item("INDEX") = int月計Indexcnt

            gdtbZ_Disp.Rows.Add(CASE2_ROW)

            dateZ1 = dateZ1.AddDays(1)
            intZ1cnt = Replace(dateZ1, "/", "")
            int月計Indexcnt = int月計Indexcnt + 1
        End While
        Dim CASE2OLD_ROW As DataRow

        intM1cnt = 0
        intM2cnt = 0
        int月計Indexcnt = 0

        ' Sized one beyond last year's day count, so when this year's range has one day more than
        ' last year's, the extra day reads a running total of 0.
        ReDim udtW(gdtbZ_Disp.Rows.Count)

        ''２）表示日付作成
        intZ1cnt = gintStart昨年日付
        dateZ1 = Format(gintStart昨年日付, "0000/00/00")
        ' Same running-total scheme as for this year, applied to Z_URI.
        While intZ1cnt <= gintEnd昨年日付
            intKEY(0) = intZ1cnt
            CASE2OLD_ROW = gdtbZ_Disp.Rows.Find(intKEY)

            If CASE2OLD_ROW Is Nothing Then
            Else
                int月計Indexcnt = CASE2OLD_ROW.Item("INDEX")

                intZ2cnt = intZ1cnt
                dateZ2 = Format(intZ1cnt, "0000/00/00")

                While intZ2cnt <= gintEnd昨年日付
                    intKEY(0) = intZ1cnt
                    CASE2_ROW = gdtbZ_Main.Rows.Find(intKEY)
                    If CASE2_ROW Is Nothing Then
                    Else
                        udtW(int月計Indexcnt).decZ_Total_Uri += CDec(CASE2_ROW.Item("Z_URI"))
                    End If
                    dateZ2 = dateZ2.AddDays(1)
                    intZ2cnt = Replace(dateZ2, "/", "")

                    int月計Indexcnt = int月計Indexcnt + 1
                End While

            End If
            dateZ1 = dateZ1.AddDays(1)
            intZ1cnt = Replace(dateZ1, "/", "")
        End While

        'フェッチ処理
        'gdtbMain gdtbZ_Main　取り込み
        gdtbWork = gdtbMain.Clone()
        intM1cnt = gintStart日付                                    '本年用初期値
        intZ1cnt = gintStart昨年日付                                '昨年用初期値
        int月計Indexcnt = 0                                       '月計インデクス用初期値
        dateM1 = Format(gintStart日付, "0000/00/00")                '本年用初期値
        dateZ1 = Format(gintStart昨年日付, "0000/00/00")            '昨年用初期値

        ' Walks both years in step: this year's date drives the loop, and last year's date
        ' advances beside it one day at a time.
        While intM1cnt <= gintEnd日付
            dROW = gdtbWork.NewRow()
            dROW.Item("DATE") = intM1cnt
            intKEY(0) = intM1cnt
            ' Days without sales still get a row, filled with zeros.
            CASE1_ROW = gdtbMain.Rows.Find(intKEY)
            If CASE1_ROW Is Nothing Then
                dROW.Item("YOUBI") = gFnc曜日取得(dROW.Item("DATE"))
                dROW.Item("URI_YOS") = 0
                dROW.Item("URI") = 0
                dROW.Item("URI_KOSU") = 0

                dROW.Item("KYAKU_CARD_YOS") = 0
                dROW.Item("KYAKU_CARD_CNT") = 0
                dROW.Item("ARIGATOU_CNT") = 0
            Else
                dROW.Item("YOUBI") = gFnc曜日取得(dROW.Item("DATE"))
                dROW.Item("URI_YOS") = CASE1_ROW.Item("URI_YOS")
                dROW.Item("URI") = CASE1_ROW.Item("URI")
                dROW.Item("URI_KOSU") = CASE1_ROW.Item("URI_KOSU")

                dROW.Item("KYAKU_CARD_YOS") = CASE1_ROW.Item("KYAKU_CARD_YOS")
                dROW.Item("KYAKU_CARD_CNT") = CASE1_ROW.Item("KYAKU_CARD_CNT")
                dROW.Item("ARIGATOU_CNT") = CASE1_ROW.Item("ARIGATOU_CNT")
            End If
            ' Running totals come from the arrays by position, not by date.
            dROW.Item("M_TOTAL_URI_YOS") = udtWK(int月計Indexcnt).decM_Total_Uri_Yos
            dROW.Item("M_TOTAL_URI") = udtWK(int月計Indexcnt).decM_Total_Uri
            dROW.Item("Z_TOTAL_URI") = udtW(int月計Indexcnt).decZ_Total_Uri

            ' Last year's single-day value is looked up by last year's date at the same position.
            intKEY(0) = intZ1cnt                                'キー項目のセット(Z1cnt=Ｚ日付)
            rowHaki = gdtbZ_Main.Rows.Find(intKEY)
            If rowHaki Is Nothing Then
                dROW.Item("Z_URI") = 0
            Else
                dROW.Item("Z_URI") = rowHaki.Item("Z_URI")          '売上
            End If

            gdtbWork.Rows.Add(dROW)

            dateM1 = dateM1.AddDays(1)                           '１日加算
            intM1cnt = Replace(dateM1, "/", "")                  '本年
            dateZ1 = dateZ1.AddDays(1)                           '１日加算
            intZ1cnt = Replace(dateZ1, "/", "")                  '昨年
            int月計Indexcnt = int月計Indexcnt + 1                       '月計用

        End While

        ' gdtbMain is replaced by the rebuilt table; from here on it holds exactly one row per day
        ' of the range.
        gdtbMain.Clear()
        gdtbMain = gdtbWork
    End Sub

    'プリント実行
    Private Sub subプリント実行処理()

        ' Sort expression on the DATE column, used by both sorts below.
        Dim strSort As String = " DATE "                                     'ソート条件

        Dim ad1 As DateTime
        Dim ad2 As DateTime
        Dim newData As DataTable
        Dim sortData As DataTable

        Dim viewDataA As DataView
        Dim viewDataS As DataView
        Dim viewRowA As DataRowView
        Dim viewRowS As DataRowView

        With gFrmプリント範囲
            ' Progress slot 1 goes to 1 here, 2 and 3 in the current-year fetch, 4 and 5 in the
            ' previous-year fetch, and 6 after editing; slot 0 is set to 6.
            .CntFP.mcntFPintPbar(0) = 6
            .CntFP.mcntFPintPbar(1) = 1
            '表示
            .CntFP.cntsubFP_Disp(6)

            'メッセージクリア
            With gobjCommDB
                ' Message 37 is shown in the function part while the run proceeds, and the message
                ' is cleared near the end.
                If .FncGET_MSG(37, 37) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With

            '初期化
            gdtbMain.Clear()
            ' Every table and search global is reset so no values from an earlier run remain.
            gdtbKyaku.Clear()
            gdtbZ_Main.Clear()
            gdtbDisp.Clear()
            gdtbZ_Disp.Clear()
            gdtbWork.Clear()                             'ワークテーブルのクリア

            glngSearchFromTenpo = 0                      'SQL引渡用変数
            glngSearchToTenpo = 0                        'SQL引渡用変数
            glngSearchFromS_date = 0                     'SQL引渡用変数
            glngSearchToS_date = 0                       'SQL引渡用変数

            ' Switches on storing in the row-fold methods.
            gblnItemTenpo = True                                '0:単店

            ' Week start, 期首 and 締日 are loaded into gobj日付管理 before each range calculation.
            gobj日付管理.mint週開始 = gintIni週開始曜日
            gobj日付管理.mint期首 = gint期首
            gobj日付管理.mint締日 = gint締日

            ' Start and end are both the first day of the entered month: "yyyy/mm" text becomes
            ' "yyyymm" followed by "01"; the two gobj日付管理 calls then run on these values, and the
            ' fetch reads the resulting mintStart月日付 and mintEnd月日付.
            gobj日付管理.mintStartDate = Replace(.txt年月From.Text, "/", "") & "01"
            gobj日付管理.mintEndDate = Replace(.txt年月From.Text, "/", "") & "01"

            gobj日付管理.Fnc日付範囲取得()
            gobj日付管理.Fnc年月範囲取得()

            ' The record count starts at 0, so a run that ends early leaves the report closed.
            mdecRec_Cnt = 0                                 ' 件数初期化

            ' This year's aggregation and customer counts; progress reaches step 3.
            Call sub売上関連ﾃﾞｰﾀ取得()

            '昨年データの日付範囲
            gobj日付管理.mint週開始 = gintIni週開始曜日
            gobj日付管理.mint期首 = gint期首
            gobj日付管理.mint締日 = gint締日

            ' Both dates are the first of the entered month one year earlier; AddYears keeps the
            ' month and day.
            ad2 = CDate(.txt年月From.Text & "/" & "01")
            ad2 = ad2.AddYears(-1)
            ad1 = CDate(.txt年月From.Text & "/" & "01")
            ad1 = ad1.AddYears(-1)

            ' The Date is turned into digits by removing "/" from its string form, so this also
            ' relies on the year/month/day short date format.
            gobj日付管理.mintStartDate = Replace(ad2, "/", "")
            gobj日付管理.mintEndDate = Replace(ad1, "/", "")

            gobj日付管理.Fnc日付範囲取得()
            gobj日付管理.Fnc年月範囲取得()

            ' Last year's aggregation reads gobj日付管理 as set just above.
            Call sub昨年売上関連ﾃﾞｰﾀ取得()

            ' Sorting through DefaultView and importing into a clone gives a table with the same
            ' schema whose rows are in DATE order.
            viewDataA = gdtbMain.DefaultView
            sortData = gdtbMain.Clone
            viewDataA.Sort = strSort

            For Each viewRowA In viewDataA
                sortData.ImportRow(viewRowA.Row)
            Next

            gdtbMain.Clear()
            gdtbMain = sortData

            ' Rebuilds gdtbMain with one row per day and the running totals.
            Call sub表示用ﾃﾞｰﾀ編集処理()

            .CntFP.mcntFPintPbar(1) = 6
            .CntFP.cntsubFP_Disp(6)

            ' The rebuilt table is put in DATE order the same way.
            viewDataS = gdtbMain.DefaultView
            newData = gdtbMain.Clone

            viewDataS.Sort = strSort

            For Each viewRowS In viewDataS
                newData.ImportRow(viewRowS.Row)
            Next

            gdtbMain.Clear()
            gdtbMain = newData


            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            ' Because the rebuild adds one row per day, the count is zero only when the computed
            ' start date lies after the end date.
            mdecRec_Cnt = gdtbMain.Rows.Count
            ' With zero rows, message 15 is shown, focus returns to the store From field or, when
            ' that is disabled, to the date From field, and progress slot 1 goes back to 0.
            If mdecRec_Cnt = 0 Then
                With gobjCommDB
                    If .FncGET_MSG(15, 15) Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                If .txt店舗From.Enabled = True Then
                    .txt店舗From.Focus()
                Else
                    .txt日付From.Focus()
                End If
                .CntFP.mcntFPintPbar(1) = 0
                .CntFP.cntsubFP_Disp(6)

            End If

        End With
    End Sub

#End Region

End Class
