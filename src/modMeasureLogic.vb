' Runs a timed force and gelation test on measuring channel 1 of the frmMaster window. It reads
' device values through helper calls and logs the results to CSV files. measureStartTaster checks
' the force limit, sends it to the device as a set value and enters measureStart. measureStart
' loops while boolStart is True, calling heatingStateMeasure, motorState and measureMode on each
' pass, then pauses with DoEvents so the form stays responsive. measureMode is a state machine on
' intMeasureStateCh1: 0 prepares the chart, settings and log header, 1 records one sample and
' checks the stop conditions, 2 writes the summary and merges the data file, and 4 resets and
' clears boolStart, which ends the loop. All state lives in the module's public fields, which the
' form and these methods share.
Imports System.IO

Module modMeasureLogic

#Region "Variables declaration"
#Region "Common variables"
    ''' <summary>
    ''' strLogPath1 is the base path of the channel 1 log, without suffix, built at test start as
    ''' folder\product_yyyyMMdd-HHmmss. The _Measure.csv and _Measure_Temp.csv names are appended to
    ''' it.
    ''' </summary>
    Public strLogPath1, strLogPath2 As String
#End Region
#Region "Measuring Gelification Channel 1"
    ''' <summary>
    ''' Moment channel 1 entered the in-progress state. The elapsed test time, including the time
    ''' shown during an interval wait, is measured from here.
    ''' </summary>
    Public startDateCh1 As Date
    Public startDateCh2, startDateCh2Gel As DateTime
    Public diffDateCh1, diffDateCh2, diffDateCh2Gel As TimeSpan
    Public diffSecondsCh1, diffSecondsCh2, diffSecondsCh2Gel As Long
    Public measureTimeCh1, measureTimeCh2, measureTimeCh2Gel As String
    Public dblMotorOverload As Double
    Public intLimitCounterMeas As Integer
    Public intLimitCounterCal As Integer
    Public bolIsStartedCh1, bolIsStartedCh2 As Boolean
    ''' <summary>
    ''' lngmeasureSecCh1 holds the elapsed whole seconds of the current test, copied from
    ''' diffSecondsCh1 on each pass. The gel time and the delayed stop are compared against it.
    ''' </summary>
    Public lngmeasureSecCh1, lngmeasureSecCh2 As Long
    ''' <summary>
    ''' heatingIstCh1 holds the heating actual value divided by 10 by heatingStateMeasure, or 0 when
    ''' heating is not read. A sample row is logged only while this is below 401.
    ''' </summary>
    Public heatingIstCh1, heatingIstCh2 As Double
    ''' <summary>
    ''' Channel 1 step in measureMode: 0 starts a test, 1 samples, 2 closes it and 4 resets it. 99
    ''' marks a finished test that waits for strMeasureStateCh1 to become OFF before returning to 0.
    ''' </summary>
    Public intMeasureStateCh1 As Integer = 0
    Public intMeasureStateCh2 As Integer = 0
    Public dblProdTempCh1, dblProdTempCh2 As Double
    ''' <summary>
    ''' dblTmaxCh1 holds the highest product temperature at or below 400 seen during the test; it is
    ''' shown together with the test time at which it was reached.
    ''' </summary>
    Public dblTmaxCh1, dblTmaxCh2, dblTmaxCh1Gel As Double
    ''' <summary>
    ''' dblResistance holds the force computed on each measureMode pass. It is displayed, charted,
    ''' logged, compared with the gel limit and written as the stop value.
    ''' </summary>
    Public dblResistance, dblResistanceTemp As Double
    Public intResistanceTempCount As Integer
    Public dblRmaxCh1 As Double
    Public dblRmaxDiff, dblRminDiff, dblRDiff As Double
    ''' <summary>
    ''' Set True together with state 2 when a stop condition is met. Both the close block and the
    ''' reset block in measureMode require it.
    ''' </summary>
    Public bolAbbrechenCh1 As Boolean = False
    Public bolAbbrechenCh2 As Boolean = False
    ''' <summary>
    ''' A test only starts or advances while this is ON. A finished test returns to state 0 only
    ''' once this is OFF.
    ''' </summary>
    Public strMeasureStateCh1 As String = ""
    Public strMeasureStateCh2 As String = ""
    Public strAlarmStateCh1 As String = ""
    Public strAlarmStateCh2 As String = ""
    ''' <summary>
    ''' While True, motorState shows Overload instead of querying the motor output.
    ''' </summary>
    Public bolMotorOverloadMeas As Boolean = False
    Public bolMotorOverloadCal As Boolean = False
    Public strMotorState As String = ""
    ''' <summary>
    ''' Number of slots used by the running mean in measureMode_orig, taken from the averaging text
    ''' box at test start.
    ''' </summary>
    Public intArrMeanValCount As Integer
    Public intMeasMeanCounter As Integer
    Public dblMeasMeanSum As Double
    Public strMeasMean As String
#End Region
#Region "Calibration variables"
    Public boolCalibrateWaite As Boolean = True
    Public intCalibrateMeasure As Integer = 1
#End Region
#Region "Measure / Gelification time Channel 2"
    ''' <summary>
    ''' lngGelTimeCh1 holds the elapsed seconds at which the force first passed the limit. The
    ''' delayed stop counts from this value.
    ''' </summary>
    Public lngGelTimeCh1, lngGelTimeCh2 As Long
    Public dblGelTempCh1, dblGelTempCh2 As Long
    ''' <summary>
    ''' dblGelForceCh1 is the force limit parsed from TxtCh2LimitValue. Gelation is detected when
    ''' the force leaves the band from minus the limit to plus the limit.
    ''' </summary>
    Public dblGelForceCh1, dblForceCalibrated As Double
    ''' <summary>
    ''' measureStart keeps looping while boolStart is True. measureStartTaster sets it and the reset
    ''' step in measureMode clears it.
    ''' </summary>
    Public boolStart, boolBreak As Boolean
    ''' <summary>
    ''' boolGelLimitValue becomes True once the limit has been crossed. From then on measureMode
    ''' stops reading the load cell and uses 0 as the force.
    ''' </summary>
    Public boolGelLimitValue As Boolean
    ''' <summary>
    ''' Number of seconds the test keeps running after gelation, taken from the delay text box in
    ''' minutes and multiplied by 60.
    ''' </summary>
    Public lngGelDelayTime As Long

#End Region
#Region "Controller file"
    Public boolController1, boolController2 As Boolean
