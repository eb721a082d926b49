Imports Westwind.Utilities
Imports Westwind.Utilities.Configuration
Imports NorthernApex.FTDI
Imports NorthernApex.Logger
''' <summary>
''' Each setting is a public read/write property over a private field. No setter validates, so
''' malformed addresses, odd ports or out-of-range powers are stored exactly as given. The
''' AppConfiguration base reads and writes these properties through the provider that
''' OnCreateDefaultProvider builds.
''' </summary>
Public Class AppConfig
    Inherits AppConfiguration

#Region "Constants"
    ''' <summary>
    ''' Friend, so any code in this assembly can read it. Per the note, the local and server
    ''' instances must both use this exact name.
    ''' </summary>
    Friend Const ServiceName = "SyritecCabinetsService"         'LOCAL AND SERVER INSTANCE SHARE THIS NAME!
    Private Const DefaultVerboseLogging = False
    Private Const ConfigEncryptionKey = "YOUR_CONFIG_ENCRYPTION_KEY"

    'NETWORK DEFAULTS
    'DO NOT CHANGE THESE CONSTANTS!!!!
    'THIS INFORMATION IS ALSO FOUND ON THE JCT BOARD
    '*************************************************************
    Private Const DefaultStationIPAdrs = "172.16.0.2"         'PROTECTRON - MUST BE UNIQUE ON THE NETWORK
    ''' <summary>
    ''' This is a prefix length, not a dotted mask: 24 leaves 32 - 24 = 8 host bits, or 2^8 - 2 =
    ''' 254 usable host addresses. Byte holds up to 255, but only 0 through 32 is a meaningful IPv4
    ''' prefix.
    ''' </summary>
    Private Const DefaultStationCIDR As Byte = 24                'SUBNET MASK / CIDR - DEFAULT IS 24 ( /24 IN IP NOTATION ) 
    Private Const DefaultCoreEndPointName = "netTcp_CoreMain"
    Private Const DefaultStationGateway = "172.16.0.10"
    '*************************************************************
    '*************************************************************
    Private Const DefaultHostServerIPAdrs = "172.16.0.10"
    Private Const DefaultAnyIPAdrs = "0.0.0.0"
    Private Const DefaultDNS2 = "203.0.113.176"

    Private Const DefaultHostServerPort = 14221
    ''' <summary>
    ''' SetDefaults copies this number into TransferScanTimeout_sec unchanged, with no unit
    ''' conversion on the way.
    ''' </summary>
    Private Const DefaultTransferScanTimeout = 60000

    Private Const DefaultReaderIPAdrs = "172.16.0.2"

    'RFID DEFAULTS
    'DO NOT CHANGE THESE CONSTANTS!!!!
    '*************************************************************
    Private Const DefaultReaderMode = "AutoSet"        'DEFAULT SETTING IS AutoSet
    ''' <summary>
    ''' Reader mode, search mode and session are kept as plain strings. Nothing in this class checks
    ''' them against the reader's option names, so a misspelled value is saved and reloaded as
    ''' written.
    ''' </summary>
    Private Const DefaultSearchMode = "Dual_Target"    'DEFAULT SETTING IS Dual_Target
    Private Const DefaultSession = "Session1"       'DEFAULT SETTING IS Session1
    ''' <summary>
    ''' A string rather than a number, so the leading zeros survive into each AntNUserId property.
    ''' </summary>
    Private Const DefaultAntUserId = "000"
    ''' <summary>
    ''' Declared Double so the TxPower properties can hold fractional dBm. All four antennas start
    ''' from this one value.
    ''' </summary>
    Private Const DefaultAntTxPower As Double = 22        'DEFAULT SETTING IS 22
    '*************************************************************

    Private Const DefaultAntRxSens = -70
    Private Const DefaultComPort = "COM1"
    Private Const DefaultUseG400 = False
    Private Const DefaultG400IPAddress = "172.16.0.3"
    Private Const DefaultG400IPPort = 14220

    '*************************************************************
    Private Const DefaultEnabled = True              'DEFAULT SETTING IS TRUE AND SHOULD REMAIN THIS WAY
    Private Const DefaultSerialNumber = ""
    Private Const DefaultMinimizeToSysTray = False
    Private Const DefaultRescanResetTmr = 30                      'SECONDS
    Private Const DefaultWindowState As FormWindowState =
           FormWindowState.Normal
#End Region

#Region "Variables"
    ''' <summary>
    ''' An instance field initializer runs before the constructor body. So when New calls
    ''' SetDefaults, this is already the zero-size rectangle at origin 0,0.
    ''' </summary>
    Private ReadOnly DefaultBounds As New Rectangle(0, 0, 0, 0)
    Private _verboseLoggingEnabled As Boolean
    ''' <summary>
    ''' At class level, Dim declares a Private field, the same as the Private declarations around
    ''' it.
    ''' </summary>
    Dim _installedResourceCode As String
    Dim _assemblyVersionPublic As String
    Dim _hostServerIPAdrs As String
    Private _hostServerPort As Integer
    Private _transferScanTimeoutSec As Integer
    Dim _impinjReaderAddress As String
    Dim _rfidReaderMode As String
    Dim _rfidSearchMode As String
    Dim _rfidSession As String

    ''' <summary>
    ''' Antenna settings repeat in four identical groups: Tx power, Rx sensitivity, enabled flag and
    ''' user id. Adding an antenna means another field group, property group and SetDefaults block.
    ''' </summary>
    Private _ant1TxPowerDbm As Double
    Private _ant1RxSensDbm As Integer
    Private _ant1Enabled As Boolean

    Private _ant1UserId As String
    Private _ant2TxPowerDbm As Double
    Private _ant2RxSensDbm As Integer
    Private _ant2Enabled As Boolean

    Private _ant2UserId As String
    Private _ant3TxPowerDbm As Double
    Private _ant3RxSensDbm As Integer
    Private _ant3Enabled As Boolean

    Private _ant3UserId As String
    Private _ant4TxPowerDbm As Double
    Private _ant4RxSensDbm As Integer
    Private _ant4Enabled As Boolean

    Private _ant4UserId As String
    Private _stationIPAdrs As String
    Private _stationCIDR As Byte
    Private _stationGateway As String
    Private _coreEndPointName As String
    Private _userG400 As Boolean
    Private _g400IPAddress As String
    Private _g400IPPort As Integer
    Private _dns1 As String

    Private _dns2 As String
    Private _serialNumber As String
    Private _useAudio As Boolean

    Private _minimizeToSysTray As Boolean
    Private _rescanResetTmr As Integer
    ''' <summary>
    ''' Window placement is kept with the other settings, so it goes through the same provider and
    ''' file as everything else.
    ''' </summary>
    Private _bounds As System.Drawing.Rectangle
    Private _windowState As System.Windows.Forms.FormWindowState

#End Region

#Region "Class Domain Variables Programmatic Access"

    Public Property VerboseLoggingEnabled As Boolean
        Get
            Return _verboseLoggingEnabled
        End Get
        Set(ByVal value As Boolean)
            _verboseLoggingEnabled = value
        End Set
    End Property

    Public Property InstalledResourceCode As String
        Get
            Return _installedResourceCode
        End Get
        Set(ByVal value As String)
            _installedResourceCode = value
        End Set
    End Property

    ''' <summary>
    ''' SetDefaults never assigns this property, so on a fresh instance it stays Nothing until
    ''' something sets it or it is loaded.
    ''' </summary>
    Public Property AssemblyVersionPublic() As String
        Get
            Return _assemblyVersionPublic
        End Get
        Set(ByVal value As String)
            _assemblyVersionPublic = value
        End Set
    End Property

#Region "System Configuration Instance"

    Public Property HostServerIPAdrs As String
        Get
            Return _hostServerIPAdrs
        End Get
        Set(ByVal value As String)
            _hostServerIPAdrs = value
        End Set
    End Property

    Public Property HostServerPort As Integer
        Get
            Return _hostServerPort
        End Get
        Set(ByVal value As Integer)
            _hostServerPort = value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores whatever integer it is given. SetDefaults fills it straight from
    ''' DefaultTransferScanTimeout.
    ''' </summary>
    Public Property TransferScanTimeout_sec As Integer
        Get
            Return _transferScanTimeoutSec
        End Get
        Set(ByVal value As Integer)
            _transferScanTimeoutSec = value
        End Set
    End Property

#End Region

#Region "RFID Configuration Instance"

    ''' <summary>
    ''' This is separate from StationIPAdrs even though SetDefaults starts both from the same
    ''' constant. Changing one later leaves the other as it was.
    ''' </summary>
    Public Property Impinj_Reader_Address As String
        Get
            Return _impinjReaderAddress
        End Get
        Set(ByVal value As String)
            _impinjReaderAddress = value
        End Set
    End Property

    Public Property RFID_ReaderMode As String
        Get
            Return _rfidReaderMode
        End Get
        Set(ByVal value As String)
            _rfidReaderMode = value
        End Set
    End Property

    Public Property RFID_SearchMode As String
        Get
            Return _rfidSearchMode
        End Get
        Set(ByVal value As String)
            _rfidSearchMode = value
        End Set
    End Property

    Public Property RFID_Session As String
        Get
            Return _rfidSession
        End Get
        Set(ByVal value As String)
            _rfidSession = value
        End Set
    End Property

#Region "Antenna Geo Config"

    ''' <summary>
    ''' Stored as given, with no clamping to any reader power range. The same holds for every
    ''' antenna's TxPower and RxSens.
    ''' </summary>
    Public Property Ant1TxPower_dBm As Double
        Get
            Return _ant1TxPowerDbm
        End Get
        Set(ByVal value As Double)
            _ant1TxPowerDbm = value
        End Set
    End Property

    ''' <summary>
    ''' Integer dBm. SetDefaults puts DefaultAntRxSens, -70, into this and the other three RxSens
    ''' properties.
    ''' </summary>
    Public Property Ant1RxSens_dBm As Integer
        Get
            Return _ant1RxSensDbm
        End Get
        Set(ByVal value As Integer)
            _ant1RxSensDbm = value
        End Set
    End Property

    ''' <summary>
    ''' All four enabled flags start True from DefaultEnabled, the same constant that also turns
    ''' UseAudio on.
    ''' </summary>
    Public Property Ant1Enabled As Boolean
        Get
            Return _ant1Enabled
        End Get
        Set(ByVal value As Boolean)
            _ant1Enabled = value
        End Set
    End Property

    Public Property Ant1UserId As String
        Get
            Return _ant1UserId
        End Get
        Set(ByVal value As String)
            _ant1UserId = value
        End Set
    End Property

    Public Property Ant2TxPower_dBm As Double
        Get
            Return _ant2TxPowerDbm
        End Get
        Set(ByVal value As Double)
            _ant2TxPowerDbm = value
        End Set
    End Property

    Public Property Ant2RxSens_dBm As Integer
        Get
            Return _ant2RxSensDbm
        End Get
        Set(ByVal value As Integer)
            _ant2RxSensDbm = value
        End Set
    End Property

    Public Property Ant2Enabled As Boolean
        Get
            Return _ant2Enabled
        End Get
        Set(ByVal value As Boolean)
            _ant2Enabled = value
        End Set
    End Property

    Public Property Ant2UserId As String
        Get
            Return _ant2UserId
        End Get
        Set(ByVal value As String)
            _ant2UserId = value
        End Set
    End Property

    Public Property Ant3TxPower_dBm As Double
        Get
            Return _ant3TxPowerDbm
        End Get
        Set(ByVal value As Double)
            _ant3TxPowerDbm = value
        End Set
    End Property

    Public Property Ant3RxSens_dBm As Integer
        Get
            Return _ant3RxSensDbm
        End Get
        Set(ByVal value As Integer)
            _ant3RxSensDbm = value
        End Set
    End Property

    Public Property Ant3Enabled As Boolean
        Get
            Return _ant3Enabled
        End Get
        Set(ByVal value As Boolean)
            _ant3Enabled = value
        End Set
    End Property

    Public Property Ant3UserId As String
        Get
            Return _ant3UserId
        End Get
        Set(ByVal value As String)
            _ant3UserId = value
        End Set
    End Property

    Public Property Ant4TxPower_dBm As Double
        Get
            Return _ant4TxPowerDbm
        End Get
        Set(ByVal value As Double)
            _ant4TxPowerDbm = value
        End Set
    End Property

    Public Property Ant4RxSens_dBm As Integer
        Get
            Return _ant4RxSensDbm
        End Get
        Set(ByVal value As Integer)
            _ant4RxSensDbm = value
        End Set
    End Property

    Public Property Ant4Enabled As Boolean
        Get
            Return _ant4Enabled
        End Get
        Set(ByVal value As Boolean)
            _ant4Enabled = value
        End Set
    End Property

    Public Property Ant4UserId As String
        Get
            Return _ant4UserId
        End Get
        Set(ByVal value As String)
            _ant4UserId = value
        End Set
    End Property

#End Region

#End Region

#Region "G100 Core"

    ''' <summary>
    ''' StationIPAdrs, StationCIDR and StationGateway together describe this station's network
    ''' settings. Nothing here checks that the gateway lies inside the network they define.
    ''' </summary>
    Public Property StationIPAdrs As String
        Get
            Return _stationIPAdrs
        End Get
        Set(ByVal value As String)
            _stationIPAdrs = value
        End Set
    End Property

    Public Property StationCIDR As Byte
        Get
            Return _stationCIDR
        End Get
        Set(ByVal value As Byte)
            _stationCIDR = value
        End Set
    End Property

    Public Property StationGateway As String
        Get
            Return _stationGateway
        End Get
        Set(ByVal value As String)
            _stationGateway = value
        End Set
    End Property

    Public Property CoreEndPointName As String
        Get
            Return _coreEndPointName
        End Get
        Set(ByVal value As String)
            _coreEndPointName = value
        End Set
    End Property

#End Region

#Region "G400"

    ''' <summary>
    ''' Stored independently of G400IPAddress and G400IPPort. Those keep their values whether this
    ''' flag is True or False.
    ''' </summary>
    Public Property UserG400 As Boolean
        Get
            Return _userG400
        End Get
        Set(ByVal value As Boolean)
            _userG400 = value
        End Set
    End Property

    Public Property G400IPAddress As String
        Get
            Return _g400IPAddress
        End Get
        Set(ByVal value As String)
            _g400IPAddress = value
        End Set
    End Property

    Public Property G400IPPort As Integer
        Get
            Return _g400IPPort
        End Get
        Set(ByVal value As Integer)
            _g400IPPort = value
        End Set
    End Property

    Public Property DNS_1 As String
        Get
            Return _dns1
        End Get
        Set(ByVal value As String)
            _dns1 = value
        End Set
    End Property

    Public Property DNS_2 As String
        Get
            Return _dns2
        End Get
        Set(ByVal value As String)
            _dns2 = value
        End Set
    End Property

#End Region

#Region "G100 Client Only"

    Public Property UseAudio As Boolean
        Get
            Return _useAudio
        End Get
        Set(ByVal value As Boolean)
            _useAudio = value
        End Set
    End Property

    Public Property SerialNumber As String
        Get
            Return _serialNumber
        End Get
        Set(ByVal value As String)
            _serialNumber = value
        End Set
    End Property

    Public Property MinimizeToSysTray As Boolean
        Get
            Return _minimizeToSysTray
        End Get
        Set(ByVal value As Boolean)
            _minimizeToSysTray = value
        End Set
    End Property

    ''' <summary>
    ''' Integer seconds, per the default's note. Zero or negative values are accepted by the setter.
    ''' </summary>
    Public Property RescanResetTmr As Integer
        Get
            Return _rescanResetTmr
        End Get
        Set(ByVal value As Integer)
            _rescanResetTmr = value
        End Set
    End Property

