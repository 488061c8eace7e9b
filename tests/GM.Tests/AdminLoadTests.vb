''' <summary>
''' GMIIadminLoad, run as a process the way the README starts it, registers its event sources
''' and copies the GHM\DBase1 server settings into HKLM\SOFTWARE\Guest Manager. Each run gets a
''' private Mono registry (HOME for the user store, MONO_REGISTRY_PATH for the machine store) and
''' a private local event log.
''' </summary>
Public Class AdminLoadTests

    Private Shared ReadOnly Sources As String() = {"GMII", "EOD", "TMS", "POS", "Other", "Service", "Backup", "GM_In1Sol", "GM_eRes", "GM_cRes"}

    ''' <summary>A Mono registry key folder holding these string values (Mono's values.xml).</summary>
    Private Shared Sub WriteKey(ByVal keyDir As String, ByVal values As Dictionary(Of String, String))
        Directory.CreateDirectory(keyDir)
        Dim doc As New System.Xml.Linq.XElement("values")
        For Each kv In values
            doc.Add(New System.Xml.Linq.XElement("value", New System.Xml.Linq.XAttribute("name", kv.Key), New System.Xml.Linq.XAttribute("type", "string"), kv.Value))
        Next
        doc.Save(Path.Combine(keyDir, "values.xml"))
    End Sub

    ''' <summary>The string values of a Mono registry key folder; Nothing when the key is absent.</summary>
    Private Shared Function ReadKey(ByVal keyDir As String) As Dictionary(Of String, String)
        Dim file_ = Path.Combine(keyDir, "values.xml")
        If Not File.Exists(file_) Then Return Nothing
        Return System.Xml.Linq.XDocument.Load(file_).Root.Elements("value").ToDictionary(Function(v) v.Attribute("name").Value, Function(v) v.Value)
    End Function

    Private Class Run
        Public Dir As String
        Public ReadOnly Property GMkey As String
            Get
                Return Path.Combine(Dir, "machine", "LocalMachine", "software", "guest manager")
            End Get
        End Property
        Public ReadOnly Property EventLogDir As String
            Get
                Return Path.Combine(Dir, "eventlog", "Guest Manager II Log")
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Saves the GHM\DBase1 values (none when Nothing), optionally seeds HKLM\SOFTWARE\Guest
    ''' Manager, then runs GMIIadminLoad.exe to its end.
    ''' </summary>
    Private Shared Function RunAdminLoad(ByVal dbase1 As Dictionary(Of String, String), Optional ByVal machineSeed As Dictionary(Of String, String) = Nothing) As Run
        Dim r As New Run With {.Dir = Path.Combine(RunDir, "adminload", Guid.NewGuid().ToString("N"))}
        If dbase1 IsNot Nothing Then
            WriteKey(Path.Combine(r.Dir, "home", ".mono", "registry", "CurrentUser", "software", "vb and vba program settings", "ghm", "dbase1"), dbase1)
        End If
        If machineSeed IsNot Nothing Then WriteKey(r.GMkey, machineSeed)
        Directory.CreateDirectory(Path.Combine(r.Dir, "home"))
        Dim psi As New System.Diagnostics.ProcessStartInfo("mono", """" & Path.Combine(AppContext.BaseDirectory, "GMIIadminLoad.exe") & """")
        psi.UseShellExecute = False
        psi.EnvironmentVariables("HOME") = Path.Combine(r.Dir, "home")
        psi.EnvironmentVariables("MONO_REGISTRY_PATH") = Path.Combine(r.Dir, "machine")
        psi.EnvironmentVariables("MONO_EVENTLOG_TYPE") = "local:" & Path.Combine(r.Dir, "eventlog")
        Using p = System.Diagnostics.Process.Start(psi)
            Assert.True(p.WaitForExit(60000), "GMIIadminLoad did not end")
            Assert.Equal(0, p.ExitCode)
        End Using
        Return r
    End Function

    <Fact>
    Public Sub RegistersSourcesAndCopiesServerUserAndPassword()
        Dim r = RunAdminLoad(New Dictionary(Of String, String) From {{"Server", "GMHOST\GM"}, {"UserID", "gmuser"}, {"SQLpass", "s3cret"}})

        Dim gm = ReadKey(r.GMkey)
        Assert.Equal("GMHOST\GM", gm("GMserver"))
        Assert.Equal("gmuser", gm("GMserverUN"))
        Assert.Equal("s3cret", gm("GMserverPS"))

        ' Each source is registered in "Guest Manager II Log" with one "Event Source Loaded" entry.
        For Each s In Sources
            Assert.True(Directory.Exists(Path.Combine(r.EventLogDir, s)), "source " & s)
        Next
        Dim entries = Directory.GetFiles(r.EventLogDir, "*.log").Select(Function(f) File.ReadAllText(f)).ToList()
        Assert.Equal(Sources.Length, entries.Count)
        For Each s In Sources
            Assert.Single(entries, Function(e) e.Contains("Source: " & s & vbLf) AndAlso e.Contains("InstanceID: 1000") AndAlso e.Contains("Event Source Loaded"))
        Next
    End Sub

    <Fact>
    Public Sub EmptyPasswordIsStoredAsBlankAndSaUserIsRemoved()
        Dim r = RunAdminLoad(New Dictionary(Of String, String) From {{"Server", "GMHOST"}, {"UserID", "sa"}, {"SQLpass", ""}},
                             New Dictionary(Of String, String) From {{"GMserverUN", "olduser"}})

        Dim gm = ReadKey(r.GMkey)
        Assert.Equal("GMHOST", gm("GMserver"))
        Assert.Equal("blank", gm("GMserverPS"))
        Assert.False(gm.ContainsKey("GMserverUN"))
    End Sub

    <Fact>
    Public Sub DefaultPasswordRemovesTheStoredOne()
        ' No SQLpass saved: GetSetting gives the default password, which is never copied.
        Dim r = RunAdminLoad(New Dictionary(Of String, String) From {{"Server", "GMHOST"}},
                             New Dictionary(Of String, String) From {{"GMserverPS", "oldpass"}})

        Dim gm = ReadKey(r.GMkey)
        Assert.Equal("GMHOST", gm("GMserver"))
        Assert.False(gm.ContainsKey("GMserverPS"))
        Assert.False(gm.ContainsKey("GMserverUN"))
    End Sub

    <Fact>
    Public Sub NoSavedServerWritesNothing()
        Dim r = RunAdminLoad(New Dictionary(Of String, String) From {{"UserID", "gmuser"}, {"SQLpass", "s3cret"}})

        Assert.False(Directory.Exists(r.GMkey))
        Assert.Null(ReadKey(r.GMkey))
        Assert.True(Directory.Exists(Path.Combine(r.EventLogDir, "GMII")))
    End Sub
End Class
