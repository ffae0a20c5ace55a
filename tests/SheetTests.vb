Imports SK5015

''' <summary>Jobs 9, 10 and 11: edits recalculate, F12 stores the budgets, F8 writes the CSV.</summary>
Public Class SheetTests

    ''' <summary>Types a value into a record's editable cell and leaves it, as a user does.</summary>
    Private Shared Sub EditCell(prg As ProgramDriver, frm As Form, intRecord As Integer, intColumn As Integer, strText As String)
        prg.Run(frm, Sub()
                         Dim dgv = ProgramDriver.AllControls(frm).OfType(Of DataGridView)().Single()
                         ' The grid's indexer takes the column first and then the row.
                         dgv.CurrentCell = dgv(intColumn, intRecord)
                         ' BeginEdit(True) selects the cell's text, and the editor's text is then
                         ' set directly, as typing would.
                         dgv.BeginEdit(True)
                         dgv.EditingControl.Text = strText
                         ' Moving to column 0 of the same row ends the edit and commits the value,
                         ' which is what makes the sheet recalculate.
                         dgv.CurrentCell = dgv(0, intRecord)
                     End Sub)
    End Sub

    ''' <summary>Fills the file name of the save dialog that is shown and presses its save button.</summary>
    Public Shared Sub AnswerSaveDialog(prg As ProgramDriver, strFile As String)
        ' The save dialog is found by the type name of its form rather than by its caption.
        Dim frm = prg.WaitFor(Of Form)(Function(f) f.GetType().Name = "DialogForm")
        prg.Run(frm, Sub()
                         Dim ctls = ProgramDriver.AllControls(frm).ToList()
                         Dim lbl = ctls.OfType(Of Label)().First(Function(l) l.Text = "File name:")
                         ' The file-name box carries no fixed text, so it is found as the combo
                         ' box at the same height as its label.
                         ctls.OfType(Of ComboBox)().First(Function(c) c.Top = lbl.Top).Text = strFile
                         ctls.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
                     End Sub)
    End Sub

    <Fact>
    Public Sub EditedBudget_RecalculatesDayRunningBudgetsAndTotals()
        FetchTests.SeedMonth()
        ProgramDriver.PrepareIni()
        Using prg As New ProgramDriver
            prg.Start()
            Dim frm = FetchTests.RunMonth(prg, "1", "2026/11")
            ' Column 2 of record 1 is the second day's budget; the seeded 100,000 becomes 150,000.
            EditCell(prg, frm, 1, 2, "150000")

            Assert.Equal(150000D, FetchTests.Cell(prg, frm, 1, "日割＿予算"))
            ' Day 2 sold 50,000, so the difference is 50,000 − 150,000 and the rate is 50,000 /
            ' 150,000 = 33.3, truncated here to 33.
            Assert.Equal(-100000D, FetchTests.Cell(prg, frm, 1, "日割＿差異"))
            Assert.Equal(33D, Decimal.Truncate(FetchTests.Cell(prg, frm, 1, "日割＿達成率")))
            Assert.Equal(80000D, FetchTests.Cell(prg, frm, 0, "月間＿累計予算"))
            ' The running budget becomes 80,000 + 150,000, and against a running actual of 150,000
            ' the month difference is −80,000.
            Assert.Equal(230000D, FetchTests.Cell(prg, frm, 1, "月間＿累計予算"))
            Assert.Equal(-80000D, FetchTests.Cell(prg, frm, 1, "月間＿差異"))
            ' No later day carries a budget, so the last day and the totals keep 230,000.
            Assert.Equal(230000D, FetchTests.Cell(prg, frm, 29, "月間＿累計予算"))
            Assert.Equal(230000D, FetchTests.Cell(prg, frm, 29, "合計＿日割＿予算"))
            Assert.Equal(230000D, FetchTests.Cell(prg, frm, 29, "合計＿月間＿累計予算"))
            ' The month's actual of 220,000 against 230,000 gives −10,000 and a rate of 95.6,
            ' truncated to 95.
            Assert.Equal(-10000D, FetchTests.Cell(prg, frm, 29, "合計＿日割＿差異"))
            Assert.Equal(95D, Decimal.Truncate(FetchTests.Cell(prg, frm, 29, "合計＿月間＿達成率")))
        End Using
    End Sub

    <Fact>
    Public Sub F12_Yes_StoresTheBudgets_WhichTheNextFetchShows()
        FetchTests.SeedMonth()
        ProgramDriver.PrepareIni()
        Using prg As New ProgramDriver
            prg.Start()
            Dim frm = FetchTests.RunMonth(prg, "1", "2026/11")
            EditCell(prg, frm, 1, 2, "150000")
            'a target typed into the cell's editor, and the F12 key pressed while it is still edited
            Dim dgv = ProgramDriver.AllControls(frm).OfType(Of DataGridView)().Single()
            ' This cell is the one the later fetch reads back as 7; the wait makes sure its editor
            ' has focus before any key is sent.
            prg.Run(frm, Sub() dgv.CurrentCell = dgv(17, 2))
            prg.Until(frm, Function() dgv.EditingControl IsNot Nothing AndAlso dgv.EditingControl.Focused)
            prg.PressKeys(frm, &H37)               '7
            prg.Until(frm, Function() dgv.EditingControl.Text = "7")
            ' F12 arrives while the 7 is still in the editor, without the cell being left.
            prg.PressKeys(frm, &HFFC9)             'F12
            Assert.Equal("確認", prg.AnswerMessage("Yes"))
            ' The total already counts the 7, which shows that the pending edit was taken in
            ' before the save.
            Assert.Equal(12D, FetchTests.Cell(prg, frm, 29, "合計＿顧客ｶｰﾄﾞ獲得件数＿目標"))
            ' The pause lets the save finish before its message is read.
            Threading.Thread.Sleep(1500)
            Assert.Equal("予算を更新しました。", prg.Read(frm, Function() frm.CntFP.mlblMsg.Text))

            ' F1 closes the sheet, and the same month is then fetched again, so the values below
            ' come from what was stored.
            prg.Post(frm, Sub() frm.CntFP.cntFkey_Down_Chk(1))
            Dim frm2 = FetchTests.RunMonth(prg, "1", "2026/11")
            Assert.Equal(150000D, FetchTests.Cell(prg, frm2, 1, "日割＿予算"))
            Assert.Equal(7D, FetchTests.Cell(prg, frm2, 2, "顧客ｶｰﾄﾞ獲得件数＿目標"))
            ' The first day was not edited and keeps its seeded 80,000.
            Assert.Equal(80000D, FetchTests.Cell(prg, frm2, 0, "日割＿予算"))
            Assert.Equal(230000D, FetchTests.Cell(prg, frm2, 29, "合計＿日割＿予算"))
        End Using
    End Sub

    ''' <summary>Fetches the seeded month, presses F8, names the file and answers No to the budget save.</summary>
    Private Shared Sub WriteCsv(strFile As String)
        FetchTests.SeedMonth()
        ProgramDriver.PrepareIni()
        Using prg As New ProgramDriver
            prg.Start()
            Dim frm = FetchTests.RunMonth(prg, "1", "2026/11")
            prg.Post(frm, Sub() frm.CntFP.cntFkey_Down_Chk(8))
            AnswerSaveDialog(prg, strFile)
            prg.AnswerMessage("No")
            ' The pause lets the file be written before the program ends.
            Threading.Thread.Sleep(500)
        End Using
    End Sub

    <Fact>
    Public Sub F8_WritesTheMonthAsCsv()
        Dim strFile = Path.Combine(Path.GetTempPath(), "sk5015_test.csv")
        File.Delete(strFile)
        WriteCsv(strFile)

        ' The CSV is read as Shift_JIS so that its Japanese text compares equal.
        Dim strLines = File.ReadAllLines(strFile, Text.Encoding.GetEncoding("Shift_JIS"))
        Assert.Equal("店日別売上表(SK5015)", strLines(0))
        Assert.Equal("店舗:1,年月:2026/11", strLines(2))
        Assert.StartsWith("日付,曜日,日割＿予算,日割＿実績,", strLines(3))
        ' The day's values match the sheet: 100,000 / 80,000 gives 125, and 100,000 / 40 and 50 /
        ' 40 give 2,500 and 1.25.
        Assert.Equal("20261101,日,80000,100000,125,20000,80000,100000,125,20000,50000,50000,200,40,50,2500,1.25,", strLines(4))
        ' On day 2 the running budget is 80,000 + 100,000 = 180,000, and the running rate 150,000
        ' / 180,000 = 83.3 is cut to 83.
        Assert.Equal("20261102,月,100000,50000,50,-50000,180000,150000,83,-30000,40000,90000,125,20,25,2500,1.25,", strLines(5))
        ' Four lines of title, conditions and heading come before one line for each of November's
        ' 30 days.
        Assert.Equal(4 + 30, strLines.Length)
        ' The folder of the written file is kept in the settings file; this check relies on the
        ' temp path lying under /tmp.
        Assert.Contains("/tmp", ProgramDriver.ReadIni("初期設定.xml"))
    End Sub

    <Fact>
    Public Sub F12_No_StoresNothing()
        FetchTests.SeedMonth()
        ProgramDriver.PrepareIni()
        Using prg As New ProgramDriver
            prg.Start()
            Dim frm = FetchTests.RunMonth(prg, "1", "2026/11")
            EditCell(prg, frm, 1, 2, "150000")
            prg.PressKeys(frm, &HFFC9)         'F12
            prg.AnswerMessage("No")
            Threading.Thread.Sleep(1000)
            Assert.Equal("予算は更新しませんでした。", prg.Read(frm, Function() frm.CntFP.mlblMsg.Text))
            'the keys reach the sheet again once the message box has closed
            prg.PressKeys(frm, &HFFC9)
            ' The second prompt is also answered No, so the database below should still hold only
            ' the seeded budgets.
            prg.AnswerMessage("No")
        End Using
        Using cnn As New MySqlConnector.MySqlConnection(ProgramDriver.ConnectionString)
            cnn.Open()
            Using cmd As New MySqlConnector.MySqlCommand("SELECT COUNT(*), SUM(URIAGE) FROM YOSAN", cnn)
                Using rdr = cmd.ExecuteReader()
                    rdr.Read()
                    ' The seed holds two budget rows of 80,000 and 100,000; a stored edit would
                    ' have raised the sum to 230,000.
                    Assert.Equal(2L, rdr.GetInt64(0))
                    Assert.Equal(180000D, rdr.GetDecimal(1))
                End Using
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub F8_OnAnExistingFile_SaysSoAndLeavesIt()
        Dim strFile = Path.Combine(Path.GetTempPath(), "sk5015_exists.csv")
        ' The file is given known content first, and the F8 flow must leave that content
        ' unchanged.
        File.WriteAllText(strFile, "old")
        WriteCsv(strFile)
        Assert.Equal("old", File.ReadAllText(strFile))
    End Sub
End Class

