Module modLogFile
    ''' <summary>
    ''' Appends the text and a line break to the file, creating it. The encoding is the one used when
    ''' the data rows are merged into the log at the end of a test.
    ''' </summary>
    Sub writeTextToFile(ByVal strPath As String, ByVal strText As String)
        IO.File.AppendAllText(strPath, strText & vbCrLf, System.Text.Encoding.Default)
    End Sub
End Module
