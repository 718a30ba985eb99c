''' <summary>
''' The rules that the jobs rest on: the ini file and the controller link.
''' </summary>
Public Class RuleTests
    Inherits ProgramTest

    <Fact>
    Sub IniReadGivesDefaultForMissingFileSectionOrKey()
        Dim ini As New clsIniDatei With {.Pfad = IO.Path.Combine(DataDir, "a.ini")}
        ' The fresh log folder has no a.ini yet, so the default comes back.
        Assert.Equal("d", ini.WertLesen("A", "Key", "d", 1024))
        IO.File.WriteAllText(ini.Pfad, "[A]" & vbCrLf & " Key = v 1 " & vbCrLf & "[B]" & vbCrLf & "Other=x")
        ' Section and key match in any letter case, and the spaces around the value are trimmed.
        Assert.Equal("v 1", ini.WertLesen("a", "KEY", "d", 1024))
        ' A size of 2 keeps only the first character, "v".
        Assert.Equal("v", ini.WertLesen("A", "Key", "d", 2))
        ' Other sits under [B], so it is not found in [A].
        Assert.Equal("d", ini.WertLesen("A", "Other", "d", 1024))
        Assert.Equal("d", ini.WertLesen("C", "Key", "d", 1024))
    End Sub

    <Fact>
    Sub IniWriteReplacesOrAddsKeyAndKeepsOtherLines()
        Dim ini As New clsIniDatei With {.Pfad = IO.Path.Combine(DataDir, "a.ini")}
        ' Writing to a missing file creates it with the section and key.
        ini.WertSchreiben("A", "k", "1")
        Assert.Equal({"[A]", "k=1"}, IO.File.ReadAllLines(ini.Pfad))
        IO.File.WriteAllText(ini.Pfad, "; note" & vbCrLf & "[A]" & vbCrLf & "k=1" & vbCrLf & vbCrLf & "[B]" & vbCrLf & "x=2")
        ' This replaces k in place, taking the new key's spelling K.
        ini.WertSchreiben("a", "K", "3")
        ' A new key goes after the last key of [A], before the blank line.
        ini.WertSchreiben("A", "n", "4")
        ' A missing section is appended at the end.
        ini.WertSchreiben("C", "y", "5")
        Assert.Equal({"; note", "[A]", "K=3", "n=4", "", "[B]", "x=2", "[C]", "y=5"}, IO.File.ReadAllLines(ini.Pfad))
    End Sub

    <Fact>
    Sub LinkGivesFailureMarkForUnitExceptionAndNegativeWordsShowNegative()
        StartProgram()
        Assert.Equal(65535, getSV(3))
        Assert.Equal(230, getSV(1))
        setSensCorr1(2, -25)
        ' The stored word -25 shows with one decimal place as -2.5.
        Assert.Equal("-2.5", ShowProgram().TxtParaAdjust1Ch2.Text)
    End Sub

    <Fact>
    Sub WithoutControllersWindowOpensAndTestRuns()
        Controllers.Stop()
        Dim form = StartProgram()
        Assert.False(bolCh1)
        Assert.Equal("****", getControlOut(2))
        form.TxtParaStopp.Text = "0"
        form.BtnCh1StartTest.PerformClick()
        Assert.Equal("stopped", form.TxtCh1StateMeasure.Text)
        ' The run still writes exactly one log, with the separator line.
        Assert.Contains("-----;-----", IO.File.ReadAllLines(Assert.Single(IO.Directory.GetFiles(DataDir))))
    End Sub
End Class
