' Presents a snapshot of a SQL Server instance's details, read from a SQLServerBASE object, as
' labelled properties. GetInfo copies the server's values into private fields, and most properties
' simply return those cached fields, so GetInfo must run before they are read. ServerCurrentTime
' and ServerUpTime skip the cache and ask the server on each read. Most setters are empty, so
' values assigned to them are dropped. The three default-location setters write the new value to
' the server and also update the cached copy.
Option Explicit On


Public Class SQLServerSummaryBASE
#Region "Initialize"
    ''' <summary>
    ''' The server wrapper given at construction; every value this summary reports comes from it.
    ''' </summary>
    Private m_objServer As SQLServerBASE
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Only stores the reference; no server data is read until GetInfo runs.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServerBASE)
        m_objServer = objServer
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Overridable so a derived summary can supply a different server object to GetInfo and to the
    ''' live properties.
    ''' </summary>
    Protected Overridable ReadOnly Property Server() As SQLServerBASE
        Get
            Return m_objServer
        End Get
    End Property

#End Region

#Region "Local Fields"
    ''' <summary>
    ''' Snapshot fields filled by GetInfo; before that the strings are Nothing and the process id is
    ''' 0.
    ''' </summary>
    Private m_strServerName, m_strSqlVersion, m_strSqlEdition, m_strDllVersion As String
    Private m_strServerServiceStatus As String
    Private m_intProcessId As Integer
    Private m_strServerCollation As String
    Private m_strDefaultBackupLocation, m_strDefaultDataLocation, m_strDefaultLogLocation As String
#End Region

#Region "Methods"
    ''' <summary>
    ''' Overwrites every cached field in one pass, so calling it again refreshes the whole snapshot,
    ''' including any locations set through the properties.
    ''' </summary>
    Protected Overridable Sub GetInfo()
        m_strServerName = Me.Server.SQLServerName
        ' Joins three values into one display string: the version text, a space, the service name,
        ' then the product version in parentheses.
        m_strSqlVersion = Me.Server.Version.ToString & " " & Me.Server.ServiceName.ToString & " (" & Me.Server.ProductVersion.ToString & ")"
        m_strSqlEdition = Me.Server.Edition.ToString
        m_strDllVersion = Me.Server.Extended.Version.ToString
        m_strServerServiceStatus = Me.Server.Service.Status.ToString
        m_intProcessId = Me.Server.ProcessId
        m_strServerCollation = Me.Server.Collation.ToString
        m_strDefaultBackupLocation = Me.Server.SQLDefaultBackupLocation
        m_strDefaultDataLocation = Me.Server.SQLDefaultDataLocation
        m_strDefaultLogLocation = Me.Server.SQLDefaultLogLocation
    End Sub
#End Region

#Region "DB Specific Properties"
    ''' <summary>
    ''' The attributes supply the label and help text shown for the property; the empty setter
    ''' accepts an assignment but discards it, so the value only changes through GetInfo.
    ''' </summary>
    <ComponentModel.Description("Full name of the SQL Server instance")> _
    <ComponentModel.DisplayName("Server Name")> _
    Public Overridable Property Name() As String
        Get
            Return m_strServerName
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    <ComponentModel.Description("SQL Server and product version information")> _
    <ComponentModel.DisplayName("SQL Version")> _
    Public Overridable Property SqlVersion() As String
        Get
            Return m_strSqlVersion
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    <ComponentModel.Description("SQL Server edition information")> _
    <ComponentModel.DisplayName("SQL Edition")> _
    Public Overridable Property Edition() As String
        Get
            Return m_strSqlEdition
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Reports the version of the server's Extended component, cached by GetInfo like the other
    ''' fields.
    ''' </summary>
    <ComponentModel.Description("Version of the 'xp_sqlmanage.dll' extension file")> _
    <ComponentModel.DisplayName("AlneTro DLL Version")> _
    Public Overridable Property EZMDllVersion() As String
        Get
            Return m_strDllVersion
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    <ComponentModel.Description("Status of the SQL Server service")> _
    <ComponentModel.DisplayName("SQL Server Status")> _
    Public Overridable Property SQLServerStatus() As String
        Get
            Return m_strServerServiceStatus
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    <ComponentModel.Description("The process of the SQL Server service")> _
    <ComponentModel.DisplayName("Process ID")> _
    Public Overridable Property ProcessId() As Integer
        Get
            Return m_intProcessId
        End Get
        Set(ByVal Value As Integer)
        End Set
    End Property

    ''' <summary>
    ''' Not cached: each read calls Server.GetDate and converts the result with ToString.
    ''' </summary>
    <ComponentModel.Description("Actual current time of the SQL Server")> _
    <ComponentModel.DisplayName("Current Server Time")> _
    Public Overridable Property ServerCurrentTime() As String
        Get
            Return Me.Server.GetDate.ToString
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Also read live from Server.UpTime on every access rather than from the snapshot.
    ''' </summary>
    <ComponentModel.Description("Time the SQL Server service is running since it's last restart")> _
    <ComponentModel.DisplayName("Server Up Time")> _
    Public Overridable Property ServerUpTime() As String
        Get
            Return Me.Server.UpTime.ToString
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    <ComponentModel.Description("Collation (language) of the server")> _
    <ComponentModel.DisplayName("Server Collation")> _
    Public Overridable Property ServerCollation() As String
        Get
            Return m_strServerCollation
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    <ComponentModel.Description("The default folder for backup operations")> _
    <ComponentModel.DisplayName("Default Backup Folder")> _
    Public Overridable Property DefaultBackupLocation() As String
        Get
            Return m_strDefaultBackupLocation
        End Get
        Set(ByVal Value As String)
            ' The server is updated before the cache, so if this assignment throws, the cached
            ' value keeps its previous content.
            Me.Server.SQLDefaultBackupLocation = Value
            m_strDefaultBackupLocation = Value
        End Set
    End Property

    <ComponentModel.Description("The default DATA location for new databases")> _
    <ComponentModel.DisplayName("Default Data Location")> _
    Public Overridable Property DefaultDataLocation() As String
        Get
            Return m_strDefaultDataLocation
        End Get
        Set(ByVal Value As String)
            ' Same write-through order as the backup location: server first, then the cached
            ' field.
            Me.Server.SQLDefaultDataLocation = Value
            m_strDefaultDataLocation = Value
        End Set
    End Property

    <ComponentModel.Description("The default LOG location for new databases")> _
    <ComponentModel.DisplayName("Default Log Location")> _
    Public Overridable Property DefaultLogLocation() As String
        Get
            Return m_strDefaultLogLocation
        End Get
        Set(ByVal Value As String)
            ' Same write-through order: server first, then the cached field read by the getter.
            Me.Server.SQLDefaultLogLocation = Value
            m_strDefaultLogLocation = Value
        End Set
    End Property

#End Region
End Class