#End Region
    ''' <summary>
    ''' Holds the recent force changes for the running mean. It is redimensioned at each test start
    ''' to the averaging count; because that count is used as the upper index, the array has one
    ''' slot more than the count.
    ''' </summary>
    Public dblArrMean(20) As Double
    Public lngSensCorrReturn As Long
#Region "Dose timer"
    ''' <summary>
    ''' Start and Stopp bracket the motor interval wait in measureStart. istIntervallSec is the
    ''' rounded number of seconds between them.
    ''' </summary>
    Public Start As DateTime
    Public Stopp As DateTime
    Public istIntervall As DateTime
    Public istIntervallSec As Integer
    ''' <summary>
    ''' Length in seconds of each interval wait. A value of 0 makes interval mode pause like a
    ''' normal measurement.
    ''' </summary>
    Public intMotorOnOffPeriodSec As Integer
    Public bolMotorIntervall As Boolean
    Public dblPeriodForceMax As Double
    ''' <summary>
    ''' True only for the first pass of measureStart, so in interval mode the first sample is taken
    ''' without any wait.
    ''' </summary>
    Public bolMessStart As Boolean
    Public intOverloadCount As Integer
#End Region
#End Region

#Region "Subs and Functions"
#Region "Lock fields"
    ''' <summary>
    ''' Enables or disables the channel 1 input fields; any other channel number changes nothing. It
    ''' is called with False when a test starts, so test data cannot be edited, and with True when
    ''' the test is closed.
    ''' </summary>
    Public Sub lockFields(ByRef intChannel As Integer, bolEnable As Boolean)
        If intChannel = 1 Then
            frmMaster.TxtCh1Product.Enabled = bolEnable
            frmMaster.TxtCh1ChargeNr.Enabled = bolEnable
            frmMaster.TxtCh1TestNr.Enabled = bolEnable
            frmMaster.TxtCh1MixRatio.Enabled = bolEnable
            frmMaster.TxtCh1TestQuant.Enabled = bolEnable
            frmMaster.CheckCh1Temp.Enabled = bolEnable
            frmMaster.CheckCh1Heat.Enabled = bolEnable
            frmMaster.BtnCh1SetHeatSV1.Enabled = bolEnable
            frmMaster.TxtCh1SetHeatSV1.Enabled = bolEnable

        End If
    End Sub
#End Region

#Region "Measuring field Logic"
    ''' <summary>
    ''' Shows the temperature fields only when CheckCh1Temp is checked and the heating fields only
    ''' when CheckCh1Heat is checked. Each checkbox controls its own group independently.
    ''' </summary>
    Public Sub measuringFieldsLogic()
        If frmMaster.CheckCh1Temp.Checked = True Then
            frmMaster.LblCh1StartTemp.Visible = True
            frmMaster.TxtCh1StartTemp.Visible = True
            frmMaster.LblCh1Tmax.Visible = True
            frmMaster.TxtCh1Tmax.Visible = True
            frmMaster.LblCh1tTmax.Visible = True
            frmMaster.TxtCh1tTmax.Visible = True
            frmMaster.LblCh1ProdTemp.Visible = True
            frmMaster.TxtCh1ProdTemp.Visible = True
        Else
            frmMaster.LblCh1StartTemp.Visible = False
            frmMaster.TxtCh1StartTemp.Visible = False
            frmMaster.LblCh1Tmax.Visible = False
            frmMaster.TxtCh1Tmax.Visible = False
            frmMaster.LblCh1tTmax.Visible = False
            frmMaster.TxtCh1tTmax.Visible = False
            frmMaster.LblCh1ProdTemp.Visible = False
            frmMaster.TxtCh1ProdTemp.Visible = False
        End If


        If frmMaster.CheckCh1Heat.Checked = True Then
            frmMaster.LblCh1StateHeat.Visible = True
            frmMaster.TxtCh1StateHeat.Visible = True
            frmMaster.LblCh1GetHeatSV1.Visible = True
            frmMaster.TxtCh1GetHeatSV1.Visible = True
            frmMaster.LblCh1Alarm.Visible = True
            frmMaster.TxtCh1Alarm.Visible = True
            frmMaster.BtnCh1SetHeatSV1.Visible = True
            frmMaster.TxtCh1SetHeatSV1.Visible = True
        Else
            frmMaster.LblCh1StateHeat.Visible = False
            frmMaster.TxtCh1StateHeat.Visible = False
            frmMaster.LblCh1GetHeatSV1.Visible = False
            frmMaster.TxtCh1GetHeatSV1.Visible = False
            frmMaster.LblCh1Alarm.Visible = False
            frmMaster.TxtCh1Alarm.Visible = False
            frmMaster.BtnCh1SetHeatSV1.Visible = False
            frmMaster.TxtCh1SetHeatSV1.Visible = False
        End If

    End Sub
