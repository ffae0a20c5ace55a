Imports SK5015

''' <summary>Jobs 1 and 3: the program starts, shows the range form, and F1 ends it.</summary>
Public Class StartTests

    <Fact>
    Public Sub Start_ShowsRangeForm_F1_ClosesBothAndSavesOperator()
        ProgramDriver.PrepareIni()
        ' The stored operator is set to an unpadded 7 before the start, so that the padding on
        ' save can be checked.
        Dim strIni = ProgramDriver.ReadIni("初期設定.xml").Replace("<Xml担当者>00001<", "<Xml担当者>7<")
        File.WriteAllText(Path.Combine(ProgramDriver.IniDir, "初期設定.xml"), strIni, Text.Encoding.GetEncoding("Shift_JIS"))

        Using prg As New ProgramDriver
            prg.Start()
            Dim frm = prg.WaitFor(Of Frmプリント範囲.mFrmプリント範囲)()
            prg.Run(frm, Sub()
                             Assert.Equal("SK5015店日別売上表", frm.Text)
                             ' Only visible controls count, so text on hidden controls cannot
                             ' satisfy the checks below.
                             Dim strTexts = ProgramDriver.AllControls(frm).Where(Function(c) c.Visible).Select(Function(c) c.Text).ToList()
                             Assert.Contains(strTexts, Function(s) s.Contains("店 日 別 売 上 表"))
                             Assert.Contains(strTexts, Function(s) s.Contains("店舗コード"))
                             Assert.Contains(strTexts, Function(s) s.Contains("基準年月"))
                             Assert.True(frm.txt店舗From.Visible)
                             Assert.True(frm.txt年月From.Visible)
                             ' For this report the department field stays hidden, while the store
                             ' and month fields are shown.
                             Assert.False(frm.txt部門From.Visible)
                         End Sub)

            prg.Post(frm, Sub() frm.CntFP.cntFkey_Down_Chk(1))
            Assert.True(prg.Ended(), "F1 did not end the program")
            ' Ending with F1 must also leave no failure recorded by the driver.
            Assert.Null(prg.Failure)
        End Using

        ' On exit the operator is saved padded to five digits, so 7 becomes 00007.
        Assert.Contains("<Xml担当者>00007</Xml担当者>", ProgramDriver.ReadIni("初期設定.xml"))
        ' The first run must also leave the report's definition file in the settings folder.
        Assert.True(File.Exists(Path.Combine(ProgramDriver.IniDir, "SK5015_店日別売上表.xml")))
    End Sub
End Class
