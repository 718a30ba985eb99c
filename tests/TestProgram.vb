Imports App = WindowsApplication_PForceT_1.My.MyProject

''' <summary>
''' Starts the program as its Main does, against the controllers stand-in, and answers the message
''' boxes it shows.
''' </summary>
Friend Module TestProgram
    Friend Controllers As Controllers.ControllerStandIn
    Friend DataDir As String

    Function IniText() As String
        Return "[General]" & vbCrLf & "HideEnviroment=true" & vbCrLf & "Controller-Host=127.0.0.1" & vbCrLf &
            "Controller-Port=" & Controllers.Port & vbCrLf &
            "[Tab-Settings]" & vbCrLf & "Language=1" & vbCrLf & "Measurement-Interval=0" & vbCrLf &
            "Nr-Measurement-Mean-Value=1" & vbCrLf & "Probe-Measuring-Time=99" & vbCrLf & "Stopp-Delay=0" & vbCrLf &
            "MeasurementDataDir=" & DataDir & vbCrLf &
            "[Tab-Channel1]" & vbCrLf & "Product-Name=Resin" & vbCrLf & "Charge-Nr=C7" & vbCrLf & "Test-Nr=3" & vbCrLf &
            "With-Product-Temp=True" & vbCrLf & "With-Heating=True" & vbCrLf & "Heating-Temp=60" & vbCrLf & "ForceLimitValue=0.5" & vbCrLf
    End Function

    ''' <summary>
    ''' Writes ValdeNia.ini beside the program (none for Nothing) and starts the program.
    ''' </summary>
    Function StartProgram(Optional ByVal ini As String = "") As frmMaster
        Dim iniPath As String = IO.Path.Combine(Application.StartupPath, "ValdeNia.ini")
        IO.File.Delete(iniPath)
        If ini IsNot Nothing Then
            IO.File.WriteAllText(iniPath, If(ini = "", IniText(), ini))
        End If
        Return ShowProgram()
    End Function

    ''' <summary>
    ''' Shows a new default instance of frmMaster, whose Load reads the ini, as at a program start.
    ''' </summary>
    Function ShowProgram() As frmMaster
        App.Forms.frmMaster = Nothing
        bolHideTab = True
        App.Forms.frmMaster.Show()
        Return App.Forms.frmMaster
    End Function

    ''' <summary>
    ''' A log as the program writes it: header lines, the separator and data rows.
    ''' </summary>
    Function WriteLog(ByVal name As String, ByVal probe As String, ByVal rows As String) As String
        Dim path As String = IO.Path.Combine(DataDir, name)
        IO.File.WriteAllText(path, "Probe;" & probe & vbCrLf & "Charge-Nr.;C1" & vbCrLf & "Test-Nr.;T1" & vbCrLf & "-----;-----" & vbCrLf &
            "Measurement-Time;Probe-Temp.;Res.;Heat-Temp;Force" & vbCrLf & rows)
        Return path
    End Function

    ''' <summary>
    ''' Starts the program on the log tab with logs A and B in the list, B first.
    ''' </summary>
    Function StartOnLogTab(Optional ByVal rowsA As String = "") As frmMaster
        WriteLog("A_Measure.csv", "Resin A", rowsA)
        WriteLog("B_Measure.csv", "Resin B", "")
        Dim form = StartProgram()
        form.TabControl.SelectedTab = form.TabPage3
        Return form
    End Function

    ''' <summary>
    ''' Runs the action and answers each message box it shows with the result; gives their texts.
    ''' </summary>
    Function Answer(ByVal result As DialogResult, ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Using timer As New Timer() With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    For Each box As Form In Application.OpenForms.Cast(Of Form).ToArray()
                        Dim text = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                        If text IsNot Nothing AndAlso box.DialogResult = DialogResult.None Then
                            texts.Add(CStr(text.GetValue(box)))
                            box.DialogResult = result
                        End If
                    Next
                End Sub
            timer.Start()
            action()
        End Using
        Return texts
    End Function

    ''' <summary>
    ''' Runs the action with the Stop button clicked after the given time.
    ''' </summary>
    Sub ClickStopAfter(ByVal form As frmMaster, ByVal milliseconds As Integer, ByVal action As Action)
        Using timer As New Timer() With {.Interval = milliseconds}
            AddHandler timer.Tick, Sub()
                                       timer.Stop()
                                       form.BtnCh1StopTest.PerformClick()
                                   End Sub
            timer.Start()
            action()
        End Using
    End Sub
End Module

''' <summary>
''' Each test gets its own controllers stand-in and an empty log folder.
''' </summary>
Public MustInherit Class ProgramTest
    Implements IDisposable

    Protected Sub New()
        ' The force rises by 2.0 a second once the limit is written.
        Controllers = New Controllers.ControllerStandIn(0, 20)
        Controllers.Start()
        DataDir = IO.Path.Combine(IO.Path.GetTempPath(), "PForceT-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(DataDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Controllers.Stop()
        IO.Directory.Delete(DataDir, True)
    End Sub
End Class