#End Region
    ''' <summary>
    ''' Handles a test start request. Only a limit from 0.5 to 95 inclusive starts the test;
    ''' otherwise a message is shown and nothing changes. On success this call does not return until
    ''' the loop in measureStart ends.
    ''' </summary>
    Public Sub measureStartTaster()
        'start measure
        ' An empty or non-numeric limit gives 0, which the range check below refuses.
        Double.TryParse(frmMaster.TxtCh2LimitValue.Text, dblGelForceCh1)

        If dblGelForceCh1 >= 0.5 And dblGelForceCh1 <= 95 Then
            frmMaster.RBtnCh1Method1.Enabled = False
            frmMaster.RBtnCh1Method2.Enabled = False
            frmMaster.RBtnCh1Method3.Enabled = False
            frmMaster.BtnCh1StartTest.Enabled = False
            ' The channel 2 group and the limit box are disabled so the limit cannot change during
            ' the test. The reset step in measureMode enables them again.
            frmMaster.GrpCh2.Enabled = False
            boolStart = True
            frmMaster.TxtCh2LimitValue.Enabled = False
            ' The limit is sent in tenths, so a limit of 12.5 becomes the set value 125.
            setSV(2, (10 * dblGelForceCh1))
            ' The accepted limit text is stored in the settings file under Tab-Channel1.
            clsAppIni.WertSchreiben("Tab-Channel1", "ForceLimitValue", frmMaster.TxtCh2LimitValue.Text)
            strMeasureStateCh1 = "ON"
            ' Forcing state 0 makes the next measureMode pass run the test start, even when a
            ' previous test left the state at 99.
            intMeasureStateCh1 = 0
            ' Pauses for one second before the loop starts; no UI events are processed during this
            ' wait.
            System.Threading.Thread.Sleep(1000)
            frmMaster.BtnCh1StopTest.Focus()
            measureStart(1)
        Else
            MsgBox("please enter a Limit Value on a scale of 0.5 to 95.0", MsgBoxStyle.OkOnly)
        End If


    End Sub
    ''' <summary>
    ''' Main measuring loop. It runs on the UI thread and relies on Application.DoEvents so that
    ''' button clicks and repaints are handled between samples. Each pass runs heating, motor and
    ''' measurement in that order, then waits according to the motor interval mode.
    ''' </summary>
    Public Sub measureStart(intChannel As Integer)
        bolMessStart = True

        While boolStart = True
            heatingStateMeasure()
            motorState()
            measureMode(intChannel)
            System.Windows.Forms.Application.DoEvents()

            If bolMotorIntervall = False Then
                If intMeasureIntervall > 0 Then
                    ' The measurement interval is in seconds, split into 500 ms sleeps so the UI
                    ' is serviced twice a second. An interval of 3 gives six sleeps, about 3 s.
                    For i = 1 To 2 * intMeasureIntervall Step 1
                        System.Threading.Thread.Sleep(500)
                        System.Windows.Forms.Application.DoEvents()
                    Next
                Else
                    ' With no interval set, a short 50 ms pause keeps the loop from spinning.
                    System.Threading.Thread.Sleep(50)
                End If
                System.Windows.Forms.Application.DoEvents()
            ElseIf (bolMotorIntervall = True And bolMessStart = False And intMotorOnOffPeriodSec = 0) Then
                ' kein Intervall gesetzt -> wie normale Messung
                If intMeasureIntervall > 0 Then
                    For i = 1 To 2 * intMeasureIntervall Step 1
                        Threading.Thread.Sleep(500)
                        System.Windows.Forms.Application.DoEvents()
                    Next
                Else
                    ' Same wait as the normal mode, except that the fallback with no interval is
                    ' 500 ms instead of 50 ms.
                    System.Threading.Thread.Sleep(500)
                End If
                System.Windows.Forms.Application.DoEvents()
            ElseIf bolMotorIntervall = True And bolMessStart = False And strMeasureStateCh1 = "ON" Then
                istIntervallSec = 0
                ' The motor output is switched before the wait begins. During the wait no samples
                ' are taken, but the test time display keeps updating.
                setMotorON(2, 1)
                frmMaster.TxtCh1MotorState.Text = "Interval WAIT"
                frmMaster.TxtCh1MotorState.BackColor = Color.Coral
                Start = Now
                While istIntervallSec <= intMotorOnOffPeriodSec
                    System.Threading.Thread.Sleep(500)
                    Stopp = Now
                    ' Dividing the ticks by TicksPerSecond gives a Double, which is rounded into
                    ' the Integer. With a period of 10, the wait continues until the rounded count
                    ' reaches 11.
                    istIntervallSec = (Stopp.Ticks - Start.Ticks) / TimeSpan.TicksPerSecond
                    System.Windows.Forms.Application.DoEvents()
                    diffDateCh1 = Now - startDateCh1
                    diffSecondsCh1 = diffDateCh1.Ticks / TimeSpan.TicksPerSecond
                    measureTimeCh1 = Right("0" + CStr(diffSecondsCh1 \ 3600), 2) + ":" + Right("0" + CStr(diffSecondsCh1 \ 60 Mod 60), 2) + ":" + Right("0" + CStr(diffSecondsCh1 Mod 60), 2)
                    frmMaster.TxtCh1TestTime.Text = measureTimeCh1
                End While
            ElseIf bolMotorIntervall = True And bolMessStart = True Then
                ' Clears the first-pass flag, so every later pass in interval mode goes through
                ' the waiting branches above.
                bolMessStart = False
            End If
        End While

    End Sub
    ''' <summary>
    ''' Channel 1 measurement step that reads force through getPV1 and plots and logs a running mean
    ''' of force changes instead of detecting a gel limit. Its state handling follows measureMode,
    ''' except that closing sets state 3 rather than 4.
    ''' </summary>
    Public Sub measureMode_orig(ByRef intChannel As Integer)
        Dim dblSensCorrReturn As Double
        If bolCh1 = True And intChannel = 1 Then
            If bolIsStartedCh1 = False Then
                ' Reads the stored sensor correction from the settings file, writes it to the
                ' device and reads it back for display, so the form shows the value the device
                ' returns.
                dblSensCorrReturn = CType(clsAppIni.WertLesen("Tab-Calibrate", "Sensor-Correction-Resistance", "", 1024), Double)
                setSensCorr1(2, CInt(dblSensCorrReturn))

                dblSensCorrReturn = getSensCorr1(1)
                If dblSensCorrReturn < intSensInvalid Then
                    frmMaster.TxtParaAdjust1.Text = CStr(dblSensCorrReturn / 10)
                End If
                If dblSensCorrReturn > 61535 Then
                    frmMaster.TxtParaAdjust1.Text = CStr(-(65536 - dblSensCorrReturn) / 10)
                End If

                'Show acual Set-Value Heat_1
                For intCount = 1 To 3 Step 1
                    Dim SVreturn As Integer = getSV(1)
                    If SVreturn <> 65535 Then
                        frmMaster.TxtCh1GetHeatSV1.Text = CStr(SVreturn / 10)
                        Exit For
                    End If
                Next
            End If
            If frmMaster.CheckCh1Heat.Checked = True Then
                strAlarmStateCh1 = getEV1(1)
                frmMaster.TxtCh1Alarm.Text = strAlarmStateCh1
                If strAlarmStateCh1 = "OFF" Then
                    frmMaster.TxtCh1Alarm.BackColor = Color.LimeGreen
                ElseIf strAlarmStateCh1 = "ON" Then
                    frmMaster.TxtCh1Alarm.BackColor = Color.Coral
                End If
            End If

            If bolIsStartedCh1 = False Then
                'Sensor correction 2
                dblSensCorrReturn = getSensCorr2(1)
                If dblSensCorrReturn < intSensInvalid Then
                    frmMaster.TxtParaAdjust2.Text = CStr(dblSensCorrReturn / 10)
                End If
                If dblSensCorrReturn > 61535 Then
                    frmMaster.TxtParaAdjust2.Text = CStr(-(65536 - dblSensCorrReturn) / 10)
                End If
            End If


            If frmMaster.CheckCh1Temp.Checked = True Then
                'Temperature product
                For i = 1 To 3 Step 1
                    dblProdTempCh1 = getPV2(1) / 10
                    If dblProdTempCh1 < 401 Then
                        frmMaster.TxtCh1ProdTemp.Text = CStr(dblProdTempCh1)
                        Exit For
                    Else
                        frmMaster.TxtCh1ProdTemp.Text = "****"
                    End If
                Next
            End If

            dblSensCorrReturn = getSensCorr1(2)
            If dblSensCorrReturn < intSensInvalid Then
                frmMaster.TxtParaAdjust1Ch2.Text = CStr(dblSensCorrReturn / 100)
            End If
            If dblSensCorrReturn > 61535 Then
                frmMaster.TxtParaAdjust1Ch2.Text = CStr(-(65536 - dblSensCorrReturn) / 100)
            End If

            'Get force
            dblResistanceTemp = 0
            intResistanceTempCount = 0
            ' Makes up to three rounds of up to five reads each. Each round adds its first reading
            ' in 1..12000 and stops, so at most three valid readings are averaged. Readings of
            ' 4500, 4510 and 4520 average to 4510, which becomes 45.1 after dividing by 100.
            For i = 1 To 3 Step 1
                For intCount = 1 To 5 Step 1
                    dblResistance = getPV1(2)
                    If dblResistance > 0 And dblResistance <= 12000 Then
                        dblResistanceTemp = dblResistanceTemp + dblResistance
                        intResistanceTempCount += 1
                        Exit For
                    Else
                        System.Threading.Thread.Sleep(50)
                    End If
                Next
                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(50)
            Next

            dblResistance = dblResistanceTemp / intResistanceTempCount
            dblResistance = Math.Round(dblResistance / 100, 2)
            ' Values of 100 and above are shown as 99.
            If dblResistance >= 100 Then
                dblResistance = 99
            End If

        End If
        frmMaster.TxtCh1ProdForce.Text = CStr(dblResistance)

        If strMeasureStateCh1 = "ON" And dblResistance <= dblResistanceInvalid Then
            If intMeasureStateCh1 = 0 Then
                'Initial  -> start measuring
                initForm(1)
                initChart(frmMaster.ChartCh1)
                frmMaster.ChartCh1.Series(0).Points.Clear()
                frmMaster.ChartCh1.Series(1).Points.Clear()
                frmMaster.ChartCh1.Series(2).Points.Clear()

                strNrMeasurementMeanValue = frmMaster.TxtParaAverage.Text
                intArrMeanValCount = CInt(strNrMeasurementMeanValue)
                ReDim dblArrMean(intArrMeanValCount)
                For Each stepsum In dblArrMean
                    stepsum = 0
                Next
                dblMeasMeanSum = 0
                intMeasMeanCounter = 0
                strMeasMean = ""

                'Diff measure time
                strMeasureingTime = frmMaster.TxtParaStopp.Text
                If strMeasureingTime = "" Then
                    strMeasureingTime = 99999
                    frmMaster.TxtParaStopp.Text = strMeasureingTime
                End If

                dblRmaxCh1 = 0
                dblRmaxDiff = 0
                dblRminDiff = 0
                ' dblRDiff starts at the first force, so the first stored change is measured from
                ' the force at test start.
                dblRDiff = dblResistance


                lockFields(1, False)
                bolIsStartedCh1 = True
                startDateCh1 = Now
                diffSecondsCh1 = 0
                lngmeasureSecCh1 = 0
                measureTimeCh1 = "00:00:00"


                intMeasureStateCh1 = 1
                frmMaster.TxtCh1StateMeasure.Text = "In progress"
                frmMaster.TxtCh1StateMeasure.BackColor = Color.Orange

                If frmMaster.ComboParaLanguage.SelectedIndex >= 0 Then clsAppIni.WertSchreiben("Tab-Settings", "Language", CStr(frmMaster.ComboParaLanguage.SelectedIndex))
                clsAppIni.WertSchreiben("Tab-Settings", "Measurement-Interval", frmMaster.TxtParaInterval.Text)
                clsAppIni.WertSchreiben("Tab-Settings", "Probe-Measuring-Time", frmMaster.TxtParaStopp.Text)
                clsAppIni.WertSchreiben("Tab-Settings", "Nr-Measurement-Mean-Value", frmMaster.TxtParaAverage.Text)
                clsAppIni.WertSchreiben("Tab-Settings", "MeasurementDataDir", frmMaster.TxtParaFilePath.Text)

                clsAppIni.WertSchreiben("Tab-Channel1", "Product-Name", frmMaster.TxtCh1Product.Text)
                clsAppIni.WertSchreiben("Tab-Channel1", "Charge-Nr", frmMaster.TxtCh1ChargeNr.Text)
                clsAppIni.WertSchreiben("Tab-Channel1", "Test-Nr", frmMaster.TxtCh1TestNr.Text)
                clsAppIni.WertSchreiben("Tab-Channel1", "Mixture-Ratio", frmMaster.TxtCh1MixRatio.Text)
                clsAppIni.WertSchreiben("Tab-Channel1", "Product-Quantity", frmMaster.TxtCh1TestQuant.Text)
                clsAppIni.WertSchreiben("Tab-Channel1", "With-Product-Temp", CStr(frmMaster.CheckCh1Temp.Checked))
                clsAppIni.WertSchreiben("Tab-Channel1", "With-Heating", CStr(frmMaster.CheckCh1Heat.Checked))
                clsAppIni.WertSchreiben("Tab-Channel1", "Heating-Temp", frmMaster.TxtCh1SetHeatSV1.Text)

                frmMaster.TxtCh1TestStart.Text = DateTime.Now.ToString("HH:mm:ss")
                If frmMaster.CheckCh1Temp.Checked Then
                    frmMaster.TxtCh1StartTemp.Text = CStr(dblProdTempCh1)
                End If
                frmMaster.TxtCh1StartForce.Text = CStr(dblResistance)

                strLogPath1 = frmMaster.TxtParaFilePath.Text + "\" + frmMaster.TxtCh1Product.Text + "_" + DateTime.Now.ToString("yyyyMMdd-HHmmss")
                frmMaster.TxtCh1LogFile.Text = strLogPath1 + "_Measure.csv"
                writeTextToFile(strLogPath1 + "_Measure.csv", "Probe;" + frmMaster.TxtCh1Product.Text)
                writeTextToFile(strLogPath1 + "_Measure.csv", "Charge-Nr.;" + frmMaster.TxtCh1ChargeNr.Text)
                writeTextToFile(strLogPath1 + "_Measure.csv", "Test-Nr.;" + frmMaster.TxtCh1TestNr.Text)
                writeTextToFile(strLogPath1 + "_Measure.csv", "Mix-Ratio;" + frmMaster.TxtCh1MixRatio.Text)
                writeTextToFile(strLogPath1 + "_Measure.csv", "Test-Quant.;" + frmMaster.TxtCh1TestQuant.Text)
                If frmMaster.RBtnCh1Method1.Checked = True Then
                    writeTextToFile(strLogPath1 + "_Measure.csv", "Method;1")
                ElseIf frmMaster.RBtnCh1Method2.Checked = True Then
                    writeTextToFile(strLogPath1 + "_Measure.csv", "Method;2")
                ElseIf frmMaster.RBtnCh1Method3.Checked = True Then
                    writeTextToFile(strLogPath1 + "_Measure.csv", "Method;3")
                End If
                writeTextToFile(strLogPath1 + "_Measure.csv", "Test-Date;" + frmMaster.TxtCh1TestDate.Text)
                writeTextToFile(strLogPath1 + "_Measure.csv", "Start-Time;" + frmMaster.TxtCh1TestStart.Text)

                writeTextToFile(strLogPath1 + "_Measure_Temp.csv", "Measurement-Time;Probe-Temp.;Resistance;Heat-Temp;Resistance-Diff.")


            End If
            If intMeasureStateCh1 = 1 Then
                'In progress -> measuring
                diffDateCh1 = Now - startDateCh1
                diffSecondsCh1 = diffDateCh1.Ticks / TimeSpan.TicksPerSecond
                measureTimeCh1 = Right("0" + CStr(diffSecondsCh1 \ 3600), 2) + ":" + Right("0" + CStr(diffSecondsCh1 \ 60 Mod 60), 2) + ":" + Right("0" + CStr(diffSecondsCh1 Mod 60), 2)
                lngmeasureSecCh1 = diffSecondsCh1
                If diffSecondsCh1 \ 60 >= CInt(strMeasureingTime) Then
                    intMeasureStateCh1 = 2
                    bolAbbrechenCh1 = True
                End If
                If frmMaster.CheckCh1Temp.Checked = False Then
                    dblProdTempCh1 = dblOffSetTemp
                    frmMaster.TxtCh1ProdTemp.Text = CStr(dblOffSetTemp)
                End If

                setTempPt(frmMaster.ChartCh1, 1, dblProdTempCh1)
                System.Windows.Forms.Application.DoEvents()

                setResistancePt(frmMaster.ChartCh1, 1, dblResistance)
                System.Windows.Forms.Application.DoEvents()

                ' Changes are stored only after strResistDiffDeleay seconds. Each slot holds the
                ' current force minus the force of the previous pass.
                If diffSecondsCh1 > strResistDiffDeleay Then
                    If intMeasMeanCounter < intArrMeanValCount Then
                        dblArrMean(intMeasMeanCounter) = dblResistance - dblRDiff
                        intMeasMeanCounter += 1
                    Else
                        dblArrMean(0) = dblResistance - dblRDiff
                    End If
                    ' Once the slots are filled, their sum divided by the count is plotted and
                    ' logged as the mean. The slots then move up by one index, so the next change
                    ' is written to slot 0.
                    If intMeasMeanCounter = intArrMeanValCount Then
                        For Each stepsum In dblArrMean
                            dblMeasMeanSum = stepsum + dblMeasMeanSum
                        Next
                        setResistanceDiffPt(frmMaster.ChartCh1, 1, dblMeasMeanSum / intArrMeanValCount)
                        strMeasMean = CStr(dblMeasMeanSum / intArrMeanValCount)
                        dblMeasMeanSum = 0

                        For i = 1 To intArrMeanValCount - 1 Step 1
                            dblArrMean(intArrMeanValCount - i) = dblArrMean(intArrMeanValCount - (i + 1))
                        Next
                    End If
                End If

                dblRDiff = dblResistance

                frmMaster.TxtCh1TestTime.Text = measureTimeCh1

                If dblProdTempCh1 < 401 And heatingIstCh1 < 401 Then
                    writeTextToFile(strLogPath1 + "_Measure_Temp.csv", measureTimeCh1 + ";" +
                    frmMaster.TxtCh1ProdTemp.Text + ";" +
                    CStr(dblResistance) + ";" +
                    CStr(heatingIstCh1) + ";" +
                    strMeasMean
                    )
                End If

                If dblProdTempCh1 <= 400 Then
                    If dblProdTempCh1 > dblTmaxCh1 Then
                        dblTmaxCh1 = dblProdTempCh1
                        frmMaster.TxtCh1Tmax.Text = CStr(dblTmaxCh1)
                        frmMaster.TxtCh1tTmax.Text = measureTimeCh1
                    End If
                End If

            End If
        End If
        'close measuring if stopped
        If intMeasureStateCh1 = 2 And bolAbbrechenCh1 = True Then
            intMeasureStateCh1 = 3
            writeTextToFile(strLogPath1 + "_Measure.csv", "Stopp-Time;" + frmMaster.TxtCh1TestTime.Text)
            writeTextToFile(strLogPath1 + "_Measure.csv", "Stop-Resistance;" + CStr(dblResistance))
            If frmMaster.CheckCh1Temp.Checked Then
                writeTextToFile(strLogPath1 + "_Measure.csv", "Start-Temp.;" + frmMaster.TxtCh1StartTemp.Text)
                writeTextToFile(strLogPath1 + "_Measure.csv", "Tmax;" + CStr(dblTmaxCh1))
                writeTextToFile(strLogPath1 + "_Measure.csv", "tTmax;" + frmMaster.TxtCh1tTmax.Text)
            Else
                writeTextToFile(strLogPath1 + "_Measure.csv", "Start-Temp.;no")
                writeTextToFile(strLogPath1 + "_Measure.csv", "Tmax;no")
                writeTextToFile(strLogPath1 + "_Measure.csv", "tTmax;no")
            End If
            If frmMaster.CheckCh1Heat.Checked Then
                writeTextToFile(strLogPath1 + "_Measure.csv", "Heat-Temp (Set);" + frmMaster.TxtCh1GetHeatSV1.Text)
            Else
                writeTextToFile(strLogPath1 + "_Measure.csv", "Heat-Temp (Set);no")
            End If
            writeTextToFile(strLogPath1 + "_Measure.csv", "-----;-----")

            'write generated file
            If IO.File.Exists(strLogPath1 + "_Measure_Temp.csv") Then
                File.AppendAllText(strLogPath1 + "_Measure.csv", System.IO.File.ReadAllText(strLogPath1 + "_Measure_Temp.csv"), System.Text.Encoding.Default)
                ' File me löschen
                File.Delete(strLogPath1 + "_Measure_Temp.csv")
            End If

            If bolAbbrechenCh1 = True Then
                frmMaster.TxtCh1StateMeasure.Text = "stopped"
                frmMaster.TxtCh1StateMeasure.BackColor = Color.Orange

            Else
                frmMaster.TxtCh1StateMeasure.Text = "completed"
                frmMaster.TxtCh1StateMeasure.BackColor = Color.LimeGreen
            End If
            lockFields(1, True)

            logFilesList()


        End If
        'back to initial-> prepare for new measuring
        If intMeasureStateCh1 = 4 And bolAbbrechenCh1 = True Then
            bolAbbrechenCh1 = False
            bolIsStartedCh1 = False
            boolStart = False

            If strMeasureStateCh1 = "OFF" Then
                intMeasureStateCh1 = 0
            Else
                intMeasureStateCh1 = 99
            End If

            frmMaster.BtnCh1StartTest.Enabled = True
            frmMaster.GrpCh2.Enabled = True

            frmMaster.RBtnCh1Method1.Enabled = True
            frmMaster.RBtnCh1Method2.Enabled = True
            frmMaster.RBtnCh1Method3.Enabled = True
        ElseIf strMeasureStateCh1 = "OFF" And intMeasureStateCh1 = 99 Then
            intMeasureStateCh1 = 0

            frmMaster.BtnCh1StartTest.Enabled = True
            frmMaster.GrpCh2.Enabled = True

            frmMaster.RBtnCh1Method1.Enabled = True
            frmMaster.RBtnCh1Method2.Enabled = True
            frmMaster.RBtnCh1Method3.Enabled = True
        End If

        System.Windows.Forms.Application.DoEvents()
        frmMaster.GrpCh1.Refresh()
        frmMaster.GrpCh2.Refresh()
    End Sub
    ''' <summary>
    ''' Performs one channel 1 sample pass for measureStart. It refreshes the sensor corrections,
    ''' set value and alarm while no test is running, reads temperature and force, then advances the
    ''' test state machine. A test ends when the configured time is reached or when the delay after
    ''' gelation has passed; closing and resetting happen in the same pass.
    ''' </summary>
    Public Sub measureMode(ByRef intChannel As Integer)
        Dim dblSensCorrReturn As Double
        If intChannel = 1 Then
            If bolIsStartedCh1 = False Then
                ' When bolCh1 is False, the device is not queried and 0 is displayed instead.
                If bolCh1 = True Then
                    dblSensCorrReturn = getSensCorr1(1)
                Else
                    dblSensCorrReturn = 0
                End If
                ' Readings below intSensInvalid are shown in tenths. Readings above 61535 are
                ' shown as negative: 65526 gives -(65536-65526)/10 = -1. Values in between leave
                ' the text unchanged.
                If dblSensCorrReturn < intSensInvalid Then
                    frmMaster.TxtParaAdjust1.Text = CStr(dblSensCorrReturn / 10)
                End If
                If dblSensCorrReturn > 61535 Then
                    frmMaster.TxtParaAdjust1.Text = CStr(-(65536 - dblSensCorrReturn) / 10)
                End If

                'Show acual Set-Value Heat_1
                For intCount = 1 To 3 Step 1
                    ' Up to three reads until a value other than 65535 arrives. The value is shown
                    ' in tenths, so 850 appears as 85.
                    Dim SVreturn As Integer
                    If bolCh1 = True Then
                        SVreturn = getSV(1)
                    Else
                        SVreturn = 0
                    End If

                    If SVreturn <> 65535 Then
                        frmMaster.TxtCh1GetHeatSV1.Text = CStr(SVreturn / 10)
                        Exit For
                    End If
                Next
            End If
            ' The alarm colour changes only for ON and OFF; any other text keeps the previous
            ' colour.
            If frmMaster.CheckCh1Heat.Checked = True Then
                If bolCh1 = True Then
                    strAlarmStateCh1 = getEV1(1)
                Else
                    strAlarmStateCh1 = "OFF"
                End If
                frmMaster.TxtCh1Alarm.Text = strAlarmStateCh1
                If strAlarmStateCh1 = "OFF" Then
                    frmMaster.TxtCh1Alarm.BackColor = Color.LimeGreen
                ElseIf strAlarmStateCh1 = "ON" Then
                    frmMaster.TxtCh1Alarm.BackColor = Color.Coral
                End If
            End If

            If bolIsStartedCh1 = False Then
                'Sensor correction 2
                If bolCh1 = True Then
                    dblSensCorrReturn = getSensCorr2(1)
                Else
                    dblSensCorrReturn = 0
                End If
                If dblSensCorrReturn < intSensInvalid Then
                    frmMaster.TxtParaAdjust2.Text = CStr(dblSensCorrReturn / 10)
                End If
                If dblSensCorrReturn > 61535 Then
                    frmMaster.TxtParaAdjust2.Text = CStr(-(65536 - dblSensCorrReturn) / 10)
                End If
            End If


            ' Makes up to three attempts to read a product temperature below 401 after dividing by
            ' 10. While readings are 401 or more, the field shows ****, and dblProdTempCh1 keeps
            ' the last out-of-range value.
            If frmMaster.CheckCh1Temp.Checked = True Then
                'Temperature product
                For i = 1 To 3 Step 1
                    If bolCh1 = True Then
                        dblProdTempCh1 = getPV2(1) / 10
                    Else
                        dblProdTempCh1 = 0
                    End If

                    If dblProdTempCh1 < 401 Then
                        frmMaster.TxtCh1ProdTemp.Text = CStr(dblProdTempCh1)
                        Exit For
                    Else
                        frmMaster.TxtCh1ProdTemp.Text = "****"
                    End If
                Next
            End If

            ' This correction is read on every pass, even during a test, and is shown in tenths
            ' like the others.
            dblSensCorrReturn = getSensCorr1(2)
            If dblSensCorrReturn < intSensInvalid Then
                frmMaster.TxtParaAdjust1Ch2.Text = CStr(dblSensCorrReturn / 10)
            End If
            If dblSensCorrReturn > 61535 Then
                frmMaster.TxtParaAdjust1Ch2.Text = CStr(-(65536 - dblSensCorrReturn) / 10)
            End If

            'Get force
            dblResistanceTemp = 0
            intResistanceTempCount = 0
            ' After gelation the load cell is no longer read, and the force is taken as 0.
            If boolGelLimitValue = True Then
                dblResistance = 0
            Else
                For i = 1 To 3 Step 1
                    ' Makes at most three attempts. The first reading in 0..1200 is taken as is; a
                    ' reading in 64436..65535 becomes negative, so 65336 gives -(65536-65336) =
                    ' -200.
                    dblResistance = getPV1LoadCell(2)

                    If dblResistance >= 0 And dblResistance <= 1200 Then
                        dblResistanceTemp = dblResistanceTemp + dblResistance
                        intResistanceTempCount += 1
                        Exit For
                    ElseIf dblResistance > 64435 And dblResistance <= 65535 Then
                        dblResistance = 65536 - dblResistance
                        dblResistance = -dblResistance
                        dblResistanceTemp = dblResistanceTemp + dblResistance
                        intResistanceTempCount += 1
                        Exit For
                    Else
                        System.Threading.Thread.Sleep(50)
                    End If
                Next
                ' Divides by the number of accepted readings, which is 0 or 1 here, and scales to
                ' one decimal: 523 becomes 52.3 and -200 becomes -20. With no accepted reading the
                ' Double division gives NaN, which fails the <= test below, so no state step runs
                ' on that pass.
                dblResistance = dblResistanceTemp / intResistanceTempCount
                dblResistance = Math.Round(dblResistance / 10, 1)
                ' Clamps the force to the range -100..100.
                If dblResistance > 100 Then
                    dblResistance = 100
                End If
                If dblResistance < -100 Then
                    dblResistance = -100
                End If
            End If


        End If
        ' The force display updates on every pass, whether or not a test is running.
        frmMaster.TxtCh1ProdForce.Text = CStr(dblResistance)

        ' A test only starts or advances while the state is ON and the force does not exceed
        ' dblResistanceInvalid.
        If strMeasureStateCh1 = "ON" And dblResistance <= dblResistanceInvalid Then
            If intMeasureStateCh1 = 0 Then
                'Initial  -> start measuring
                initForm(1)
                initChart(frmMaster.ChartCh1)
                ' Chart series 0 to 2 are cleared, so a new test starts with empty curves.
                frmMaster.ChartCh1.Series(0).Points.Clear()
                frmMaster.ChartCh1.Series(1).Points.Clear()
                frmMaster.ChartCh1.Series(2).Points.Clear()

                strNrMeasurementMeanValue = frmMaster.TxtParaAverage.Text
                ' TxtParaAverage must hold a number here, because CInt throws on other text.
                intArrMeanValCount = CInt(strNrMeasurementMeanValue)
                ReDim dblArrMean(intArrMeanValCount)
                For Each stepsum In dblArrMean
                    stepsum = 0
                Next
                dblMeasMeanSum = 0
                intMeasMeanCounter = 0
                strMeasMean = ""

                'Diff measure time
                strMeasureingTime = frmMaster.TxtParaStopp.Text
                If strMeasureingTime = "" Then
                    ' An empty stop time becomes 99999 minutes (about 69 days) and is written back
                    ' to the form. In that case only the gel delay ends the test in practice.
                    strMeasureingTime = 99999
                    frmMaster.TxtParaStopp.Text = strMeasureingTime
                End If

                dblRmaxCh1 = 0
                dblRmaxDiff = 0
                dblRminDiff = 0
                dblRDiff = dblResistance


                ' The inputs are locked and the start time is recorded before the state becomes 1,
                ' so the next pass measures elapsed time from this moment.
                lockFields(1, False)
                bolIsStartedCh1 = True
                startDateCh1 = Now
                diffSecondsCh1 = 0
                lngmeasureSecCh1 = 0
                measureTimeCh1 = "00:00:00"


                intMeasureStateCh1 = 1
                frmMaster.TxtCh1StateMeasure.Text = "In progress"
                frmMaster.TxtCh1StateMeasure.BackColor = Color.Orange

                ' The current settings and product fields are saved to the settings file at each
                ' test start. The language is saved only if one is selected.
                If frmMaster.ComboParaLanguage.SelectedIndex >= 0 Then clsAppIni.WertSchreiben("Tab-Settings", "Language", CStr(frmMaster.ComboParaLanguage.SelectedIndex))
                clsAppIni.WertSchreiben("Tab-Settings", "Measurement-Interval", frmMaster.TxtParaInterval.Text)
                clsAppIni.WertSchreiben("Tab-Settings", "Probe-Measuring-Time", frmMaster.TxtParaStopp.Text)
                clsAppIni.WertSchreiben("Tab-Settings", "Nr-Measurement-Mean-Value", frmMaster.TxtParaAverage.Text)
                clsAppIni.WertSchreiben("Tab-Settings", "Stopp-Delay", frmMaster.TxtParaStopp2.Text)
                clsAppIni.WertSchreiben("Tab-Settings", "MeasurementDataDir", frmMaster.TxtParaFilePath.Text)

                clsAppIni.WertSchreiben("Tab-Channel1", "Product-Name", frmMaster.TxtCh1Product.Text)
                clsAppIni.WertSchreiben("Tab-Channel1", "Charge-Nr", frmMaster.TxtCh1ChargeNr.Text)
                clsAppIni.WertSchreiben("Tab-Channel1", "Test-Nr", frmMaster.TxtCh1TestNr.Text)
                clsAppIni.WertSchreiben("Tab-Channel1", "Mixture-Ratio", frmMaster.TxtCh1MixRatio.Text)
                clsAppIni.WertSchreiben("Tab-Channel1", "Product-Quantity", frmMaster.TxtCh1TestQuant.Text)
                clsAppIni.WertSchreiben("Tab-Channel1", "With-Product-Temp", CStr(frmMaster.CheckCh1Temp.Checked))
                clsAppIni.WertSchreiben("Tab-Channel1", "With-Heating", CStr(frmMaster.CheckCh1Heat.Checked))
                clsAppIni.WertSchreiben("Tab-Channel1", "Heating-Temp", frmMaster.TxtCh1SetHeatSV1.Text)
                clsAppIni.WertSchreiben("Tab-Channel1", "ForceLimitValue", frmMaster.TxtCh2LimitValue.Text)

                frmMaster.TxtCh1TestStart.Text = DateTime.Now.ToString("HH:mm:ss")
                frmMaster.TxtCh1GelTime.Text = "waiting ..."
                If frmMaster.CheckCh1Temp.Checked Then
                    frmMaster.TxtCh1StartTemp.Text = CStr(dblProdTempCh1)
                End If
                frmMaster.TxtCh1StartForce.Text = CStr(dblResistance)

                ' The file base name is built from the data folder, the product name and the start
                ' time in yyyyMMdd-HHmmss form.
                strLogPath1 = frmMaster.TxtParaFilePath.Text + "\" + frmMaster.TxtCh1Product.Text + "_" + DateTime.Now.ToString("yyyyMMdd-HHmmss")
                frmMaster.TxtCh1LogFile.Text = strLogPath1 + "_Measure.csv"
                ' Header lines go to _Measure.csv as key;value pairs. Samples go to a separate
                ' _Measure_Temp.csv file, which is merged into the main file when the test closes.
                writeTextToFile(strLogPath1 + "_Measure.csv", "Probe;" + frmMaster.TxtCh1Product.Text)
                writeTextToFile(strLogPath1 + "_Measure.csv", "Charge-Nr.;" + frmMaster.TxtCh1ChargeNr.Text)
                writeTextToFile(strLogPath1 + "_Measure.csv", "Test-Nr.;" + frmMaster.TxtCh1TestNr.Text)
                writeTextToFile(strLogPath1 + "_Measure.csv", "Mix-Ratio;" + frmMaster.TxtCh1MixRatio.Text)
                writeTextToFile(strLogPath1 + "_Measure.csv", "Test-Quant.;" + frmMaster.TxtCh1TestQuant.Text)
                If frmMaster.RBtnCh1Method1.Checked = True Then
                    writeTextToFile(strLogPath1 + "_Measure.csv", "Method;1")
                ElseIf frmMaster.RBtnCh1Method2.Checked = True Then
                    writeTextToFile(strLogPath1 + "_Measure.csv", "Method;2")
                ElseIf frmMaster.RBtnCh1Method3.Checked = True Then
                    writeTextToFile(strLogPath1 + "_Measure.csv", "Method;3")
                End If
                writeTextToFile(strLogPath1 + "_Measure.csv", "Test-Date;" + frmMaster.TxtCh1TestDate.Text)
                writeTextToFile(strLogPath1 + "_Measure.csv", "Start-Time;" + frmMaster.TxtCh1TestStart.Text)

                ' Column header of the sample file. The sample rows always write 0 in the Res.
                ' column.
                writeTextToFile(strLogPath1 + "_Measure_Temp.csv", "Measurement-Time;Probe-Temp.;Res.;Heat-Temp;Force")

                ' The gel flag is cleared here and when a test ends, so the force of this first
                ' pass was read from the load cell.
                boolGelLimitValue = False

            End If
            If intMeasureStateCh1 = 1 Then
                'In progress -> measuring
                diffDateCh1 = Now - startDateCh1
                diffSecondsCh1 = diffDateCh1.Ticks / TimeSpan.TicksPerSecond
                ' The seconds are rounded when stored in the Long. The string is hh:mm:ss, so 3725 s
                ' gives "01:02:05".
                measureTimeCh1 = Right("0" + CStr(diffSecondsCh1 \ 3600), 2) + ":" + Right("0" + CStr(diffSecondsCh1 \ 60 Mod 60), 2) + ":" + Right("0" + CStr(diffSecondsCh1 Mod 60), 2)
                lngmeasureSecCh1 = diffSecondsCh1
                ' Whole minutes are compared with the stop time, so a stop time of 30 ends the
                ' test at 1800 s.
                If diffSecondsCh1 \ 60 >= CInt(strMeasureingTime) Then
                    intMeasureStateCh1 = 2
                    bolAbbrechenCh1 = True
                End If

                ' The limit text is read again on every pass. It was range-checked by
                ' measureStartTaster, and the box stays disabled until the reset step.
                dblGelForceCh1 = Convert.ToDouble(frmMaster.TxtCh2LimitValue.Text)
                If boolGelLimitValue = False Then
                    ' Gelation is the first pass where the force exceeds the limit in either
                    ' direction. With a limit of 12.5, a force of 13.0 or -13.0 triggers it, while
                    ' 12.5 does not. The time is recorded only once, because the flag then stays
                    ' set.
                    If dblResistance > dblGelForceCh1 Or dblResistance < -dblGelForceCh1 Then
                        boolGelLimitValue = True
                        lngGelTimeCh1 = lngmeasureSecCh1
                        frmMaster.TxtCh1GelTime.Text = measureTimeCh1
                    End If
                End If
                'delay time stopp
                If frmMaster.TxtParaStopp2.Text <> "" Then
                    ' The delay text is in minutes: 2 gives 120 s and 1.5 gives 90 s.
                    lngGelDelayTime = 60 * (Convert.ToDouble(frmMaster.TxtParaStopp2.Text))
                Else
                    lngGelDelayTime = 0
                End If

                If boolGelLimitValue = True Then
                    ' With gelation at 300 s and a delay of 120 s, the test stops on the first
                    ' pass at or after 420 s.
                    If lngmeasureSecCh1 >= (lngGelTimeCh1 + lngGelDelayTime) Then
                        intMeasureStateCh1 = 2
                        bolAbbrechenCh1 = True
                    End If
                End If


                ' Without a product sensor, dblOffSetTemp is charted and logged instead.
                If frmMaster.CheckCh1Temp.Checked = False Then
                    dblProdTempCh1 = dblOffSetTemp
                    frmMaster.TxtCh1ProdTemp.Text = CStr(dblOffSetTemp)
                End If

                setTempPt(frmMaster.ChartCh1, 1, dblProdTempCh1)
                System.Windows.Forms.Application.DoEvents()

                setForcePt(frmMaster.ChartCh1, 1, dblResistance)


                frmMaster.TxtCh1TestTime.Text = measureTimeCh1

                ' Rows are skipped while the product or heating value is 401 or more. Str puts a
                ' leading space before non-negative numbers, unlike CStr.
                If dblProdTempCh1 < 401 And heatingIstCh1 < 401 Then
                    writeTextToFile(strLogPath1 + "_Measure_Temp.csv", measureTimeCh1 + ";" +
                    Str(dblProdTempCh1) + ";" +
                    "0" + ";" +
                    CStr(heatingIstCh1) + ";" +
                    CStr(dblResistance)
                    )
                End If

                ' Tmax only counts temperatures up to 400 and is shown with the elapsed time at
                ' which it was reached.
                If dblProdTempCh1 <= 400 Then
                    If dblProdTempCh1 > dblTmaxCh1 Then
                        dblTmaxCh1 = dblProdTempCh1
                        frmMaster.TxtCh1Tmax.Text = CStr(dblTmaxCh1)
                        frmMaster.TxtCh1tTmax.Text = measureTimeCh1
                    End If
                End If

            End If
        End If
        'close measuring if stopped
        If intMeasureStateCh1 = 2 And bolAbbrechenCh1 = True Then
            ' The state passes through 3 straight to 4, so the reset block below runs in this same
            ' pass and the measuring loop ends right after.
            intMeasureStateCh1 = 3
            intMeasureStateCh1 = 4
            writeTextToFile(strLogPath1 + "_Measure.csv", "Stopp-Time;" + frmMaster.TxtCh1TestTime.Text)
            writeTextToFile(strLogPath1 + "_Measure.csv", "Stop-Force;" + CStr(dblResistance))
            If frmMaster.CheckCh1Temp.Checked Then
                writeTextToFile(strLogPath1 + "_Measure.csv", "Start-Temp.;" + frmMaster.TxtCh1StartTemp.Text)
                writeTextToFile(strLogPath1 + "_Measure.csv", "Tmax;" + CStr(dblTmaxCh1))
                writeTextToFile(strLogPath1 + "_Measure.csv", "tTmax;" + frmMaster.TxtCh1tTmax.Text)
            Else
                writeTextToFile(strLogPath1 + "_Measure.csv", "Start-Temp.;no")
                writeTextToFile(strLogPath1 + "_Measure.csv", "Tmax;no")
                writeTextToFile(strLogPath1 + "_Measure.csv", "tTmax;no")
            End If
            If frmMaster.CheckCh1Heat.Checked Then
                writeTextToFile(strLogPath1 + "_Measure.csv", "Heat-Temp (Set);" + frmMaster.TxtCh1GetHeatSV1.Text)
            Else
                writeTextToFile(strLogPath1 + "_Measure.csv", "Heat-Temp (Set);no")
            End If

            ' Separator line between the summary and the merged sample rows.
            writeTextToFile(strLogPath1 + "_Measure.csv", "-----;-----")

            'write measurement data
            If IO.File.Exists(strLogPath1 + "_Measure_Temp.csv") Then
                ' The sample file is appended to the main file in the system default encoding and
                ' then deleted. This leaves one CSV containing the header, summary, separator,
                ' column header and rows.
                File.AppendAllText(strLogPath1 + "_Measure.csv", System.IO.File.ReadAllText(strLogPath1 + "_Measure_Temp.csv"), System.Text.Encoding.Default)
                ' File me löschen
                File.Delete(strLogPath1 + "_Measure_Temp.csv")
            End If
            If bolAbbrechenCh1 = True Then
                frmMaster.TxtCh1StateMeasure.Text = "stopped"
                frmMaster.TxtCh1StateMeasure.BackColor = Color.Orange

            Else
                frmMaster.TxtCh1StateMeasure.Text = "completed"
                frmMaster.TxtCh1StateMeasure.BackColor = Color.LimeGreen
            End If
            lockFields(1, True)

            logFilesList()


        End If
        'back to initial-> prepare for new measuring
        If intMeasureStateCh1 = 4 And bolAbbrechenCh1 = True Then
            bolAbbrechenCh1 = False
            bolIsStartedCh1 = False
            ' Clearing boolStart ends the loop in measureStart after this pass. Clearing
            ' boolGelLimitValue makes the next test read the load cell again.
            boolStart = False
            boolGelLimitValue = False

            If strMeasureStateCh1 = "OFF" Then
                intMeasureStateCh1 = 0
            Else
                ' If the channel is still marked ON, state 99 keeps measureMode from starting a
                ' new test by itself. measureStartTaster sets state 0 for the next run.
                intMeasureStateCh1 = 99
            End If

            frmMaster.BtnCh1StartTest.Enabled = True
            frmMaster.GrpCh2.Enabled = True
            frmMaster.TxtCh2LimitValue.Enabled = True

            frmMaster.RBtnCh1Method1.Enabled = True
            frmMaster.RBtnCh1Method2.Enabled = True
            frmMaster.RBtnCh1Method3.Enabled = True
        ElseIf strMeasureStateCh1 = "OFF" And intMeasureStateCh1 = 99 Then
            ' Releases a state of 99 once the channel is switched OFF, and re-enables the start
            ' controls.
            intMeasureStateCh1 = 0

            frmMaster.BtnCh1StartTest.Enabled = True
            frmMaster.GrpCh2.Enabled = True
            frmMaster.TxtCh2LimitValue.Enabled = True

            frmMaster.RBtnCh1Method1.Enabled = True
            frmMaster.RBtnCh1Method2.Enabled = True
            frmMaster.RBtnCh1Method3.Enabled = True
        End If

        ' Processes pending events and repaints both group boxes, so the updated values are
        ' visible before the next pass.
        System.Windows.Forms.Application.DoEvents()
        frmMaster.GrpCh1.Refresh()
        frmMaster.GrpCh2.Refresh()
    End Sub
#Region "Motor State"
    ''' <summary>
    ''' Shows the motor output state read through getControlOut(2): ON is green and OFF is coral,
    ''' while any other text keeps its colour. While bolMotorOverloadMeas is True, the device is not
    ''' read and Overload is shown.
    ''' </summary>
    Public Sub motorState()
        'MotorState
        If bolMotorOverloadMeas = False Then
            strMotorState = getControlOut(2)
            frmMaster.TxtCh1MotorState.Text = strMotorState
            If strMotorState = "OFF" Then
                frmMaster.TxtCh1MotorState.BackColor = Color.Coral
            ElseIf strMotorState = "ON" Then
                frmMaster.TxtCh1MotorState.BackColor = Color.LimeGreen
            End If
        Else
            frmMaster.TxtCh1MotorState.Text = "Overload"
            frmMaster.TxtCh1MotorState.BackColor = Color.Orange
        End If
    End Sub
