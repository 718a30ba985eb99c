Imports System.Windows.Forms.DataVisualization.Charting

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMaster
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents GrpCh1 As System.Windows.Forms.GroupBox
    Friend WithEvents GrpCh2 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtCh1Product As System.Windows.Forms.TextBox
    Friend WithEvents TxtCh1ChargeNr As System.Windows.Forms.TextBox
    Friend WithEvents TxtCh1TestNr As System.Windows.Forms.TextBox
    Friend WithEvents TxtCh1MixRatio As System.Windows.Forms.TextBox
    Friend WithEvents TxtCh1TestQuant As System.Windows.Forms.TextBox
    Friend WithEvents RBtnCh1Method1 As System.Windows.Forms.RadioButton
    Friend WithEvents RBtnCh1Method2 As System.Windows.Forms.RadioButton
    Friend WithEvents RBtnCh1Method3 As System.Windows.Forms.RadioButton
    Friend WithEvents CheckCh1Temp As System.Windows.Forms.CheckBox
    Friend WithEvents CheckCh1Heat As System.Windows.Forms.CheckBox
    Friend WithEvents TxtCh1SetHeatSV1 As System.Windows.Forms.TextBox
    Friend WithEvents BtnCh1SetHeatSV1 As System.Windows.Forms.Button
    Friend WithEvents LblCh1GetHeatSV1 As System.Windows.Forms.Label
    Friend WithEvents TxtCh1GetHeatSV1 As System.Windows.Forms.TextBox
    Friend WithEvents LblCh1StateHeat As System.Windows.Forms.Label
    Friend WithEvents TxtCh1StateHeat As System.Windows.Forms.TextBox
    Friend WithEvents LblCh1Alarm As System.Windows.Forms.Label
    Friend WithEvents TxtCh1Alarm As System.Windows.Forms.TextBox
    Friend WithEvents TxtCh1MotorState As System.Windows.Forms.TextBox
    Friend WithEvents TxtCh1StateMeasure As System.Windows.Forms.TextBox
    Friend WithEvents TxtCh1TestDate As System.Windows.Forms.TextBox
    Friend WithEvents TxtCh1TestStart As System.Windows.Forms.TextBox
    Friend WithEvents TxtCh1TestTime As System.Windows.Forms.TextBox
    Friend WithEvents TxtCh1GelTime As System.Windows.Forms.TextBox
    Friend WithEvents LblCh1ProdTemp As System.Windows.Forms.Label
    Friend WithEvents TxtCh1ProdTemp As System.Windows.Forms.TextBox
    Friend WithEvents TxtCh1ProdForce As System.Windows.Forms.TextBox
    Friend WithEvents LblCh1StartTemp As System.Windows.Forms.Label
    Friend WithEvents TxtCh1StartTemp As System.Windows.Forms.TextBox
    Friend WithEvents TxtCh1StartForce As System.Windows.Forms.TextBox
    Friend WithEvents LblCh1Tmax As System.Windows.Forms.Label
    Friend WithEvents TxtCh1Tmax As System.Windows.Forms.TextBox
    Friend WithEvents LblCh1tTmax As System.Windows.Forms.Label
    Friend WithEvents TxtCh1tTmax As System.Windows.Forms.TextBox
    Friend WithEvents TxtCh1LogFile As System.Windows.Forms.TextBox
    Friend WithEvents BtnCh1StartTest As System.Windows.Forms.Button
    Friend WithEvents BtnCh1StopTest As System.Windows.Forms.Button
    Friend WithEvents TxtCh2LimitValue As System.Windows.Forms.TextBox
    Friend WithEvents CheckCh2Heat As System.Windows.Forms.CheckBox
    Friend WithEvents ChartCh1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents TxtParaInterval As System.Windows.Forms.TextBox
    Friend WithEvents TxtParaAverage As System.Windows.Forms.TextBox
    Friend WithEvents TxtParaStopp As System.Windows.Forms.TextBox
    Friend WithEvents TxtParaStopp2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtParaFilePath As System.Windows.Forms.TextBox
    Friend WithEvents TxtParaFileNr As System.Windows.Forms.TextBox
    Friend WithEvents ComboParaLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents BtnLogSelected As System.Windows.Forms.Button
    Friend WithEvents BtnLogDeSelect As System.Windows.Forms.Button
    Friend WithEvents BtnLogDelete As System.Windows.Forms.Button
    Friend WithEvents BtnLogToGraph As System.Windows.Forms.Button
    Friend WithEvents TxtParaAdjust1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtParaAdjust2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtParaAdjust1Ch2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtParaAdjust2Ch2 As System.Windows.Forms.TextBox
    Friend WithEvents ChartLogForce As System.Windows.Forms.DataVisualization.Charting.Chart

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage() With {.Text = "Measurement"}
        Me.TabPage2 = New System.Windows.Forms.TabPage() With {.Text = "Parameters"}
        Me.TabPage3 = New System.Windows.Forms.TabPage() With {.Text = "Log files"}
        Me.TabPage4 = New System.Windows.Forms.TabPage() With {.Text = "Environment"}
        Me.TabPage5 = New System.Windows.Forms.TabPage() With {.Text = "Log graph"}
        Me.GrpCh1 = New System.Windows.Forms.GroupBox() With {.Text = "Channel 1", .Location = New System.Drawing.Point(6, 6), .Size = New System.Drawing.Size(560, 410)}
        Me.GrpCh2 = New System.Windows.Forms.GroupBox() With {.Text = "Force", .Location = New System.Drawing.Point(6, 422), .Size = New System.Drawing.Size(560, 56)}
        Me.TxtCh1Product = New System.Windows.Forms.TextBox()
        Me.TxtCh1ChargeNr = New System.Windows.Forms.TextBox()
        Me.TxtCh1TestNr = New System.Windows.Forms.TextBox()
        Me.TxtCh1MixRatio = New System.Windows.Forms.TextBox()
        Me.TxtCh1TestQuant = New System.Windows.Forms.TextBox()
        Me.RBtnCh1Method1 = New System.Windows.Forms.RadioButton() With {.Text = "Method 1", .Checked = True, .Location = New System.Drawing.Point(10, 152), .Size = New System.Drawing.Size(85, 20)}
        Me.RBtnCh1Method2 = New System.Windows.Forms.RadioButton() With {.Text = "Method 2", .Location = New System.Drawing.Point(100, 152), .Size = New System.Drawing.Size(85, 20)}
        Me.RBtnCh1Method3 = New System.Windows.Forms.RadioButton() With {.Text = "Method 3", .Location = New System.Drawing.Point(190, 152), .Size = New System.Drawing.Size(85, 20)}
        Me.CheckCh1Temp = New System.Windows.Forms.CheckBox() With {.Text = "Product temperature", .Location = New System.Drawing.Point(10, 178), .AutoSize = True}
        Me.CheckCh1Heat = New System.Windows.Forms.CheckBox() With {.Text = "Heating", .Location = New System.Drawing.Point(180, 178), .AutoSize = True}
        Me.TxtCh1SetHeatSV1 = New System.Windows.Forms.TextBox() With {.Location = New System.Drawing.Point(10, 204), .Width = 60}
        Me.BtnCh1SetHeatSV1 = New System.Windows.Forms.Button() With {.Text = "Set heating temp.", .Location = New System.Drawing.Point(80, 203), .Size = New System.Drawing.Size(130, 23)}
        Me.LblCh1GetHeatSV1 = New System.Windows.Forms.Label() With {.Text = "Heating set value"}
        Me.TxtCh1GetHeatSV1 = New System.Windows.Forms.TextBox()
        Me.LblCh1StateHeat = New System.Windows.Forms.Label() With {.Text = "Heating state"}
        Me.TxtCh1StateHeat = New System.Windows.Forms.TextBox()
        Me.LblCh1Alarm = New System.Windows.Forms.Label() With {.Text = "Alarm"}
        Me.TxtCh1Alarm = New System.Windows.Forms.TextBox()
        Me.TxtCh1MotorState = New System.Windows.Forms.TextBox()
        Me.TxtCh1StateMeasure = New System.Windows.Forms.TextBox()
        Me.TxtCh1TestDate = New System.Windows.Forms.TextBox()
        Me.TxtCh1TestStart = New System.Windows.Forms.TextBox()
        Me.TxtCh1TestTime = New System.Windows.Forms.TextBox()
        Me.TxtCh1GelTime = New System.Windows.Forms.TextBox()
        Me.LblCh1ProdTemp = New System.Windows.Forms.Label() With {.Text = "Product temp."}
        Me.TxtCh1ProdTemp = New System.Windows.Forms.TextBox()
        Me.TxtCh1ProdForce = New System.Windows.Forms.TextBox()
        Me.LblCh1StartTemp = New System.Windows.Forms.Label() With {.Text = "Start temp."}
        Me.TxtCh1StartTemp = New System.Windows.Forms.TextBox()
        Me.TxtCh1StartForce = New System.Windows.Forms.TextBox()
        Me.LblCh1Tmax = New System.Windows.Forms.Label() With {.Text = "Tmax"}
        Me.TxtCh1Tmax = New System.Windows.Forms.TextBox()
        Me.LblCh1tTmax = New System.Windows.Forms.Label() With {.Text = "tTmax"}
        Me.TxtCh1tTmax = New System.Windows.Forms.TextBox()
        Me.TxtCh1LogFile = New System.Windows.Forms.TextBox()
        Me.BtnCh1StartTest = New System.Windows.Forms.Button() With {.Text = "Start test", .Location = New System.Drawing.Point(10, 370), .Size = New System.Drawing.Size(120, 28)}
        Me.BtnCh1StopTest = New System.Windows.Forms.Button() With {.Text = "Stop test", .Location = New System.Drawing.Point(140, 370), .Size = New System.Drawing.Size(120, 28)}
        Me.TxtCh2LimitValue = New System.Windows.Forms.TextBox()
        Me.CheckCh2Heat = New System.Windows.Forms.CheckBox() With {.Text = "Heating", .Location = New System.Drawing.Point(300, 22), .AutoSize = True}
        Me.ChartCh1 = New System.Windows.Forms.DataVisualization.Charting.Chart() With {.Name = "ChartCh1", .Location = New System.Drawing.Point(575, 6), .Size = New System.Drawing.Size(600, 680)}
        Me.TxtParaInterval = New System.Windows.Forms.TextBox()
        Me.TxtParaAverage = New System.Windows.Forms.TextBox()
        Me.TxtParaStopp = New System.Windows.Forms.TextBox()
        Me.TxtParaStopp2 = New System.Windows.Forms.TextBox()
        Me.TxtParaFilePath = New System.Windows.Forms.TextBox()
        Me.TxtParaFileNr = New System.Windows.Forms.TextBox()
        Me.ComboParaLanguage = New System.Windows.Forms.ComboBox() With {.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList}
        Me.DataGridView1 = New System.Windows.Forms.DataGridView() With {.Location = New System.Drawing.Point(6, 40), .Size = New System.Drawing.Size(1170, 640), .AllowUserToAddRows = False}
        Me.BtnLogSelected = New System.Windows.Forms.Button() With {.Text = "Show", .Location = New System.Drawing.Point(6, 8), .Size = New System.Drawing.Size(110, 26)}
        Me.BtnLogDeSelect = New System.Windows.Forms.Button() With {.Text = "Deselect all", .Location = New System.Drawing.Point(122, 8), .Size = New System.Drawing.Size(110, 26)}
        Me.BtnLogDelete = New System.Windows.Forms.Button() With {.Text = "Delete", .Location = New System.Drawing.Point(238, 8), .Size = New System.Drawing.Size(110, 26)}
        Me.BtnLogToGraph = New System.Windows.Forms.Button() With {.Text = "Graph", .Location = New System.Drawing.Point(354, 8), .Size = New System.Drawing.Size(110, 26)}
        Me.TxtParaAdjust1 = New System.Windows.Forms.TextBox()
        Me.TxtParaAdjust2 = New System.Windows.Forms.TextBox()
        Me.TxtParaAdjust1Ch2 = New System.Windows.Forms.TextBox()
        Me.TxtParaAdjust2Ch2 = New System.Windows.Forms.TextBox()
        Me.ChartLogForce = New System.Windows.Forms.DataVisualization.Charting.Chart() With {.Name = "ChartLogForce", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.SuspendLayout()

        ' Test description and heating (left column of channel 1)
        Place(GrpCh1, "Product", TxtCh1Product, 10, 22)
        Place(GrpCh1, "Charge-Nr.", TxtCh1ChargeNr, 10, 48)
        Place(GrpCh1, "Test-Nr.", TxtCh1TestNr, 10, 74)
        Place(GrpCh1, "Mix-Ratio", TxtCh1MixRatio, 10, 100)
        Place(GrpCh1, "Test-Quant.", TxtCh1TestQuant, 10, 126)
        Place(GrpCh1, LblCh1GetHeatSV1, TxtCh1GetHeatSV1, 10, 230)
        Place(GrpCh1, LblCh1StateHeat, TxtCh1StateHeat, 10, 256)
        Place(GrpCh1, LblCh1Alarm, TxtCh1Alarm, 10, 282)
        Place(GrpCh1, "Motor", TxtCh1MotorState, 10, 308)
        ' Test state and results (right column)
        Place(GrpCh1, "Test state", TxtCh1StateMeasure, 290, 22)
        Place(GrpCh1, "Test date", TxtCh1TestDate, 290, 48)
        Place(GrpCh1, "Start time", TxtCh1TestStart, 290, 74)
        Place(GrpCh1, "Test time", TxtCh1TestTime, 290, 100)
        Place(GrpCh1, "Gel time", TxtCh1GelTime, 290, 126)
        Place(GrpCh1, LblCh1ProdTemp, TxtCh1ProdTemp, 290, 152)
        Place(GrpCh1, "Force", TxtCh1ProdForce, 290, 178)
        Place(GrpCh1, LblCh1StartTemp, TxtCh1StartTemp, 290, 204)
        Place(GrpCh1, "Start force", TxtCh1StartForce, 290, 230)
        Place(GrpCh1, LblCh1Tmax, TxtCh1Tmax, 290, 256)
        Place(GrpCh1, LblCh1tTmax, TxtCh1tTmax, 290, 282)
        Place(GrpCh1, "Log file", TxtCh1LogFile, 10, 340, 420)
        For Each txt As System.Windows.Forms.TextBox In {TxtCh1GetHeatSV1, TxtCh1StateHeat, TxtCh1Alarm, TxtCh1MotorState, TxtCh1StateMeasure, TxtCh1TestDate, TxtCh1TestStart,
                TxtCh1TestTime, TxtCh1GelTime, TxtCh1ProdTemp, TxtCh1ProdForce, TxtCh1StartTemp, TxtCh1StartForce, TxtCh1Tmax, TxtCh1tTmax, TxtCh1LogFile}
            txt.ReadOnly = True
        Next
        Me.GrpCh1.Controls.AddRange({RBtnCh1Method1, RBtnCh1Method2, RBtnCh1Method3, CheckCh1Temp, CheckCh1Heat, TxtCh1SetHeatSV1, BtnCh1SetHeatSV1, BtnCh1StartTest, BtnCh1StopTest})
        Place(GrpCh2, "Force limit", TxtCh2LimitValue, 10, 22, 60)
        Me.GrpCh2.Controls.Add(CheckCh2Heat)
        Me.TabPage1.Controls.AddRange({GrpCh1, GrpCh2, ChartCh1})

        Place(TabPage2, "Interval (s)", TxtParaInterval, 10, 12)
        Place(TabPage2, "Mean values", TxtParaAverage, 10, 38)
        Place(TabPage2, "Measuring (min)", TxtParaStopp, 10, 64)
        Place(TabPage2, "Stopp delay (min)", TxtParaStopp2, 10, 90)
        Place(TabPage2, "Data folder", TxtParaFilePath, 10, 116, 420)
        Place(TabPage2, "File-Nr.", TxtParaFileNr, 10, 142)
        Place(TabPage2, "Language", ComboParaLanguage, 10, 168)
        Me.ComboParaLanguage.Items.AddRange({"English", "Deutsch"})

        Me.TabPage3.Controls.AddRange({BtnLogSelected, BtnLogDeSelect, BtnLogDelete, BtnLogToGraph, DataGridView1})

        Place(TabPage4, "Sensor corr. 1", TxtParaAdjust1, 10, 12)
        Place(TabPage4, "Sensor corr. 2", TxtParaAdjust2, 10, 38)
        Place(TabPage4, "Sensor corr. 1 Ch2", TxtParaAdjust1Ch2, 10, 64)
        Place(TabPage4, "Sensor corr. 2 Ch2", TxtParaAdjust2Ch2, 10, 90)

        Me.TabPage5.Controls.Add(ChartLogForce)
        AddChartParts(ChartCh1)
        AddChartParts(ChartLogForce)

        Me.TabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl.TabPages.AddRange({TabPage1, TabPage2, TabPage3, TabPage4, TabPage5})
        Me.ClientSize = New System.Drawing.Size(1192, 720)
        Me.Controls.Add(Me.TabControl)
        Me.Name = "frmMaster"
        Me.Text = "Gel time test"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Puts a control on the parent with its caption to the left: a named label, or a new one
    ''' with the given text.
    ''' </summary>
    Private Sub Place(ByVal parent As System.Windows.Forms.Control, ByVal caption As Object, ByVal ctl As System.Windows.Forms.Control, ByVal x As Integer, ByVal y As Integer, Optional ByVal width As Integer = 130)
        Dim lbl As System.Windows.Forms.Label = If(TypeOf caption Is System.Windows.Forms.Label, caption, New System.Windows.Forms.Label() With {.Text = caption})
        lbl.Location = New System.Drawing.Point(x, y + 3)
        lbl.Size = New System.Drawing.Size(118, 20)
        ctl.Location = New System.Drawing.Point(x + 120, y)
        ctl.Width = width
        parent.Controls.AddRange({lbl, ctl})
    End Sub

    ''' <summary>
    ''' Three chart areas (temperature and resistance; force; force on the second axis) and the
    ''' four series that the chart routines address by index.
    ''' </summary>
    Private Sub AddChartParts(ByVal chart As Chart)
        For i = 1 To 3
            chart.ChartAreas.Add(New ChartArea() With {.Name = "ChartArea" & i})
        Next
        chart.Series.Add(New Series() With {.Name = "Temperature", .ChartArea = "ChartArea1", .LegendText = "Temperature"})
        chart.Series.Add(New Series() With {.Name = "Resistance", .ChartArea = "ChartArea1", .LegendText = "Resistance", .YAxisType = AxisType.Secondary})
        chart.Series.Add(New Series() With {.Name = "Force", .ChartArea = "ChartArea2", .LegendText = "Force"})
        chart.Series.Add(New Series() With {.Name = "Force2", .ChartArea = "ChartArea3", .LegendText = "", .YAxisType = AxisType.Secondary})
    End Sub
End Class
