Imports Westwind.Utilities.Configuration

Imports NorthernApex.Logger
'************************************************************
'
' Configuration File Name: Config.Settings
'
'************************************************************
Public Class App
    ''' <summary>
    ''' Shared backing field for Configuration. The shared constructor fills it, and replaces it if
    ''' the stored settings fail to load.
    ''' </summary>
    Private Shared _configuration As AppConfig

    ''' <summary>
    ''' Runs once, before App is first used, so the settings are loaded or recovered before any
    ''' caller can read Configuration.
    ''' </summary>
    Shared Sub New()
        Configuration = New AppConfig()
        Try
            Configuration.Initialize()

        Catch ex As Exception
            ' The cast holds because AppConfig.OnCreateDefaultProvider supplies a file provider,
            ' whose ConfigurationFile is the path that just failed to load.
            Dim currPath As String = CType(Configuration.Provider, Westwind.Utilities.Configuration.ConfigurationFileConfigurationProvider(Of AppConfig)).ConfigurationFile

            ' The failed file is moved aside rather than deleted, so its contents stay on disk
            ' under the logged name. The millisecond part of the stamp keeps two quick failures
            ' from producing the same name.
            Dim renamedFilePath As String =
                IO.Path.Combine(IO.Path.GetDirectoryName(currPath), String.Format("{0}.{1}.old", "Config.settings", Now.ToString("MM-dd-yyyy.HH-mm-ss-fff")))
            System.IO.File.Move(currPath, renamedFilePath)

            Configuration = New AppConfig()
            Configuration.Initialize()

            AppLogger.LogMsgUncond(LogLevel.Error, "The persisted configuration settings file was overwritten by default settings.  The persisted file name is: {0} Exception: {1}", renamedFilePath, ex)
        End Try
    End Sub

    Public Shared Property Configuration As AppConfig
        Get
            Return _configuration
        End Get
        Set(ByVal value As AppConfig)
            _configuration = value
        End Set
    End Property

    Public Shared ReadOnly Property CommonAppDataPath As String
        Get
            Return GetCommonAppDataPath()
        End Get
    End Property

End Class
