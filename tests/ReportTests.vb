Imports SK5015

''' <summary>Jobs 12 and 14: the sheet's report in the viewer, and written as PDF.</summary>
Public Class ReportTests

    Private Shared Function Txt(ctl As Object) As String
        ' The argument is an Object and Text is looked up late-bound, so report controls of any
        ' type are read without casting.
        Return CStr(ctl.Text)
    End Function

    <Fact>
    Public Sub F5_ShowsTheReport_WithDayFooterSumsAndConditions()
        FetchTests.SeedMonth()
        ProgramDriver.PrepareIni()
        Using prg As New ProgramDriver
            prg.Start()
            Dim frm = FetchTests.RunMonth(prg, "1", "2026/11")
            prg.Post(frm, Sub() frm.CntFP.cntFkey_Down_Chk(5))
            Dim frmPrint = prg.WaitFor(Of mFrmRptPrint)()
            prg.Run(frmPrint, Sub()
                                  Dim rpt = frmPrint.mrpt
                                  ' The viewer must show the same document the report produced,
                                  ' and that document must fit on one page.
                                  Assert.Same(rpt.Document, frmPrint.Viewer1.Document)
                                  Assert.Single(rpt.Document.Pages)
                                  ' Controls are picked by their position in each section, so
                                  ' these indexes follow the report layout and must change if its
                                  ' controls are reordered.
                                  Dim head = rpt.Sections("GrpHead").Controls
                                  Assert.Equal("店舗コード:", Txt(head(46)).Trim)
                                  Assert.Equal("1", Txt(head(56)))
                                  Assert.Equal("基準年月:", Txt(head(47)).Trim)
                                  Assert.Equal("2026/11", Txt(head(58)))
                                  Dim detail = rpt.Sections("Detail").Controls
                                  Assert.Equal("30", Txt(detail(0)))
                                  Assert.Equal("70,000", Txt(detail(3)))
                                  Dim foot = rpt.Sections("GrpFTENPO").Controls
                                  Assert.Equal("220,000", Txt(foot(16)))      'D_URI の合計
                                  Assert.Equal("180,000", Txt(foot(17)))      'D_URI_YOS の合計
                                  ' 122 is 220,000 / 180,000 × 100 = 122.2 cut to a whole number,
                                  ' and the difference of 40,000 is 220,000 − 180,000.
                                  Assert.Equal("122", Txt(foot(15)))          '達成率
                                  Assert.Equal("40,000", Txt(foot(14)))       '差異
                                  Assert.Equal("180,000", Txt(foot(13)))      '累計予算 (最終日)
                                  Assert.Equal("90,000", Txt(foot(9)))        '昨年実績の合計
                                  ' 244 is 220,000 / 90,000 × 100 = 244.4 cut to a whole number.
                                  Assert.Equal("244", Txt(foot(7)))           '昨対
                                  Assert.Equal("110", Txt(foot(5)))           '点数の合計
                                  ' With 60 customers, 220,000 / 60 = 3,666.7 is cut to 3,666, and
                                  ' 110 / 60 = 1.833 is shown as 1.83.
                                  Assert.Equal("3,666", Txt(foot(4)))         '客単価 (客数 60)
                                  Assert.Equal("1.83", Txt(foot(3)))          'ｾｯﾄ率
                              End Sub)
            ' F1 closes the viewer, and the prompt that follows is answered No.
            prg.Post(frmPrint, Sub() frmPrint.CntFP.cntFkey_Down_Chk(1))
            prg.AnswerMessage("No")
        End Using
    End Sub

    <Fact>
    Public Sub F7_WritesThePagesAsPdf()
        FetchTests.SeedMonth()
        ProgramDriver.PrepareIni()
        Dim strFile = Path.Combine(Path.GetTempPath(), "sk5015_test.pdf")
        ' The file is removed first so that the checks below cannot pass on a file left by an
        ' earlier run.
        File.Delete(strFile)
        Using prg As New ProgramDriver
            prg.Start()
            Dim frm = FetchTests.RunMonth(prg, "1", "2026/11")
            prg.Post(frm, Sub() frm.CntFP.cntFkey_Down_Chk(7))
            SheetTests.AnswerSaveDialog(prg, strFile)
            prg.AnswerMessage("No")
        End Using

        ' ASCII is enough to find the PDF's markers as text without decoding its binary streams.
        Dim strPdf = File.ReadAllText(strFile, Text.Encoding.ASCII)
        Assert.StartsWith("%PDF", strPdf)
        ' The \b keeps the page-tree entry /Type /Pages from being counted, so a single match
        ' means a one-page document.
        Assert.Equal(1, Text.RegularExpressions.Regex.Matches(strPdf, "/Type\s*/Page\b").Count)
        ' /DCTDecode shows that the file contains JPEG-encoded image data.
        Assert.Contains("/DCTDecode", strPdf)
    End Sub
End Class
