' Stand-in for the suite's selection lists of the print-range form: a checked list of the codes and
' names of one table (TENPO, BUMON, SIIRE, MAKER, KISETU), read when it is opened; the ticks are kept
' in the members that the calling program reads.
Imports System.Data.OracleClient

Namespace Frmプリント範囲

    ''' <summary>選択リスト共通 : 表の コード・名称 をチェック付きで表示</summary>
    Public Class mFrm選択
        Inherits Form

        Protected mintMax As Integer
        Protected mintCd(-1) As Integer
        Protected mblnSel(-1) As Boolean
        Private mstrTable As String
        Private mclb As New CheckedListBox

        Public Sub New(ByVal strTable As String, ByVal strTitle As String)
            mstrTable = strTable
            Me.Text = strTitle
            Me.ClientSize = New Size(420, 480)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterParent
            Me.MinimizeBox = False
            Me.MaximizeBox = False
            mclb.Font = New Font("IPAGothic", 12.0!)
            mclb.CheckOnClick = True
            mclb.SetBounds(10, 10, 400, 414)
            Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Bounds = New Rectangle(230, 436, 85, 32)}
            Dim btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Bounds = New Rectangle(325, 436, 85, 32)}
            Me.Controls.AddRange(New Control() {mclb, btnOK, btnCancel})
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
        End Sub

        '読込と表示 : 前回のチェックはコードで引継ぎ, OK で格納
        Public Sub sub選択表示(ByVal cnn As OracleConnection, ByVal intKaisya As Integer, ByVal owner As IWin32Window)
            Dim lstCd As New List(Of Integer)
            mclb.Items.Clear()
            Dim cmd As New OracleCommand("SELECT CD, NM FROM " & mstrTable & " WHERE KAISYA = :KAISYA ORDER BY CD", cnn)
            cmd.Parameters.AddWithValue(":KAISYA", intKaisya)
            Using rdr = cmd.ExecuteReader()
                While rdr.Read()
                    Dim intCd As Integer = CInt(rdr("CD"))
                    lstCd.Add(intCd)
                    mclb.Items.Add(Format(intCd, "00000") & "  " & If(IsDBNull(rdr("NM")), "", CStr(rdr("NM"))), fnc選択中(intCd))
                End While
            End Using
            If Me.ShowDialog(owner) <> DialogResult.OK Then Exit Sub
            mintMax = lstCd.Count
            mintCd = lstCd.ToArray
            ReDim mblnSel(mintMax - 1)
            For intCnt As Integer = 0 To mintMax - 1
                mblnSel(intCnt) = mclb.GetItemChecked(intCnt)
            Next
            sub選択格納()
        End Sub

        Private Function fnc選択中(ByVal intCd As Integer) As Boolean
            Dim intIdx As Integer = Array.IndexOf(mintCd, intCd)
            Return intIdx >= 0 AndAlso mblnSel(intIdx)
        End Function

        '仕入先・メーカー・季節の選択行
        Protected Function fnc選択行() As SEL_SET()
            Dim udtSet(Math.Max(mintMax - 1, 0)) As SEL_SET
            For intCnt As Integer = 0 To mintMax - 1
                udtSet(intCnt).intCd = mintCd(intCnt)
                udtSet(intCnt).blnSEL = mblnSel(intCnt)
            Next
            Return udtSet
        End Function

        '各リストの項目へ
        Protected Overridable Sub sub選択格納()
        End Sub
    End Class

    Public Class mFrm店舗選択
        Inherits mFrm選択
        Public Structure TENPO_SET
            Dim blnTSEL As Boolean
            Dim intCd As Integer
        End Structure
        Public mintTenpo_Max As Integer
        Public mudtTENPO_SET(0) As TENPO_SET

        Public Sub New()
            MyBase.New("TENPO", "店舗選択")
        End Sub

        Protected Overrides Sub sub選択格納()
            mintTenpo_Max = mintMax
            ReDim mudtTENPO_SET(Math.Max(mintMax - 1, 0))
            For intCnt As Integer = 0 To mintMax - 1
                mudtTENPO_SET(intCnt).intCd = mintCd(intCnt)
                mudtTENPO_SET(intCnt).blnTSEL = mblnSel(intCnt)
            Next
        End Sub
    End Class

    Public Class mFrm部門選択
        Inherits mFrm選択
        Public Structure BUMON_SET
            Dim blnBSEL As Boolean
            Dim intCd As Integer
        End Structure
        Public mintBumon_Max As Integer
        Public mudtBUMON_SET(0) As BUMON_SET

        Public Sub New()
            MyBase.New("BUMON", "部門選択")
        End Sub

        Protected Overrides Sub sub選択格納()
            mintBumon_Max = mintMax
            ReDim mudtBUMON_SET(Math.Max(mintMax - 1, 0))
            For intCnt As Integer = 0 To mintMax - 1
                mudtBUMON_SET(intCnt).intCd = mintCd(intCnt)
                mudtBUMON_SET(intCnt).blnBSEL = mblnSel(intCnt)
            Next
        End Sub
    End Class

    ''' <summary>仕入先・メーカー・季節の選択行</summary>
    Public Structure SEL_SET
        Dim blnSEL As Boolean
        Dim intCd As Integer
    End Structure

    Public Class mFrm仕入選択
        Inherits mFrm選択
        Public mintSiire_Max As Integer
        Public mudtSiire_SET(0) As SEL_SET

        Public Sub New()
            MyBase.New("SIIRE", "仕入先選択")
        End Sub

        Protected Overrides Sub sub選択格納()
            mintSiire_Max = mintMax
            mudtSiire_SET = fnc選択行()
        End Sub
    End Class

    Public Class mFrmメーカー選択
        Inherits mFrm選択
        Public mintmaker_Max As Integer
        Public mudtmaker_SET(0) As SEL_SET

        Public Sub New()
            MyBase.New("MAKER", "メーカー選択")
        End Sub

        Protected Overrides Sub sub選択格納()
            mintmaker_Max = mintMax
            mudtmaker_SET = fnc選択行()
        End Sub
    End Class

    Public Class mFrm季節選択
        Inherits mFrm選択
        Public mintKisetu_Max As Integer
        Public mudtKISETU_SET(0) As SEL_SET

        Public Sub New()
            MyBase.New("KISETU", "季節選択")
        End Sub

        Protected Overrides Sub sub選択格納()
            mintKisetu_Max = mintMax
            mudtKISETU_SET = fnc選択行()
        End Sub
    End Class

End Namespace