#End Region
#Region "Heating state"
    ''' <summary>
    ''' Compares the external set value with the actual heating value and shows Heat up, To hot or
    ''' Ready. It also stores the actual value in tenths in heatingIstCh1 for logging. When bolCh1
    ''' is False or neither heating box is checked, only heatingIstCh1 is set to 0, which still lets
    ''' sample rows be logged.
    ''' </summary>
    Public Sub heatingStateMeasure()
        Dim intHeatingDelta As Integer
        Dim intHeatDeltaMax As Integer = 20
        Dim intSVint, intSVextInt As Integer

        If bolCh1 = True And (frmMaster.CheckCh1Heat.Checked Or frmMaster.CheckCh2Heat.Checked) Then
            'Show acual Ext-Set-Value Heat_1
            For intCount = 1 To 3 Step 1
                intSVextInt = 220

                If intSVextInt <> 65535 Then
                    Exit For
                End If

            Next


            'Show actual heating Value Heat_1
            For intCount = 1 To 3 Step 1
                ' The value is stored divided by 10, so 230 becomes 23.
                intSVint = 230
                If intSVint <> 65535 Then
                    heatingIstCh1 = intSVint
                    heatingIstCh1 /= 10
                    Exit For
                End If

            Next


            If intSVextInt <> 65535 And intSVint <> 65535 Then

                ' A difference of more than 20 in either direction selects Heat up or To hot. With
                ' 220 and 230 the difference is -10, inside the band, so Ready is shown.
                intHeatingDelta = intSVextInt - intSVint

                Select Case intHeatingDelta
                    Case Is > intHeatDeltaMax
                        'Heat UP
                        frmMaster.TxtCh1StateHeat.Text = "Heat up"
                        frmMaster.TxtCh1StateHeat.BackColor = Color.Aqua

                    Case Is < -intHeatDeltaMax
                        frmMaster.TxtCh1StateHeat.Text = "To hot"
                        frmMaster.TxtCh1StateHeat.BackColor = Color.Coral
                    Case Else
                        'Ready
                        frmMaster.TxtCh1StateHeat.Text = "Ready"
                        frmMaster.TxtCh1StateHeat.BackColor = Color.LimeGreen
                End Select

            Else
                frmMaster.TxtCh1StateHeat.Text = "waiting ..."
                frmMaster.TxtCh1StateHeat.BackColor = System.Drawing.SystemColors.Control

            End If
            System.Windows.Forms.Application.DoEvents()


        Else
            heatingIstCh1 = 0
        End If
    End Sub
#End Region
#End Region
End Module
