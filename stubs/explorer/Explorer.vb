' STAND-IN: Windows Explorer, a host program that can't be had here. ファイル > バックアップ starts
' "explorer.exe /e, <folder>"; this lists the folder it is asked to open (its path, then one
' entry a line, folders ending in "/") on standard output, and also appends the listing to the
' file named by DRARERIX_EXPLORER_LOG when that is set.
Public Module Explorer

    Public Function Main(ByVal args As String()) As Integer
        ' Explorer takes the rest of the command line after "/e," as the folder.
        Dim strFolder As String = String.Join(" ", args).Trim()
        If strFolder.StartsWith("/e,", StringComparison.OrdinalIgnoreCase) Then
            strFolder = strFolder.Substring(3).Trim()
        End If
        If Not IO.Directory.Exists(strFolder) Then
            Console.Error.WriteLine("explorer: no folder " & strFolder)
            Return 1
        End If

        Dim sb As New Text.StringBuilder
        sb.AppendLine(strFolder)
        For Each strDir As String In IO.Directory.GetDirectories(strFolder).OrderBy(Function(s) s)
            sb.AppendLine(IO.Path.GetFileName(strDir) & "/")
        Next
        For Each strFile As String In IO.Directory.GetFiles(strFolder).OrderBy(Function(s) s)
            sb.AppendLine(IO.Path.GetFileName(strFile))
        Next
        Console.Write(sb.ToString())
        Dim strLog As String = Environment.GetEnvironmentVariable("DRARERIX_EXPLORER_LOG")
        If Not String.IsNullOrEmpty(strLog) Then
            IO.File.AppendAllText(strLog, sb.ToString())
        End If
        Return 0
    End Function

End Module
