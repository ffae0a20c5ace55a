''' <summary>
''' 帳票出力画面 : gintPrintType 1 はビューアーに表示 (F5 で印刷), 2 は gstrPrinterNm (空なら通常使う
''' プリンター) へ即印刷, 3 は gobjCommDB.mstrCSV_Write_File_Name へＰＤＦ書出し。
''' </summary>
Public Class mFrmRptPrint

    Private Const C_F終了 As Integer = 1
    Private Const C_F印刷 As Integer = 5

    ''' <summary>
    ''' Recreated in Shown; F5 prints this same instance's document.
    ''' </summary>
    Friend mrpt As RptSK5015_Out

    Private Sub mFrmRptPrint_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With CntHP
            .mcntHP_Init()
            .mcntHP_NAME(0) = gHeaderTitle
            .mcntHP_NAME(1) = gstrName
            .mcntHP_NAME(2) = gstrVER
            .mcntHP_NAME(3) = "店舗番号:"
            .mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .mcntHP_NAME(5) = "端末番号:"
            .mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .mcntHP_NAME(7) = "担当者:"
            .mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .mcntHP_NAME(11) = gstrPrinterNm
            .mcntHP_Disp()
        End With
        With CntFP
            .mcntFP_Init()
            .mcntFPintF_FUNC(C_F終了) = True
            .mcntFPstrL_NAME(C_F終了) = "F1"
            .mcntFPstrB_NAME(C_F終了) = "終了"
            .mcntFPcolBColor(C_F終了) = Color.LightCoral
            .mcntFPcolFColor(C_F終了) = Color.Black
            ' Turns F5 on only for on-screen display (type 1); for direct print and PDF the form
            ' closes by itself once the output is done.
            .mcntFPintF_FUNC(C_F印刷) = (gintPrintType = 1)
            .mcntFPstrL_NAME(C_F印刷) = "F5"
            .mcntFPstrB_NAME(C_F印刷) = "印刷"
            .mcntFPcolBColor(C_F印刷) = gcolB即印字
            .mcntFPcolFColor(C_F印刷) = gcolF即印字
            .cntsubFP_Disp(1)
        End With
        '帳票の進捗バー
        gcntFP = CntFP
    End Sub

    Private Sub mFrmRptPrint_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Running the report in Shown rather than Load lets the form appear with its header and
        ' keys before the report is built.
        mrpt = New RptSK5015_Out
        mrpt.Run()

        Select Case gintPrintType
            Case 1  '表示
                Viewer1.Document = mrpt.Document
            Case 2  '即印刷
                ' If printing throws, DialogResult is not set and the form stays open; the same
                ' holds for a failing PDF export below.
                sub印刷()
                Me.DialogResult = DialogResult.OK   '閉じる (Close は呼出元がアクティブだと Mono で効かない)
            Case 3  'ＰＤＦ
                Dim objPdf As New DataDynamics.ActiveReports.Export.Pdf.PdfExport
                objPdf.Export(mrpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
                Me.DialogResult = DialogResult.OK
        End Select
    End Sub

    '印刷 : プリンター名が空なら通常使うプリンター
    Private Sub sub印刷()
        ' Trim makes a whitespace-only name empty, so such a name also leaves the document's
        ' printer unset and the default printer is used.
        If Len(Trim(gstrPrinterNm)) > 0 Then
            mrpt.Document.PrinterName = gstrPrinterNm
        End If
        mrpt.Document.Print()
    End Sub

    Private Sub mFrmRptPrint_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
            CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
        End If
    End Sub

    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        Select Case e
            Case C_F終了
                Me.DialogResult = DialogResult.Cancel
            Case C_F印刷
                ' Each F5 press sends all pages to the printer again, and the viewer stays open.
                sub印刷()
        End Select
    End Sub

    Private Sub mFrmRptPrint_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        gcntFP = Nothing
    End Sub
End Class
