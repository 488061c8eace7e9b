''' <summary>
''' The connection strings DBsetup saves ("GM2master", "GM2release", "DBase1".."DBaseN"): entries
''' of the program's own .config file, whose connectionStrings section is kept encrypted. Each
''' call opens the file afresh, so a write is seen by the next read.
''' </summary>
Public Class DBconfig
    Private Shared m_Instance As New DBconfig
    Private Const CN_Protection As String = "DataProtectionConfigurationProvider"

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property Instance() As DBconfig
        Get
            Return m_Instance
        End Get
    End Property

    ''' <summary>
    ''' The master connection, or Nothing when none is saved.
    ''' </summary>
    Public ReadOnly Property G2M() As System.Configuration.ConnectionStringSettings
        Get
            Return GetConnString("GM2master")
        End Get
    End Property

    ''' <summary>
    ''' Nothing when no entry has this name.
    ''' </summary>
    Public Function GetConnString(ByVal SectionName As String) As System.Configuration.ConnectionStringSettings
        Dim config As System.Configuration.Configuration = OpenConfig()
        Return config.ConnectionStrings.ConnectionStrings(SectionName)
    End Function

    Public Sub RemoveConnectionStringSection(ByVal SectionName As String)
        Dim config As System.Configuration.Configuration = OpenConfig()
        config.ConnectionStrings.ConnectionStrings.Remove(SectionName)
        SaveConfig(config)
    End Sub

    ''' <summary>
    ''' Adds the entry, or replaces one of the same name.
    ''' </summary>
    Public Sub WriteEncryptedConnectionStringSection(ByVal SectionName As String, ByVal ConnString As String, ByVal Provider As String)
        Dim config As System.Configuration.Configuration = OpenConfig()
        config.ConnectionStrings.ConnectionStrings.Remove(SectionName)
        config.ConnectionStrings.ConnectionStrings.Add(New System.Configuration.ConnectionStringSettings(SectionName, ConnString, Provider))
        SaveConfig(config)
    End Sub

    Private Function OpenConfig() As System.Configuration.Configuration
        Return System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Configuration.ConfigurationUserLevel.None)
    End Function

    Private Sub SaveConfig(ByVal config As System.Configuration.Configuration)
        Dim section As System.Configuration.ConnectionStringsSection = config.ConnectionStrings
        If Not section.SectionInformation.IsProtected Then
            section.SectionInformation.ProtectSection(CN_Protection)
        End If
        section.SectionInformation.ForceSave = True
        Try
            config.Save(System.Configuration.ConfigurationSaveMode.Modified)
        Catch ex As NotSupportedException
            ' Mono has no Data Protection API: there the section is saved unencrypted.
            section.SectionInformation.UnprotectSection()
            config.Save(System.Configuration.ConfigurationSaveMode.Modified)
        End Try
        System.Configuration.ConfigurationManager.RefreshSection("connectionStrings")
    End Sub
End Class
