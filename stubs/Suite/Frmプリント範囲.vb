' Stand-in for the suite's print-range form: header and function-key panels, the range fields that the
' screen definition enables (label, From and To boxes, first values, checks), the check and radio
' groups, the operator entry, and the events through which the calling program answers the keys.
Imports System.Data.OracleClient
Imports System.Globalization

Namespace Frmプリント範囲

    ''' <summary>画面定義の項目 (0 タイトル, 1..23 範囲項目)</summary>
    Public Structure 項目Data
        Dim mstrName As String
        Dim mintFlag As Integer
        Dim mintKey As Integer
        Dim mintPosX As Integer
        Dim mintPosY As Integer
        Dim mintIndex As Integer
        Dim mintTabStop As Integer
        Dim mintHome As Integer
        Dim mintOrder As Integer
        Dim mintNoteFlag As Integer
        Dim mstrNoteContents As String
        Dim mintToTxtFlag As Integer
        Dim mstrInitFrom As String
        Dim mstrInitTo As String
        Dim mlngInitFrom As Long
        Dim mlngInitTo As Long
        Dim mintNnsMaxByte As Integer
        Dim mintCopyFlag As Integer
        Dim mstrMemo1 As String
        Dim mstrMemo2 As String
    End Structure

    ''' <summary>コマンドライン項目</summary>
    Public Structure CommandData
        Dim mstrConnand As String
    End Structure

    ''' <summary>チェックボックス・ラジオボックスの枠と選択肢 1..6</summary>
    Public Structure ボックス項目Data
        Dim mintFlag As Integer
        Dim mstrGbxNm As String
        Dim mintLocationX As Integer
        Dim mintLocationY As Integer
        Dim mintSizeWidth As Integer
        Dim mintSizeHeight As Integer
        Dim mblnchkNm1Flag As Boolean
        Dim mintchkNm1_X As Integer
        Dim mintchkNm1_Y As Integer
        Dim mstrchkNm1 As String
        Dim mblnchkNm1_Chk As Boolean
        Dim mblnchkNm2Flag As Boolean
        Dim mintchkNm2_X As Integer
        Dim mintchkNm2_Y As Integer
        Dim mstrchkNm2 As String
        Dim mblnchkNm2_Chk As Boolean
        Dim mblnchkNm3Flag As Boolean
        Dim mintchkNm3_X As Integer
        Dim mintchkNm3_Y As Integer
        Dim mstrchkNm3 As String
        Dim mblnchkNm3_Chk As Boolean
        Dim mblnchkNm4Flag As Boolean
        Dim mintchkNm4_X As Integer
        Dim mintchkNm4_Y As Integer
        Dim mstrchkNm4 As String
        Dim mblnchkNm4_Chk As Boolean
        Dim mblnchkNm5Flag As Boolean
        Dim mintchkNm5_X As Integer
        Dim mintchkNm5_Y As Integer
        Dim mstrchkNm5 As String
        Dim mblnchkNm5_Chk As Boolean
        Dim mblnchkNm6Flag As Boolean
        Dim mintchkNm6_X As Integer
        Dim mintchkNm6_Y As Integer
        Dim mstrchkNm6 As String
        Dim mblnchkNm6_Chk As Boolean
    End Structure

    Public Class mFrmプリント範囲
        Inherits Form

        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Disp_New_Go()

        Public gudt項目Data() As 項目Data
        Public gudtCommandData() As CommandData
        Public gudtチェックボックス項目Data() As ボックス項目Data
        Public gudtラジオボックス項目Data() As ボックス項目Data
        Public mstr画面定義_File As String = ""
        Public Fkey(24) As Boolean
        Public mblnChk_Cancel As Boolean
        Public mblnERR_On As Boolean
        Public glngIni担当者 As Long
        Public mcnnMate As OracleConnection
        Public gobjCommDB As clsCommDB.mclsCommDB
        Public CntHP As New cntHaedPanel.cntHeadPanel
        Public WithEvents CntFP As New cntFkeyPanel.cntFkeyPanel

        '選択リスト
        Public gFrm店舗選択 As New mFrm店舗選択
        Public gFrm部門選択 As New mFrm部門選択
        Public gFrm仕入選択 As New mFrm仕入選択
        Public gFrmメーカー選択 As New mFrmメーカー選択
        Public gFrm季節選択 As New mFrm季節選択

        '範囲項目 (From は 2n-1, To は 2n の番号でイベントに渡す)
        Public txt店舗From, txt店舗To As New NnsTextBox.NnsTextBox
        Public txt年月From, txt年月To As New NnsTextBox.NnsTextBox
        Public txt日付From, txt日付To As New NnsTextBox.NnsTextBox
        Public txt大分類From, txt大分類To As New NnsTextBox.NnsTextBox
        Public txt分類From, txt分類To As New NnsTextBox.NnsTextBox
        Public txt部門From, txt部門To As New NnsTextBox.NnsTextBox
        Public txt仕入先From, txt仕入先To As New NnsTextBox.NnsTextBox
        Public txtメーカーFrom, txtメーカーTo As New NnsTextBox.NnsTextBox
        Public txt商品From, txt商品To As New NnsTextBox.NnsTextBox
        Public txt得意先From, txt得意先To As New NnsTextBox.NnsTextBox
        Public txt担当者From, txt担当者To As New NnsTextBox.NnsTextBox
        Public txtクラスFrom, txtクラスTo As New NnsTextBox.NnsTextBox
        Public txt委託From, txt委託To As New NnsTextBox.NnsTextBox
        Public txtレポートFrom, txtレポートTo As New NnsTextBox.NnsTextBox
        Public txtレジFrom, txtレジTo As New NnsTextBox.NnsTextBox
        Public txt品番From, txt品番To As New NnsTextBox.NnsTextBox
        Public txtカラーFrom, txtカラーTo As New NnsTextBox.NnsTextBox
        Public txtサイズFrom, txtサイズTo As New NnsTextBox.NnsTextBox
        Public txt季節From, txt季節To As New NnsTextBox.NnsTextBox
        Public txt年月日From, txt年月日To As New NnsTextBox.NnsTextBox
        Public txt年月日２From, txt年月日２To As New NnsTextBox.NnsTextBox
        Public txt年月日３From, txt年月日３To As New NnsTextBox.NnsTextBox
        Public txt年月日４From, txt年月日４To As New NnsTextBox.NnsTextBox

        Private Const C_項目Max As Integer = 23
        Private Const C_店舗 As Integer = 1
        Private Const C_年月 As Integer = 2
        Private Const C_日付 As Integer = 3
        Private Const C_部門 As Integer = 6
        Private Const C_仕入先 As Integer = 7
        Private Const C_メーカー As Integer = 8
        Private Const C_品番 As Integer = 16
        Private Const C_季節 As Integer = 19
        Private Const C_年月日 As Integer = 20
        Private Const C_F中止 As Integer = 3
        Private Const C_F実行 As Integer = 12
        Private Const C_F担当 As Integer = 13

        Private mtxtFrom(C_項目Max) As NnsTextBox.NnsTextBox
        Private mtxtTo(C_項目Max) As NnsTextBox.NnsTextBox
        Private mlbl項目(C_項目Max) As Label
        Private mlbl波(C_項目Max) As Label
        Private mbtn選択(C_項目Max) As Button
        Private mblnERR(C_項目Max) As Boolean
        Private mstrERR(C_項目Max) As String
        Private mblnBuild As Boolean
        Private mfnt As New Font("IPAGothic", 12.0!)

        Public Sub New()
            Me.Text = "プリント範囲"
            Me.ClientSize = New Size(1014, 713)
            Me.FormBorderStyle = FormBorderStyle.FixedSingle
            Me.MaximizeBox = False
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.KeyPreview = True
            CntHP.TabStop = False
            CntFP.TabStop = False
            CntHP.Dock = DockStyle.Top
            CntHP.Height = 101
            CntFP.Dock = DockStyle.Bottom
            CntFP.Height = 99
            Me.Controls.Add(CntHP)
            Me.Controls.Add(CntFP)

            mtxtFrom = {Nothing, txt店舗From, txt年月From, txt日付From, txt大分類From, txt分類From, txt部門From, txt仕入先From,
                        txtメーカーFrom, txt商品From, txt得意先From, txt担当者From, txtクラスFrom, txt委託From, txtレポートFrom,
                        txtレジFrom, txt品番From, txtカラーFrom, txtサイズFrom, txt季節From, txt年月日From, txt年月日２From,
                        txt年月日３From, txt年月日４From}
            mtxtTo = {Nothing, txt店舗To, txt年月To, txt日付To, txt大分類To, txt分類To, txt部門To, txt仕入先To,
                      txtメーカーTo, txt商品To, txt得意先To, txt担当者To, txtクラスTo, txt委託To, txtレポートTo,
                      txtレジTo, txt品番To, txtカラーTo, txtサイズTo, txt季節To, txt年月日To, txt年月日２To,
                      txt年月日３To, txt年月日４To}
            For intKey As Integer = 1 To C_項目Max
                For Each txt As NnsTextBox.NnsTextBox In New NnsTextBox.NnsTextBox() {mtxtFrom(intKey), mtxtTo(intKey)}
                    txt.Tag = If(txt Is mtxtFrom(intKey), intKey * 2 - 1, intKey * 2)
                    txt.Font = mfnt
                    txt.Visible = False
                    AddHandler txt.Enter, AddressOf txt_Enter
                    AddHandler txt.Leave, AddressOf txt_Leave
                    AddHandler txt.TextChanged, AddressOf txt_TextChanged
                    Me.Controls.Add(txt)
                Next
            Next
        End Sub

#Region "表示"
        Private Sub mFrmプリント範囲_Load(sender As Object, e As EventArgs) Handles MyBase.Load
            '担当者は初期設定から
            If gobjCommDB IsNot Nothing AndAlso IsNumeric(gobjCommDB.Xml初期設定.Xml担当者) Then
                glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
            End If
            If mblnBuild = False Then
                sub項目作成()
                subボックス作成()
                mblnBuild = True
            End If
        End Sub

        Private Sub mFrmプリント範囲_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
            '最初の項目へ (呼出元が変えてよい)
            Me.SelectNextControl(Nothing, True, True, True, True)
            RaiseEvent Frmプリント範囲_ShownGo()
        End Sub

        '範囲項目の作成 : ラベル, From, 〜, To (リスト選択は選択ボタン)
        Private Sub sub項目作成()
            If gudt項目Data Is Nothing Then Exit Sub
            For intKey As Integer = 1 To Math.Min(C_項目Max, UBound(gudt項目Data))
                With gudt項目Data(intKey)
                    Dim txtF As NnsTextBox.NnsTextBox = mtxtFrom(intKey)
                    Dim txtT As NnsTextBox.NnsTextBox = mtxtTo(intKey)
                    Select Case intKey
                        Case C_年月
                            txtF.MaxLength = 7
                        Case C_日付, C_年月日 To C_項目Max
                            txtF.MaxLength = 10
                        Case Else
                            txtF.MaxLength = Math.Max(.mintNnsMaxByte, 1)
                    End Select
                    txtT.MaxLength = txtF.MaxLength
                    If intKey <> C_品番 Then
                        txtF.NnsMinValue = .mlngInitFrom : txtF.NnsMaxValue = .mlngInitTo
                        txtT.NnsMinValue = .mlngInitFrom : txtT.NnsMaxValue = .mlngInitTo
                    End If
                    txtF.SetBounds(.mintPosX, .mintPosY, txtF.MaxLength * 12 + 14, 26)
                    txtT.SetBounds(txtF.Right + 36, .mintPosY, txtF.Width, 26)
                    txtF.TabIndex = .mintIndex * 2
                    txtT.TabIndex = .mintIndex * 2 + 1
                    txtF.TabStop = (.mintTabStop <> 0)
                    txtT.TabStop = txtF.TabStop

                    Dim bln選択 As Boolean = (.mintFlag = 10 Or .mintFlag = 11) AndAlso fnc選択Form(intKey) IsNot Nothing
                    If .mintFlag = 1 Or bln選択 Then
                        mlbl項目(intKey) = New Label With {.Text = Trim(gudt項目Data(intKey).mstrName), .Font = mfnt,
                            .TextAlign = ContentAlignment.MiddleRight, .Bounds = New Rectangle(gudt項目Data(intKey).mintPosX - 205, gudt項目Data(intKey).mintPosY, 200, 26)}
                        Me.Controls.Add(mlbl項目(intKey))
                    End If
                    If .mintFlag = 1 Then
                        txtF.Visible = True
                        If .mintToTxtFlag = 1 Then
                            txtT.Visible = True
                            mlbl波(intKey) = New Label With {.Text = "〜", .Font = mfnt, .TextAlign = ContentAlignment.MiddleCenter,
                                .Bounds = New Rectangle(txtF.Right, gudt項目Data(intKey).mintPosY, 36, 26)}
                            Me.Controls.Add(mlbl波(intKey))
                        End If
                    ElseIf bln選択 Then
                        mbtn選択(intKey) = New Button With {.Text = "選択...", .Font = mfnt, .Tag = intKey, .TabIndex = txtF.TabIndex,
                            .Bounds = New Rectangle(gudt項目Data(intKey).mintPosX, gudt項目Data(intKey).mintPosY - 2, 120, 30)}
                        AddHandler mbtn選択(intKey).Click, AddressOf btn選択_Click
                        Me.Controls.Add(mbtn選択(intKey))
                    End If
                End With
            Next
            sub初期値表示()
        End Sub

        '初期値 : 年月は当月, 日付は当日, 品番は文字, 他は数値 (隠れた項目も)
        Private Sub sub初期値表示()
            If gudt項目Data Is Nothing Then Exit Sub
            Dim intSysDate As Integer = If(gobjCommDB Is Nothing, 0, gobjCommDB.mintSYSDATE)
            For intKey As Integer = 1 To Math.Min(C_項目Max, UBound(gudt項目Data))
                With gudt項目Data(intKey)
                    Select Case intKey
                        Case C_年月
                            mtxtFrom(intKey).Text = Format(intSysDate \ 100, "####/##")
                            mtxtTo(intKey).Text = mtxtFrom(intKey).Text
                        Case C_日付, C_年月日 To C_項目Max
                            mtxtFrom(intKey).Text = Format(intSysDate, "####/##/##")
                            mtxtTo(intKey).Text = mtxtFrom(intKey).Text
                        Case C_品番
                            mtxtFrom(intKey).Text = .mstrInitFrom
                            mtxtTo(intKey).Text = .mstrInitTo
                        Case Else
                            mtxtFrom(intKey).Text = CStr(.mlngInitFrom)
                            mtxtTo(intKey).Text = CStr(.mlngInitTo)
                    End Select
                End With
                mtxtFrom(intKey).BackColor = SystemColors.Window
                mtxtTo(intKey).BackColor = SystemColors.Window
                mblnERR(intKey) = False
                mstrERR(intKey) = ""
            Next
            mblnERR_On = False
        End Sub

        'チェックボックス・ラジオボックスの枠 (Flag 1 のもの)
        Private Sub subボックス作成()
            For intKind As Integer = 1 To 2
                Dim udtBox() As ボックス項目Data = If(intKind = 1, gudtチェックボックス項目Data, gudtラジオボックス項目Data)
                If udtBox Is Nothing Then Continue For
                For intG As Integer = 1 To Math.Min(UBound(udtBox), 3)
                    If udtBox(intG).mintFlag <> 1 Then Continue For
                    Dim gbx As New GroupBox With {.Text = Trim(udtBox(intG).mstrGbxNm), .Font = mfnt,
                        .Bounds = New Rectangle(udtBox(intG).mintLocationX, udtBox(intG).mintLocationY, udtBox(intG).mintSizeWidth, udtBox(intG).mintSizeHeight)}
                    For intN As Integer = 1 To 6
                        Dim blnFlag As Boolean, intX As Integer, intY As Integer, strNm As String = "", blnChk As Boolean
                        subボックス選択肢取得(udtBox(intG), intN, blnFlag, intX, intY, strNm, blnChk)
                        If Not blnFlag Then Continue For
                        Dim chk As ButtonBase
                        If intKind = 1 Then
                            chk = New CheckBox With {.Checked = blnChk}
                            AddHandler CType(chk, CheckBox).CheckedChanged, AddressOf chkBox_CheckedChanged
                        Else
                            chk = New RadioButton With {.Checked = blnChk}
                            AddHandler CType(chk, RadioButton).CheckedChanged, AddressOf chkBox_CheckedChanged
                        End If
                        chk.Text = Trim(strNm)
                        chk.Tag = New Integer() {intKind, intG, intN}
                        chk.SetBounds(intX, intY, 140, 28)
                        gbx.Controls.Add(chk)
                        '選ばれている選択肢は呼出元へも知らせる
                        If blnChk AndAlso intKind <> 1 Then chkBox_CheckedChanged(chk, EventArgs.Empty)
                    Next
                    Me.Controls.Add(gbx)
                Next
            Next
        End Sub

        '選択肢 N (1..6) の値
        Private Sub subボックス選択肢取得(ByRef udt As ボックス項目Data, ByVal intN As Integer, ByRef blnFlag As Boolean,
                                   ByRef intX As Integer, ByRef intY As Integer, ByRef strNm As String, ByRef blnChk As Boolean)
            With udt
                Select Case intN
                    Case 1 : blnFlag = .mblnchkNm1Flag : intX = .mintchkNm1_X : intY = .mintchkNm1_Y : strNm = .mstrchkNm1 : blnChk = .mblnchkNm1_Chk
                    Case 2 : blnFlag = .mblnchkNm2Flag : intX = .mintchkNm2_X : intY = .mintchkNm2_Y : strNm = .mstrchkNm2 : blnChk = .mblnchkNm2_Chk
                    Case 3 : blnFlag = .mblnchkNm3Flag : intX = .mintchkNm3_X : intY = .mintchkNm3_Y : strNm = .mstrchkNm3 : blnChk = .mblnchkNm3_Chk
                    Case 4 : blnFlag = .mblnchkNm4Flag : intX = .mintchkNm4_X : intY = .mintchkNm4_Y : strNm = .mstrchkNm4 : blnChk = .mblnchkNm4_Chk
                    Case 5 : blnFlag = .mblnchkNm5Flag : intX = .mintchkNm5_X : intY = .mintchkNm5_Y : strNm = .mstrchkNm5 : blnChk = .mblnchkNm5_Chk
                    Case 6 : blnFlag = .mblnchkNm6Flag : intX = .mintchkNm6_X : intY = .mintchkNm6_Y : strNm = .mstrchkNm6 : blnChk = .mblnchkNm6_Chk
                End Select
            End With
        End Sub

        Private Sub subボックス選択肢設定(ByRef udt As ボックス項目Data, ByVal intN As Integer, ByVal blnChk As Boolean)
            Select Case intN
                Case 1 : udt.mblnchkNm1_Chk = blnChk
                Case 2 : udt.mblnchkNm2_Chk = blnChk
                Case 3 : udt.mblnchkNm3_Chk = blnChk
                Case 4 : udt.mblnchkNm4_Chk = blnChk
                Case 5 : udt.mblnchkNm5_Chk = blnChk
                Case 6 : udt.mblnchkNm6_Chk = blnChk
            End Select
        End Sub

        'ファンクションキー表示
        Public Sub subFkey_Function()
            For intCnt As Integer = 1 To 24
                CntFP.mcntFPintF_FUNC(intCnt) = Fkey(intCnt)
            Next
            CntFP.cntsubFP_Disp(1)
        End Sub

        Private Sub subメッセージ表示(ByVal strMsg As String)
            CntFP.mcntFPstrMsg = strMsg
            CntFP.cntsubFP_Disp(5)
        End Sub
#End Region

#Region "入力チェック"
        '項目のチェック (From, 表示中の To, From <= To) : 誤りは色と mstrERR
        Private Function fnc項目チェック(ByVal intKey As Integer) As Boolean
            Dim blnOK As Boolean = True
            Dim strMsg As String = ""
            If gudt項目Data Is Nothing OrElse intKey > UBound(gudt項目Data) OrElse gudt項目Data(intKey).mintFlag <> 1 Then
                mblnERR(intKey) = False
                Return True
            End If
            Dim blnTo As Boolean = (gudt項目Data(intKey).mintToTxtFlag = 1)
            For Each txt As NnsTextBox.NnsTextBox In If(blnTo, {mtxtFrom(intKey), mtxtTo(intKey)}, {mtxtFrom(intKey)})
                If fnc入力チェック(intKey, txt, strMsg) Then
                    txt.BackColor = SystemColors.Window
                Else
                    txt.BackColor = Color.MistyRose
                    blnOK = False
                End If
            Next
            If blnOK AndAlso blnTo Then
                Dim blnGT As Boolean
                If intKey = C_品番 Then
                    blnGT = String.CompareOrdinal(mtxtFrom(intKey).Text, mtxtTo(intKey).Text) > 0
                Else
                    blnGT = CDec(Replace(mtxtFrom(intKey).Text, "/", "")) > CDec(Replace(mtxtTo(intKey).Text, "/", ""))
                End If
                If blnGT Then
                    mtxtFrom(intKey).BackColor = Color.MistyRose
                    mtxtTo(intKey).BackColor = Color.MistyRose
                    strMsg = fnc項目名(intKey) & "の開始が終了より大きくなっています。"
                    blnOK = False
                End If
            End If
            mblnERR(intKey) = Not blnOK
            mstrERR(intKey) = strMsg
            Return blnOK
        End Function

        '入力欄ひとつ : 年月 yyyy/mm, 日付 yyyy/mm/dd (数字だけでも可), 他は範囲内の数値
        Private Function fnc入力チェック(ByVal intKey As Integer, ByVal txt As NnsTextBox.NnsTextBox, ByRef strMsg As String) As Boolean
            Dim strData As String = Replace(txt.Text.Trim, "/", "")
            Dim lngData As Long
            Dim dtm As DateTime
            Select Case intKey
                Case C_品番
                    Return True
                Case C_年月
                    If strData.Length <> 6 OrElse Not DateTime.TryParseExact(strData & "01", "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, dtm) Then
                        strMsg = fnc項目名(intKey) & "を yyyy/mm で入力してください。"
                        Return False
                    End If
                    txt.Text = dtm.ToString("yyyy\/MM")
                Case C_日付, C_年月日 To C_項目Max
                    If strData.Length <> 8 OrElse Not DateTime.TryParseExact(strData, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, dtm) Then
                        strMsg = fnc項目名(intKey) & "を yyyy/mm/dd で入力してください。"
                        Return False
                    End If
                    txt.Text = dtm.ToString("yyyy\/MM\/dd")
                Case Else
                    If Not Long.TryParse(txt.Text.Trim, NumberStyles.None, CultureInfo.InvariantCulture, lngData) Then
                        strMsg = fnc項目名(intKey) & "は数字で入力してください。"
                        Return False
                    End If
            End Select
            lngData = CLng(strData)
            If lngData < txt.NnsMinValue OrElse lngData > txt.NnsMaxValue Then
                strMsg = fnc項目名(intKey) & "は " & txt.NnsMinValue & "－" & txt.NnsMaxValue & " の範囲で入力してください。"
                Return False
            End If
            Return True
        End Function

        Private Function fnc項目名(ByVal intKey As Integer) As String
            Return Replace(Replace(Replace(Trim(gudt項目Data(intKey).mstrName), "*", ""), ":", ""), "：", "")
        End Function

        '誤りのある項目が残っているか
        Private Sub subERR_On設定()
            mblnERR_On = False
            For intKey As Integer = 1 To C_項目Max
                If mblnERR(intKey) Then
                    mblnERR_On = True
                    subメッセージ表示(mstrERR(intKey))
                    Exit Sub
                End If
            Next
            subメッセージ表示("")
        End Sub

        '表示中の全項目のチェック
        Private Sub sub全項目チェック()
            For intKey As Integer = 1 To C_項目Max
                fnc項目チェック(intKey)
            Next
            subERR_On設定()
        End Sub
#End Region

#Region "イベント"
        Private Function fnc項目Key(ByVal sender As Object) As Integer
            Return (CInt(CType(sender, Control).Tag) + 1) \ 2
        End Function

        '入力開始 : ガイダンス表示 (誤りのあるときはその表示のまま)
        Private Sub txt_Enter(sender As Object, e As EventArgs)
            If Not mblnBuild Then Exit Sub
            If Not mblnERR_On Then subメッセージ表示(Trim(gudt項目Data(fnc項目Key(sender)).mstrMemo1))
            CType(sender, TextBox).SelectAll()
            RaiseEvent Frmプリント範囲_TxtIn(CInt(CType(sender, Control).Tag))
        End Sub

        Private Sub txt_Leave(sender As Object, e As EventArgs)
            If Not mblnBuild OrElse Me.IsDisposed Then Exit Sub
            Dim intKey As Integer = fnc項目Key(sender)
            Dim strOld As String = If(mblnERR(intKey), mstrERR(intKey), Nothing)
            '結果が変わったときだけ表示を変える (呼出元のメッセージを残す)
            If fnc項目チェック(intKey) Then
                If strOld IsNot Nothing Then subERR_On設定()
            Else
                mblnERR_On = True
                If mstrERR(intKey) <> strOld Then subメッセージ表示(mstrERR(intKey))
            End If
            RaiseEvent Frmプリント範囲_Lost(CInt(CType(sender, Control).Tag))
        End Sub

        Private Sub txt_TextChanged(sender As Object, e As EventArgs)
            If mblnBuild Then RaiseEvent Frmプリント範囲_Txtchg(CInt(CType(sender, Control).Tag))
        End Sub

        Private Sub chkBox_CheckedChanged(sender As Object, e As EventArgs)
            Dim intTag() As Integer = CType(CType(sender, Control).Tag, Integer())
            Dim blnChk As Boolean = If(TypeOf sender Is CheckBox, CType(sender, CheckBox).Checked, CType(sender, RadioButton).Checked)
            If intTag(0) = 1 Then
                subボックス選択肢設定(gudtチェックボックス項目Data(intTag(1)), intTag(2), blnChk)
                If intTag(1) = 1 Then RaiseEvent Frmプリント範囲_Chk1Chg(intTag(2)) Else RaiseEvent Frmプリント範囲_Chk2chg(intTag(2))
            Else
                subボックス選択肢設定(gudtラジオボックス項目Data(intTag(1)), intTag(2), blnChk)
                If Not blnChk Then Exit Sub
                Select Case intTag(1)
                    Case 1 : RaiseEvent Frmプリント範囲_Rbn1Chg(intTag(2))
                    Case 2 : RaiseEvent Frmプリント範囲_Rbn2Chg(intTag(2))
                    Case Else : RaiseEvent Frmプリント範囲_Rbn3Chg(intTag(2))
                End Select
            End If
        End Sub

        Private Function fnc選択Form(ByVal intKey As Integer) As mFrm選択
            Select Case intKey
                Case C_店舗 : Return gFrm店舗選択
                Case C_部門 : Return gFrm部門選択
                Case C_仕入先 : Return gFrm仕入選択
                Case C_メーカー : Return gFrmメーカー選択
                Case C_季節 : Return gFrm季節選択
            End Select
            Return Nothing
        End Function

        'リストから選択
        Private Sub btn選択_Click(sender As Object, e As EventArgs)
            Dim intKaisya As Integer = 0
            If gobjCommDB IsNot Nothing AndAlso IsNumeric(gobjCommDB.Xml初期設定.Xml会社) Then intKaisya = CInt(gobjCommDB.Xml初期設定.Xml会社)
            fnc選択Form(CInt(CType(sender, Control).Tag)).sub選択表示(mcnnMate, intKaisya, Me)
            sub再フォーカス()
        End Sub

        'F1..F12 → 1..12, Shift+F1..F12 → 13..24 ; Enter は次の項目へ
        Private Sub mFrmプリント範囲_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
            If e.KeyCode >= Keys.F1 AndAlso e.KeyCode <= Keys.F12 Then
                e.Handled = True
                e.SuppressKeyPress = True
                CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
            ElseIf e.KeyCode = Keys.Enter AndAlso TypeOf Me.ActiveControl Is TextBox Then
                e.Handled = True
                e.SuppressKeyPress = True
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            End If
        End Sub

        'ファンクションキー : 中止・担当者・実行の前処理の後、呼出元へ
        Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
            Select Case e
                Case C_F中止
                    sub初期値表示()
                    subメッセージ表示("")
                    RaiseEvent Frmプリント範囲_Disp_New_Go()
                Case C_F担当
                    Dim lng担当者 As Long
                    If fnc担当者入力(lng担当者) Then
                        glngIni担当者 = lng担当者
                        CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
                        CntHP.mcntHP_Disp()
                    End If
                Case C_F実行
                    sub全項目チェック()
            End Select
            RaiseEvent Frmプリント範囲_Out(e)
            sub再フォーカス()
        End Sub

        '子画面を閉じた後, 入力中の項目へ戻す (ウィンドウマネージャのない Mono では戻らず, キーが届かない)
        Private Sub sub再フォーカス()
            If Me.IsDisposed OrElse Not Me.Visible OrElse Me.ActiveControl Is Nothing Then Exit Sub
            If Not Me.ActiveControl.Focused Then Me.ActiveControl.Focus()
        End Sub

        '担当者番号の入力
        Private Function fnc担当者入力(ByRef lng担当者 As Long) As Boolean
            Using frm As New Form With {.Text = "担当者", .FormBorderStyle = FormBorderStyle.FixedDialog, .ClientSize = New Size(300, 110),
                                         .StartPosition = FormStartPosition.CenterParent, .MinimizeBox = False, .MaximizeBox = False}
                Dim lbl As New Label With {.Text = "担当者番号:", .Font = mfnt, .Bounds = New Rectangle(10, 16, 110, 26)}
                Dim txt As New NnsTextBox.NnsTextBox With {.Font = mfnt, .MaxLength = 5, .NnsMinValue = 0, .NnsMaxValue = 99999,
                                                          .Text = Format(glngIni担当者, "00000"), .Bounds = New Rectangle(125, 14, 90, 26)}
                Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Bounds = New Rectangle(110, 66, 85, 30)}
                Dim btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Bounds = New Rectangle(205, 66, 85, 30)}
                frm.Controls.AddRange(New Control() {lbl, txt, btnOK, btnCancel})
                frm.AcceptButton = btnOK
                frm.CancelButton = btnCancel
                Do
                    If frm.ShowDialog(Me) <> DialogResult.OK Then Return False
                    If Long.TryParse(txt.Text.Trim, NumberStyles.None, CultureInfo.InvariantCulture, lng担当者) AndAlso
                       lng担当者 >= txt.NnsMinValue AndAlso lng担当者 <= txt.NnsMaxValue Then Return True
                    txt.BackColor = Color.MistyRose
                Loop
            End Using
        End Function
#End Region

    End Class

End Namespace
