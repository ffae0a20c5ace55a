Imports System.IO
''' <summary>
''' 設定画面 : 画面定義ファイル INI\SK5015_店日別売上表.xml のプリンター (Xmlプリンター) を選び、
''' gstrPrinterNm にも入れる。
''' </summary>
Public Class FrmSK5015_設定

    Private Const C_F終了 As Integer = 1
    Private Const C_F登録 As Integer = 12

    ''' <summary>
    ''' Built when the form is constructed, so gstrAPL_PATH must already hold the application folder
    ''' before this form is created; sub登録処理 reads this file and then rewrites it.
    ''' </summary>
    Private mstrFile As String = gstrAPL_PATH & "\INI\SK5015_店日別売上表.xml"
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Used for both the read and the write in sub登録処理, always through the Shift_JIS encoding
    ''' above.
    ''' </summary>
    Private serializer As New System.Xml.Serialization.XmlSerializer(GetType(mFrmSK5015.XmlData))

    Private Sub FrmSK5015_設定_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With CntHP
            .mcntHP_Init()
            .mcntHP_NAME(0) = "設　定"
            .mcntHP_NAME(1) = gstrName
            .mcntHP_NAME(2) = gstrVER
            .mcntHP_NAME(11) = gstrPrinterNm
            .mcntHP_Disp()
        End With
        With CntFP
            .mcntFP_Init()
            .mcntFPintF_FUNC(C_F終了) = True
            .mcntFPstrL_NAME(C_F終了) = "F1"
            .mcntFPstrB_NAME(C_F終了) = "終了"
            .mcntFPcolBColor(C_F終了) = Color.LightCoral
            .mcntFPintF_FUNC(C_F登録) = True
            .mcntFPstrL_NAME(C_F登録) = "F12"
            .mcntFPstrB_NAME(C_F登録) = "登録"
            .mcntFPcolBColor(C_F登録) = Color.WhiteSmoke
            .mcntFPcolFColor(C_F登録) = Color.DarkGreen
            .cntsubFP_Disp(1)
        End With

        'インストール済みプリンター ("" は通常使うプリンター)
        cmbプリンター.Items.Add("")
        For Each strNm As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            cmbプリンター.Items.Add(strNm)
        Next
        ' Selects the printer now in use, the same name that header slot 11 shows above.
        cmbプリンター.Text = gstrPrinterNm
    End Sub

    Private Sub FrmSK5015_設定_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
            ' Maps F1 to F12 onto 1 to 12 for the key panel; F12 gives Keys.F12 − Keys.F1 + 1 =
            ' 12, which is C_F登録.
            CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
        End If
    End Sub

    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        Select Case e
            Case C_F終了
                Me.DialogResult = DialogResult.Cancel   '閉じる (Close は呼出元がアクティブだと Mono で効かない)
            Case C_F登録
                sub登録処理()
                ' Reached only when sub登録処理 returns normally; if reading or writing the file
                ' throws, the form does not close with OK.
                Me.DialogResult = DialogResult.OK
        End Select
    End Sub

    '画面定義ファイルのプリンターを書き換える
    Private Sub sub登録処理()
        Dim udtXml As mFrmSK5015.XmlData
        Using objReadStream As New StreamReader(mstrFile, Shift_JIS)
            udtXml = CType(serializer.Deserialize(objReadStream), mFrmSK5015.XmlData)
        End Using
        ' Replaces only the printer member, trimmed. An empty name means the default printer, like
        ' the blank first list entry.
        udtXml.Xmlプリンター = cmbプリンター.Text.Trim
        Using objWriteStream As New StreamWriter(mstrFile, False, Shift_JIS)
            serializer.Serialize(objWriteStream, udtXml)
        End Using
        ' Changes the global only after the file has been written, so a failed write leaves the
        ' printer in use unchanged.
        gstrPrinterNm = udtXml.Xmlプリンター
    End Sub
End Class
