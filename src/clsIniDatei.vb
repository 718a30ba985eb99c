''' <summary>
''' Reads and writes the "key=value" lines of an ini file, grouped under "[section]" headers.
''' Section and key names are compared without regard to letter case.
''' </summary>
Public Class clsIniDatei
    Public Property Pfad As String                              ' Path Ini-File

    ''' <summary>
    ''' Gives the value of the key in the section, trimmed and cut to size - 1 characters. A
    ''' missing file, section or key gives the default.
    ''' </summary>
    Public Function WertLesen(ByVal strSektion As String, ByVal strSchluessel As String, ByVal strStandard As String, ByVal intGroesse As Integer) As String
        Dim strLines() As String = DateiLesen()
        Dim intLine As Integer = SchluesselSuchen(strLines, strSektion, strSchluessel)
        If intLine < 0 Then
            Return strStandard
        End If
        Dim strWert As String = Trim(Mid(strLines(intLine), InStr(strLines(intLine), "=") + 1))
        Return Left(strWert, intGroesse - 1)
    End Function

    ''' <summary>
    ''' Replaces the key's line, or adds it at the end of its section, creating the section and the
    ''' file as needed. All other lines stay as they are.
    ''' </summary>
    Public Sub WertSchreiben(ByVal strSektion As String, ByVal strSchluessel As String, ByVal strWert As String)
        Dim lstLines As New List(Of String)(DateiLesen())
        Dim strLine As String = strSchluessel & "=" & strWert
        Dim intLine As Integer = SchluesselSuchen(lstLines.ToArray, strSektion, strSchluessel)
        If intLine >= 0 Then
            lstLines(intLine) = strLine
        Else
            Dim intSektion As Integer = lstLines.FindIndex(Function(s) IstSektion(s, strSektion))
            If intSektion < 0 Then
                lstLines.Add("[" & strSektion & "]")
                lstLines.Add(strLine)
            Else
                ' After the last non-empty line before the next section.
                Dim intEnde As Integer = intSektion
                For i = intSektion + 1 To lstLines.Count - 1
                    If Trim(lstLines(i)).StartsWith("[") Then Exit For
                    If Trim(lstLines(i)) <> "" Then intEnde = i
                Next
                lstLines.Insert(intEnde + 1, strLine)
            End If
        End If
        IO.File.WriteAllLines(Pfad, lstLines, System.Text.Encoding.Default)
    End Sub

    Private Function DateiLesen() As String()
        If IO.File.Exists(Pfad) Then
            Return IO.File.ReadAllLines(Pfad, System.Text.Encoding.Default)
        End If
        Return New String() {}
    End Function

    Private Shared Function IstSektion(ByVal strLine As String, ByVal strSektion As String) As Boolean
        Return String.Equals(Trim(strLine), "[" & strSektion & "]", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Index of the key's line inside the section, or -1.
    ''' </summary>
    Private Shared Function SchluesselSuchen(ByVal strLines() As String, ByVal strSektion As String, ByVal strSchluessel As String) As Integer
        Dim bolInSektion As Boolean = False
        For i = 0 To strLines.Length - 1
            Dim strLine As String = Trim(strLines(i))
            If strLine.StartsWith("[") Then
                bolInSektion = IstSektion(strLine, strSektion)
            ElseIf bolInSektion And InStr(strLine, "=") > 0 Then
                If String.Equals(Trim(Left(strLine, InStr(strLine, "=") - 1)), strSchluessel, StringComparison.OrdinalIgnoreCase) Then
                    Return i
                End If
            End If
        Next
        Return -1
    End Function
End Class
