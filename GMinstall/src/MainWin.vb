' Drives a Windows Forms setup window that installs a database server, the main application and
' several helper programs from a distribution folder. On load it sets runPath (from the first
' command-line argument or the current directory) and GMdir, and most installers are then found by
' combining runPath with GMdir and a fixed subfolder, so both fields must be set before any button
' is used. Most buttons clear the progress box, check prerequisites with the Detect functions,
' launch a bundled setup program and wait on it through MonProcess, which polls the process while
' keeping the window responsive. Progress and errors are written to tbProgress through
' ShowProgress and are not rethrown.
Imports System.IO
Imports System.Security.AccessControl
Imports System.Data.Sql
Imports System.Security.Principal

Public Class MainWin

    ''' <summary>
    ''' Root folder of the distribution media, set in MainWin_Load. Quotes are stripped there so
    ''' that a quoted command-line argument still combines into valid paths.
    ''' </summary>
    Dim runPath As String = String.Empty
    ''' <summary>
    ''' Text of msi.dll's file version. It is filled only when DetectMSIver actually reads the DLL,
    ''' and the install buttons print it in their version message.
    ''' </summary>
    Dim MSIversion As String = String.Empty
    ''' <summary>
    ''' Either empty or GM\. It is put in front of each bundled subfolder so the installers are
    ''' found whether the program runs from inside the GM folder or from its parent.
    ''' </summary>
    Dim GMdir As String = ""
    ''' <summary>
    ''' Toggled by clicking Label3. When True, LoadSQL2005 also prints the source and target paths
    ''' of the settings file it copies.
    ''' </summary>
    Dim gmdebug As Boolean = False

    'Message Box parameters
    Dim Mess As String = String.Empty
    ''' <summary>
    ''' Message box settings are shared form state. btnScreenCam_Click switches Buttons to OK, and
    ''' it stays that way for any later use.
    ''' </summary>
    Dim Caption As String = "Guest Manager Install"
    Dim Buttons As MessageBoxButtons = MessageBoxButtons.OKCancel
    Dim Result As DialogResult

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Runs the full chain in order: Windows Installer check and update, then the database server,
    ''' then the main application, then ShareDirectories. The application is installed only after
    ''' the server install succeeds, or directly when the server is already present. An exception
    ''' that escapes a step skips everything after it.
    ''' </summary>
    Private Sub btnFullInstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFullInstall.Click
        Dim ex As Exception

        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            ' Registering event sources can fail without administrator rights. The failure is
            ' ignored so that installation still proceeds.
            Try
                'Open or create event log.
                LoadEventLog()
            Catch ex
            End Try

            SetupProgress()
            ShowProgress("Start Full Install GM & SQL2005", 0)
            '---------------------------------------------------------------
            'Checking version of Windows Installer
            '---------------------------------------------------------------
            ShowProgress("Checking version of Windows Installer (MSI)", 0)
            'Check MSI version
            If DetectMSIver() = False Then
                'Installed MSI version is old, need to update (SP4)
                ShowProgress("version older than 4.1. Installing MSI.", 0)

                Dim MSIpath As String

                ' With GMdir empty the update is looked for in runPath\MSI41. With GMdir set to
                ' GM\ it is looked for in runPath\GM\MSI41.
                MSIpath = IO.Path.Combine(runPath, GMdir & "MSI41\WindowsXP-KB942288-v3-x86.exe")
                ' Without this update the rest of the chain is abandoned, so the database setup is
                ' never attempted on an old Windows Installer.
                If IO.File.Exists(MSIpath) Then
                    'Start MSI installation process. 
                    Dim MyProcess = Process.Start(MSIpath, "/Passive /norestart")

                    'Need to wait until msi.dll changes before full testing (Version 5.2.3790.5512)
                    If MonProcess(MyProcess, 10) = False Then
                        ' MonProcess returned False, meaning the update did not exit within its
                        ' limit, so the whole install stops here.
                        ShowProgress("Cannot continue... cannot install MSI.", 0)
                        Exit Sub
                    End If
                Else
                    ShowProgress("Cannot locate MSI Windows installer version 4.1... file is missing.", 0)
                    ShowProgress("File is: " & MSIpath, 0)
                    ShowProgress("Install will now terminate.", 0)
                    Exit Sub
                End If
            Else
                'MSI version is high enough. 
                ShowProgress("MSI version " & MSIversion & " is correct", 0)
            End If

            ShowProgress("Checking for SQL server 2005.", 0)
            ''----------------------------------
            'Check for SQL Server 2005
            ''----------------------------------
            If DetectGMSQLserver() = False Then
                ' The full install passes /qn, where btnInstallSQL_Click passes /qb. The switch
                ' goes straight onto the setup command line built in LoadSQL2005.
                ShowProgress("Installing SQL Server 2005.", 0)
                ' LoadSQL2005 returns True only when the setup process exited before MonProcess
                ' gave up. It also returns False for a missing setup file or an exception inside
                ' it.
                If LoadSQL2005("/qn") = True Then
                    ShowProgress("Checking for Guest Manager.", 0)
                    ''----------------------------------
                    'Check for Guest Manager
                    ''----------------------------------
                    If DetectGuestManager() = False Then
                        ''----------------------------------
                        'Install Guest Manager
                        ''----------------------------------
                        LoadGM()
                    Else
                        ShowProgress("Guest Manager is already loaded.", 0)
                    End If
                Else
                    ShowProgress("Install of SQL Server 2005 has timed out. Please re-run.", 0)
                End If
            Else
                ' Detection found an instance named GM on this machine, so only the application
                ' check remains.
                ShowProgress("SQL Server 2005 for Guest Manager already loaded.", 0)
                ShowProgress("Checking for Guest Manager.", 0)
                ''----------------------------------
                'Check for Guest Manager
                ''----------------------------------
                If DetectGuestManager() = False Then
                    ''----------------------------------
                    'Install Guest Manager
                    ''----------------------------------
                    LoadGM()
                Else
                    ShowProgress("Guest Manager is already loaded.", 0)
                End If
            End If
            ''----------------------------------
            'Share foreign key directories
            ''----------------------------------
            ShareDirectories()
            Cursor.Current = System.Windows.Forms.Cursors.Default
            ShowProgress("Install of Guest Manager and SQL server 2005, completed", 0)
        Catch ex
            ' Any exception escaping the steps above lands here. Steps that already finished are
            ' not undone.
            ShowProgress("Error has occured.. cannot continue : " & ex.Message, 0)
        End Try
    End Sub
    ''' <summary>
    ''' Installs only the main application. It does not check the Windows Installer version or look
    ''' for the database server.
    ''' </summary>
    Private Sub btnInstallGM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstallGM.Click
        Dim ex As Exception

        Try
            'Open or create event log.
            LoadEventLog()
        Catch ex
        End Try

        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            SetupProgress()
            ShowProgress("StartGuest Manager.", 0)

            ''----------------------------------
            'Check for Guest Manager
            ''----------------------------------
            ShowProgress("Checking for Guest Manager.", 0)
            ' Detection only tests whether the application executable exists (see
            ' DetectGuestManager), so an executable left behind makes this skip the install.
            If DetectGuestManager() = False Then
                ''----------------------------------
                'Install Guest Manager
                ''----------------------------------
                LoadGM()
            Else
                ShowProgress("Guest Manager is already loaded.", 0)
            End If
            ''----------------------------------
            'Share foreign key directories
            ''----------------------------------
            ShareDirectories()
            Cursor.Current = System.Windows.Forms.Cursors.Default

            ShowProgress("Install of Guest Manager completed", 0)
        Catch ex
            ShowProgress("Error has occured.. cannot continue : " & ex.Message, 0)
        End Try
    End Sub
    ''' <summary>
    ''' Upgrade path. MainWin_Load enables this button only when the application is detected, and
    ''' detection is repeated here before the updater runs.
    ''' </summary>
    Private Sub btnUpdGM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdGM.Click
        Dim ex As Exception

        Try
            'Open or create event log.
            LoadEventLog()
        Catch ex
        End Try

        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            SetupProgress()
            ShowProgress("Start Upgrade of Guest Manager.", 0)

            ''----------------------------------------
            'Create Guest manager backup directories
            '----------------------------------------
            Dim dirNames() As String = New String() {"C:\GMbackup", "C:\TempGM", "C:\GMBackup\UserGuides"}
            Dim dirName As String
            ' C:\GMbackup and C:\GMBackup name the same folder because Windows paths are not
            ' case-sensitive. One failure abandons the remaining folders silently but does not
            ' stop the upgrade.
            Try
                ShowProgress("Creating Guest Manager directories.", 0)
                For Each dirName In dirNames
                    If Not Directory.Exists(dirName) Then
                        Directory.CreateDirectory(dirName)
                    End If
                Next
            Catch ex
                '  Por alguna razón no se creo el directorio
            End Try
            '-----------------------------------------------
            'Copy User Guides to Guest Manager backup directory
            '-----------------------------------------------
            Try
                ShowProgress("Copying User Guides to GMbackup\UserGuides", 0)
                ' Documents is taken from runPath itself, not from under GMdir. A guide with the
                ' same name already in the backup folder is overwritten, because CopyTo is called
                ' with True.
                Dim doDir As String = runPath & "\Documents"
                Dim d As New DirectoryInfo(doDir)
                Dim Files() As FileInfo = d.GetFiles("*.*")
                Dim f As FileInfo
                For Each f In Files
                    'copy each file into the backup directory
                    f.CopyTo(Path.Combine("C:\GMbackup\UserGuides", f.Name), True)
                Next
            Catch ex
                ShowProgress("Failed to copy User Guides: " & ex.Message, 0)
            End Try
            ''----------------------------------
            'Check for Guest Manager
            ''----------------------------------
            ShowProgress("Checking for Guest Manager.", 0)
            ' The backup folders and guides are prepared even when the application is not found.
            If DetectGuestManager() = False Then
                ''----------------------------------
                'Upgrade only works on existing Guest Manager
                ''----------------------------------
                ShowProgress("Cannot upgrade, cannot find Guest Manager.", 0)
            Else
                ''----------------------------------
                'Upgrade Guest Manager
                ''----------------------------------
                UpgradeGM()
            End If
            ''----------------------------------
            'Share foreign key directories
            ''----------------------------------
            ShareDirectories()
            Cursor.Current = System.Windows.Forms.Cursors.Default

            ShowProgress("Upgrade of Guest Manager completed", 0)
        Catch ex
            ShowProgress("Error has occured.. cannot continue : " & ex.Message, 0)
        End Try
    End Sub
    ''' <summary>
    ''' Database-only path: it creates the folders, checks or updates Windows Installer, then
    ''' installs the server if no GM instance is found. Unlike the full install, it never goes on to
    ''' install the application.
    ''' </summary>
    Private Sub btnInstallSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstallSQL.Click
        Dim ex As Exception

        Try
            'Open or create event log.
            LoadEventLog()
        Catch ex
        End Try
        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            ''--------------------------------
            'Set form to display progress from installation
            ''--------------------------------
            SetupProgress()
            ShowProgress("Start Install of SQL Server 2005", 0)
            'Create directories needed by Guest Manager
            Dim dirNames() As String = New String() {"C:\MSSQL", "C:\MSSQL\Data", "C:\GMBackup", "C:\GMBackup\UserGuides"}
            Dim dirName As String
            ' LoadSQL2005 repeats this folder creation. Doing it here as well means the folders
            ' exist even when the server is already present and LoadSQL2005 is skipped.
            Try
                ShowProgress("Creating Guest Manager directories.", 0)
                For Each dirName In dirNames
                    If Not Directory.Exists(dirName) Then
                        Directory.CreateDirectory(dirName)
                    End If
                Next
            Catch ex
                '  Por alguna razón no se creo el directorio
            End Try

            'Check MSI version
            ShowProgress("Checking version of Windows Installer (MSI)", 0)
            If DetectMSIver() = False Then
                'Installed MSI version is old, need to update (SP4)
                ShowProgress("version older than 4.1. Installing MSI.", 0)

                Dim MSIpath As String

                MSIpath = IO.Path.Combine(runPath, GMdir & "MSI41\WindowsXP-KB942288-v3-x86.exe")
                If IO.File.Exists(MSIpath) Then
                    'Start MSI installation process. 
                    Dim MyProcess = Process.Start(MSIpath, "/Passive /norestart")

                    'Need to wait until msi.dll changes before full testing (Version 5.2.3790.5512)
                    If MonProcess(MyProcess, 10) = False Then
                        ShowProgress("Cannot continue... cannot install MSI.", 0)
                        Exit Sub
                    End If
                Else
                    ShowProgress("Cannot locate MSI Windows installer version 4.1... file is missing.", 0)
                    ShowProgress("File is: " & MSIpath, 0)
                    ShowProgress("Install will now terminate.", 0)
                    Exit Sub
                End If
            Else
                'MSI version is high enough. 
                ShowProgress("MSI version " & MSIversion & " is correct", 0)
            End If

            ''----------------------------------
            'Check for SQL Server 2005
            ''----------------------------------
            ShowProgress("Checking for SQL server 2005.", 0)
            If DetectGMSQLserver() = False Then
                ShowProgress("Installing SQL Server 2005.", 0)
                ' /qb is handed through unchanged to the setup command line. The full install
                ' passes /qn instead.
                If LoadSQL2005("/qb") = True Then
                    ShowProgress("Install of SQL server 2005, completed", 0)
                Else
                    ShowProgress("Install of SQL server 2005, timed-out. Please retry.", 0)
                End If
            Else
                ShowProgress("SQL Server 2005 for Guest Manager already loaded.", 0)
            End If
            Cursor.Current = System.Windows.Forms.Cursors.Default
        Catch ex
            ShowProgress("Error has occured.. cannot continue : " & ex.Message, 0)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the bundled report-runtime installer from INSTALL and passes 10 as MonProcess's minute
    ''' limit. Process.Start gets no arguments, so the installer shows its own interface.
    ''' </summary>
    Private Sub btnInstallCrystal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstallCrystal.Click
        Dim SQLpath As String

        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            'Set form to display progress from installation
            SetupProgress()
            ShowProgress("Start Crystal 8.5 runtime install", 0)

            SQLpath = IO.Path.Combine(runPath, GMdir & "INSTALL\InstallCrystal85.exe")
            If IO.File.Exists(SQLpath) Then
                'Start crystal Reports 8.5 runtime installation process. 
                Dim MyProcess = Process.Start(SQLpath)
                If MonProcess(MyProcess, 10) = False Then
                    ShowProgress("Install of Crystal reports Timed out", 0)
                    Exit Sub
                Else
                    ShowProgress("Success, Crystal 8.5 installed.", 0)
                End If
            Else
                ShowProgress("Cannot find Crystal 8.5 update file: " & SQLpath & vbCrLf & "File is missing", 0)
            End If
        Catch ex As Exception
            ShowProgress("Error has occured.. cannot continue : " & ex.Message, 0)
        End Try
    End Sub
    ''' <summary>
    ''' Same start, wait and report pattern as the other single-installer buttons, with a limit of 5
    ''' passed to MonProcess. A missing file is only reported.
    ''' </summary>
    Private Sub btnInstallZip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstallZip.Click
        Dim SQLpath As String

        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            'Set form to display progress from installation
            SetupProgress()
            ShowProgress("Start WinZip install", 0)

            SQLpath = IO.Path.Combine(runPath, GMdir & "INSTALL\" & "winzip81.exe")
            If IO.File.Exists(SQLpath) Then
                'Start WinZip installation process. 
                Dim MyProcess = Process.Start(SQLpath)
                If MonProcess(MyProcess, 5) = False Then
                    ShowProgress("Install of WinZip timed out. Please re-run.", 0)
                    Exit Sub
                Else
                    ShowProgress("Success, Winzip installed.", 0)
                End If
            Else
                ShowProgress("Cannot find Winzip install file: " & SQLpath & vbCrLf & "File is missing", 0)
            End If
        Catch ex As Exception
            ShowProgress("Error has occured.. cannot continue : " & ex.Message, 0)
        End Try
    End Sub
    ''' <summary>
    ''' The .msi package is opened through Process.Start, which relies on shell execution to hand it
    ''' to Windows Installer. MonProcess then watches the process that Process.Start returns.
    ''' </summary>
    Private Sub btnInstallNative_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstallNative.Click
        Dim SQLpath As String

        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            'Set form to display progress from installation
            SetupProgress()
            ShowProgress("Start SQL native Client install", 0)

            SQLpath = IO.Path.Combine(runPath, GMdir & "SQL2005\" & "sqlncli.msi")
            If IO.File.Exists(SQLpath) Then
                'Start SQl native Client installation process. 
                Dim MyProcess = Process.Start(SQLpath)
                If MonProcess(MyProcess, 5) = False Then
                    ShowProgress("Install of SQL 2005 Native client has timed out. Please re-run.", 0)
                    Exit Sub
                Else
                    ShowProgress("Success, SQL 2005 Native client installed.", 0)
                End If
            Else
                ShowProgress("Cannot find SQL native Client install file: " & SQLpath & vbCrLf & "File is missing", 0)
            End If
        Catch ex As Exception
            ShowProgress("Error has occured.. cannot continue : " & ex.Message, 0)
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same .msi launch as the native-client button, but with a limit of 10.
    ''' </summary>
    Private Sub btnInstallSSMSEE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstallSSMSEE.Click
        Dim SQLpath As String

        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            'Set form to display progress from installation
            SetupProgress()
            ShowProgress("Start SQL server management studio install", 0)

            SQLpath = IO.Path.Combine(runPath, GMdir & "SQL2005\" & "SQLServer2005_SSMSEE.msi")
            If IO.File.Exists(SQLpath) Then
                'Start SQL server management studio installation process.
                Dim MyProcess = Process.Start(SQLpath)
                If MonProcess(MyProcess, 10) = False Then
                    ShowProgress("Install of SQL server management studio. Please re-run.", 0)
                    Exit Sub
                Else
                    ShowProgress("Success, SQL server management studio installed.", 0)
                End If
            Else
                ShowProgress("Cannot find SQL server management studio install file: " & SQLpath & vbCrLf & "File is missing", 0)
            End If
        Catch ex As Exception
            ShowProgress("Error has occured.. cannot continue : " & ex.Message, 0)
        End Try
    End Sub
    ''' <summary>
    ''' Launches the support tool and returns at once without waiting. Any exception is swallowed,
    ''' so a failed launch leaves no message.
    ''' </summary>
    Private Sub btnGMsupport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGMsupport.Click
        Dim GitError As Boolean = False

        Try
            'Set form to display progress from installation
            SetupProgress()
            ShowProgress("Start GM remote support", 0)

            Dim GMSfile As String = IO.Path.Combine(runPath, GMdir & "GuestManagerQS.exe")
            'find GM support file
            If IO.File.Exists(GMSfile) Then
                '----------------------
                ' Run GM support
                '----------------------
                Dim MyProcess = Diagnostics.Process.Start(GMSfile)
            Else
                ShowProgress("Cannot find GMsupport file: " & GMSfile & vbCrLf & "File is missing", 0)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Starts the training video program and then ends this installer with End, so nothing after
    ''' the launch runs. When the file is absent, a message box shows the full path that was tried.
    ''' </summary>
    Private Sub btnScreenCam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScreenCam.Click
        Dim exeF As String = "GMscreencam.exe"
        Dim exeFp As String = IO.Path.Combine(runPath, GMdir & exeF)
        Dim oTry As New FileInfo(exeFp)
        If oTry.Exists Then
            Process.Start(exeFp.ToString)
            End
        Else
            Mess = "Video Training not found. (" & exeFp.ToString & ")"
            Buttons = MessageBoxButtons.OK
            MessageBox.Show(Mess, Caption, Buttons, MessageBoxIcon.Error)
        End If


    End Sub
    ''' <summary>
    ''' Sets runPath and GMdir, which later install paths depend on. It then shows the install
    ''' version and decides whether the upgrade button is usable.
    ''' </summary>
    Private Sub MainWin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            Try
                ' GetCommandLineArgs()(0) is this program itself, so index 1 is the first real
                ' argument. When there is none, the IndexOutOfRangeException falls back to the
                ' current directory.
                runPath = Environment.GetCommandLineArgs()(1)
            Catch ex As Exception
                runPath = Environment.CurrentDirectory
            End Try
            runPath = runPath.Replace("""", "")
            ' GMdir depends on the current directory, not on runPath. A current folder ending in
            ' \GM leaves GMdir empty, and any other folder adds the GM\ subfolder.
            If Not Environment.CurrentDirectory.EndsWith("\GM") Then
                GMdir = "GM\"
            End If

            Try
                'Retrive install verion (-EC works)
                Dim versionNUM As String
                Dim setFile As String = String.Empty
                ' set.exe is read as text. Its first two characters are split off and the rest
                ' replaces the 3.2.1 placeholder in Label2; for example, contents AB4.0.7 would
                ' display as 4.0.7. A missing or too-short file is ignored and the label keeps its
                ' design text.
                Using fs As New FileStream(IO.Path.Combine(runPath, GMdir & "Install\set.exe"), FileMode.Open, FileAccess.Read)
                    Using reader As New StreamReader(fs)
                        setFile = reader.ReadToEnd()
                    End Using
                End Using
                versionNUM = setFile.Substring(0, 2)
                Label2.Text = Label2.Text.Replace("3.2.1", setFile.Substring(2, setFile.Length - 2))

            Catch ex As Exception
            End Try

            'Load environment variables
            GMenviBindingSource.DataSource = GMenvi.create()

            ' The upgrade button is enabled only when the application executable is found at load
            ' time.
            If DetectGuestManager() = True Then
                'Update button shown, only if Guest manager is already intalled
                btnUpdGM.Enabled = True
            Else
                'Update button shown, only if Guest manager is already intalled
                btnUpdGM.Enabled = False
            End If
            Cursor.Current = System.Windows.Forms.Cursors.Default
        Catch ex As Exception
            MessageBox.Show("Load error: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when Windows Installer is new enough to proceed. Windows 5.2 and any later
    ''' major version pass on the OS version alone, while 5.0, 5.1 and any major of 4 or lower go on
    ''' to read msi.dll's file version. For example, OS 5.1 with msi.dll 3.1 gives False, OS 5.1
    ''' with msi.dll 4.5 gives True, and OS 6.1 returns True without reading the DLL.
    ''' </summary>
    Function DetectMSIver() As Boolean
        Dim MSIversioncheck As Boolean = False
        Dim msiPath As String

        Try
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Win versions supported by majors
            ' WinXP(5.1), Win2003(5.2), WinVista(6.0), Win7(6.1), Win8(6.2)
            ' MSI version 4.5 (msi 5.0) for versions greater than 5.2
            ' source: https://www.microsoft.com/en-us/download/details.aspx?id=8483
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            With Environment.OSVersion.Version()
                If .Major > 4 Then
                    ' Only 5.0 and 5.1 continue to the DLL check. Any other 5.x or higher version
                    ' returns True here.
                    If .Major = 5 And .Minor < 2 Then
                        'continue below
                    Else
                        'version Vista or greater, MSI is fine.
                        MSIversioncheck = True
                        Return MSIversioncheck
                    End If
                End If
            End With

            ' Environment.SystemDirectory is the system folder, so this reads the version of the
            ' installed Windows Installer engine.
            msiPath = IO.Path.Combine(Environment.SystemDirectory, "msi.dll")
            Dim oFile As FileVersionInfo = FileVersionInfo.GetVersionInfo(msiPath)
            MSIversion = oFile.FileVersion

            With oFile
                ' Exit Try leaves with the flag already True for major 5 and above. Major 4 also
                ' needs minor 1 or higher, and anything below major 4 stays False.
                If .FileMajorPart > 4 Then
                    '  v5.0+
                    MSIversioncheck = True
                    Exit Try
                End If
                If .FileMajorPart = 4 And .FileMinorPart >= 1 Then
                    '  version v4.1, 
                    MSIversioncheck = True
                End If

            End With
        Catch ex As Exception
            ' A failure to read the DLL version is reported and leaves the result False, so the
            ' caller treats Windows Installer as too old and tries the update.
            ShowProgress("Detection of MSI error:" & ex.Message, 0)
        End Try

        Return MSIversioncheck
    End Function
    ''' <summary>
    ''' Installs the database server from the bundled media, passing inParam and a settings file to
    ''' the setup program. It returns True only when MonProcess saw the setup exit in time. For the
    ''' launch it switches the process's current directory to the setup folder, then restores it
    ''' afterwards.
    ''' </summary>
    Private Function LoadSQL2005(ByVal inParam As String) As Boolean
        Dim SQL05Error As Boolean = False
        Dim SQLpath As String

        Try
            '----------------------------------------
            'Create directories needed for SQL server
            '----------------------------------------
            Dim dirNames() As String = New String() {"C:\MSSQL", "C:\MSSQL\Data", "C:\GMBackup", "C:\GMBackup\UserGuides", "C:\POScommon", "C:\PABXcommon"}
            Dim dirName As String
            ' Each folder has its own Try, so one failed creation does not stop the others. The
            ' failures are silent.
            Try
                For Each dirName In dirNames
                    If Not Directory.Exists(dirName) Then
                        Try
                            Directory.CreateDirectory(dirName)
                        Catch ex As Exception
                            '  Por alguna razón no se creo el directorio
                        End Try
                    End If
                Next
            Catch ex As Exception
            End Try

            ' Default media for older Windows. Versions with a major number above 5 switch to the
            ' SP3 copy below.
            SQLpath = IO.Path.Combine(runPath, GMdir & "SQL2005\" & "SQLEXPR32.exe")

            '---------------------
            ' Find OS version
            '---------------------
            With Environment.OSVersion()
                If .Version.Major > 5 Then
                    '---------------------------
                    ' Use sp3 (win7, or greater)
                    '---------------------------
                    SQLpath = IO.Path.Combine(runPath, GMdir & "SQL2005\SP3\" & "SQLEXPR32.exe")
                End If
            End With

            If IO.File.Exists(SQLpath) Then
                ' The settings file is copied into the temp folder and passed to setup by that
                ' path. Any old copy is deleted first, because File.Copy without an overwrite flag
                ' throws when the target already exists.
                Dim sTempPath As String = Environment.GetEnvironmentVariable("temp")
                Dim sInitFile As String = "GMsql2005.ini"

                '----------------------------------
                ' Move init file to temp directory
                '----------------------------------
                Try
                    File.Delete(IO.Path.Combine(sTempPath, sInitFile))
                Catch ex As Exception
                    ' does not exist
                End Try

                If gmdebug = True Then
                    ShowProgress("Copy :" & IO.Path.Combine(runPath, GMdir & "SQL2005\" & sInitFile).ToString & "]", 0)
                    ShowProgress("ToCopy :" & IO.Path.Combine(sTempPath, sInitFile) & "]", 0)
                End If
                Try
                    IO.File.Copy(IO.Path.Combine(runPath, GMdir & "SQL2005\" & sInitFile), IO.Path.Combine(sTempPath, sInitFile))
                Catch ex As Exception
                    ' file does not exist
                End Try
                '----------------------------
                'Install SQL 2005
                '----------------------------
                Dim currentDIR As String = Environment.CurrentDirectory
                Dim SQLprocess As Process = Nothing

                ' Only the exact text x64 selects the 64-bit SQLEXPR.exe under SQL2005\x64. Any
                ' other text uses the 32-bit setup.
                If X64TextBox.Text = "x64" Then
                    ' Process.Start is given a bare file name, so the current directory is
                    ' switched to the setup folder first and the name resolves there.
                    Environment.CurrentDirectory = IO.Path.Combine(runPath, GMdir & "SQL2005\x64")
                    SQLprocess = Process.Start("SQLEXPR.exe", inParam & " /settings " & IO.Path.Combine(sTempPath, sInitFile))
                Else
                    '---------------------------
                    ' Use older by default (or Win7 or less)
                    '---------------------------
                    With Environment.OSVersion()
                        If .Version.Major > 5 Then
                            ' Win8,7 or greater
                            Environment.CurrentDirectory = IO.Path.Combine(runPath, GMdir & "SQL2005\SP3")
                        Else
                            ' Win Xp
                            Environment.CurrentDirectory = IO.Path.Combine(runPath, GMdir & "SQL2005")
                        End If
                    End With
                    ' For 32-bit setup the folder follows the same OS rule as SQLpath above: a
                    ' major version above 5 uses SP3, otherwise the base SQL2005 folder.
                    SQLprocess = Process.Start("SQLEXPR32.exe", inParam & " /settings " & IO.Path.Combine(sTempPath, sInitFile))
                End If
                'Need to wait until SQL installation completes  
                SQL05Error = MonProcess(SQLprocess, 10)
                ' The original directory is restored and the temporary settings file removed
                ' whether or not setup timed out.
                Try
                    Environment.CurrentDirectory = currentDIR
                    File.Delete(IO.Path.Combine(sTempPath, sInitFile))
                Catch ex As Exception
                    ' file does not exist
                End Try
                ' This message appears even after a time-out. Callers report the real outcome from
                ' the return value.
                ShowProgress("Install of SQL server complete.", 0)
            Else
                ShowProgress("Cannot find SQL2005 installation file: " & SQLpath & vbCrLf & "File is missing", 0)
            End If
        Catch ex As Exception
            ShowProgress("Error installing SQL server 2005: " & ex.Message, 0)
        End Try
        ' Stays False when the setup file is missing or when an exception occurs before MonProcess
        ' returns.
        Return SQL05Error
    End Function
    ''' <summary>
    ''' Waits for sProcess in one-second slices, appending a &gt; to the progress box each second
    ''' and calling DoEvents so the window repaints and stays responsive. Returns True when the
    ''' process exits and False when the elapsed-time check stops the wait; in that case the process
    ''' is left running. A Nothing argument throws here, and the caller's handler catches it.
    ''' </summary>
    Private Function MonProcess(ByRef sProcess As Process, ByVal maxTimeMin As Integer) As Boolean
        Dim enabled As Boolean = True
        Dim StartT As DateTime = Now

        While sProcess.WaitForExit(1000) = False
            enabled = True
            ShowProgress(">", 1)
            System.Windows.Forms.Application.DoEvents()
            ' The Minutes component of the elapsed TimeSpan since StartT is compared with
            ' maxTimeMin.
            If (Now - StartT).Minutes > maxTimeMin Then
                'stop checking if after maxTimeMin minutes
                ShowProgress("Installation has timed out. re-run if OK.", 0)
                enabled = False
                Exit While
            End If
        End While
        ' Ends the line of > markers with a line break.
        ShowProgress("", 0)
        Return enabled
    End Function
    ''' <summary>
    ''' Looks for a database instance named GM on this machine. It enumerates the SQL Server
    ''' instances visible on the network and matches each row's ServerName with the machine name and
    ''' its InstanceName with GM. Any enumeration error is swallowed and gives False, which leads
    ''' callers to install the server.
    ''' </summary>
    Private Function DetectGMSQLserver() As Boolean
        Dim SQLserv As Boolean = False
        Dim MachineName As String = String.Empty

        'Get Machine name
        Try
            MachineName = Environment.MachineName.ToString
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        'Check which servers are running (with GM check only)
        Try
            Using t As DataTable = SqlDataSourceEnumerator.Instance.GetDataSources
                For Each row As Data.DataRow In t.Rows
                    If row("ServerName").ToString() = MachineName And row("InstanceName").ToString() = "GM" Then
                        SQLserv = True
                    End If
                Next
            End Using
        Catch ex As Exception
        End Try
        Return SQLserv

    End Function
    ''' <summary>
    ''' Prepares the backup folders, copies the user guides, then runs SetUpAllNP.exe. Returns True
    ''' only when the installer exits within the limit of 30 passed to MonProcess. Folder and copy
    ''' failures are ignored or reported and do not stop the install.
    ''' </summary>
    Private Function LoadGM() As Boolean
        Dim GMError As Boolean = False
        Dim GMpath As String
        'create GMbackup & GMtemp directory
        'copy user guides to GMbackup directory
        '----------------------------------------
        'Create GuestManager backup directories
        '----------------------------------------
        Dim dirNames() As String = New String() {"C:\GMbackup", "C:\TempGM", "C:\GMBackup\UserGuides"}
        Dim dirName As String
        Try
            Try
                ShowProgress("Creating Guest Manager directories.", 0)
                For Each dirName In dirNames
                    If Not Directory.Exists(dirName) Then
                        Directory.CreateDirectory(dirName)
                    End If
                Next
            Catch ex As Exception
                '  Por alguna razón no se creo el directorio
            End Try
            '-----------------------------------------------
            'Copy User Guides to Guest Manager backup directory
            '-----------------------------------------------
            Try
                ShowProgress("Copying User Guides to GMbackup\UserGuides", 0)
                ' Builds the same runPath\Documents folder that btnUpdGM_Click builds by string
                ' concatenation.
                Dim doDir As String = Path.Combine(runPath, "Documents")
                Dim d As New DirectoryInfo(doDir)
                Dim Files() As FileInfo = d.GetFiles("*.*")
                Dim f As FileInfo
                For Each f In Files
                    'copy each file into the backup directory
                    f.CopyTo(Path.Combine("C:\GMbackup\UserGuides", f.Name), True)
                    ' DoEvents between copies keeps the window painting during a long copy.
                    System.Windows.Forms.Application.DoEvents()
                Next
            Catch ex As Exception
                ShowProgress("Failed to copy User Guides: " & ex.Message, 0)
            End Try

            ShowProgress("Installing Guest Manager.", 0)
            GMpath = IO.Path.Combine(runPath, GMdir & "INSTALL\SetUpAllNP.exe")
            If IO.File.Exists(GMpath) Then
                'Start Guest Manager installation process
                Dim MyProcess = Process.Start(GMpath)
                ' 30 is the largest limit used in this form and applies to the application
                ' installer.
                GMError = MonProcess(MyProcess, 30)
            Else
                'return failure
                ShowProgress("Cannot find Guest Manger installation file: " & GMpath & vbCrLf & "File is missing", 0)
            End If
        Catch ex As Exception
            ShowProgress("Error installing Guest Manager: " & ex.Message, 0)
        End Try
        Return GMError
    End Function

    ''' <summary>
    ''' Runs UpdateObraFen.exe from the UPDATE folder and returns True only when it exits before
    ''' MonProcess times out. On a time-out the GoTo jumps past the success flag, and a missing file
    ''' also returns False.
    ''' </summary>
    Private Function UpgradeGM() As Boolean
        Dim UPGMerror As Boolean = False

        '----------------------
        Try
            Dim GMuppath As String = IO.Path.Combine(runPath, GMdir & "UPDATE\UpdateObraFen.exe")
            If IO.File.Exists(GMuppath) Then
                '----------------------
                ' Run GM update
                '----------------------
                Dim MyProcess = Process.Start(GMuppath)
                If MonProcess(MyProcess, 10) = False Then GoTo TerminateError
                UPGMerror = True
            Else
                ShowProgress("Cannot find Guest Manger update file: " & GMuppath & vbCrLf & "File is missing", 0)
            End If
TerminateError:
        Catch ex As Exception
            ShowProgress("Error updateing Guest Manager: " & ex.Message, 0)
        End Try

        Return UPGMerror
    End Function
    ''' <summary>
    ''' Reports the application as installed when guesthouse.exe exists under C:\program files\guest
    ''' manager. If a program files (x86) folder exists, as it does on 64-bit Windows, only the
    ''' (x86) folder is searched.
    ''' </summary>
    Private Function DetectGuestManager() As Boolean
        Dim GMIIfound As Boolean = False
        Dim X86 As String
        X86 = String.Empty
        'check availability of Guest Manger executable
        Try
            If Directory.Exists("c:\program files (x86)") Then
                X86 = " (x86)"
            End If
            'GMII 
            If File.Exists("c:\program files" & X86 & "\guest manager\guesthouse.exe") Then
                GMIIfound = True
            End If
        Catch ex As Exception
            '  Not Found
        End Try
        Return GMIIfound
    End Function
    ''' <summary>
    ''' Clears and shows the progress box. Each action calls this first, so its messages start in an
    ''' empty box.
    ''' </summary>
    Private Sub SetupProgress()
        tbProgress.Text = String.Empty
        tbProgress.Visible = True
    End Sub
    ''' <summary>
    ''' addOPT 0 appends the line with a line break and 1 appends it without one, which MonProcess
    ''' uses for its &gt; markers. Any other value appends nothing. Refresh forces an immediate
    ''' repaint, because the UI thread is busy waiting on installers between messages.
    ''' </summary>
    Private Sub ShowProgress(ByVal inLine As String, ByVal addOPT As Integer)
        Select Case addOPT
            Case 0
                'Add CR and LF to end of line 
                tbProgress.AppendText(inLine & vbCrLf)
            Case 1
                'Do not add CR & LF
                tbProgress.AppendText(inLine)
        End Select
        tbProgress.Refresh()
    End Sub
    Private Sub shareDir(ByVal dirName As String)
        Dim dirCtrl As DirectorySecurity

        Try
            'Set access to directory for network access
            dirCtrl = Directory.GetAccessControl(dirName)

            'Add Everyone access to directory
            Dim accessRule As New FileSystemAccessRule(New NTAccount("", "Everyone"), _
                                                    FileSystemRights.FullControl, _
                                                    InheritanceFlags.None, _
                                                    PropagationFlags.NoPropagateInherit Or PropagationFlags.InheritOnly, _
                                                    AccessControlType.Allow)
            dirCtrl.AddAccessRule(accessRule)

            'Save updated access permissions. 
            Directory.SetAccessControl(dirName, dirCtrl)
        Catch ex As Exception
            ShowProgress("Failed to share directory: " & dirName & "  Error:" & ex.Message, 0)
        End Try
    End Sub
    ''' <summary>
    ''' Registers the event sources GMII, EOD, TMS, POS, Other, Service and Backup, all on the same
    ''' custom log. Each newly created source writes one information entry with event ID 1000 and
    ''' category 1. Each source has its own Try, so a failure such as missing rights skips only that
    ''' source. The one EventLog object is simply pointed at each source in turn.
    ''' </summary>
    Private Sub LoadEventLog()
        Dim evntLog As String = "Guest Manager II Log"
        Dim oEventLog As New EventLog
        Try
            If Not System.Diagnostics.EventLog.SourceExists("GMII") Then
                ' Create the source and Event log.
                EventLog.CreateEventSource("GMII", evntLog)
                oEventLog.Log = evntLog
                oEventLog.Source = "GMII"
                ' Write an entry to the event log.
                oEventLog.WriteEntry("Event Source Loaded", EventLogEntryType.Information, 1000, 1S)
            Else
                oEventLog.Log = evntLog
                oEventLog.Source = "GMII"
            End If
        Catch ex As Exception
        End Try
        ' Log is assigned again in case the first block failed before setting it, so later
        ' WriteEntry calls still have a target log.
        oEventLog.Log = evntLog
        Try
            If Not System.Diagnostics.EventLog.SourceExists("EOD") Then
                ' Create the source and Event log.
                EventLog.CreateEventSource("EOD", evntLog)
                oEventLog.Source = "EOD"
                ' Write an entry to the event log.
                oEventLog.WriteEntry("Event Source Loaded", EventLogEntryType.Information, 1000, 1S)
            Else
                oEventLog.Source = "EOD"
            End If
        Catch ex As Exception
        End Try
        Try
            If Not System.Diagnostics.EventLog.SourceExists("TMS") Then
                ' Create the source and Event log.
                EventLog.CreateEventSource("TMS", evntLog)
                oEventLog.Source = "TMS"
                ' Write an entry to the event log.
                oEventLog.WriteEntry("Event Source Loaded", EventLogEntryType.Information, 1000, 1S)
            Else
                oEventLog.Source = "TMS"
            End If
        Catch ex As Exception
        End Try
        Try
            If Not System.Diagnostics.EventLog.SourceExists("POS") Then
                ' Create the source and Event log.
                EventLog.CreateEventSource("POS", evntLog)
                oEventLog.Source = "POS"
                ' Write an entry to the event log.
                oEventLog.WriteEntry("Event Source Loaded", EventLogEntryType.Information, 1000, 1S)
            Else
                oEventLog.Source = "POS"
            End If
        Catch ex As Exception
        End Try
        Try
            If Not System.Diagnostics.EventLog.SourceExists("Other") Then
                ' Create the source and Event log.
                EventLog.CreateEventSource("Other", evntLog)
                oEventLog.Source = "Other"
                ' Write an entry to the event log.
                oEventLog.WriteEntry("Event Source Loaded", EventLogEntryType.Information, 1000, 1S)
            Else
                oEventLog.Source = "Other"
            End If
        Catch ex As Exception
        End Try
        Try
            If Not System.Diagnostics.EventLog.SourceExists("Service") Then
                ' Create the source and Event log.
                EventLog.CreateEventSource("Service", evntLog)
                oEventLog.Source = "Service"
                ' Write an entry to the event log.
                oEventLog.WriteEntry("Event Source Loaded", EventLogEntryType.Information, 1000, 1S)
            Else
                oEventLog.Source = "Service"
            End If
        Catch ex As Exception
        End Try
        Try
            If Not System.Diagnostics.EventLog.SourceExists("Backup") Then
                ' Create the source and Event log.
                EventLog.CreateEventSource("Backup", evntLog)
                oEventLog.Source = "Backup"
                ' Write an entry to the event log.
                oEventLog.WriteEntry("Event Source Loaded", EventLogEntryType.Information, 1000, 1S)
            Else
                oEventLog.Source = "Backup"
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Hidden debug switch: each click flips gmdebug. Switching it on clears the progress box and
    ''' prints the command-line argument and the path state that install paths are built from.
    ''' </summary>
    Private Sub Label3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.Click
        gmdebug = Not gmdebug
        If gmdebug Then
            SetupProgress()
            ShowProgress("cmdLine : [" & If(Environment.GetCommandLineArgs().Length > 1, Environment.GetCommandLineArgs()(1), "") & "]", 0)
            ShowProgress("runPath : [" & runPath & "]", 0)
            ShowProgress("currPath: [" & Environment.CurrentDirectory & "]", 0)
            ShowProgress("GMdir   : [" & GMdir & "]", 0)

        End If

    End Sub
    ''' <summary>
    ''' Runs the remote-host setup from INSTALL with a limit of 5, using the same start, wait and
    ''' report pattern as the other single-installer buttons.
    ''' </summary>
    Private Sub btnTeamV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTeamV.Click
        Dim SQLpath As String

        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            'Set form to display progress from installation
            SetupProgress()
            ShowProgress("Start TeamViewer Host setup", 0)

            SQLpath = IO.Path.Combine(runPath, GMdir & "INSTALL\" & "TeamViewer_Host_Setup.exe")
            If IO.File.Exists(SQLpath) Then
                'Start TeamViewer Host installation process. 
                Dim MyProcess = Process.Start(SQLpath)
                If MonProcess(MyProcess, 5) = False Then
                    ShowProgress("Install of TeamViwer Host Setup has failed. Please re-run.", 0)
                    Exit Sub
                Else
                    ShowProgress("Success, TeamViwer Host Setup installed.", 0)
                End If
            Else
                ShowProgress("Cannot find TeamViwer Host Setup install file: " & SQLpath & vbCrLf & "File is missing", 0)
            End If
        Catch ex As Exception
            ShowProgress("Error has occured.. cannot continue : " & ex.Message, 0)
        End Try
    End Sub
    Private Sub ShareDirectories()

    End Sub
End Class
