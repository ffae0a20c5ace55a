Imports SK5015

''' <summary>Job 16: items turned on in the screen definition filter the fetch; stores picked from the list.</summary>
Public Class DefinitionTests

    <Fact>
    Public Sub BumonRange_KeepsOnlyThatDepartmentsSales()
        ' DefaultDefinition starts the program once with no definition file and returns what it
        ' writes by default. The Replace changes only the flag field of the department item. If
        ' that exact text is absent, the definition stays as it was and the visibility check below
        ' fails.
        Dim strDef = ProgramDriver.DefaultDefinition().Replace("Dummy,部門*:            ,0000,", "Dummy,部門*:            ,0001,")
        FetchTests.SeedMonth()
        ' This must come after DefaultDefinition, which calls PrepareIni with no definition and so
        ' deletes the file; this call writes the edited definition back.
        ProgramDriver.PrepareIni(strDef)
        Using prg As New ProgramDriver
            prg.Start()
            Dim frmRange = prg.WaitFor(Of Frmプリント範囲.mFrmプリント範囲)()
            prg.Run(frmRange, Sub()
                                  Assert.True(frmRange.txt部門From.Visible And frmRange.txt部門To.Visible)
                                  frmRange.txt部門From.Text = "10"
                                  frmRange.txt部門To.Text = "10"
                              End Sub)
            Dim frm = FetchTests.RunMonth(prg, "1", "2026/11")
            ' Only department 10 rows count. 11/01 keeps its 60000 and drops the 40000, 11/02
            ' keeps 50000, and 11/30 (record 29) had only department 20, so 0. The deleted 11/03
            ' row stays out, so the total is 60000 + 50000 = 110000.
            Assert.Equal(60000D, FetchTests.Cell(prg, frm, 0, "日割＿実績"))
            Assert.Equal(50000D, FetchTests.Cell(prg, frm, 1, "日割＿実績"))
            Assert.Equal(0D, FetchTests.Cell(prg, frm, 29, "日割＿実績"))
            Assert.Equal(0D, FetchTests.Cell(prg, frm, 1, "昨年＿実績"))
            Assert.Equal(110000D, FetchTests.Cell(prg, frm, 29, "合計＿日割＿実績"))
            ' The budget is not split by department, so 11/01 still shows the full 80000.
            Assert.Equal(80000D, FetchTests.Cell(prg, frm, 0, "日割＿予算"))
        End Using
    End Sub

    <Fact>
    Public Sub StoreList_KeepsOnlyTheTickedStores()
        Dim strDef = ProgramDriver.DefaultDefinition().Replace("Dummy,店舗コード*:      ,0001,", "Dummy,店舗コード*:      ,0010,")
        FetchTests.SeedMonth()
        ' Each Object() array is passed whole as the ParamArray, so @p0 is the store code and @p1
        ' its name.
        For Each objRow In {New Object() {1, "本店"}, New Object() {2, "駅前店"}, New Object() {3, "郊外店"}}
            ProgramDriver.Sql("INSERT INTO TENPO (KAISYA, CD, NM) VALUES (1, @p0, @p1)", objRow)
        Next
        ProgramDriver.PrepareIni(strDef)
        Using prg As New ProgramDriver
            prg.Start()
            Dim frmRange = prg.WaitFor(Of Frmプリント範囲.mFrmプリント範囲)()
            ' Post, because the button opens the store list as a modal dialog and Invoke would not
            ' return until it closed.
            prg.Post(frmRange, Sub() ProgramDriver.AllControls(frmRange).OfType(Of Button)().First(Function(b) b.Text = "選択...").PerformClick())
            Dim frmList = prg.WaitFor(Of Frmプリント範囲.mFrm店舗選択)()
            prg.Run(frmList, Sub()
                                 Dim clb = ProgramDriver.AllControls(frmList).OfType(Of CheckedListBox)().Single()
                                 Assert.Equal(3, clb.Items.Count)
                                 ' Ticks the second of the three stores; the figures expected
                                 ' below are store 2's seeded row alone.
                                 clb.SetItemChecked(1, True)
                                 ProgramDriver.AllControls(frmList).OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                             End Sub)
            ' Store 0 is typed, yet only the ticked store's sales appear, so the list decides
            ' which stores are fetched.
            Dim frm = FetchTests.RunMonth(prg, "0", "2026/11")
            Assert.Equal(999999D, FetchTests.Cell(prg, frm, 0, "日割＿実績"))
            Assert.Equal(0D, FetchTests.Cell(prg, frm, 1, "日割＿実績"))
            ' YOSAN rows are seeded for store 1 only, so store 2 has no budget.
            Assert.Equal(0D, FetchTests.Cell(prg, frm, 0, "日割＿予算"))
            Assert.Equal(999999D, FetchTests.Cell(prg, frm, 29, "合計＿日割＿実績"))
        End Using
    End Sub
End Class
