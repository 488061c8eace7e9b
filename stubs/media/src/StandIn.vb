' Stand-in for the programs on the Guest Manager install media that GMinstall starts (Windows
' Installer update, SQL Server 2005 Express setup, Guest Manager setup and update, tool
' installers). It installs nothing: it appends "<its own path> <arguments>" to
' $GM_RUN/media/runs.txt (GM_RUN defaults to /tmp/gm-run) and, when given "/settings <file>",
' keeps a copy of that settings file in the same folder. stubs/media/build copies it to every
' name and folder the installer starts.
Module StandIn

    Sub Main(ByVal args() As String)
        Dim runDir As String = Environment.GetEnvironmentVariable("GM_RUN")
        If String.IsNullOrEmpty(runDir) Then runDir = "/tmp/gm-run"
        runDir = Path.Combine(runDir, "media")
        Directory.CreateDirectory(runDir)
        Dim self As String = Reflection.Assembly.GetEntryAssembly().Location
        File.AppendAllText(Path.Combine(runDir, "runs.txt"), (self & " " & String.Join(" ", args)).TrimEnd() & vbLf)
        For i As Integer = 0 To args.Length - 2
            If args(i).ToLower() = "/settings" Then
                File.Copy(args(i + 1), Path.Combine(runDir, Path.GetFileName(args(i + 1))), True)
            End If
        Next
    End Sub

End Module