#End Region

#Region "Form State Mgmt"

    ''' <summary>
    ''' Rectangle is a structure, so reading Bounds returns a copy. Changing Width or Location on
    ''' that copy does not change the setting; assign a whole rectangle instead.
    ''' </summary>
    Public Property Bounds() As System.Drawing.Rectangle
        Get
            Return _bounds
        End Get
        Set(ByVal value As Rectangle)
            _bounds = value
        End Set
    End Property

    Public Property WindowState() As System.Windows.Forms.FormWindowState
        Get
            Return _windowState
        End Get
        Set(ByVal value As System.Windows.Forms.FormWindowState)
            _windowState = value
        End Set
    End Property

#End Region

#End Region

    ''' <summary>
    ''' Overwrites every property except AssemblyVersionPublic with its default. Because it is
    ''' public, calling it on an already loaded instance replaces the loaded values held in that
    ''' instance.
    ''' </summary>
    Public Sub SetDefaults()
        'REQUIRED FOR SETUP INFORMATION
        Me.InstalledResourceCode = "00000000-0000-0000-0000-000000000000"
        'VERBOSE LOGGING
        Me.VerboseLoggingEnabled = DefaultVerboseLogging

        'Protectron Configuration Instance
        '----------------------------------------------------
        Me.StationIPAdrs = DefaultStationIPAdrs
        Me.StationCIDR = DefaultStationCIDR
        Me.StationGateway = DefaultStationGateway

        Me.CoreEndPointName = DefaultCoreEndPointName

        Me.UserG400 = DefaultUseG400
        Me.G400IPAddress = DefaultG400IPAddress
        Me.G400IPPort = DefaultG400IPPort
        ' DNS_1 takes the station gateway default rather than a DNS constant of its own. DNS_2 has
        ' a separate default.
        Me.DNS_1 = DefaultStationGateway
        Me.DNS_2 = DefaultDNS2

        'NETWORK RFID SERVER DATABASE INFORMATION
        '----------------------------------------------------
        Me.HostServerIPAdrs = DefaultHostServerIPAdrs
        Me.HostServerPort = DefaultHostServerPort
        Me.TransferScanTimeout_sec = DefaultTransferScanTimeout

        'RFID CONFIGURATION
        '----------------------------------------------------
        Me.Impinj_Reader_Address = DefaultStationIPAdrs
        Me.RFID_ReaderMode = DefaultReaderMode
        Me.RFID_SearchMode = DefaultSearchMode
        Me.RFID_Session = DefaultSession

        ' UseAudio shares DefaultEnabled with the four antenna flags, so changing that constant
        ' changes audio and antennas together.
        Me.UseAudio = DefaultEnabled

        ' The four antenna blocks below are identical, so every antenna starts with the same
        ' power, sensitivity, enabled state and user id.
        Me.Ant1TxPower_dBm = DefaultAntTxPower
        Me.Ant1RxSens_dBm = DefaultAntRxSens
        Me.Ant1Enabled = DefaultEnabled
        Me.Ant1UserId = DefaultAntUserId

        Me.Ant2TxPower_dBm = DefaultAntTxPower
        Me.Ant2RxSens_dBm = DefaultAntRxSens
        Me.Ant2Enabled = DefaultEnabled
        Me.Ant2UserId = DefaultAntUserId

        Me.Ant3TxPower_dBm = DefaultAntTxPower
        Me.Ant3RxSens_dBm = DefaultAntRxSens
        Me.Ant3Enabled = DefaultEnabled
        Me.Ant3UserId = DefaultAntUserId

        Me.Ant4TxPower_dBm = DefaultAntTxPower
        Me.Ant4RxSens_dBm = DefaultAntRxSens
        Me.Ant4Enabled = DefaultEnabled
        Me.Ant4UserId = DefaultAntUserId

        Me.SerialNumber = DefaultSerialNumber
        Me.MinimizeToSysTray = DefaultMinimizeToSysTray

        Me.RescanResetTmr = DefaultRescanResetTmr

        Me.Bounds = DefaultBounds
        Me.WindowState = DefaultWindowState
    End Sub

    ''' <summary>
    ''' Every new instance starts from the defaults before Initialize is called on it. That includes
    ''' both instances App's shared constructor may create.
    ''' </summary>
    Public Sub New()
        SetDefaults()
    End Sub


    ''' <summary>
    ''' The AppConfiguration base calls this to build its provider. The section name it receives
    ''' goes straight into the provider.
    ''' </summary>
    Protected Overrides Function OnCreateDefaultProvider(sectionName As String, configData As Object) As IConfigurationProvider

        ' Directory.CreateDirectory also creates any missing parent folders, so the company and
        ' product subfolders appear in one call. The Exists check only skips the call when the
        ' folder is already there.
        If Not System.IO.Directory.Exists(GetCommonAppDataPath()) Then
            IO.Directory.CreateDirectory(GetCommonAppDataPath())
        End If

        ' Typed for AppConfig, which is the exact type App casts Provider to when it renames a
        ' settings file that failed to load.
        Dim provider = New ConfigurationFileConfigurationProvider(Of AppConfig)()

        provider.ConfigurationSection = sectionName
        ' App builds its backup name from the same "Config.settings" text. If this file name
        ' changes, the literal there must change too, or backups are named after a different file.
        provider.ConfigurationFile = IO.Path.Combine(GetCommonAppDataPath(), "Config.settings")
        provider.EncryptionKey = ConfigEncryptionKey
        provider.PropertiesToEncrypt = String.Empty

        Return provider

    End Function

End Class
