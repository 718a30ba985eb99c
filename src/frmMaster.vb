''' <summary>
''' The main window. Its handlers hand on to the module routines, which address this form through
''' its default instance frmMaster.
''' </summary>
Public Class frmMaster
    Private Sub frmMaster_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        initFormLoad()
        openController()
        If bolHideTab Then
            TabControl.TabPages.Remove(TabPage4)
        End If
        ' One pass without a running test shows the controller values.
        measureMode(1)
    End Sub

    Private Sub CheckCh1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckCh1Temp.CheckedChanged, CheckCh1Heat.CheckedChanged
        measuringFieldsLogic()
    End Sub

    Private Sub BtnCh1StartTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCh1StartTest.Click
        intMeasureIntervall = CInt(TxtParaInterval.Text)
        measureStartTaster()
    End Sub

    ' The next pass of the measuring loop closes the log and ends the test.
    Private Sub BtnCh1StopTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCh1StopTest.Click
        strMeasureStateCh1 = "OFF"
        intMeasureStateCh1 = 2
        bolAbbrechenCh1 = True
    End Sub

    ' The set value is sent in tenths, so 60.5 is written as 605.
    Private Sub BtnCh1SetHeatSV1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCh1SetHeatSV1.Click
        setSV(1, (10 * Convert.ToDouble(TxtCh1SetHeatSV1.Text)))
    End Sub

    Private Sub BtnLogSelected_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnLogSelected.Click
        logFilesSelected()
    End Sub

    Private Sub BtnLogDeSelect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnLogDeSelect.Click
        logFilesDeSelect()
    End Sub

    Private Sub BtnLogDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnLogDelete.Click
        logFilesDelete()
    End Sub

    Private Sub BtnLogToGraph_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnLogToGraph.Click
        logFilesToGraph()
    End Sub
End Class
