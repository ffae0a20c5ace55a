' Stand-in for the suite's aggregation form Frm集計明細: it takes the conditions the host sets
' (gPara基本 slots, the free-selection sets), sums the sales lines URTZM and the daily budgets YOSAN
' (KUBN 4) by date into gudtOutTable_1 while it is shown, and closes itself.
Imports System.Data.OracleClient

Namespace Frm集計明細
    Public Class mFrm集計明細
        Inherits Form

        Public Structure Para基本
            Dim blnWhereFlag As Boolean
            Dim lngFrom As Long
            Dim lngTo As Long
            Dim intGroup As Integer
        End Structure
        Public Structure Para取得
            Dim blnGetFlag As Boolean
        End Structure
        Public Structure Paraヒント
            Dim strHinto As String
        End Structure

        Public gcnnMate As OracleConnection
        Public gintKAISYA As Integer                    '会社 (呼出元が設定、subPara_new では戻さない)

        Public gintDataTableNo As Integer
        Public gintBaraType As Integer
        Public gblnFrmDisp As Boolean
        Public gintTanaDate As Integer
        Public gPara基本(60) As Para基本
        Public gPara取得(60) As Para取得
        Public gPara明細(60) As Para取得
        Public gParaヒント(60) As Paraヒント
        Public gstrHINBANFrom As String = ""
        Public gstrHINBANTo As String = ""

        '自由選択 (チェックした コード)
        Public mudtTENPO_SET() As Integer
        Public mudtBUMON_SET() As Integer
        Public mudtSIIRE_SET() As Integer
        Public mudtMAKER_SET() As Integer
        Public mudtKISETU_SET() As Integer
        Public mintTENPO_Free_MAX As Integer
        Public mintBUMON_Free_MAX As Integer
        Public mintSIIRE_Free_MAX As Integer
        Public mintMAKER_Free_MAX As Integer
        Public mintKISETU_Free_MAX As Integer
        Public mblnTenpoFree As Boolean
        Public mblnBumonFree As Boolean
        Public mblnSiireFree As Boolean
        Public mblnMakerFree As Boolean
        Public mblnKisetuFree As Boolean

        '集計結果 (GDATE と売上・予算の合計)
        Public gudtOutTable_1 As New DataTable

        Private mlbl集計中 As New Label
        Private mintParaNo As Integer

        '売上明細の範囲条件 : gPara基本 の番号と URTZM の列
        Private Shared ReadOnly mintSlot() As Integer = {4, 5, 6, 7, 8, 9, 10, 11, 12, 19, 20, 27, 28, 29}
        Private Shared ReadOnly mstrCol() As String = {"DAIBUN", "BUNRUI", "BUMON", "SIIRE", "MAKER", "CLASS_CD", "SYOHIN",
                                                       "TANTO", "TOKUI", "ITAKU", "REGNO", "COLOR", "SIZE_CD", "KISETU"}

        Public Sub New()
            Me.Text = "集計明細"
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.ControlBox = False
            Me.ShowInTaskbar = False
            Me.ClientSize = New Size(300, 80)
            mlbl集計中.Text = "集計中…"
            mlbl集計中.Dock = DockStyle.Fill
            mlbl集計中.TextAlign = ContentAlignment.MiddleCenter
            mlbl集計中.Font = New Font("IPAGothic", 14.0!)
            Me.Controls.Add(mlbl集計中)

            gudtOutTable_1.Columns.Add("GDATE", GetType(Integer))
            For Each strNm As String In New String() {"URIALL_URKEI", "URIALL_KOSU", "YOS_TEN_URKEI", "YOS_TEN_DKEI", "YOS_TEN_SORI", "YOS_TEN_ZAIKO"}
                gudtOutTable_1.Columns.Add(strNm, GetType(Decimal))
            Next
            Call subPara_new()
        End Sub

        'パラメタ初期化
        Public Sub subPara_new()
            gintDataTableNo = 0
            gintBaraType = 0
            gblnFrmDisp = False
            gintTanaDate = 0
            ReDim gPara基本(60)
            ReDim gPara取得(60)
            ReDim gPara明細(60)
            ReDim gParaヒント(60)
            gstrHINBANFrom = ""
            gstrHINBANTo = ""
            ReDim mudtTENPO_SET(-1)
            ReDim mudtBUMON_SET(-1)
            ReDim mudtSIIRE_SET(-1)
            ReDim mudtMAKER_SET(-1)
            ReDim mudtKISETU_SET(-1)
            mintTENPO_Free_MAX = 0
            mintBUMON_Free_MAX = 0
            mintSIIRE_Free_MAX = 0
            mintMAKER_Free_MAX = 0
            mintKISETU_Free_MAX = 0
            mblnTenpoFree = False
            mblnBumonFree = False
            mblnSiireFree = False
            mblnMakerFree = False
            mblnKisetuFree = False
        End Sub

        '表示されたら集計して閉じる (Mono では二度目の ShowDialog で Shown が来ないので VisibleChanged)
        Private Sub mFrm集計明細_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
            If Me.Visible Then Me.BeginInvoke(New MethodInvoker(AddressOf sub集計_閉じる))
        End Sub

        Private Sub sub集計_閉じる()
            Me.Refresh()
            Try
                Call sub集計処理()
            Catch ex As Exception
                MsgBox("集計できませんでした。" & vbCrLf & ex.Message)
            End Try
            Me.DialogResult = DialogResult.OK   'Close は他のフォームがアクティブだと Mono で効かない
        End Sub

        '売上明細と日別予算を日付ごとに集計
        Private Sub sub集計処理()
            Dim cmd As New OracleCommand("", gcnnMate)
            Dim strSQL As String
            Dim intCnt As Integer
            Dim intSET() As Integer
            Dim intMAX As Integer

            gudtOutTable_1.Rows.Clear()
            mintParaNo = 0

            '売上明細
            strSQL = "SELECT A.S_DATE AS GDATE, SUM(A.KINGAKU) AS URIALL_URKEI, SUM(A.KOSU) AS URIALL_KOSU," &
                     " 0 AS YOS_TEN_URKEI, 0 AS YOS_TEN_DKEI, 0 AS YOS_TEN_SORI, 0 AS YOS_TEN_ZAIKO" &
                     " FROM URTZM A WHERE A.DELDATE = 0 AND A.DKUBN = 0"
            strSQL = strSQL & fnc共通条件(cmd, "A", "S_DATE")
            For intCnt = 0 To mintSlot.Length - 1
                If gPara基本(mintSlot(intCnt)).blnWhereFlag Then
                    '自由選択の集合
                    intSET = Nothing
                    Select Case mintSlot(intCnt)
                        Case 6
                            If mblnBumonFree Then intSET = mudtBUMON_SET : intMAX = mintBUMON_Free_MAX
                        Case 7
                            If mblnSiireFree Then intSET = mudtSIIRE_SET : intMAX = mintSIIRE_Free_MAX
                        Case 8
                            If mblnMakerFree Then intSET = mudtMAKER_SET : intMAX = mintMAKER_Free_MAX
                        Case 29
                            If mblnKisetuFree Then intSET = mudtKISETU_SET : intMAX = mintKISETU_Free_MAX
                    End Select
                    If intSET Is Nothing Then
                        strSQL = strSQL & fnc範囲条件(cmd, "A." & mstrCol(intCnt), gPara基本(mintSlot(intCnt)).lngFrom, gPara基本(mintSlot(intCnt)).lngTo)
                    Else
                        strSQL = strSQL & fnc集合条件(cmd, "A." & mstrCol(intCnt), intSET, intMAX)
                    End If
                End If
            Next
            '品番 (文字の範囲)
            If gPara基本(26).blnWhereFlag Then
                strSQL = strSQL & fnc範囲条件(cmd, "A.HINBAN", gstrHINBANFrom, gstrHINBANTo)
            End If
            strSQL = strSQL & " GROUP BY A.S_DATE"

            '日別予算 (店舗と日付の条件のみ)
            strSQL = strSQL & " UNION ALL SELECT B.YMD, 0, 0, SUM(B.URIAGE), SUM(B.SIIRE), SUM(B.ARARI), SUM(B.ZAIKO)" &
                     " FROM YOSAN B WHERE B.KUBN = 4 AND B.CD = 0 AND B.KISETU = 0"
            strSQL = strSQL & fnc共通条件(cmd, "B", "YMD")
            strSQL = strSQL & " GROUP BY B.YMD ORDER BY 1"

            cmd.CommandText = strSQL
            Using rdr = cmd.ExecuteReader()
                Do While rdr.Read()
                    gudtOutTable_1.Rows.Add(CInt(rdr(0)), CDec(rdr(1)), CDec(rdr(2)), CDec(rdr(3)), CDec(rdr(4)), CDec(rdr(5)), CDec(rdr(6)))
                Loop
            End Using
        End Sub

        '会社・日付・店舗の条件 (売上・予算共通)
        Private Function fnc共通条件(ByVal cmd As OracleCommand, ByVal strTbl As String, ByVal strDate As String) As String
            Dim strWhere As String = " AND " & strTbl & ".KAISYA = " & fncパラメタ(cmd, gintKAISYA)
            If gPara基本(1).blnWhereFlag Then
                strWhere = strWhere & fnc範囲条件(cmd, strTbl & "." & strDate, gPara基本(1).lngFrom, gPara基本(1).lngTo)
            End If
            If gPara基本(3).blnWhereFlag Then
                If mblnTenpoFree Then
                    strWhere = strWhere & fnc集合条件(cmd, strTbl & ".TENPO", mudtTENPO_SET, mintTENPO_Free_MAX)
                Else
                    strWhere = strWhere & fnc範囲条件(cmd, strTbl & ".TENPO", gPara基本(3).lngFrom, gPara基本(3).lngTo)
                End If
            End If
            Return strWhere
        End Function

        '範囲 (BETWEEN)
        Private Function fnc範囲条件(ByVal cmd As OracleCommand, ByVal strCol As String, ByVal objFrom As Object, ByVal objTo As Object) As String
            Return " AND " & strCol & " BETWEEN " & fncパラメタ(cmd, objFrom) & " AND " & fncパラメタ(cmd, objTo)
        End Function

        '自由選択 (IN)、空なら該当なし
        Private Function fnc集合条件(ByVal cmd As OracleCommand, ByVal strCol As String, ByVal intSET() As Integer, ByVal intMAX As Integer) As String
            Dim strIN As String = ""
            Dim intCnt As Integer

            If intMAX <= 0 Then Return " AND 1 = 0"
            For intCnt = 0 To intMAX - 1
                strIN = strIN & IIf(intCnt = 0, "", ", ") & fncパラメタ(cmd, intSET(intCnt))
            Next
            Return " AND " & strCol & " IN (" & strIN & ")"
        End Function

        '値はパラメタで渡す (:p1, :p2 …)
        Private Function fncパラメタ(ByVal cmd As OracleCommand, ByVal objValue As Object) As String
            mintParaNo = mintParaNo + 1
            cmd.Parameters.AddWithValue(":p" & mintParaNo, objValue)
            Return ":p" & mintParaNo
        End Function
    End Class
End Namespace
