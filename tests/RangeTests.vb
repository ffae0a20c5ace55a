Imports SK5015

''' <summary>Jobs 2, 4, 5 and 6: the command-line option, F3, the operator key and the printer setting.</summary>
Public Class RangeTests

    ''' <summary>
    ''' Every test starts the program first; this waits for the range form it shows and returns it
    ''' for the calls below.
    ''' </summary>
    Private Shared Function RangeForm(prg As ProgramDriver) As Frmプリント範囲.mFrmプリント範囲
        Return prg.WaitFor(Of Frmプリント範囲.mFrmプリント範囲)()
    End Function

    Private Shared Sub EndProgram(prg As ProgramDriver, frm As Frmプリント範囲.mFrmプリント範囲)
        ' Key 1 is posted so the call returns while the form closes, and Ended then confirms that
        ' the whole program stopped, not only the form.
        prg.Post(frm, Sub() frm.CntFP.cntFkey_Down_Chk(1))
        Assert.True(prg.Ended())
    End Sub

    <Fact>
    Public Sub CommandLine_WithNoNumber_PicksOption6OfTheShownGroup()
        ' Setting the Dummy line's flag from 0 to 1 in the default definition puts the 期間指定 option
        ' into the shown group, which is why six radio buttons are expected below.
        Dim strDef = ProgramDriver.DefaultDefinition().Replace("　Dummy,0,期間指定", "　Dummy,1,期間指定")
        ProgramDriver.PrepareIni(strDef)
        Using prg As New ProgramDriver
            prg.Start()
            Dim frm = RangeForm(prg)
            prg.Run(frm, Sub()
                             Dim rbn = ProgramDriver.AllControls(frm).OfType(Of RadioButton)().ToList()
                             Assert.Equal(6, rbn.Count)
                             Assert.True(rbn.Single(Function(r) r.Text = "期間指定").Checked)
                         End Sub)
            ' With no number on the command line the program picks option 6, and that choice is
            ' also kept in the shared flag read here.
            Assert.Equal(6, ModSK5015_Main.gintRbnFlag2)
        End Using
    End Sub

    <Fact>
    Public Sub F3_ResetsTheFields_AndRunsDispNewGo()
        ProgramDriver.PrepareIni()
        Using prg As New ProgramDriver
            prg.Start()
            Dim frm = RangeForm(prg)
            ' The month is read before the edits so that the reset is compared with the starting
            ' value rather than with a fixed one.
            Dim strMonth = prg.Read(frm, Function() frm.txt年月From.Text)
            prg.Run(frm, Sub()
                             frm.txt店舗From.Text = "5"
                             frm.txt年月From.Text = "2025/01"
                             frm.txt年月日２From.NnsMaxValue = 1
                         End Sub)
            ' Key 3 is run rather than posted, so the three reads below see the fields after the
            ' reset.
            prg.Run(frm, Sub() frm.CntFP.cntFkey_Down_Chk(3))
            Assert.Equal("0", prg.Read(frm, Function() frm.txt店舗From.Text))
            Assert.Equal(strMonth, prg.Read(frm, Function() frm.txt年月From.Text))
            ' F3 must restore the changed limit as well, not only the text fields.
            Assert.Equal(22222222D, prg.Read(frm, Function() frm.txt年月日２From.NnsMaxValue))
        End Using
    End Sub

    <Fact>
    Public Sub SecondRowF1_EntersTheOperator_ShownAndSaved()
        ProgramDriver.PrepareIni()
        Using prg As New ProgramDriver
            prg.Start()
            Dim frm = RangeForm(prg)
            ' Key 13 is posted because it opens a dialog, which is then found by its caption.
            prg.Post(frm, Sub() frm.CntFP.cntFkey_Down_Chk(13))
            Dim dlg = prg.WaitFor(Of Form)(Function(f) f.Text = "担当者")
            prg.Run(dlg, Sub()
                             ProgramDriver.AllControls(dlg).OfType(Of TextBox)().Single().Text = "123"
                             ProgramDriver.AllControls(dlg).OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                         End Sub)
            ' The pause gives the form time to show the new operator, padded to five digits so
            ' that 123 appears as 00123.
            Threading.Thread.Sleep(300)
            Assert.Contains(ProgramDriver.AllControls(frm).ToList(), Function(c) prg.Read(frm, Function() c.Text).Contains("担当者:00123"))
            EndProgram(prg, frm)
        End Using
        ' The saved operator is read from the settings file after the program has ended.
        Assert.Contains("<Xml担当者>00123</Xml担当者>", ProgramDriver.ReadIni("初期設定.xml"))
    End Sub

    <Fact>
    Public Sub SecondRowF5_SetsThePrinterOfTheDefinition()
        ProgramDriver.PrepareIni()
        Using prg As New ProgramDriver
            prg.Start()
            Dim frm = RangeForm(prg)
            prg.HoldFocus(frm)
            ' Key 17 opens the settings form, where the printer is picked and key 12 of that form
            ' confirms it.
            prg.Post(frm, Sub() frm.CntFP.cntFkey_Down_Chk(17))
            Dim dlg = prg.WaitFor(Of FrmSK5015_設定)()
            prg.Post(dlg, Sub()
                              dlg.cmbプリンター.Text = "SK5015-PDF"
                              dlg.CntFP.cntFkey_Down_Chk(12)
                          End Sub)
            Threading.Thread.Sleep(500)
            ' The settings form must have closed by the time the pause ends.
            Assert.False(prg.Read(frm, Function() dlg.Visible), "the settings form stayed open")
            Assert.Equal("SK5015-PDF", ModSK5015_Main.gstrPrinterNm)
            EndProgram(prg, frm)
        End Using
        Assert.Contains("<Xmlプリンター>SK5015-PDF</Xmlプリンター>", ProgramDriver.ReadIni("SK5015_店日別売上表.xml"))
        ' A second start checks that the printer stored in the definition file is read back and
        ' shown in the header panel.
        Using prg As New ProgramDriver
            prg.Start()
            Dim frm = RangeForm(prg)
            Assert.True(prg.Read(frm, Function() ProgramDriver.AllControls(frm.CntHP).Any(Function(c) c.Text.Contains("SK5015-PDF"))))
        End Using
    End Sub
End Class
