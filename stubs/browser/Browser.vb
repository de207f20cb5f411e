' STAND-IN: the desktop's web browser, a host program that can't be had here. xdg-open runs it
' through $BROWSER with the address to open; it prints that address on standard output and also
' appends it, one line, to the file named by DRARERIX_BROWSER_LOG when that is set.
Public Module Browser

    Public Sub Main(ByVal args As String())
        Dim strUrl As String = String.Join(" ", args)
        Console.WriteLine(strUrl)
        Dim strLog As String = Environment.GetEnvironmentVariable("DRARERIX_BROWSER_LOG")
        If Not String.IsNullOrEmpty(strLog) Then
            IO.File.AppendAllText(strLog, strUrl & vbLf)
        End If
    End Sub

End Module
