' Drives the main form's measuring and log-viewing screens: settings from an INI file beside the
' executable go into module fields and form controls, a channel's status fields are reset, and a
' three-area chart with four series is put into its starting state. During a test the routines
' named set…Pt append live points for temperature, resistance, resistance difference or force and
' widen the axes in fixed steps, keeping running maxima and spans in module fields between calls.
' The log-file routines list the CSV files of the data folder in DataGridView1, one row per file
' built from its header lines, and let the user delete checked files or plot exactly one of them
' on ChartLogForce. setGelPtLine relies on the single (0,0) point initChart puts into series 3,
' and the point routines grow the axes from the maxima initChart resets. The selection routines
' read the checkbox in column 0 and the path in column 15 that logFilesList puts there.
Imports System.Windows.Forms.DataVisualization.Charting
Module modFrmCtrl
    ''' <summary>
    ''' Set by initFormLoad to ValdeNia.ini in the application's startup folder and handed to
    ''' clsAppIni, which performs all reads in initFormLoad.
    ''' </summary>
    Public strAppPath As String                                 ' Path Ini-File
    Public clsAppIni As New clsIniDatei

    ''' <summary>
    ''' initFormLoad sets it to False only when General/HideEnviroment reads FALSE, ignoring case
    ''' and surrounding blanks; any other value, or no INI file, leaves it True.
    ''' </summary>
    Public bolHideTab As Boolean = True                         ' Hide Tab if False
    Public intCountChannel As Integer = 1                       ' 1 Channel
    ''' <summary>
    ''' Used directly as the selected index of ComboParaLanguage, so it must lie within that list's
    ''' range; initFormLoad resets it to 0 before reading the file.
    ''' </summary>
    Public intLanguage As Integer = 0                           ' Language as Defined in  IniFile 

    '******* Pfferd XY-Chart
    ' Set Force Plot Depending on effectif Values, see sub setForcePt()
    Public dblAxisYResistDiffPos As Double                      ' Actual (high) Limit Axis Force 
    ''' <summary>
    ''' logFilesToGraph resets this pair to 0.1 and -0.1 and widens them to the highest and lowest
    ''' value found in the fifth field of the log lines; the wider of the two picks one symmetric
    ''' range for the difference axes.
    ''' </summary>
    Public dblAxisYResistDiffNeg As Double                      ' Actual (low) Limit Axis Force 
    ''' <summary>
    ''' Span of the difference axis above zero, set by setResistanceDiffPt and setForcePt.
    ''' setResistanceDiffPt stores the span below zero in dblIntervalNeg as a positive size, while
    ''' setForcePt stores it with a minus sign.
    ''' </summary>
    Public dblIntervalPos As Double                             ' PositivIntervall'
    Public dblIntervalNeg As Double                             ' NegativIntervall'
    ''' <summary>
    ''' Log-view counterparts filled by logFilesToGraph; there only the positive one chooses the
    ''' tick step.
    ''' </summary>
    Public dblIntervalPosLog As Double                          ' PositivIntervall'
    Public dblIntervalNegLog As Double                          ' NegativIntervall'
    ''' <summary>
    ''' Scratch copy of the elapsed seconds of the channel being drawn; setTempPt compares it,
    ''' divided by 60, with the current X maximum.
    ''' </summary>
    Public diffSecondsTemp As Long                              ' time Passed in Seconds
    '******* Log File XY-Chart
    Public intRowCount As Integer                               ' Counts Log Files

    ' Tab-Settings defined in IniFile 
    Public strMeasureInterval As String = "1"                   ' Measurement Interval
    Public intMeasureIntervall As Integer = 1                   ' Measurement Interval in Seconds, set at Test Start
    Public strMeasureingTime As String = "99999"                ' Stopp by Time 
    Public strResistDiffDeleay As String = "0"                  ' Interval for Determinong Resistance Diff in Minutes
    ''' <summary>
    ''' Declared as Object, so it holds whatever initFormLoad assigns, the integer 1 or the text
    ''' read from the file; initFormLoad turns it back into text with CStr for TxtParaAverage.
    ''' </summary>
    Public strNrMeasurementMeanValue As Object = "1"            ' Number of Measurements for Mean Value
    

    '******* Chart
    Public intAxisXMaxStart As Integer = 5                      ' Starting Min in Minutes
    ''' <summary>
    ''' Module fields are initialized in the order written, so this and the channel copies below
    ''' start at 5; intAxisXMax and intAxisYMax are shared scratch values that the point routines
    ''' load from a channel's copy, grow and write back.
    ''' </summary>
    Public intAxisXMax As Integer = intAxisXMaxStart            ' Starting Min in Minutes
    Public intAxisXMaxCh1 As Integer = intAxisXMaxStart         ' Actual Max
    Public intAxisXMaxCh2 As Integer = intAxisXMaxStart         ' Actual Max
    Public intAxisXInterval As Integer = 1                      ' intervall for Axis X
    Public dblOffSetTemp As Double = 21                         ' Offset Between Probe and Disk because of Heat Conductance
    Public intAxisYMaxStart As Integer = 60                     ' Starting Temp in °C
    Public intAxisYMax As Integer = intAxisYMaxStart            ' Starting Temp in °C'
    Public intAxisYMaxCh1 As Integer = intAxisYMaxStart         ' Actual Max
    Public intAxisYMaxCh2 As Integer = intAxisYMaxStart         ' Actual Max
    ''' <summary>
    ''' Temperature tick steps: intAxisYInterval1 while the maximum is 80 °C or less,
    ''' intAxisYInterval2 above it, in setTempPt and logFilesToGraph alike.
    ''' </summary>
    Public intAxisYInterval1 As Integer = 5                     ' intervall for Axis Y
    Public intAxisYInterval2 As Integer = 10                    ' intervall for Axis Y
    Public intAxisYInterval3 As Integer = 20                    ' intervall for Axis Y
    Public intAxisY2MaxStartMes As Integer = 10                 ' Starting Y2 Resistance in %
    Public intAxisY2MaxStartLog As Integer = 10                 ' Starting Y2 Resistance in %
    ''' <summary>
    ''' Highest resistance from 0 to 100 found while plotting a log file; logFilesToGraph resets it
    ''' to 0 and uses it to choose the resistance range.
    ''' </summary>
    Public intAxisY2Max As Integer = 0                          ' Actual Max
    Public intAxisY2IntervalMes As Integer = 1                  ' Resistance intervall
    Public intAxisY2IntervalLog As Integer = 10                 ' Resistance intervall'
    ' Generic
    Public bolIntervallChange As Object = False

    ''' <summary>
    ''' Runs at form start-up. When the INI file exists, Tab-Settings and Tab-Channel1 values go
    ''' into module fields and the form's text and check boxes, then the log-file grid is built;
    ''' otherwise fixed defaults are shown. In both cases interval, averaging count and language are
    ''' written to their controls last, and measuringFieldsLogic is called once every field holds a
    ''' value.
    ''' </summary>
    Sub initFormLoad()
        ' Defaults come first so a missing INI file still leaves usable values; the string fields
        ' take these numbers through implicit conversion, which needs Option Strict Off.
        intLanguage = 0
        strMeasureInterval = 1
        strNrMeasurementMeanValue = 1
        strMeasureingTime = 99999

        strAppPath = Application.StartupPath & "\ValdeNia.ini"
        clsAppIni.Pfad = strAppPath
        If System.IO.File.Exists(strAppPath) Then
            If UCase(Trim(clsAppIni.WertLesen("General", "HideEnviroment", "", 1024))) = "FALSE" Then
                bolHideTab = False
            End If
            ' CInt throws an InvalidCastException when the Language value is empty or not a
            ' number, which ends initFormLoad before the remaining controls are filled.
            intLanguage = CInt(clsAppIni.WertLesen("Tab-Settings", "Language", "", 1024))
            strMeasureInterval = clsAppIni.WertLesen("Tab-Settings", "Measurement-Interval", "", 1024)
            strResistDiffDeleay = clsAppIni.WertLesen("Tab-Settings", "Resistance-Diff-Delay", "", 1024)
            strNrMeasurementMeanValue = clsAppIni.WertLesen("Tab-Settings", "Nr-Measurement-Mean-Value", "", 1024)

            ' An empty delay is replaced by 0, stored as the text "0", so this field never stays
            ' empty; empty interval or averaging values get no such default.
            If strResistDiffDeleay = "" Then
                strResistDiffDeleay = 0
            End If

            strMeasureingTime = (clsAppIni.WertLesen("Tab-Settings", "Probe-Measuring-Time", "", 1024))
            ' The stop time is kept in strMeasureingTime as well as shown, while the stop delay
            ' and data folder go only into their text boxes.
            frmMaster.TxtParaStopp.Text = strMeasureingTime
            frmMaster.TxtParaStopp2.Text = clsAppIni.WertLesen("Tab-Settings", "Stopp-Delay", "", 1024)
            ' TxtParaFilePath must be filled before logFilesList runs below, because that routine
            ' takes the folder to scan from this text box.
            frmMaster.TxtParaFilePath.Text = clsAppIni.WertLesen("Tab-Settings", "MeasurementDataDir", "", 1024)
            frmMaster.TxtParaFileNr.Text = ""
            frmMaster.TxtParaAdjust1.Text = "waiting ..."
            frmMaster.TxtParaAdjust2.Text = "waiting ..."

            frmMaster.TxtCh1Product.Text = clsAppIni.WertLesen("Tab-Channel1", "Product-Name", "", 1024)
            frmMaster.TxtCh1ChargeNr.Text = clsAppIni.WertLesen("Tab-Channel1", "Charge-Nr", "", 1024)
            frmMaster.TxtCh1TestNr.Text = clsAppIni.WertLesen("Tab-Channel1", "Test-Nr", "", 1024)
            frmMaster.TxtCh1MixRatio.Text = clsAppIni.WertLesen("Tab-Channel1", "Mixture-Ratio", "", 1024)
            frmMaster.TxtCh1TestQuant.Text = clsAppIni.WertLesen("Tab-Channel1", "Product-Quantity", "", 1024)
            ' Checked takes the INI text through implicit conversion: True or False in any letter
            ' case, or a number with nonzero meaning True, convert; empty or other text throws an
            ' InvalidCastException.
            frmMaster.CheckCh1Temp.Checked = clsAppIni.WertLesen("Tab-Channel1", "With-Product-Temp", "", 1024)
            frmMaster.CheckCh1Heat.Checked = clsAppIni.WertLesen("Tab-Channel1", "With-Heating", "", 1024)
            frmMaster.TxtCh1SetHeatSV1.Text = clsAppIni.WertLesen("Tab-Channel1", "Heating-Temp", "", 1024)

            frmMaster.TxtCh2LimitValue.Text = clsAppIni.WertLesen("Tab-Channel1", "ForceLimitValue", "", 1024)
            frmMaster.TxtParaAdjust1Ch2.Text = "waiting ..."
            frmMaster.TxtParaAdjust2Ch2.Text = "waiting ..."

            ' The grid is built only in this branch, so without an INI file initFormLoad lists no
            ' log files.
            logFilesList()
        Else
            frmMaster.TxtParaFileNr.Text = ""
            frmMaster.TxtParaAdjust1.Text = "waiting ..."
            frmMaster.TxtParaAdjust2.Text = "waiting ..."
            frmMaster.CheckCh1Temp.Checked = True
            frmMaster.CheckCh1Heat.Checked = True
            frmMaster.TxtCh1SetHeatSV1.Text = ""
        End If
        frmMaster.TxtParaInterval.Text = strMeasureInterval
        frmMaster.TxtParaAverage.Text = CStr(strNrMeasurementMeanValue)
        ' SelectedIndex throws an ArgumentOutOfRangeException when intLanguage is neither -1 nor a
        ' valid index of the combo box items.
        frmMaster.ComboParaLanguage.SelectedIndex = intLanguage

        measuringFieldsLogic()

    End Sub

    ''' <summary>
    ''' Resets a channel before a new test. The motor-overload flags are cleared for any channel
    ''' number; channel 1 also gets the waiting placeholder in its status fields, neutral colour on
    ''' state and alarm boxes, today's date as test date, and zero for run state, timer, gel time,
    ''' gel temperature and Tmax. Other channel numbers get only the flag reset.
    ''' </summary>
    Sub initForm(ByVal intChannel As Integer)
        bolMotorOverloadMeas = False                                               ' Initialisieren Logic Variable
        bolMotorOverloadCal = False                                               ' Initialisieren Logic Variable

        If intChannel = 1 Then
            frmMaster.TxtCh1StateHeat.Text = "waiting ..."
            frmMaster.TxtCh1StateHeat.BackColor = SystemColors.Control
            frmMaster.TxtCh1StateMeasure.Text = "waiting ..."
            frmMaster.TxtCh1StateMeasure.BackColor = SystemColors.Control
            frmMaster.TxtCh1Alarm.Text = "waiting ..."
            frmMaster.TxtCh1Alarm.BackColor = SystemColors.Control
            frmMaster.TxtCh1TestStart.Text = "waiting ..."
            frmMaster.TxtCh1MotorState.Text = "waiting ..."
            frmMaster.TxtCh1GelTime.Text = "waiting ..."
            frmMaster.TxtCh1StartTemp.Text = "waiting ..."
            frmMaster.TxtCh1StartForce.Text = "waiting ..."
            frmMaster.TxtCh1TestTime.Text = "waiting ..."
            frmMaster.TxtCh1Tmax.Text = "waiting ..."
            frmMaster.TxtCh1tTmax.Text = "waiting ..."
            frmMaster.TxtCh1LogFile.Text = "waiting ..."
            ' ToShortDateString follows the current culture's short date pattern.
            frmMaster.TxtCh1TestDate.Text = Date.Now.ToShortDateString

            ' blank Actual if no meaningful Temp vor TestStart
            If Not bolCh1 Then
                ' The live temperature, force and heating set-point readings are blanked only
                ' while bolCh1 is False; otherwise their current values stay visible across the
                ' reset.
                frmMaster.TxtCh1ProdTemp.Text = "waiting ..."
                frmMaster.TxtCh1ProdForce.Text = "waiting ..."
                frmMaster.TxtCh1GetHeatSV1.Text = "waiting ..."
            End If

            bolIsStartedCh1 = False
            bolAbbrechenCh1 = False
            intMeasureStateCh1 = 0                                               ' Initialisieren(Not Started)
            lngmeasureSecCh1 = 0                                               ' Initialisieren Reset Timer
            lngGelTimeCh1 = 0                                               ' Initialisieren 
            dblGelTempCh1 = 0                                               ' Initialisieren 
            dblTmaxCh1 = 0                                               ' Initialisieren 
        End If


    End Sub
    ''' <summary>
    ''' Puts a chart with three chart areas and at least four series into its starting state: time
    ''' axes from 0 to 5 minutes in 1-minute steps, temperature 0 to 60 in steps of 5, resistance 0
    ''' to 10 in steps of 1, and difference axes from -0.1 to 0.1 in steps of 0.01, then resets the
    ''' shared axis maxima. Areas 0 and 1, and area 2 through its secondary X, let the user drag a
    ''' selection along X; Y selection stays off.
    ''' </summary>
    Sub initChart(ByVal chartName As Chart)

        chartName.ChartAreas(0).AxisX.Minimum = 0
        chartName.ChartAreas(0).AxisX.Maximum = intAxisXMaxStart                    ' Starting Max in Minutes
        chartName.ChartAreas(0).AxisX.Interval = intAxisXInterval                   ' Distance Legend (Diskrete)
        chartName.ChartAreas(0).CursorX.IsUserEnabled = True
        chartName.ChartAreas(0).CursorX.IsUserSelectionEnabled = True
        chartName.ChartAreas(0).AxisY.Minimum = 0
        chartName.ChartAreas(0).AxisY.Maximum = intAxisYMaxStart                    ' Starting Temp in °C
        chartName.ChartAreas(0).AxisY.Interval = intAxisYInterval1                  ' Distance Legend 
        chartName.ChartAreas(0).CursorY.IsUserEnabled = False
        chartName.ChartAreas(0).CursorY.IsUserSelectionEnabled = False

        ' Area 0's secondary X gets the same range and step as its primary X, so both scales show
        ' the same minutes.
        chartName.ChartAreas(0).AxisX2.Minimum = 0
        chartName.ChartAreas(0).AxisX2.Maximum = intAxisXMaxStart                   ' Starting need Max or Combination with Axis X fails      
        chartName.ChartAreas(0).AxisX2.Interval = intAxisXInterval                  ' Distance Legend (Diskrete)

        chartName.ChartAreas(1).AxisX.Minimum = 0
        chartName.ChartAreas(1).AxisX.Maximum = intAxisXMaxStart                    ' Starting Max in Minutes
        chartName.ChartAreas(1).AxisX.Interval = intAxisXInterval                   ' Distance Legend (Diskrete)
        chartName.ChartAreas(1).CursorX.IsUserEnabled = True
        chartName.ChartAreas(1).CursorX.IsUserSelectionEnabled = True

        chartName.ChartAreas(2).AxisX2.Minimum = 0
        chartName.ChartAreas(2).AxisX2.Maximum = intAxisXMaxStart                   ' Starting need Max or Combination with Axis X fails      
        chartName.ChartAreas(2).AxisX2.Interval = intAxisXInterval                  ' Distance Legend (Diskrete)
        chartName.ChartAreas(2).CursorX.IsUserEnabled = True
        chartName.ChartAreas(2).CursorX.IsUserSelectionEnabled = True

        chartName.ChartAreas(1).AxisX2.Minimum = 0
        chartName.ChartAreas(1).AxisX2.Maximum = intAxisXMaxStart                   ' Starting need Max or Combination with Axis X fails      
        chartName.ChartAreas(1).AxisX2.Interval = intAxisXInterval                  ' Distance Legend (Diskrete)

        chartName.ChartAreas(0).AxisY2.Minimum = 0                                  ' Resistance Axis
        chartName.ChartAreas(0).AxisY2.Maximum = intAxisY2MaxStartMes                      ' Actual Max
        chartName.ChartAreas(0).AxisY2.Interval = intAxisY2IntervalMes                    ' Resistance intervall

        ' The difference scale lives twice, on area 1's primary Y and area 2's secondary Y;
        ' setResistanceDiffPt, setForcePt and logFilesToGraph set both together so they stay
        ' aligned.
        chartName.ChartAreas(1).AxisY.Minimum = -0.1                                ' Resistance Diff Limit
        chartName.ChartAreas(1).AxisY.Maximum = 0.1                                 ' Resistance Diff
        chartName.ChartAreas(1).AxisY.Interval = 0.01                               ' Resistance intervall
        chartName.ChartAreas(1).CursorY.IsUserEnabled = False
        chartName.ChartAreas(1).CursorY.IsUserSelectionEnabled = False

        chartName.ChartAreas(2).AxisY2.Minimum = -0.1                               ' Resistance Diff Limit
        chartName.ChartAreas(2).AxisY2.Maximum = 0.1                                ' Resistance Diff  
        chartName.ChartAreas(2).AxisY2.Interval = 0.01                              ' Resistance intervall
        chartName.ChartAreas(2).CursorY.IsUserEnabled = False
        chartName.ChartAreas(2).CursorY.IsUserSelectionEnabled = False

        chartName.ChartAreas(1).AxisY2.Minimum = 0                                  ' Resistance Axis
        chartName.ChartAreas(1).AxisY2.Maximum = intAxisY2MaxStartMes                      ' Actual Max
        chartName.ChartAreas(1).AxisY2.Interval = intAxisY2IntervalMes              ' Resistance intervall

        ' Area 0's secondary Y is switched on here and switched off again at the end of this
        ' routine, so the chart leaves initChart with that axis disabled.
        chartName.ChartAreas(0).AxisY2.Enabled = AxisEnabled.True

        ' Add Trend Line
        If chartName.Name = "ChartCh1" Then
            ' For ChartCh1 the resistance series gets a (0,0) point here and another one below, so
            ' it starts with two points while the other series start with one.
            chartName.Series(1).Points.AddXY(0, 0)                                  ' Add Resistance Points
        End If
        ' Each series starts at (0,0), so every line is drawn from the origin; setGelPtLine relies
        ' on series 3 holding exactly this one point before the gel line is added.
        chartName.Series(0).Points.AddXY(0, 0)                                      ' Add Temp Points
        chartName.Series(1).Points.AddXY(0, 0)                                      ' Add Resistance Points
        chartName.Series(2).Points.AddXY(0, 0)                                      ' Add ResistanceDiff Points
        chartName.Series(3).Points.AddXY(0, 0)                                      ' Add Gel Point
        ' Init Actual Values
        intAxisXMax = intAxisXMaxStart
        ' Both channels' stored maxima return to the start values, so the first point of the next
        ' test grows the axes from 5 minutes and 60 °C again.
        intAxisXMaxCh1 = intAxisXMaxStart
        intAxisXMaxCh2 = intAxisXMaxStart
        intAxisYMax = intAxisYMaxStart
        intAxisYMaxCh1 = intAxisYMaxStart
        intAxisYMaxCh2 = intAxisYMaxStart
        chartName.ChartAreas(0).AxisY2.Enabled = AxisEnabled.False

    End Sub
    ''' <summary>
    ''' Appends a temperature reading to series 0 at the channel's elapsed minutes, first growing
    ''' area 0's time axes in 5-minute steps and its temperature axis in 10-degree steps until the
    ''' point fits. The shared intAxisXMax and intAxisYMax are loaded from the channel's stored
    ''' maxima and written back after the point is added, so each channel keeps its own scale. Only
    ''' channel numbers 1 and 2 add a point.
    ''' </summary>
    Sub setTempPt(ByRef chartChNrX As Chart, ByVal intChannel As Integer, ByVal dblTempChNrX As Double)
        ' Do not Change Chart Properties if value out of bonderies as it fals to work
        If dblTempChNrX > 400 Then
            Exit Sub
        End If

        ' For a channel number other than 1 or 2 the scratch values keep whatever the previous
        ' call left in them.
        If intChannel = 1 Then
            diffSecondsTemp = diffSecondsCh1
            intAxisXMax = intAxisXMaxCh1
            intAxisYMax = intAxisYMaxCh1
        End If
        If intChannel = 2 Then
            diffSecondsTemp = diffSecondsCh2
            intAxisXMax = intAxisXMaxCh2
            intAxisYMax = intAxisYMaxCh2
        End If
        ' First by Min and Sec
        Do While diffSecondsTemp / 60 > intAxisXMax '  Value Achse muss chliner oder gleich Maximum sein
            ' Example: 1900 seconds is 31.7 minutes; from a maximum of 5 the loop steps through
            ' 10, 15, 20, 25 and 30 and stops at 35, and the last pass sets 5-minute ticks because
            ' 35 lies above 30. Area 1's X maximum follows, but its tick step is left alone.
            intAxisXMax = intAxisXMax + 5
            chartChNrX.ChartAreas(0).AxisX.Maximum = intAxisXMax
            chartChNrX.ChartAreas(0).AxisX2.Maximum = intAxisXMax
            chartChNrX.ChartAreas(1).AxisX.Maximum = intAxisXMax
            ' Tick steps: 1 minute up to 20, 2 above 20, 5 above 30, 10 above 90, 30 above 150 and
            ' 60 above 420; the secondary X copies the result.
            If intAxisXMax > 420 Then
                chartChNrX.ChartAreas(0).AxisX.Interval = 60
            ElseIf intAxisXMax > 150 Then
                chartChNrX.ChartAreas(0).AxisX.Interval = 30
            ElseIf intAxisXMax > 90 Then
                chartChNrX.ChartAreas(0).AxisX.Interval = 10
            ElseIf intAxisXMax > 30 Then
                chartChNrX.ChartAreas(0).AxisX.Interval = 5
            ElseIf intAxisXMax > 20 Then
                chartChNrX.ChartAreas(0).AxisX.Interval = 2
            Else
                chartChNrX.ChartAreas(0).AxisX.Interval = 1
            End If
            chartChNrX.ChartAreas(0).AxisX2.Interval = chartChNrX.ChartAreas(0).AxisX.Interval
            ' DoEvents lets the form repaint and handle pending input between axis steps, so other
            ' event handlers may run before this routine finishes.
            Application.DoEvents()
        Loop


        ' Example: a reading of 72.4 gives CInt(73.4) = 73, which exceeds 60 and then 70, so the
        ' maximum rises to 80; since 80 is not above 80 the tick step stays as initChart set it,
        ' and it switches to intAxisYInterval2 once the maximum reaches 90. The +1 keeps the
        ' maximum above the reading.
        Do While CInt(dblTempChNrX + 1) > intAxisYMax ' y Value Achse muss chliner als Maximum sein
            intAxisYMax = intAxisYMax + 10
            chartChNrX.ChartAreas(0).AxisY.Maximum = intAxisYMax
            If intAxisYMax > 80 Then
                chartChNrX.ChartAreas(0).AxisY.Interval = intAxisYInterval2
            End If
        Loop

        ' Set New Points  
        If intChannel = 1 Then
            ' The X value is the same elapsed time in minutes the axis loop measured, so the point
            ' falls inside the grown axis.
            chartChNrX.Series(0).Points.AddXY(diffSecondsCh1 / 60, dblTempChNrX)
            Application.DoEvents()

            ' Writing the grown maxima back lets the next call for this channel start from them
            ' rather than from the other channel's scale.
            intAxisXMaxCh1 = intAxisXMax
            intAxisYMaxCh1 = intAxisYMax
        End If
        If intChannel = 2 Then
            chartChNrX.Series(0).Points.AddXY(diffSecondsCh2 / 60, dblTempChNrX)

            intAxisXMaxCh2 = intAxisXMax
            intAxisYMaxCh2 = intAxisYMax
        End If

    End Sub
    ''' <summary>
    ''' Adds a resistance reading in percent to series 1 at channel 1's elapsed minutes and widens
    ''' area 0's secondary Y when the reading beats the running maximum dblRmaxCh1. Readings above
    ''' dblResistanceInvalid are skipped. Only channel 1 changes the axis and adds a point; for
    ''' channel 2 the routine just loads the scratch values.
    ''' </summary>
    Sub setResistancePt(ByRef chartChNrX As Chart, ByVal intChannel As Integer, ByVal dblResistanceChNrX As Double)
        If dblResistanceChNrX > dblResistanceInvalid Then
            Exit Sub
        End If

        If intChannel = 1 Then
            diffSecondsTemp = diffSecondsCh1
            intAxisYMax = intAxisYMaxCh1
        End If
        If intChannel = 2 Then
            diffSecondsTemp = diffSecondsCh2
            intAxisYMax = intAxisYMaxCh2
        End If

        ' Set Y-Axis 
        If intChannel = 1 Then
            ' While dblRmaxCh1 holds the highest reading so far, the axis never narrows. Example:
            ' 23.4 lies above 20, so the scale becomes 0 to 50 in steps of 5; a later 12 is below
            ' the stored 23.4 and changes nothing. Readings of 5 or less keep initChart's 0 to 10
            ' range, though dblRmaxCh1 still records them.
            If dblResistanceChNrX > dblRmaxCh1 Then
                If dblResistanceChNrX > 50 Then
                    chartChNrX.ChartAreas(0).AxisY2.Maximum = 100
                    chartChNrX.ChartAreas(0).AxisY2.Interval = 10
                ElseIf dblResistanceChNrX > 20 Then
                    chartChNrX.ChartAreas(0).AxisY2.Maximum = 50
                    chartChNrX.ChartAreas(0).AxisY2.Interval = 5
                ElseIf dblResistanceChNrX > 10 Then
                    chartChNrX.ChartAreas(0).AxisY2.Maximum = 20
                    chartChNrX.ChartAreas(0).AxisY2.Interval = 2
                ElseIf dblResistanceChNrX > 5 Then
                    chartChNrX.ChartAreas(0).AxisY2.Maximum = 10
                    chartChNrX.ChartAreas(0).AxisY2.Interval = 1
                End If
                dblRmaxCh1 = dblResistanceChNrX
            End If
            chartChNrX.Series(1).Points.AddXY(diffSecondsCh1 / 60, dblResistanceChNrX)
            intAxisYMaxCh1 = intAxisYMax
        End If

    End Sub
    ''' <summary>
    ''' Plots a resistance-difference value on series 2 and keeps the difference scale wide enough
    ''' for the most positive value seen, dblRmaxDiff, and the most negative, dblRminDiff, each side
    ''' from its own step table; the tick step then follows the combined span of both sides. The
    ''' point's X comes from diffSecondsCh1 whatever intChannel holds, and values above
    ''' dblResistanceInvalid are ignored.
    ''' </summary>
    Sub setResistanceDiffPt(ByRef chartChNrX As Chart, ByVal intChannel As Integer, ByVal dblResistanceDiffChNrX As Double)
        If dblResistanceDiffChNrX > dblResistanceInvalid Then
            Exit Sub
        End If
        diffSecondsTemp = diffSecondsCh1
        bolIntervallChange = False

        ' Set Y-Axis 
        If dblResistanceDiffChNrX > dblRmaxDiff Then                  ' Positive Axis
            ' Each threshold sits a little below the next lower limit, so a value just under a
            ' round number still gets headroom: 4.95 is above 4.9 and gets a limit of 10, while
            ' 4.8 gets 5.
            If dblResistanceDiffChNrX > 49 Then
                chartChNrX.ChartAreas(2).AxisY2.Maximum = 100
                chartChNrX.ChartAreas(1).AxisY.Maximum = 100
                dblIntervalPos = 100
            ElseIf dblResistanceDiffChNrX > 19 Then
                chartChNrX.ChartAreas(2).AxisY2.Maximum = 50
                chartChNrX.ChartAreas(1).AxisY.Maximum = 50
                dblIntervalPos = 50
            ElseIf dblResistanceDiffChNrX > 9 Then
                chartChNrX.ChartAreas(2).AxisY2.Maximum = 20
                chartChNrX.ChartAreas(1).AxisY.Maximum = 20
                dblIntervalPos = 20
            ElseIf dblResistanceDiffChNrX > 4.9 Then
                chartChNrX.ChartAreas(2).AxisY2.Maximum = 10
                chartChNrX.ChartAreas(1).AxisY.Maximum = 10
                dblIntervalPos = 10
            ElseIf dblResistanceDiffChNrX > 1.9 Then
                chartChNrX.ChartAreas(2).AxisY2.Maximum = 5
                chartChNrX.ChartAreas(1).AxisY.Maximum = 5
                dblIntervalPos = 5
            ElseIf dblResistanceDiffChNrX > 0.95 Then
                chartChNrX.ChartAreas(2).AxisY2.Maximum = 2
                chartChNrX.ChartAreas(1).AxisY.Maximum = 2
                dblIntervalPos = 2
            ElseIf dblResistanceDiffChNrX > 0.45 Then
                chartChNrX.ChartAreas(2).AxisY2.Maximum = 1
                chartChNrX.ChartAreas(1).AxisY.Maximum = 1
                dblIntervalPos = 1
            ElseIf dblResistanceDiffChNrX > 0.15 Then
                chartChNrX.ChartAreas(2).AxisY2.Maximum = 0.5
                chartChNrX.ChartAreas(1).AxisY.Maximum = 0.5
                dblIntervalPos = 0.5
            ElseIf dblResistanceDiffChNrX > 0.09 Then
                chartChNrX.ChartAreas(2).AxisY2.Maximum = 0.2
                chartChNrX.ChartAreas(1).AxisY.Maximum = 0.2
                dblIntervalPos = 0.2
            Else
                chartChNrX.ChartAreas(2).AxisY2.Maximum = 0.1
                chartChNrX.ChartAreas(1).AxisY.Maximum = 0.1
                dblIntervalPos = 0.1
            End If
            ' Storing the value as the new extreme means later values inside it leave the axis
            ' alone.
            dblRmaxDiff = dblResistanceDiffChNrX
            bolIntervallChange = True
        End If
        ' The negative side mirrors the positive one and records its span as a positive size in
        ' dblIntervalNeg, so the sum below is the full height of the axis.
        If dblResistanceDiffChNrX < dblRminDiff Then                  ' Negative Axis
            If dblResistanceDiffChNrX < -49 Then
                chartChNrX.ChartAreas(2).AxisY2.Minimum = -100
                chartChNrX.ChartAreas(1).AxisY.Minimum = -100
                dblIntervalNeg = 100
            ElseIf dblResistanceDiffChNrX < -19 Then
                chartChNrX.ChartAreas(2).AxisY2.Minimum = -50
                chartChNrX.ChartAreas(1).AxisY.Minimum = -50
                dblIntervalNeg = 50
            ElseIf dblResistanceDiffChNrX < -9 Then
                chartChNrX.ChartAreas(2).AxisY2.Minimum = -20
                chartChNrX.ChartAreas(1).AxisY.Minimum = -20
                dblIntervalNeg = 20
            ElseIf dblResistanceDiffChNrX < -4.9 Then
                chartChNrX.ChartAreas(2).AxisY2.Minimum = -10
                chartChNrX.ChartAreas(1).AxisY.Minimum = -10
                dblIntervalNeg = 10
            ElseIf dblResistanceDiffChNrX < -1.9 Then
                chartChNrX.ChartAreas(2).AxisY2.Minimum = -5
                chartChNrX.ChartAreas(1).AxisY.Minimum = -5
                dblIntervalNeg = 5
            ElseIf dblResistanceDiffChNrX < -0.95 Then
                chartChNrX.ChartAreas(2).AxisY2.Minimum = -2
                chartChNrX.ChartAreas(1).AxisY.Minimum = -2
                dblIntervalNeg = 2
            ElseIf dblResistanceDiffChNrX < -0.45 Then
                chartChNrX.ChartAreas(2).AxisY2.Minimum = -1
                chartChNrX.ChartAreas(1).AxisY.Minimum = -1
                dblIntervalNeg = 1
            ElseIf dblResistanceDiffChNrX < -0.15 Then
                chartChNrX.ChartAreas(2).AxisY2.Minimum = -0.5
                chartChNrX.ChartAreas(1).AxisY.Minimum = -0.5
                dblIntervalNeg = 0.5
            ElseIf dblResistanceDiffChNrX < -0.09 Then
                chartChNrX.ChartAreas(2).AxisY2.Minimum = -0.2
                chartChNrX.ChartAreas(1).AxisY.Minimum = -0.2
                dblIntervalNeg = 0.2
            Else
                chartChNrX.ChartAreas(2).AxisY2.Minimum = -0.1
                chartChNrX.ChartAreas(1).AxisY.Minimum = -0.1
                dblIntervalNeg = 0.1
            End If
            dblRminDiff = dblResistanceDiffChNrX
            bolIntervallChange = True
        End If

        ' Example: a top of 0.5 and a bottom of -2 give 0.5 + 2 = 2.5, which is above 2, so ticks
        ' are 0.2 apart. The side that did not change contributes whatever span was last stored in
        ' it, 0 when nothing has set it.
        If bolIntervallChange Then
            If dblIntervalPos + dblIntervalNeg > 100 Then
                chartChNrX.ChartAreas(2).AxisY2.Interval = 10
                chartChNrX.ChartAreas(1).AxisY.Interval = 10
            ElseIf dblIntervalPos + dblIntervalNeg > 40 Then
                chartChNrX.ChartAreas(2).AxisY2.Interval = 5
                chartChNrX.ChartAreas(1).AxisY.Interval = 5
            ElseIf dblIntervalPos + dblIntervalNeg > 20 Then
                chartChNrX.ChartAreas(2).AxisY2.Interval = 2
                chartChNrX.ChartAreas(1).AxisY.Interval = 2
            ElseIf dblIntervalPos + dblIntervalNeg > 10 Then
                chartChNrX.ChartAreas(2).AxisY2.Interval = 1
                chartChNrX.ChartAreas(1).AxisY.Interval = 1
            ElseIf dblIntervalPos + dblIntervalNeg > 4 Then
                chartChNrX.ChartAreas(2).AxisY2.Interval = 0.5
                chartChNrX.ChartAreas(1).AxisY.Interval = 0.5
            ElseIf dblIntervalPos + dblIntervalNeg > 2 Then
                chartChNrX.ChartAreas(2).AxisY2.Interval = 0.2
                chartChNrX.ChartAreas(1).AxisY.Interval = 0.2
            ElseIf dblIntervalPos + dblIntervalNeg > 1 Then
                chartChNrX.ChartAreas(2).AxisY2.Interval = 0.1
                chartChNrX.ChartAreas(1).AxisY.Interval = 0.1
            ElseIf dblIntervalPos + dblIntervalNeg > 0.2 Then
                chartChNrX.ChartAreas(2).AxisY2.Interval = 0.05
                chartChNrX.ChartAreas(1).AxisY.Interval = 0.05
            Else
                chartChNrX.ChartAreas(2).AxisY2.Interval = 0.01
                chartChNrX.ChartAreas(1).AxisY.Interval = 0.01
            End If
        End If
        ' Add New Point
        chartChNrX.Series(2).Points.AddXY(diffSecondsCh1 / 60, dblResistanceDiffChNrX)

    End Sub
    ''' <summary>
    ''' Plots a force value on series 2 on a scale symmetric about zero: when the value's size
    ''' exceeds dblRmaxDiff, area 1's Y and area 2's secondary Y both get plus and minus one limit
    ''' from the step table and dblRmaxDiff becomes the new largest size. dblRmaxDiff,
    ''' dblIntervalPos and dblIntervalNeg are state shared with setResistanceDiffPt. The X value
    ''' comes from diffSecondsCh1 regardless of intChannel.
    ''' </summary>
    Sub setForcePt(ByRef chartChNrX As Chart, ByVal intChannel As Integer, ByVal dblForceChNrX As Double)
        If dblForceChNrX > dblResistanceInvalid Then                 ' Dont show invalid Values
            Exit Sub
        End If
        diffSecondsTemp = diffSecondsCh1
        bolIntervallChange = False


        ' Set Y-Axis symmetric
        If dblForceChNrX > dblRmaxDiff Or dblForceChNrX < -dblRmaxDiff Then
            ' Example: with dblRmaxDiff at 2, a force of -7.3 passes the test, falls in the 4.9
            ' tier and sets the scale to -10 to 10 with ticks of 1; dblRmaxDiff becomes 7.3, so
            ' later values between -7.3 and 7.3 leave the axes unchanged.
            If dblForceChNrX > 49 Or dblForceChNrX < -49 Then
                chartChNrX.ChartAreas(1).AxisY.Maximum = 100
                chartChNrX.ChartAreas(1).AxisY.Minimum = -100
                chartChNrX.ChartAreas(2).AxisY2.Maximum = 100
                chartChNrX.ChartAreas(2).AxisY2.Minimum = -100
                dblIntervalPos = 100
                dblIntervalNeg = -100
            ElseIf dblForceChNrX > 19 Or dblForceChNrX < -19 Then
                chartChNrX.ChartAreas(1).AxisY.Maximum = 50
                chartChNrX.ChartAreas(1).AxisY.Minimum = -50
                chartChNrX.ChartAreas(2).AxisY2.Maximum = 50
                chartChNrX.ChartAreas(2).AxisY2.Minimum = -50
                dblIntervalPos = 50
                dblIntervalNeg = -50
            ElseIf dblForceChNrX > 9 Or dblForceChNrX < -9 Then
                chartChNrX.ChartAreas(1).AxisY.Maximum = 20
                chartChNrX.ChartAreas(1).AxisY.Minimum = -20
                chartChNrX.ChartAreas(2).AxisY2.Maximum = 20
                chartChNrX.ChartAreas(2).AxisY2.Minimum = -20
                dblIntervalPos = 20
                dblIntervalNeg = -20
            ElseIf dblForceChNrX > 4.9 Or dblForceChNrX < -4.9 Then
                chartChNrX.ChartAreas(1).AxisY.Maximum = 10
                chartChNrX.ChartAreas(1).AxisY.Minimum = -10
                chartChNrX.ChartAreas(2).AxisY2.Maximum = 10
                chartChNrX.ChartAreas(2).AxisY2.Minimum = -10
                dblIntervalPos = 10
                dblIntervalNeg = -10
            ElseIf dblForceChNrX > 1.9 Or dblForceChNrX < -1.9 Then
                chartChNrX.ChartAreas(1).AxisY.Maximum = 5
                chartChNrX.ChartAreas(1).AxisY.Minimum = -5
                chartChNrX.ChartAreas(2).AxisY2.Maximum = 5
                chartChNrX.ChartAreas(2).AxisY2.Minimum = -5
                dblIntervalPos = 5
                dblIntervalNeg = -5
            ElseIf dblForceChNrX > 0.95 Or dblForceChNrX < -0.95 Then
                chartChNrX.ChartAreas(1).AxisY.Maximum = 2
                chartChNrX.ChartAreas(1).AxisY.Minimum = -2
                chartChNrX.ChartAreas(2).AxisY2.Maximum = 2
                chartChNrX.ChartAreas(2).AxisY2.Minimum = -2
                dblIntervalPos = 2
                dblIntervalNeg = -2
            ElseIf dblForceChNrX > 0.45 Or dblForceChNrX < -0.45 Then
                chartChNrX.ChartAreas(1).AxisY.Maximum = 1
                chartChNrX.ChartAreas(1).AxisY.Minimum = -1
                chartChNrX.ChartAreas(2).AxisY2.Maximum = 1
                chartChNrX.ChartAreas(2).AxisY2.Minimum = -1
                dblIntervalPos = 1
                dblIntervalNeg = -1
            ElseIf dblForceChNrX > 0.15 Or dblForceChNrX < -0.15 Then
                chartChNrX.ChartAreas(1).AxisY.Maximum = 0.5
                chartChNrX.ChartAreas(1).AxisY.Minimum = -0.5
                chartChNrX.ChartAreas(2).AxisY2.Maximum = 0.5
                chartChNrX.ChartAreas(2).AxisY2.Minimum = -0.5
                dblIntervalPos = 0.5
                dblIntervalNeg = -0.5
            ElseIf dblForceChNrX > 0.09 Or dblForceChNrX < -0.09 Then
                chartChNrX.ChartAreas(1).AxisY.Maximum = 0.2
                chartChNrX.ChartAreas(1).AxisY.Minimum = -0.2
                chartChNrX.ChartAreas(2).AxisY2.Maximum = 0.2
                chartChNrX.ChartAreas(2).AxisY2.Minimum = -0.2
                dblIntervalPos = 0.2
                dblIntervalNeg = -0.2
            Else
                chartChNrX.ChartAreas(1).AxisY.Maximum = 0.1
                chartChNrX.ChartAreas(1).AxisY.Minimum = -0.1
                chartChNrX.ChartAreas(2).AxisY2.Maximum = 0.1
                chartChNrX.ChartAreas(2).AxisY2.Minimum = -0.1
                dblIntervalPos = 0.1
                dblIntervalNeg = -0.1
            End If
            ' Only the test matching the value's sign succeeds, so dblRmaxDiff ends up as the
            ' value's absolute size either way.
            If dblForceChNrX > dblRmaxDiff Then
                dblRmaxDiff = dblForceChNrX
            End If
            If dblForceChNrX < -dblRmaxDiff Then
                dblRmaxDiff = -dblForceChNrX
            End If
            bolIntervallChange = True
        End If

        If bolIntervallChange Then
            ' Exact comparison works here because dblIntervalPos was just assigned one of these
            ' literal constants; the step is always one tenth of the limit, so 0.1 gives 0.01.
            If dblIntervalPos = 100 Then
                chartChNrX.ChartAreas(2).AxisY2.Interval = 10
                chartChNrX.ChartAreas(1).AxisY.Interval = 10
            ElseIf dblIntervalPos = 50 Then
                chartChNrX.ChartAreas(2).AxisY2.Interval = 5
                chartChNrX.ChartAreas(1).AxisY.Interval = 5
            ElseIf dblIntervalPos = 20 Then
                chartChNrX.ChartAreas(2).AxisY2.Interval = 2
                chartChNrX.ChartAreas(1).AxisY.Interval = 2
            ElseIf dblIntervalPos = 10 Then
                chartChNrX.ChartAreas(2).AxisY2.Interval = 1
                chartChNrX.ChartAreas(1).AxisY.Interval = 1
            ElseIf dblIntervalPos = 5 Then
                chartChNrX.ChartAreas(2).AxisY2.Interval = 0.5
                chartChNrX.ChartAreas(1).AxisY.Interval = 0.5
            ElseIf dblIntervalPos = 2 Then
                chartChNrX.ChartAreas(2).AxisY2.Interval = 0.2
                chartChNrX.ChartAreas(1).AxisY.Interval = 0.2
            ElseIf dblIntervalPos = 1 Then
                chartChNrX.ChartAreas(2).AxisY2.Interval = 0.1
                chartChNrX.ChartAreas(1).AxisY.Interval = 0.1
            ElseIf dblIntervalPos = 0.5 Then
                chartChNrX.ChartAreas(2).AxisY2.Interval = 0.05
                chartChNrX.ChartAreas(1).AxisY.Interval = 0.05
            ElseIf dblIntervalPos = 0.2 Then
                chartChNrX.ChartAreas(2).AxisY2.Interval = 0.02
                chartChNrX.ChartAreas(1).AxisY.Interval = 0.02
            Else
                chartChNrX.ChartAreas(2).AxisY2.Interval = 0.01
                chartChNrX.ChartAreas(1).AxisY.Interval = 0.01
            End If
        End If

        ' The point is added after any scale change, so it lands inside the updated axes.
        chartChNrX.Series(2).Points.AddXY(diffSecondsCh1 / 60, dblForceChNrX)
    End Sub

    ''' <summary>
    ''' Draws the gel point as a vertical line in series 3, the gel series that initChart starts
    ''' with (0,0), at the measuring time, from 0 up to the reading plus 1, labelled at its top.
    ''' An invalid reading is set to 99, so the line tops out at 100.
    ''' </summary>
    Sub setGelPtLine(ByRef chartChNrX As Chart, ByVal intChannel As Integer, ByVal dblResistanceChNrX As Double, ByVal strProbeTemp As String)
        If dblResistanceChNrX > dblResistanceInvalid Then
            dblResistanceChNrX = 99
        End If

        If intChannel = 1 Then
            chartChNrX.Series(3).Points.AddXY(diffSecondsCh1 / 60, 0)
            ' Points(2) is the upper point only when series 3 held exactly the one (0,0) point
            ' from initChart beforehand; a second call in the same test labels that same index
            ' again. The label joins the measuring time, the reading with a percent sign and the
            ' probe temperature with slashes.
            chartChNrX.Series(3).Points.AddXY(diffSecondsCh1 / 60, dblResistanceChNrX + 1)
            ' Add Label to to Point 2 
            chartChNrX.Series(3).Points(2).Label = measureTimeCh1 & " / " & dblResistanceChNrX & "% / " & strProbeTemp & "°C"
        End If

        If intChannel = 2 Then
            chartChNrX.Series(3).Points.AddXY(diffSecondsCh2 / 60, 0)
            chartChNrX.Series(3).Points.AddXY(diffSecondsCh2 / 60, dblResistanceChNrX + 1)
            ' Add Label to to Point 2 
            chartChNrX.Series(3).Points(2).Label = measureTimeCh2 & " / " & dblResistanceChNrX & "% / " & strProbeTemp & "°C"
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds DataGridView1 with one row per .csv file directly inside the folder named in
    ''' TxtParaFilePath. Each row holds an unchecked choice box, up to 14 header values from the
    ''' start of the file, and the full path in column 15, and the rows end sorted by that path in
    ''' descending order. Errors outside the per-file reading, such as a folder that cannot be
    ''' listed, are caught without a message, leaving the grid as far as it got.
    ''' </summary>
    Sub logFilesList()

        Try
            ' The query passes each path on unchanged; subfolders are not searched.
            Dim files As IEnumerable(Of String) = From chkFile As String In _
        System.IO.Directory.EnumerateFiles(Path:=frmMaster.TxtParaFilePath.Text, searchPattern:="*.csv", searchOption:=IO.SearchOption.TopDirectoryOnly) _
                Select (chkFile)
            Dim iCropCharacterSize As Integer
            Dim curRow() As String
            Dim strFileLine As String = ""

            intRowCount = 0
            frmMaster.DataGridView1.Rows.Clear()
            Dim checkColumn As New DataGridViewCheckBoxColumn()
            ' Slots 0 to 15 match the 16 grid columns: checkbox at 0, header fields at 1 to 14,
            ' file path at 15. The same array serves every file.
            ReDim curRow(15)

            frmMaster.DataGridView1.Columns.Add(checkColumn)
            checkColumn.HeaderText = "Choice"
            checkColumn.Name = "chk"
            ' Setting ColumnCount to 16 adds text columns after the checkbox column, so every
            ' curRow slot has a column; columns 1 to 15 are then named for the header fields.
            frmMaster.DataGridView1.ColumnCount = 16
            frmMaster.DataGridView1.Columns(1).Name = "Probe"
            frmMaster.DataGridView1.Columns(2).Name = "Charge-Nr."
            frmMaster.DataGridView1.Columns(3).Name = "Test-Nr."
            frmMaster.DataGridView1.Columns(4).Name = "Mix-Ratio"
            frmMaster.DataGridView1.Columns(5).Name = "Test-Quant."
            frmMaster.DataGridView1.Columns(6).Name = "Method"
            frmMaster.DataGridView1.Columns(7).Name = "Test-Date"
            frmMaster.DataGridView1.Columns(8).Name = "Start-Time"
            frmMaster.DataGridView1.Columns(9).Name = "Stopp-Time"
            frmMaster.DataGridView1.Columns(10).Name = "Stopp-Resistance"
            frmMaster.DataGridView1.Columns(11).Name = "Start-Temp."
            frmMaster.DataGridView1.Columns(12).Name = "Tmax"
            frmMaster.DataGridView1.Columns(13).Name = "tTmax"
            frmMaster.DataGridView1.Columns(14).Name = "Heiz-Temp."
            frmMaster.DataGridView1.Columns(15).Name = "Log-File"

            ' Hintergrund Farbe die Reinummer
            frmMaster.DataGridView1.Columns(7).DefaultCellStyle.BackColor = Color.LightSteelBlue
            frmMaster.DataGridView1.Columns(8).DefaultCellStyle.BackColor = Color.LightSteelBlue
            frmMaster.DataGridView1.Columns(9).DefaultCellStyle.BackColor = Color.LightSteelBlue
            frmMaster.DataGridView1.Columns(10).DefaultCellStyle.BackColor = Color.LightSteelBlue
            frmMaster.DataGridView1.Columns(11).DefaultCellStyle.BackColor = Color.LightSteelBlue
            frmMaster.DataGridView1.Columns(12).DefaultCellStyle.BackColor = Color.LightSteelBlue
            frmMaster.DataGridView1.Columns(13).DefaultCellStyle.BackColor = Color.LightSteelBlue
            frmMaster.DataGridView1.Columns(14).DefaultCellStyle.BackColor = Color.LightSteelBlue
            frmMaster.DataGridView1.Columns(15).DefaultCellStyle.BackColor = Color.LightSteelBlue

            For Each chkFile As String In files
                ' Restarts at 1 for each file as the next slot to fill; it stops below 15, so the
                ' path in slot 15 is never overwritten.
                intRowCount = 1

                Try
                    Using LogFileRead As System.IO.StreamReader = System.IO.File.OpenText(chkFile)
                        ' Exlude Deselected
                        curRow(0) = False
                        curRow(15) = chkFile
                        ' I = Position of First ";", Variables containig Substring required
                        While LogFileRead.Peek >= 0 And intRowCount < 15

                            ' Reading stops at the end of the file, after 14 header lines, or at
                            ' the first line containing ---.
                            strFileLine = LogFileRead.ReadLine()
                            ' On the separator line the remaining slots up to 14 get the
                            ' placeholder - - - - and the loop ends; the separator itself is not
                            ' stored. Example: a separator after 10 header lines fills slots 11 to
                            ' 14 with the placeholder.
                            If InStr(strFileLine, "---") > 0 Then

                                ' Leerziele abfüllen  der Reinummer
                                While intRowCount < 15
                                    curRow(intRowCount) = "- - - -"
                                    intRowCount += 1
                                End While
                                Exit While
                            End If
                            ' Calculate required Crop Size
                            iCropCharacterSize = Len(strFileLine) - (InStr(strFileLine, ";"))
                            curRow(intRowCount) = Right(strFileLine, iCropCharacterSize)
                            intRowCount += 1
                        End While

                    End Using
                    ' A row is added only when the file was read without an exception; a file that
                    ' cannot be opened raises a message box naming it and is left out of the grid.
                    frmMaster.DataGridView1.Rows.Add(curRow)
                Catch ex As Exception
                    MsgBox(chkFile & ": konnte nicht geöffnet werden, bitte alle Log-Files schliessen")

                End Try
            Next
            ' Sorting by the Log-File column orders rows by the text of their full paths.
            frmMaster.DataGridView1.Sort(frmMaster.DataGridView1.Columns("Log-File"), System.ComponentModel.ListSortDirection.Descending)
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Counts the rows whose checkbox in column 0 is True. With at most maxSelect rows checked it
    ''' shows one message per checked row with its first three header fields, with none checked it
    ''' shows nothing, and with more it shows a message giving the limit.
    ''' </summary>
    Sub logFilesSelected()
        Dim i, chkCount, rowCount As Integer
        Dim maxSelect As Integer = 1 ' muss mit ChartLogForce.Series() matchen
        ' Get count selected Log Files
        chkCount = 0
        rowCount = frmMaster.DataGridView1.Rows.Count

        For i = 0 To rowCount - 1
            If frmMaster.DataGridView1.Rows(i).Cells(0).Value = True Then
                chkCount = chkCount + 1
            End If
        Next

        ' Exceed Limit?
        If chkCount <= maxSelect Then
            For i = 0 To rowCount - 1
                If frmMaster.DataGridView1.Rows(i).Cells(0).Value = True Then
                    MsgBox(frmMaster.DataGridView1.Rows(i).Cells(1).Value & " - " & frmMaster.DataGridView1.Rows(i).Cells(2).Value & " - " & frmMaster.DataGridView1.Rows(i).Cells(3).Value)
                End If
            Next
        Else
            MsgBox("Es können max. " & maxSelect & " selektiert werden")
        End If
    End Sub
    ''' <summary>
    ''' Clears the checkbox of every grid row; logFilesToGraph calls it after a wrong selection.
    ''' </summary>
    Sub logFilesDeSelect()
        Dim j As Integer

        For j = 0 To frmMaster.DataGridView1.RowCount - 1
            frmMaster.DataGridView1.Rows(j).Cells(0).Value = False
        Next
    End Sub
    ''' <summary>
    ''' After an OK confirmation, deletes the files whose paths sit in column 15 of the checked
    ''' rows, but only when at most 20 rows are checked; above that nothing is deleted and a message
    ''' gives the limit. The grid is rebuilt from the folder afterwards whatever the answer, which
    ''' also leaves every checkbox unchecked.
    ''' </summary>
    Sub logFilesDelete()

        Dim chkCount, rowCount, i As Integer
        Dim maxSelect As Integer = 20

        ' Get count selected Log Files
        chkCount = 0
        rowCount = frmMaster.DataGridView1.Rows.Count

        If MsgBox("Delete selected Log-File(s): are you shure?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then

            For i = 0 To rowCount - 1
                If frmMaster.DataGridView1.Rows(i).Cells(0).Value = True Then
                    chkCount = chkCount + 1
                End If
            Next

            ' Exceed Limit?
            If chkCount <= maxSelect Then
                For i = 0 To rowCount - 1

                    If frmMaster.DataGridView1.Rows(i).Cells(0).Value = True Then

                        ' File.Delete does nothing for a path that no longer exists, but an I/O or
                        ' access error is not caught in this routine and leaves it before the grid
                        ' is rebuilt.
                        System.IO.File.Delete(frmMaster.DataGridView1.Rows(i).Cells(15).Value)

                    End If
                Next
            Else
                MsgBox("Please select max. " & maxSelect & " Log-Files")
            End If
        End If

        ' Rebuilding from the folder drops the rows of files just deleted.
        logFilesList()
        frmMaster.Refresh()
    End Sub
    ''' <summary>
    ''' Plots exactly one checked log file on ChartLogForce: series 0 to 3 are cleared, preset
    ''' ranges are set, the data lines after the header are read, and the axes are fitted to the
    ''' largest time, temperature, resistance and difference values seen. Any other number of
    ''' checked rows shows a message and unchecks all rows. After a plot the form switches to
    ''' TabPage5.
    ''' </summary>
    Sub logFilesToGraph()
        Dim i, chkCount, rowCount, intSeriesIndex As Integer
        Dim intMaxSelect As Integer = 1
        chkCount = 0
        Dim lngTimeSec As Long
        ' A VB array bound is the upper index, so strLogFile has slots 0 and 1; only slot
        ' intSeriesIndex, 0 here, is used for the legend text.
        Dim strLogFile(intMaxSelect) As String
        Dim strLineFields(4) As String
        Dim strTimeParts(3) As String

        rowCount = frmMaster.DataGridView1.Rows.Count
        ' The extremes start from small fixed values, so the fitted axes never come out narrower
        ' than ±0.1 for the difference, 5 minutes and 60 °C.
        dblAxisYResistDiffPos = 0.1
        dblAxisYResistDiffNeg = -0.1
        intAxisXMax = intAxisXMaxStart
        intAxisYMax = intAxisYMaxStart
        intAxisY2Max = 0

        For i = 0 To rowCount - 1
            If frmMaster.DataGridView1.Rows(i).Cells(0).Value = True Then
                chkCount = chkCount + 1
            End If
        Next

        ' Exceed Limit?
        If chkCount = 1 Then
            intSeriesIndex = 0

            For i = 0 To 3
                frmMaster.ChartLogForce.Series(i).Points.Clear()
            Next

            ' Initialize Min/Max Value
            frmMaster.ChartLogForce.ChartAreas(0).AxisX.Maximum = 1440
            ' Several presets stay as set after reading: area 1's secondary axes and area 2's
            ' secondary X keep their 1440-minute and ±100 ranges, and area 0's resistance axis
            ' keeps 0 to 100 when no reading is above 5.
            frmMaster.ChartLogForce.ChartAreas(0).AxisX.Interval = 50                               ' Distance Legend (Diskrete)
            frmMaster.ChartLogForce.ChartAreas(0).AxisY.Maximum = 400                               ' Starting Max
            frmMaster.ChartLogForce.ChartAreas(0).AxisY.Interval = 20                               ' Distance Legend (Diskrete)
            frmMaster.ChartLogForce.ChartAreas(0).AxisX2.Maximum = 1440                             ' Need Max or Combination with Axis X fails      
            frmMaster.ChartLogForce.ChartAreas(0).AxisX2.Interval = 50                              ' Distance Legend (Diskrete)
            ' Graph Resistance Axis
            frmMaster.ChartLogForce.ChartAreas(0).AxisY2.Maximum = 100                             ' Actual Max
            frmMaster.ChartLogForce.ChartAreas(0).AxisY2.Interval = 10                            ' Resistance intervall
            ' Force Diff
            frmMaster.ChartLogForce.ChartAreas(1).AxisX.Maximum = 1440
            frmMaster.ChartLogForce.ChartAreas(1).AxisX.Interval = 50                               ' Distance Legend (Diskrete)
            frmMaster.ChartLogForce.ChartAreas(1).AxisY.Minimum = -10                               ' Resistance Force Diff
            frmMaster.ChartLogForce.ChartAreas(1).AxisY.Maximum = 10                                ' Resistance Force Diff
            frmMaster.ChartLogForce.ChartAreas(1).AxisY.Interval = 2                                ' Resistance intervall
            ' BVF Force Diff
            frmMaster.ChartLogForce.ChartAreas(2).AxisX2.Maximum = 1440
            frmMaster.ChartLogForce.ChartAreas(2).AxisX2.Interval = 50                              ' Distance Legend (Diskrete)
            frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Minimum = -10                               ' Resistance Force Diff
            frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Maximum = 10                                ' Resistance Force Diff
            frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Interval = 2                                ' Resistance intervall
            ' Resistance Axis
            frmMaster.ChartLogForce.ChartAreas(1).AxisX2.Maximum = 1440
            frmMaster.ChartLogForce.ChartAreas(1).AxisX2.Interval = 50                               ' Distance Legend (Diskrete)
            frmMaster.ChartLogForce.ChartAreas(1).AxisY2.Minimum = -100                               ' Resistance Force Diff
            frmMaster.ChartLogForce.ChartAreas(1).AxisY2.Maximum = 100                                ' Resistance Force Diff
            frmMaster.ChartLogForce.ChartAreas(1).AxisY2.Interval = 20                                ' Resistance intervall

            For i = 0 To rowCount - 1
                ' Get Selected Log Files an set Series including Legend
                If frmMaster.DataGridView1.Rows(i).Cells(0).Value = True Then
                    ' The legend text joins the row's first three header fields with slashes.
                    strLogFile(intSeriesIndex) = frmMaster.DataGridView1.Rows(i).Cells(1).Value & " / " & frmMaster.DataGridView1.Rows(i).Cells(2).Value & " / " & frmMaster.DataGridView1.Rows(i).Cells(3).Value
                    ' Read Log File and Set Trend Line
                    Try
                        Using objReader As System.IO.StreamReader = System.IO.File.OpenText(frmMaster.DataGridView1.Rows(i).Cells(15).Value)
                            ' Skip Header up to separator line
                            Do While objReader.Peek >= 0
                                ' Header lines are read and discarded up to the first line
                                ' containing ---, and the line right after it is skipped too, so
                                ' data starts on the following line. A file without that line is
                                ' read to its end here and plots nothing.
                                If InStr(objReader.ReadLine, "---") > 0 Then
                                    objReader.ReadLine()
                                    Exit Do
                                End If
                            Loop

                            Do While objReader.Peek >= 0
                                ' Fields used: 0 is the time as hours:minutes:seconds, 1 the
                                ' temperature, 2 the resistance and 4 the difference value; field
                                ' 3 is not read. A line with fewer than five fields or non-numeric
                                ' text throws, which ends reading this file with a message; points
                                ' already added stay, but the series is not enabled or named.
                                strLineFields = objReader.ReadLine.Split(";")
                                strTimeParts = strLineFields(0).Split(":")

                                ' Example: 01:02:03 gives 3600 + 120 + 3 = 3723 seconds, plotted
                                ' at 62.05 minutes. The string parts are multiplied through
                                ' implicit numeric conversion.
                                lngTimeSec = CLng(strTimeParts(0) * 3600) + CLng(strTimeParts(1) * 60) + CLng(strTimeParts(2))

                                ' Assigning the Double to an Integer rounds to the nearest whole
                                ' number, so 62.05 + 1 becomes 63, just under one minute past the
                                ' latest time.
                                If intAxisXMax < lngTimeSec / 60 + 1 Then
                                    intAxisXMax = lngTimeSec / 60 + 1
                                End If
                                ' Temperatures above 400 are neither plotted nor used for the
                                ' axis; resistances above 100 are likewise neither plotted nor
                                ' counted in intAxisY2Max.
                                If intAxisYMax < CInt(strLineFields(1)) + 1 And CInt(strLineFields(1)) <= 400 Then
                                    intAxisYMax = CInt(strLineFields(1)) + 1 ' Y Achse muss grösser als das Temp Maximum sein
                                End If
                                ' An empty fifth field means no difference value on that line: it
                                ' neither moves the range nor adds a point.
                                If Not strLineFields(4) = "" Then
                                    If dblAxisYResistDiffNeg > CDbl(strLineFields(4)) Then
                                        dblAxisYResistDiffNeg = CDbl(strLineFields(4))
                                    End If
                                End If

                                If Not strLineFields(4) = "" Then
                                    If dblAxisYResistDiffPos < CDbl(strLineFields(4)) Then
                                        dblAxisYResistDiffPos = CDbl(strLineFields(4))
                                    End If
                                End If

                                If CInt(strLineFields(1)) <= 400 Then 'für unterschlagene Zahl in Logfile
                                    ' Temperature goes to series intSeriesIndex, 0 here, while
                                    ' resistance and difference use the fixed series 1 to 3;
                                    ' series 3 receives the same difference points as series 2.
                                    frmMaster.ChartLogForce.Series(intSeriesIndex).Points.AddXY(lngTimeSec / 60, CDbl(strLineFields(1)))
                                End If
                                If CInt(strLineFields(2)) <= 100 Then 'für unterschlagene Zahl in Logfile
                                    frmMaster.ChartLogForce.Series(1).Points.AddXY(lngTimeSec / 60, CDbl(strLineFields(2)))
                                    If CInt(strLineFields(2)) > intAxisY2Max Then
                                        intAxisY2Max = CInt(strLineFields(2))
                                    End If
                                End If
                                If Not strLineFields(4) = "" Then
                                    frmMaster.ChartLogForce.Series(2).Points.AddXY(lngTimeSec / 60, CDbl(strLineFields(4)))
                                    ' visueller Effect
                                    frmMaster.ChartLogForce.Series(3).Points.AddXY(lngTimeSec / 60, CDbl(strLineFields(4)))
                                End If

                            Loop

                        End Using
                        ' Activate Series 
                        frmMaster.ChartLogForce.Series(intSeriesIndex).Enabled = True
                        ' Enabling and naming the series happens only after the whole file was
                        ' read without an exception.
                        frmMaster.ChartLogForce.Series(intSeriesIndex).LegendText = strLogFile(intSeriesIndex)
                        intSeriesIndex = intSeriesIndex + 1
                    Catch ex As Exception
                        MsgBox(frmMaster.DataGridView1.Rows(i).Cells(15).Value & ": could not be opened, please close all Log-Files")
                    End Try
                End If
            Next

            ' Adjust Axis Min and Max for beauty
            If intAxisXMax > intAxisXMaxStart Then
                ' Example: a last time of 62.05 minutes gives 63, padded to 65, which picks
                ' 5-minute ticks as it lies above 30; with no time past the 5-minute start the
                ' axis stays at 5 with 1-minute ticks. Area 1's X takes the maximum but keeps its
                ' preset step of 50.
                intAxisXMax = intAxisXMax + 2
            End If
            frmMaster.ChartLogForce.ChartAreas(0).AxisX.Maximum = intAxisXMax
            frmMaster.ChartLogForce.ChartAreas(0).AxisX2.Maximum = intAxisXMax
            frmMaster.ChartLogForce.ChartAreas(1).AxisX.Maximum = intAxisXMax
            If intAxisXMax > 420 Then
                frmMaster.ChartLogForce.ChartAreas(0).AxisX.Interval = 60
            ElseIf intAxisXMax > 150 Then
                frmMaster.ChartLogForce.ChartAreas(0).AxisX.Interval = 30
            ElseIf intAxisXMax > 90 Then
                frmMaster.ChartLogForce.ChartAreas(0).AxisX.Interval = 10
            ElseIf intAxisXMax > 30 Then
                frmMaster.ChartLogForce.ChartAreas(0).AxisX.Interval = 5
            ElseIf intAxisXMax > 20 Then
                frmMaster.ChartLogForce.ChartAreas(0).AxisX.Interval = 2
            Else
                frmMaster.ChartLogForce.ChartAreas(0).AxisX.Interval = 1
            End If
            frmMaster.ChartLogForce.ChartAreas(0).AxisX2.Interval = frmMaster.ChartLogForce.ChartAreas(0).AxisX.Interval

            ' Example: a highest temperature of 72 gives 73, padded to 78, which keeps steps of
            ' intAxisYInterval1; a maximum above 80 uses intAxisYInterval2.
            If intAxisYMax > intAxisYMaxStart Then
                intAxisYMax = intAxisYMax + 5
            End If
            frmMaster.ChartLogForce.ChartAreas(0).AxisY.Maximum = intAxisYMax

            If intAxisYMax <= 80 Then                      ' Add increaseing intervall
                frmMaster.ChartLogForce.ChartAreas(0).AxisY.Interval = intAxisYInterval1
            Else
                frmMaster.ChartLogForce.ChartAreas(0).AxisY.Interval = intAxisYInterval2
            End If
            ' Example: a highest resistance of 23 picks 0 to 50 in steps of 5; 5 or less keeps the
            ' preset 0 to 100.
            If intAxisY2Max > 50 Then                      ' Add increaseing intervall
                frmMaster.ChartLogForce.ChartAreas(0).AxisY2.Maximum = 100
                frmMaster.ChartLogForce.ChartAreas(0).AxisY2.Interval = 10
            ElseIf intAxisY2Max > 20 Then
                frmMaster.ChartLogForce.ChartAreas(0).AxisY2.Maximum = 50
                frmMaster.ChartLogForce.ChartAreas(0).AxisY2.Interval = 5
            ElseIf intAxisY2Max > 10 Then
                frmMaster.ChartLogForce.ChartAreas(0).AxisY2.Maximum = 20
                frmMaster.ChartLogForce.ChartAreas(0).AxisY2.Interval = 2
            ElseIf intAxisY2Max > 5 Then
                frmMaster.ChartLogForce.ChartAreas(0).AxisY2.Maximum = 10
                frmMaster.ChartLogForce.ChartAreas(0).AxisY2.Interval = 1
            End If


            ' The wider of the positive and negative extremes decides one symmetric range for both
            ' difference axes. Example: extremes 0.3 and -1.2 match neither 1.5 test, but -1.2 is
            ' below -0.95, so the scale becomes ±2 with ticks of 0.2.
            If dblAxisYResistDiffPos > 49 Or dblAxisYResistDiffNeg < -49 Then
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Maximum = 100
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Minimum = -100
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Maximum = 100
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Minimum = -100
                dblIntervalPosLog = 100
                dblIntervalNegLog = -100
            ElseIf dblAxisYResistDiffPos > 19 Or dblAxisYResistDiffNeg < -19 Then
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Maximum = 50
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Minimum = -50
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Maximum = 50
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Minimum = -50
                dblIntervalPosLog = 50
                dblIntervalNegLog = -50
            ElseIf dblAxisYResistDiffPos > 9 Or dblAxisYResistDiffNeg < -9 Then
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Maximum = 20
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Minimum = -20
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Maximum = 20
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Minimum = -20
                dblIntervalPosLog = 20
                dblIntervalNegLog = -20
            ElseIf dblAxisYResistDiffPos > 4.9 Or dblAxisYResistDiffNeg < -4.9 Then
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Maximum = 10
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Minimum = -10
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Maximum = 10
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Minimum = -10
                dblIntervalPosLog = 10
                dblIntervalNegLog = -10
            ElseIf dblAxisYResistDiffPos > 1.5 Or dblAxisYResistDiffNeg < -1.5 Then
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Maximum = 5
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Minimum = -5
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Maximum = 5
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Minimum = -5
                dblIntervalPosLog = 5
                dblIntervalNegLog = -5
            ElseIf dblAxisYResistDiffPos > 0.95 Or dblAxisYResistDiffNeg < -0.95 Then
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Maximum = 2
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Minimum = -2
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Maximum = 2
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Minimum = -2
                dblIntervalPosLog = 2
                dblIntervalNegLog = -2
            ElseIf dblAxisYResistDiffPos > 0.45 Or dblAxisYResistDiffNeg < -0.45 Then
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Maximum = 1
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Minimum = -1
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Maximum = 1
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Minimum = -1
                dblIntervalPosLog = 1
                dblIntervalNegLog = -1
            ElseIf dblAxisYResistDiffPos > 0.15 Or dblAxisYResistDiffNeg < -0.15 Then
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Maximum = 0.5
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Minimum = -0.5
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Maximum = 0.5
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Minimum = -0.5
                dblIntervalPosLog = 0.5
                dblIntervalNegLog = -0.5
            ElseIf dblAxisYResistDiffPos > 0.09 Or dblAxisYResistDiffNeg < -0.09 Then
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Maximum = 0.2
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Minimum = -0.2
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Maximum = 0.2
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Minimum = -0.2
                dblIntervalPosLog = 0.2
                dblIntervalNegLog = -0.2
            Else
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Maximum = 0.1
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Minimum = -0.1
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Maximum = 0.1
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Minimum = -0.1
                dblIntervalPosLog = 0.1
                dblIntervalNegLog = -0.1
            End If

            ' As in setForcePt, the tick step is one tenth of the chosen limit.
            If dblIntervalPosLog = 100 Then
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Interval = 10
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Interval = 10
            ElseIf dblIntervalPosLog = 50 Then
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Interval = 5
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Interval = 5
            ElseIf dblIntervalPosLog = 20 Then
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Interval = 2
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Interval = 2
            ElseIf dblIntervalPosLog = 10 Then
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Interval = 1
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Interval = 1
            ElseIf dblIntervalPosLog = 5 Then
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Interval = 0.5
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Interval = 0.5
            ElseIf dblIntervalPosLog = 2 Then
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Interval = 0.2
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Interval = 0.2
            ElseIf dblIntervalPosLog = 1 Then
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Interval = 0.1
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Interval = 0.1
            ElseIf dblIntervalPosLog = 0.5 Then
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Interval = 0.05
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Interval = 0.05
            ElseIf dblIntervalPosLog = 0.2 Then
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Interval = 0.02
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Interval = 0.02
            Else
                frmMaster.ChartLogForce.ChartAreas(2).AxisY2.Interval = 0.01
                frmMaster.ChartLogForce.ChartAreas(1).AxisY.Interval = 0.01
            End If
            frmMaster.TabControl.SelectedTab = frmMaster.TabPage5
        Else
            MsgBox("Please select just 1 Log-File")
            ' Unchecking every row after a wrong count makes the user start the selection afresh.
            logFilesDeSelect()
        End If
    End Sub
End Module
