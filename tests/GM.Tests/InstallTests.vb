Imports GMinstall

''' <summary>
''' GMinstall's buttons run the installers from the media (stubs/media, built by
''' stubs/media/build), whose stand-ins record each run in $GM_RUN/media/runs.txt.
''' </summary>
Public Class InstallTests

    Private Shared ReadOnly MediaRoot As String = FindMedia()
    Private Shared ReadOnly RunsFile As String = Path.Combine(RunDir, "media", "runs.txt")

    ''' <summary>Builds the stand-in media once: stubs/media/build in the checkout holding these tests.</summary>
    Private Shared Function FindMedia() As String
        Dim d = New DirectoryInfo(AppContext.BaseDirectory)
        While Not File.Exists(Path.Combine(d.FullName, "stubs", "media", "build"))
            d = d.Parent
        End While
        Dim media = Path.Combine(d.FullName, "stubs", "media")
        Using p = System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo("bash", """" & Path.Combine(media, "build") & """") With {.UseShellExecute = False})
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New Exception("stubs/media/build failed")
        End Using
        Return media
    End Function

    ''' <summary>
    ''' Opens MainWin on the media, clicks one button and returns the progress text and the runs the
    ''' stand-ins recorded meanwhile ("path args", with "/" for the installer's "\").
    ''' </summary>
    Private Shared Function Click(ByVal button As String, ByVal media As String, ByRef runs As List(Of String)) As String
        Assert.True(Environment.GetEnvironmentVariable("MONO_IOMAP") = "all", "run the tests with MONO_IOMAP=all, as test.sh does")
        ' Windows always has %TEMP%; the installer copies the SQL setup .ini there.
        If String.IsNullOrEmpty(Environment.GetEnvironmentVariable("temp")) Then Environment.SetEnvironmentVariable("temp", Path.GetTempPath().TrimEnd("/"c))
        ' The C:\ folders the installer makes land in a scratch working folder.
        Dim work = Path.Combine(RunDir, "media", "cwd")
        Directory.CreateDirectory(work)
        Dim before = If(File.Exists(RunsFile), File.ReadAllLines(RunsFile).Length, 0)
        Dim oldDir = Environment.CurrentDirectory
        Environment.CurrentDirectory = work
        Try
            Using f As New MainWin
                f.Show()
                ' The media root is the program's first argument (MainWin_Load); in the test host that
                ' place holds the host's own arguments, so the root is set where Load keeps it.
                GetType(MainWin).GetField("runPath", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, media)
                Ctl(Of Button)(f, button).PerformClick()
                runs = If(File.Exists(RunsFile), File.ReadAllLines(RunsFile).Skip(before).Select(Function(l) l.Replace("\", "/")).ToList(), New List(Of String))
                Return Ctl(Of TextBox)(f, "tbProgress").Text
            End Using
        Finally
            Environment.CurrentDirectory = oldDir
        End Try
    End Function

    <Fact>
    Public Sub GuestManagerOnlyRunsTheGuestManagerSetup()
        Dim runs As List(Of String) = Nothing
        Dim progress = Click("btnInstallGM", MediaRoot, runs)

        Assert.Single(runs)
        Assert.EndsWith("stubs/media/GM/INSTALL/SetUpAllNP.exe", runs(0))
        Assert.Contains("Installing Guest Manager.", progress)
        Assert.Contains("Install of Guest Manager completed", progress)
    End Sub

    <Fact>
    Public Sub SqlOnlyRunsSqlExpressSetupWithTheGMInstanceSettings()
        Dim given = Path.Combine(RunDir, "media", "GMsql2005.ini")
        File.Delete(given)
        Dim runs As List(Of String) = Nothing
        Dim progress = Click("btnInstallSQL", MediaRoot, runs)

        ' SqlDataSourceEnumerator finds no GM instance here, so SQL Server Express setup runs with a
        ' basic UI and the .ini from the media, copied to %TEMP%.
        Dim ini = Path.Combine(Environment.GetEnvironmentVariable("temp"), "GMsql2005.ini")
        Assert.Single(runs)
        Assert.Contains("stubs/media/GM/SQL2005/", runs(0))
        Assert.EndsWith("SQLEXPR32.exe /qb /settings " & ini, runs(0))
        Assert.Contains("INSTANCENAME=GM", File.ReadAllLines(given))
        ' The copy in %TEMP% is removed once setup has ended.
        Assert.False(File.Exists(ini))
        Assert.Contains("Install of SQL server 2005, completed", progress)
        Assert.DoesNotContain("Installing Guest Manager.", progress)
    End Sub

    <Fact>
    Public Sub MissingSetupFileIsReportedAndNothingRuns()
        Dim empty = Path.Combine(RunDir, "media", "empty-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(empty)
        Dim runs As List(Of String) = Nothing
        Dim progress = Click("btnInstallGM", empty, runs)

        Assert.Empty(runs)
        Assert.Contains("Cannot find Guest Manger installation file: " & Path.Combine(empty, "GM\INSTALL\SetUpAllNP.exe"), progress)
    End Sub
End Class
