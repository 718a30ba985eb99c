''' <summary>
''' One test for each job of the window, run as a user runs it: the program started with its ini,
''' fields filled in and buttons clicked.
''' </summary>
Public Class JobTests
    Inherits ProgramTest

    <Fact>
    Sub StartFillsFieldsFromIniListsLogsAndHidesEnvironment()
        WriteLog("Resin_Measure.csv", "Resin", "")
        ' Only the product-temperature switch is changed, so the product-temperature field is
        ' hidden, while HideEnviroment=true in the ini still has frmMaster remove the environment
        ' tab.
        Dim form = StartProgram(IniText().Replace("With-Product-Temp=True", "With-Product-Temp=False"))
        Assert.Equal("Resin", form.TxtCh1Product.Text)
        Assert.Equal("0.5", form.TxtCh2LimitValue.Text)
        Assert.Equal("0", form.TxtParaInterval.Text)
        Assert.Equal(1, form.ComboParaLanguage.SelectedIndex)
        Assert.Equal(1, form.DataGridView1.Rows.Count)
        Assert.False(form.TxtCh1ProdTemp.Visible)
        Assert.True(form.TxtCh1Alarm.Visible)
        Assert.False(form.TabControl.TabPages.Contains(form.TabPage4))
        ' The controllers' values
        Assert.Equal("23", form.TxtCh1GetHeatSV1.Text)
        Assert.Equal("OFF", form.TxtCh1Alarm.Text)
    End Sub

    <Fact>
    Sub StartShowsEnvironmentWhenIniSaysFalse()
        ' The space in " False" does no harm, since WertLesen trims the value after the "=".
        Dim form = StartProgram(IniText().Replace("HideEnviroment=true", "HideEnviroment= False"))
        Assert.True(form.TabControl.TabPages.Contains(form.TabPage4))
        Assert.Equal("0", form.TxtParaAdjust1.Text)
    End Sub

    <Fact>
    Sub StartWithoutIniKeepsDefaults()
        ' With no ini file, every WertLesen gives its default. The empty host and port 0 make the
        ' connect fail, so tcpLink stays Nothing, getSV gives 65535 and bolCh1 is left False.
        Dim form = StartProgram(Nothing)
        Assert.Equal("1", form.TxtParaInterval.Text)
        Assert.Equal("", form.TxtCh1Product.Text)
        Assert.True(form.CheckCh1Temp.Checked And form.TxtCh1ProdTemp.Visible)
        Assert.Equal(0, form.DataGridView1.Rows.Count)
        Assert.False(form.TabControl.TabPages.Contains(form.TabPage4))
        Assert.False(bolCh1)
    End Sub

    <Fact>
    Sub CheckBoxesShowAndHideTheirFields()
        Dim form = StartProgram()
        form.CheckCh1Temp.Checked = False
        Assert.False(form.LblCh1Tmax.Visible)
        Assert.True(form.TxtCh1StateHeat.Visible)
        form.CheckCh1Heat.Checked = False
        Assert.False(form.BtnCh1SetHeatSV1.Visible)
        ' No caption is left beside the hidden heating field
        Dim heatRow = Rectangle.FromLTRB(0, form.TxtCh1SetHeatSV1.Top, form.BtnCh1SetHeatSV1.Right, form.TxtCh1SetHeatSV1.Bottom)
        ' heatRow runs from the group's left edge to the button's right across the heating field's
        ' height, and no visible label of the group may overlap it.
        Assert.DoesNotContain(form.GrpCh1.Controls.OfType(Of Label)(), Function(l) l.Visible AndAlso l.Bounds.IntersectsWith(heatRow))
        form.CheckCh1Temp.Checked = True
        Assert.True(form.TxtCh1tTmax.Visible)
    End Sub

    <Fact>
    Sub SetHeatingTemperatureWritesTenthsToUnit1()
        Dim form = StartProgram()
        form.TxtCh1SetHeatSV1.Text = "60.5"
        form.BtnCh1SetHeatSV1.PerformClick()
        Assert.Equal(605, getSV(1))
    End Sub

    <Fact>
    Sub TestRunsToGelPointWritesLogAndSavesSettings()
        Dim form = StartProgram()
        form.TxtCh1Product.Text = "Epoxy"
        form.BtnCh1StartTest.PerformClick()
        Assert.Equal(5, getSV(2))
        Assert.NotEqual("waiting ...", form.TxtCh1GelTime.Text)
        Assert.Equal("stopped", form.TxtCh1StateMeasure.Text)
        Assert.Equal("21.5", form.TxtCh1Tmax.Text)
        Assert.Equal(21.5, form.ChartCh1.MasterPane.PaneList(0).CurveList(0).Points(0).Y)
        Assert.True(form.BtnCh1StartTest.Enabled And form.TxtCh1Product.Enabled)

        Dim log = IO.File.ReadAllLines(Assert.Single(IO.Directory.GetFiles(DataDir)))
        Assert.Equal({"Probe;Epoxy", "Charge-Nr.;C7", "Test-Nr.;3"}, log.Take(3))
        Dim separator = Array.IndexOf(log, "-----;-----")
        Assert.Contains("Heat-Temp (Set);23", log.Take(separator))
        Assert.Equal("Measurement-Time;Probe-Temp.;Res.;Heat-Temp;Force", log(separator + 1))
        ' The first data row falls within the first ten seconds and holds the columns named in the
        ' header: probe temperature, Res. 0, heat temperature 23 and the force read.
        Assert.Matches("^00:00:0\d; 21.5;0;23;[0-9.]+$", log(separator + 2))
        Assert.Equal(1, form.DataGridView1.Rows.Count)
        ' The next test reads the force of its first pass, though the last one ended at its gel point.
        form.BtnCh1StartTest.PerformClick()
        Assert.NotEqual("0", form.TxtCh1StartForce.Text)

        ' The settings saved at the start are read at the next start.
        Assert.Equal("Epoxy", ShowProgram().TxtCh1Product.Text)
    End Sub

    <Fact>
    Sub TestStartRefusesLimitOutsideRange()
        Dim form = StartProgram()
        For Each limit In {"95.5", ""}
            form.TxtCh2LimitValue.Text = limit
            Assert.Equal({"please enter a Limit Value on a scale of 0.5 to 95.0"}, Answer(DialogResult.OK, Sub() form.BtnCh1StartTest.PerformClick()))
        Next
        Assert.True(form.BtnCh1StartTest.Enabled)
        Assert.Empty(IO.Directory.GetFiles(DataDir))
    End Sub

    <Fact>
    Sub TestStopsAfterMeasuringTime()
        Dim form = StartProgram()
        ' A limit of 95, which is 950 tenths, lies far above the rising force, so only the
        ' measuring time of 0 can end this test, and the gel time stays unset.
        form.TxtCh2LimitValue.Text = "95"
        form.TxtParaStopp.Text = "0"
        form.BtnCh1StartTest.PerformClick()
        Assert.Equal("waiting ...", form.TxtCh1GelTime.Text)
        Assert.Equal("stopped", form.TxtCh1StateMeasure.Text)
    End Sub

    <Fact>
    Sub StopButtonClosesRunningTest()
        Dim form = StartProgram()
        form.TxtCh2LimitValue.Text = "95"
        ' The limit of 95 keeps the test running until the stop button is clicked after 2000 ms.
        ClickStopAfter(form, 2000, Sub() form.BtnCh1StartTest.PerformClick())
        Assert.Equal("stopped", form.TxtCh1StateMeasure.Text)
        Assert.Equal("waiting ...", form.TxtCh1GelTime.Text)
        Assert.True(form.BtnCh1StartTest.Enabled And form.TxtCh2LimitValue.Enabled And form.TxtCh1Product.Enabled)
        ' Interval 0: a row at every pass of the loop, not one a second.
        Dim log = IO.File.ReadAllLines(Assert.Single(IO.Directory.GetFiles(DataDir)))
        ' The separator is at index s and the column header at s + 1, so the data rows start at s
        ' + 2 and number Length - s - 2. For example, 12 lines with the separator at index 5 give
        ' 5 rows.
        Assert.InRange(log.Length - Array.IndexOf(log, "-----;-----") - 2, 3, 1000)
    End Sub

    <Fact>
    Sub HeatingAndMotorStateShownDuringTest()
        Dim form = StartProgram()
        setMotorON(2, 1)
        form.TxtCh2LimitValue.Text = "95"
        ClickStopAfter(form, 1500, Sub() form.BtnCh1StartTest.PerformClick())
        Assert.Equal("ON", form.TxtCh1MotorState.Text)
        Assert.Equal(Color.LimeGreen, form.TxtCh1MotorState.BackColor)
        Assert.Equal("Ready", form.TxtCh1StateHeat.Text)
    End Sub

    <Fact>
    Sub LogListShowsHeaderValuesSortedByPathDescending()
        WriteLog("A_Measure.csv", "Resin A", "")
        Dim pathB = WriteLog("B_Measure.csv", "Resin B", "")
        ' The .txt file is not listed, so only the two logs make rows, and the descending order of
        ' paths puts B first.
        IO.File.WriteAllText(IO.Path.Combine(DataDir, "note.txt"), "")
        Dim row = StartProgram().DataGridView1.Rows
        Assert.Equal(2, row.Count)
        Assert.Equal({"False", "Resin B", "C1", "T1", "- - - -"}, Enumerable.Range(0, 5).Select(Function(i) row(0).Cells(i).Value))
        ' Cell 15 holds the full path of the row's log file.
        Assert.Equal(pathB, row(0).Cells(15).Value)
    End Sub

    <Fact>
    Sub ShowCheckedLogOrRefuseMoreThanOne()
        Dim form = StartOnLogTab()
        ' Row 1 is the A log, because the list is sorted by path in descending order.
        form.DataGridView1.Rows(1).Cells(0).Value = True
        Assert.Equal({"Resin A - C1 - T1"}, Answer(DialogResult.OK, Sub() form.BtnLogSelected.PerformClick()))
        form.DataGridView1.Rows(0).Cells(0).Value = True
        Assert.Equal({"Es können max. 1 selektiert werden"}, Answer(DialogResult.OK, Sub() form.BtnLogSelected.PerformClick()))
    End Sub

    <Fact>
    Sub DeselectAllUnchecksEveryRow()
        Dim form = StartOnLogTab()
        form.DataGridView1.Rows(0).Cells(0).Value = True
        form.DataGridView1.Rows(1).Cells(0).Value = True
        form.BtnLogDeSelect.PerformClick()
        Assert.All(form.DataGridView1.Rows.Cast(Of DataGridViewRow), Sub(r) Assert.Equal(False, r.Cells(0).Value))
    End Sub

    <Fact>
    Sub DeleteRemovesCheckedLogsOnlyAfterConfirmation()
        Dim form = StartOnLogTab()
        Dim pathA = form.DataGridView1.Rows(1).Cells(15).Value
        form.DataGridView1.Rows(1).Cells(0).Value = True
        ' Cancelling the confirmation leaves the file in place.
        Answer(DialogResult.Cancel, Sub() form.BtnLogDelete.PerformClick())
        Assert.True(IO.File.Exists(pathA))
        form.DataGridView1.Rows(1).Cells(0).Value = True
        Assert.Equal({"Delete selected Log-File(s): are you shure?"}, Answer(DialogResult.OK, Sub() form.BtnLogDelete.PerformClick()))
        ' After OK the file is gone and only one row is left.
        Assert.False(IO.File.Exists(pathA))
        Assert.Equal(1, form.DataGridView1.Rows.Count)
    End Sub

    <Fact>
    Sub PlotDrawsOneCheckedLogAndRefusesTwo()
        ' The second data row lies at 1 h 2 min 3 s, with 121.4 as probe temperature and a
        ' negative force of -3.2.
        Dim form = StartOnLogTab("00:00:00;21.5;0;23;0.5" & vbCrLf & "01:02:03;121.4;0;23;-3.2")
        form.DataGridView1.Rows(1).Cells(0).Value = True
        form.BtnLogToGraph.PerformClick()
        Assert.Same(form.TabPage5, form.TabControl.SelectedTab)
        Dim chart = form.ChartLogForce
        Assert.Equal("Resin A / C1 / T1", chart.Series(0).LegendText)
        Assert.Equal({65.0, 127.0, 5.0, 0.5}, {chart.ChartAreas(0).AxisX.Maximum, chart.ChartAreas(0).AxisY.Maximum, chart.ChartAreas(1).AxisY.Maximum, chart.ChartAreas(1).AxisY.Interval})
        ' Chart area 1 is pane 1 of the MasterPane, and its second point keeps the negative force
        ' just as it was read.
        Assert.Equal(-3.2, chart.MasterPane.PaneList(1).CurveList(0).Points(1).Y)
        ' Plotted again, the log gets the same axes.
        form.TabControl.SelectedTab = form.TabPage3
        form.BtnLogToGraph.PerformClick()
        Assert.Equal({65.0, 127.0}, {chart.ChartAreas(0).AxisX.Maximum, chart.ChartAreas(0).AxisY.Maximum})

        form.TabControl.SelectedTab = form.TabPage3
        form.DataGridView1.Rows(0).Cells(0).Value = True
        form.DataGridView1.Rows(1).Cells(0).Value = True
        Assert.Equal({"Please select just 1 Log-File"}, Answer(DialogResult.OK, Sub() form.BtnLogToGraph.PerformClick()))
        ' Refusing two checked logs also unchecks every row.
        Assert.All(form.DataGridView1.Rows.Cast(Of DataGridViewRow), Sub(r) Assert.Equal(False, r.Cells(0).Value))
    End Sub
End Class
