''' <summary>
''' 店日別売上表 (SK5015) の開始処理と共通変数。Main は共有オブジェクトを作り、隠しホーム画面
''' mFrmSK5015 を動かす。
''' </summary>
Public Module ModSK5015_Main

    Public Const gstrPGMID As String = "SK5015"
    ''' <summary>
    ''' gstrVER and gstrName fill header slots 2 and 1 on the settings and report screens.
    ''' </summary>
    Public Const gstrVER As String = "Ver.1.0.0"
    Public Const gstrName As String = "店舗管理システム"

    '---------------------------------------------------------------------
    '共通オブジェクト
    '---------------------------------------------------------------------
    Public gobjCommDB As clsCommDB.mclsCommDB
    ''' <summary>
    ''' Only created here; nothing in this module opens it.
    ''' </summary>
    Public mcnnMate As OracleClient.OracleConnection
    Public gobjTenpo As clsMaster.mclsMaster
    Public gobjDbnri As clsMaster.mclsMaster
    Public gobjBunri As clsMaster.mclsMaster
    Public gobjBumon As clsMaster.mclsMaster
    Public gobjTanto As clsMaster.mclsMaster
    Public gobjSiire As clsMaster.mclsMaster
    Public gobjMaker As clsMaster.mclsMaster
    Public gobjSyohn As clsMaster.mclsMaster
    Public gobjKmf As clsMaster.mclsMaster
    Public gobjClass As clsMaster.mclsMaster
    Public gobjTanakan As clsMaster.mclsMaster
    Public gobjEigyo As clsMaster.mclsMaster
    Public gobjRegmf As clsMaster.mclsMaster
    Public gobjSystm As clsSYSTM.mclsSYSTM
    Public gobjSname As clsSNAME.mclsSNAME
    Public gobjYosan As clsYOSAN.mclsYOSAN
    Public gobj日付管理 As cls日付管理.mcls日付管理
    Public gFrmMs_Get As FrmMs_Get.mFrmMs_Get
    Public gFrm集計明細 As Frm集計明細.mFrm集計明細
    Public gFrmプリント範囲 As Frmプリント範囲.mFrmプリント範囲
    ''' <summary>
    ''' mFrmRptPrint sets this to its own function key panel on Load and back to Nothing on
    ''' FormClosed.
    ''' </summary>
    Public gcntFP As cntFkeyPanel.cntFkeyPanel              '印刷画面の進捗表示

    '---------------------------------------------------------------------
    '初期設定
    '---------------------------------------------------------------------
    Public gstrAPL_PATH As String
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintIni複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer

    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    Public gint期首 As Integer
    Public gint締日 As Integer

    '---------------------------------------------------------------------
    '画面定義 (プリント範囲画面へ渡す)
    '---------------------------------------------------------------------
    Public gudt項目Data() As Frmプリント範囲.項目Data
    Public gudtCommandData() As Frmプリント範囲.CommandData
    Public gudtチェックボックス項目Data() As Frmプリント範囲.ボックス項目Data
    Public gudtラジオボックス項目Data() As Frmプリント範囲.ボックス項目Data

    Public Structure 帳票ヘッダー項目Data
        ''' <summary>
        ''' Holds thirty header names per entry; Main sizes gudt帳票ヘッダー項目Data to five entries.
        ''' </summary>
        Dim mstrHeaderNm1, mstrHeaderNm2, mstrHeaderNm3, mstrHeaderNm4, mstrHeaderNm5 As String
        Dim mstrHeaderNm6, mstrHeaderNm7, mstrHeaderNm8, mstrHeaderNm9, mstrHeaderNm10 As String
        Dim mstrHeaderNm11, mstrHeaderNm12, mstrHeaderNm13, mstrHeaderNm14, mstrHeaderNm15 As String
        Dim mstrHeaderNm16, mstrHeaderNm17, mstrHeaderNm18, mstrHeaderNm19, mstrHeaderNm20 As String
        Dim mstrHeaderNm21, mstrHeaderNm22, mstrHeaderNm23, mstrHeaderNm24, mstrHeaderNm25 As String
        Dim mstrHeaderNm26, mstrHeaderNm27, mstrHeaderNm28, mstrHeaderNm29, mstrHeaderNm30 As String
    End Structure
    Public gudt帳票ヘッダー項目Data() As 帳票ヘッダー項目Data

    Public gHeaderTitle As String = ""
    ''' <summary>
    ''' Printer for direct printing, changed by the settings screen. An empty or blank name means
    ''' the default printer, because the report screen sets a printer name only when the trimmed
    ''' name is not empty.
    ''' </summary>
    Public gstrPrinterNm As String = ""
    ''' <summary>
    ''' Any other value makes the report screen build the report but neither show, print nor export
    ''' it, and its F5 key stays off.
    ''' </summary>
    Public gintPrintType As Integer                         '1 表示, 2 即印刷, 3 ＰＤＦ
    Public gintRbnFlag1 As Integer
    Public gintRbnFlag2 As Integer

    'ファンクションキーの色
    Public gcolB表示 As Color = Color.LightSkyBlue
    Public gcolF表示 As Color = Color.Black
    ''' <summary>
    ''' The report screen colours its F5 print key with this pair.
    ''' </summary>
    Public gcolB即印字 As Color = Color.LightGreen
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.Wheat
    Public gcolFＣＳＶ As Color = Color.Black

    '---------------------------------------------------------------------
    '集計
    '---------------------------------------------------------------------
    Public gdtbMain As DataTable
    Public gdtbZ_Main As DataTable
    Public gdtbKyaku As DataTable
    Public gdtbDisp As DataTable
    Public gdtbZ_Disp As DataTable
    Public gdtbWork As DataTable
    Public gdtbSname As DataTable

    Public gblnItemTenpo As Boolean
    Public gintStart日付 As Integer
    Public gintEnd日付 As Integer
    Public gintStart昨年日付 As Integer
    Public gintEnd昨年日付 As Integer
    Public glngSearchFromTenpo As Long
    Public glngSearchToTenpo As Long
    Public glngSearchFromS_date As Long
    Public glngSearchToS_date As Long

    '集計行 1 行分
    Public Structure ItemData
        Dim intDate As Integer
        Dim decUri_Yos As Decimal
        Dim decUri As Decimal
        Dim decUri_Kosu As Decimal
        Dim decKyaku_Card_Yos As Decimal
        Dim decKyaku_Card_Cnt As Decimal
        Dim decArigatou_Cnt As Decimal
        Dim decZ_Uri As Decimal
    End Structure
    Public gItemData As ItemData

    '累計の作業域
    Public Structure UriData
        Dim decM_Total_Uri_Yos As Decimal
        Dim decM_Total_Uri As Decimal
        Dim decZ_Total_Uri As Decimal
    End Structure

    ''' <summary>yyyymmdd の曜日 (日 月 火 水 木 金 土)</summary>
    Public Function gFnc曜日取得(ByVal intDate As Integer) As String
        ' Splits yyyymmdd by integer division: intDate \ 10000 is the year, (intDate \ 100) Mod
        ' 100 the month and intDate Mod 100 the day. A value that is no real date makes the Date
        ' constructor throw.
        Dim dt As New Date(intDate \ 10000, (intDate \ 100) Mod 100, intDate Mod 100)
        ' DayOfWeek runs from 0 for Sunday to 6 for Saturday, and Mid is 1-based, so +1 picks the
        ' character: Sunday → position 1 → 日, Saturday → position 7 → 土.
        Return Mid("日月火水木金土", dt.DayOfWeek + 1, 1)
    End Function

    ''' <summary>共有オブジェクトを作り、ホーム画面を動かす</summary>
    Public Sub Main()
        ' The sheet's screen capture sends keys with SendKeys, and Mono's lookup of such keys through an X
        ' input method can crash (Xutf8LookupString). No field of the program needs an input method.
        Environment.SetEnvironmentVariable("MONO_WINFORMS_XIM_STYLE", "disabled")
        ' Creates every shared object before Application.Run, so all of them exist by the time the
        ' hidden home form loads.
        gobjCommDB = New clsCommDB.mclsCommDB
        mcnnMate = New OracleClient.OracleConnection
        gobjTenpo = New clsMaster.mclsMaster
        gobjDbnri = New clsMaster.mclsMaster
        gobjBunri = New clsMaster.mclsMaster
        gobjBumon = New clsMaster.mclsMaster
        gobjTanto = New clsMaster.mclsMaster
        gobjSiire = New clsMaster.mclsMaster
        gobjMaker = New clsMaster.mclsMaster
        gobjSyohn = New clsMaster.mclsMaster
        gobjKmf = New clsMaster.mclsMaster
        gobjClass = New clsMaster.mclsMaster
        gobjTanakan = New clsMaster.mclsMaster
        gobjEigyo = New clsMaster.mclsMaster
        gobjRegmf = New clsMaster.mclsMaster
        gobjSystm = New clsSYSTM.mclsSYSTM
        gobjSname = New clsSNAME.mclsSNAME
        gobjYosan = New clsYOSAN.mclsYOSAN
        gobj日付管理 = New cls日付管理.mcls日付管理
        gFrmMs_Get = New FrmMs_Get.mFrmMs_Get
        gFrm集計明細 = New Frm集計明細.mFrm集計明細
        gFrmプリント範囲 = New Frmプリント範囲.mFrmプリント範囲

        ' ReDim takes upper bounds, so these arrays hold 24, 6, 3, 3 and 5 entries, each indexed
        ' from 0.
        ReDim gudt項目Data(23)
        ReDim gudtCommandData(5)
        ReDim gudtチェックボックス項目Data(2)
        ReDim gudtラジオボックス項目Data(2)
        ReDim gudt帳票ヘッダー項目Data(4)
        ' Each table starts empty; no columns are added here.
        gdtbMain = New DataTable
        gdtbZ_Main = New DataTable
        gdtbKyaku = New DataTable
        gdtbDisp = New DataTable
        gdtbZ_Disp = New DataTable
        gdtbWork = New DataTable
        gdtbSname = New DataTable

        ' Mono ignores Close on a disabled form, so the hidden host runs enabled (it has no controls),
        ' and its message loop is ended when it closes, as Mono misses that inside the range form's loop.
        Dim frmMain As New mFrmSK5015
        frmMain.Enabled = True
        ' ExitThread ends the loop started by Application.Run below, which then returns and lets
        ' Main finish.
        AddHandler frmMain.FormClosed, Sub() Application.ExitThread()
        ' When the calling form keeps the X focus while a dialog is shown, Mono leaves the keys with no
        ' control once the dialog has closed: the active form's control takes the focus back.
        AddHandler Application.Idle, Sub()
                                         ' Idle fires each time the message queue empties, so this
                                         ' check runs over and over. It acts only when there is an
                                         ' active form that is enabled, does not contain the focus
                                         ' and still has an ActiveControl to hand the focus back
                                         ' to.
                                         Dim frm As Form = Form.ActiveForm
                                         If frm IsNot Nothing AndAlso frm.Enabled AndAlso Not frm.ContainsFocus AndAlso frm.ActiveControl IsNot Nothing Then frm.ActiveControl.Focus()
                                     End Sub
        ' Blocks until the home form closes and the handler above ends the thread's message loop.
        Application.Run(frmMain)
    End Sub

End Module
