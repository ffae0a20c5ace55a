Imports SK5015
Imports GrapeCity.Win.ElTabelle

''' <summary>Jobs 7, 8 and 15: F12 on the range form fetches the month and opens the daily sheet.</summary>
Public Class FetchTests

    ''' <summary>Store 1, November 2026 and November 2025, with a store 2 row and a deleted row that must not count.</summary>
    Public Shared Sub SeedMonth()
        ' ClearData leaves SYSTM alone, so a closing day set by a test stays unless that test
        ' resets it.
        ProgramDriver.ClearData()
        ' The parameters in order are store, sale date, department, piece count, amount and
        ' deletion date. A nonzero DELDATE marks a row deleted, and the tests expect the 20261103
        ' row never to be counted.
        Dim strUri = "INSERT INTO URTZM (KAISYA, TENPO, S_DATE, BUMON, KOSU, KINGAKU, DELDATE, DKUBN) VALUES (1, @p0, @p1, @p2, @p3, @p4, @p5, 0)"
        ProgramDriver.Sql(strUri, 1, 20261101, 10, 30, 60000, 0)
        ProgramDriver.Sql(strUri, 1, 20261101, 20, 20, 40000, 0)
        ProgramDriver.Sql(strUri, 1, 20261102, 10, 25, 50000, 0)
        ProgramDriver.Sql(strUri, 1, 20261130, 20, 35, 70000, 0)
        ' This 999999 is store 2's only sale, so any leak of it into a store 1 fetch shows plainly
        ' in the figures.
        ProgramDriver.Sql(strUri, 2, 20261101, 10, 99, 999999, 0)
        ProgramDriver.Sql(strUri, 1, 20261103, 10, 99, 999999, 20261104)
        ' Last year's rows feed the 昨年 columns: 50000 on 11/01 and 40000 on 11/02.
        ProgramDriver.Sql(strUri, 1, 20251101, 10, 10, 50000, 0)
        ProgramDriver.Sql(strUri, 1, 20251102, 20, 10, 40000, 0)
        ' Budget rows of kind 4. The last three values come out as the customer card target, card
        ' actual and thanks count columns: 5, 3 and 2 on 11/01.
        Dim strYos = "INSERT INTO YOSAN (KAISYA, TENPO, KUBN, YMD, CD, KISETU, URIAGE, SIIRE, ARARI, ZAIKO) VALUES (1, 1, 4, @p0, 0, 0, @p1, @p2, @p3, @p4)"
        ProgramDriver.Sql(strYos, 20261101, 80000, 5, 3, 2)
        ProgramDriver.Sql(strYos, 20261102, 100000, 0, 0, 0)
        ' Kinds 1 and 2 on the same day add up as customers, so 30 + 10 gives 40 customers on
        ' 11/01.
        Dim strKyaku = "INSERT INTO URTZT (KAISYA, TENPO, S_DATE, KUBN, DATA1, DELDATE, DKUBN) VALUES (1, @p0, @p1, @p2, @p3, 0, 0)"
        ProgramDriver.Sql(strKyaku, 1, 20261101, 1, 30)
        ProgramDriver.Sql(strKyaku, 1, 20261101, 2, 10)
        ProgramDriver.Sql(strKyaku, 1, 20261102, 1, 20)
        ProgramDriver.Sql(strKyaku, 2, 20261101, 1, 500)
    End Sub

    ''' <summary>Types the store and month on the range form and presses F12 with the focus held there; returns the sheet, which then has the focus.</summary>
    Public Shared Function RunMonth(prg As ProgramDriver, strTenpo As String, strMonth As String) As mFrmSK5015_店日別売上表
        Dim frm = prg.WaitFor(Of Frmプリント範囲.mFrmプリント範囲)()
        prg.Run(frm, Sub()
                         frm.txt店舗From.Text = strTenpo
                         frm.txt年月From.Text = strMonth
                     End Sub)
        ' Waits until the range form is the active form before F12 is posted; the sheet gets the
        ' same treatment once it opens, so later key presses reach it.
        prg.HoldFocus(frm)
        ' Post, not Run: the F12 handler opens the sheet as a dialog and would hold Invoke until
        ' it closed.
        prg.Post(frm, Sub() frm.CntFP.cntFkey_Down_Chk(12))
        Dim frmSheet = prg.WaitFor(Of mFrmSK5015_店日別売上表)()
        prg.HoldFocus(frmSheet)
        Return frmSheet
    End Function

    Public Shared Function Sheet(frm As Form) As MultiRowSheet
        ' Single throws unless exactly one MultiRowSheet exists among all nested controls of the
        ' form.
        Return ProgramDriver.AllControls(frm).OfType(Of MultiRowSheet)().Single()
    End Function

    Public Shared Function Cell(prg As ProgramDriver, frm As Form, intRecord As Integer, strKey As String) As Decimal
        ' The cell is read on the UI thread; an empty cell gives 0, since CDec of Nothing is 0.
        Return prg.Read(frm, Function() CDec(Sheet(frm)(intRecord, strKey).Value))
    End Function

    <Fact>
    Public Sub F12_ShowsEachDayAndTheTotalLine()
        SeedMonth()
        ProgramDriver.PrepareIni()
        Using prg As New ProgramDriver
            prg.Start()
            Dim frm = RunMonth(prg, "1", "2026/11")

            ' November 2026 with closing day 0 (month end) runs 11/01 to 11/30, one record per
            ' day.
            Assert.Equal(30, prg.Read(frm, Function() Sheet(frm).MaxMRows))
            Assert.Equal("11/01", prg.Read(frm, Function() CStr(Sheet(frm)(0, "日付").Value)))
            Assert.Equal("日", prg.Read(frm, Function() CStr(Sheet(frm)(0, "曜日").Value)))
            ' On 11/01, sales of 60000 + 40000 = 100000 against a budget of 80000 give 125 and
            ' +20000, and last year's 50000 gives 200. Its 40 customers and 50 pieces give 2500
            ' per customer and a set rate of 1.25. On 11/02, 50000 of 100000 gives 50, and the
            ' running 150000 of 180000 gives 83.
            Dim decExpected As Decimal()() = {
                New Decimal() {80000, 100000, 125, 20000, 80000, 100000, 125, 20000, 50000, 50000, 200, 40, 50, 2500, 1.25D, 5, 3, 2},
                New Decimal() {100000, 50000, 50, -50000, 180000, 150000, 83, -30000, 40000, 90000, 125, 20, 25, 2500, 1.25D, 0, 0, 0}}
            Dim strKeys = {"日割＿予算", "日割＿実績", "日割＿達成率", "日割＿差異", "月間＿累計予算", "月間＿累計実績", "月間＿達成率", "月間＿差異",
                           "昨年＿実績", "昨年＿累計", "昨年＿昨対", "客数", "点数", "客単価", "ｾｯﾄ率",
                           "顧客ｶｰﾄﾞ獲得件数＿目標", "顧客ｶｰﾄﾞ獲得件数＿実績", "ありがとう獲得件数＿実績"}
            For intDay = 0 To 1
                For intKey = 0 To strKeys.Length - 1
                    Assert.True(decExpected(intDay)(intKey) = Cell(prg, frm, intDay, strKeys(intKey)), "day " & intDay + 1 & " " & strKeys(intKey) & ": " & Cell(prg, frm, intDay, strKeys(intKey)))
                Next
            Next
            ' Totals sit on the last record (29). Sales of 220000 include 11/30's 70000 and leave
            ' out the deleted row. 220000 / 180000 shows as 122 and 220000 / 90000 as 244. 220000
            ' / 60 customers shows as 3666, so the fraction is dropped, and 110 / 60 pieces shows
            ' as 1.83.
            Dim decTotal As Decimal() = {180000, 220000, 122, 40000, 180000, 220000, 122, 40000, 90000, 90000, 244, 60, 110, 3666, 1.83D, 5, 3, 2}
            For intKey = 0 To strKeys.Length - 1
                Assert.True(decTotal(intKey) = Cell(prg, frm, 29, "合計＿" & strKeys(intKey)), "total " & strKeys(intKey) & ": " & Cell(prg, frm, 29, "合計＿" & strKeys(intKey)))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub F12_WithWrongMonth_ShowsMessage17AndNoSheet()
        ProgramDriver.PrepareIni()
        '店舗に "/" があるときも数字でない入力として止まる
        For Each strInput In {({"1", "2026/13"}), ({"2026/", "2026/10"})}
            Using prg As New ProgramDriver
                prg.Start()
                Dim frm = prg.WaitFor(Of Frmプリント範囲.mFrmプリント範囲)()
                prg.Run(frm, Sub()
                                 frm.txt店舗From.Text = strInput(0)
                                 frm.txt年月From.Text = strInput(1)
                             End Sub)
                prg.Post(frm, Sub() frm.CntFP.cntFkey_Down_Chk(12))
                ' No form opens on this path, so there is nothing to wait for; the sleep gives the
                ' F12 handler time to set the message.
                Threading.Thread.Sleep(1500)
                Assert.Equal("入力項目に誤りがあります。確認してください。", prg.Read(frm, Function() frm.CntFP.mlblMsg.Text))
                ' The check covers any sheet form, visible or hidden.
                Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(f) TypeOf f Is mFrmSK5015_店日別売上表)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub SheetF1_ReturnsToRangeForm_WhichRunsAgain()
        SeedMonth()
        ProgramDriver.PrepareIni()
        Using prg As New ProgramDriver
            prg.Start()
            Dim frm = RunMonth(prg, "1", "2026/11")
            ' F1 on the sheet closes it; RunMonth then waits for the range form to show again.
            prg.Post(frm, Sub() frm.CntFP.cntFkey_Down_Chk(1))
            ' November 2025 for store 1 has 50000 on 11/01, the same row that serves as last year
            ' for 2026/11.
            Dim frm2 = RunMonth(prg, "1", "2025/11")
            ' Each run gets a new sheet instance, not the first one shown again.
            Assert.NotSame(frm, frm2)
            Assert.Equal(50000D, Cell(prg, frm2, 0, "日割＿実績"))
        End Using
    End Sub

    <Fact>
    Public Sub ClosingDay_MakesTheMonthRunFromTheDayAfterLastMonthsClose()
        SeedMonth()
        ' With closing day 20, the month 2026/11 runs from the day after the 10/20 close through
        ' 11/20, which is 31 days.
        ProgramDriver.Sql("UPDATE SYSTM SET SIME = 20 WHERE KAISYA = 1")
        ProgramDriver.PrepareIni()
        Try
            Using prg As New ProgramDriver
                prg.Start()
                Dim frm = RunMonth(prg, "1", "2026/11")
                Assert.Equal(31, prg.Read(frm, Function() Sheet(frm).MaxMRows))
                Assert.Equal("10/21", prg.Read(frm, Function() CStr(Sheet(frm)(0, "日付").Value)))
                Assert.Equal("11/20", prg.Read(frm, Function() CStr(Sheet(frm)(30, "日付").Value)))
                ' Record 11 is 11/01 (10/21 plus 11 days), which holds 60000 + 40000. The total of
                ' 150000 adds 11/02's 50000 and leaves out 11/30's 70000, which falls after the
                ' close.
                Assert.Equal(100000D, Cell(prg, frm, 11, "日割＿実績"))
                Assert.Equal(150000D, Cell(prg, frm, 30, "合計＿日割＿実績"))
            End Using
        Finally
            ' SeedMonth does not reset SYSTM, so the closing day goes back to 0 here even when an
            ' assertion fails; the other tests expect calendar months.
            ProgramDriver.Sql("UPDATE SYSTM SET SIME = 0 WHERE KAISYA = 1")
        End Try
    End Sub
End Class
