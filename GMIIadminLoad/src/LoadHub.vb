' Prepares a machine for the Guest Manager programs: Main first registers event log sources, then
' copies the database connection settings into the machine-wide registry, and exits. LoadEvents
' creates the "GMII" source in a custom log and passes one shared EventLog to LoadEvent for each
' further source name, which reassigns its Source every time. LoadGMserver reads the per-user
' values that GetSetting stores under the GHM application and writes them under
' HKLM\SOFTWARE\Guest Manager. Both steps need rights to create event sources and to write that
' key.
Imports Microsoft.Win32

Module LoadHub

    Private Declare Function GetConsoleWindow Lib "kernel32.dll" () As IntPtr

    Private Declare Function ShowWindow Lib "user32.dll" (hwnd As IntPtr, nCmdShow As Integer) As Integer

    Const SW_SHOWMINNOACTIVE = 7
    Const SW_SHOWNORMAL = 1
    Const SW_HIDE = 0
    Sub Main()
        LoadEvents()
        LoadGMserver()
        End
    End Sub
    Private Sub LoadGMserver()
        'Registry Locations
        Dim strRegPath As String = "SOFTWARE\Guest Manager\"
        Dim strRegUserPath As String = "Software\Guest Manager\"

        'Default Passwords
        Dim GMPass As String = "DEFAULT_PASSWORD"

        'DataBase Variables
        Dim GMSql As String = String.Empty
        Dim GMUserN As String = String.Empty
        Dim GMUserP As String = String.Empty
        Dim objRegKey As RegistryKey = Nothing
        Dim ComputerList, UpdatedList As New ArrayList


        'Retrieve Current Setting
        'DataBase Path
        GMSql = GetSetting("GHM", "DBase1", "Server", "")

        ' Without a stored server name nothing is written, and any existing machine values are
        ' left as they are.
        If GMSql = String.Empty Then Exit Sub

        'DataBase User Name
        GMUserN = GetSetting("GHM", "DBase1", "UserID", "sa")

        'DataBase User Password
        GMUserP = GetSetting("GHM", "DBase1", "SQLpass", GMPass)

        'Set Current setting to GM variable
        Try
            'Set GM server
            objRegKey = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE", True)
            ' The subkey is created first so that the writable open below finds it.
            objRegKey.CreateSubKey("Guest Manager").Close()
            objRegKey.Close()

            objRegKey = My.Computer.Registry.LocalMachine.OpenSubKey(strRegPath, True)
            objRegKey.SetValue("GMserver", GMSql)

            'Set GM SQL username and password, only if not sa user
            If Not GMUserN = "sa" Then
                objRegKey.SetValue("GMserverUN", GMUserN)
            Else
                'If key exists then delete it
                If objRegKey.GetValue("GMserverUN", "") <> "" Then objRegKey.DeleteValue("GMserverUN")
            End If

            'Set GM SQL pasword
            If Not GMUserP = GMPass Then
                'If pass is empty then set to blank
                If GMUserP = "" Then
                    objRegKey.SetValue("GMserverPS", "blank")
                Else
                    objRegKey.SetValue("GMserverPS", GMUserP)
                End If
            Else
                'If key exists then delete it
                If objRegKey.GetValue("GMserverPS", "") <> "" Then objRegKey.DeleteValue("GMserverPS")
            End If
            objRegKey.Close()
        Catch ex As Exception
            ' A registry failure, such as missing rights on HKLM, is reported to standard error,
            ' and Main still ends normally.
            Console.Error.WriteLine("Guest Manager server settings were not stored: " & ex.Message)
        Finally
            If objRegKey IsNot Nothing Then objRegKey.Close()
            objRegKey = Nothing
        End Try
        Exit Sub
    End Sub

    Private Sub LoadEvents()
        Dim GMIIlogName As String = "Guest Manager II Log"
        Dim GMIIlog As New EventLog
        Try
            If Not EventLog.SourceExists("GMII") Then
                EventLog.CreateEventSource("GMII", GMIIlogName)
                GMIIlog.Log = GMIIlogName
                GMIIlog.Source = "GMII"
                ' The first-run entry (event ID 1000, category 1) is written only when the source
                ' is newly created.
                GMIIlog.WriteEntry("Event Source Loaded", EventLogEntryType.Information, 1000, 1S)
            Else
                GMIIlog.Log = GMIIlogName
                GMIIlog.Source = "GMII"
            End If
        Catch ex As Exception
        End Try
        ' This is set again outside the Try so that the log name holds even if the source check
        ' threw.
        GMIIlog.Log = GMIIlogName
        LoadEvent("EOD", GMIIlogName, GMIIlog)
        LoadEvent("TMS", GMIIlogName, GMIIlog)
        LoadEvent("POS", GMIIlogName, GMIIlog)
        LoadEvent("Other", GMIIlogName, GMIIlog)
        LoadEvent("Service", GMIIlogName, GMIIlog)
        LoadEvent("Backup", GMIIlogName, GMIIlog)
        LoadEvent("GM_In1Sol", GMIIlogName, GMIIlog)
        LoadEvent("GM_eRes", GMIIlogName, GMIIlog)
        LoadEvent("GM_cRes", GMIIlogName, GMIIlog)
    End Sub
    Private Sub LoadEvent(ByVal EventName As String, ByVal GMlogName As String, ByRef GMIIlog As EventLog)
        ' Failures are ignored, so one source that cannot be registered does not stop the
        ' remaining calls.
        Try
            If Not EventLog.SourceExists(EventName) Then
                EventLog.CreateEventSource(EventName, GMlogName)
                GMIIlog.Source = EventName
                GMIIlog.WriteEntry("Event Source Loaded", EventLogEntryType.Information, 1000, 1S)
            Else
                GMIIlog.Source = EventName
            End If
        Catch ex As Exception
        End Try
    End Sub

End Module
