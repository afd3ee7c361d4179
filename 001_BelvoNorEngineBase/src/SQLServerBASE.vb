Option Explicit On

Imports System.IO
Imports System.Text
Imports Microsoft.Win32
Imports System.Management

''' <summary>
''' This class is the base for one SQL Server instance. Most server properties are read on first
''' use and cached. The version-specific commands, ValidateSecurity and Audit are empty here and
''' filled in by derived classes.
''' </summary>
Public Class SQLServerBASE

    ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '   VARIABLES
    ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

#Region "Variables"

    Protected m_bolSqlManageServer As Boolean

    Protected m_bolUseOleDb As Boolean

    Protected m_strServerGroupName As String

    Protected m_strServerName As String
    Protected m_strInstanceName As String
    ''' <summary>
    ''' Each cached value has a flag. A flag turns True only after a successful read, so a
    ''' failed read is tried again on the next access.
    ''' </summary>
    Protected m_bolInstanceNameCache As Boolean = False
    Protected m_strSqlServerName As String
    Protected m_bolSqlServerNameCache As Boolean = False
    Protected m_strMachineName As String
    Protected m_bolMachineNameCache As Boolean = False

    Protected m_bolSqlAuthentication As Boolean
    Protected m_strUserName As String
    Protected m_strUserPassword As String

    Protected m_strConnectionStringSql As String
    Protected m_strConnectionStringOle As String
    Protected m_strConnectionStringSuffix As String = ""

    Protected m_objQueryOle As QueryOle
    Protected m_objQuerySql As QuerySql

    ''' <summary>
    ''' The state starts as connected but not yet checked. The 30 seconds set the minimum gap
    ''' between checks after a failure.
    ''' </summary>
    Private m_bolIsConnected As Boolean = True
    Private m_bolIsConnectedChecked As Boolean = False
    Private m_dtmIsConnectedLastChecked As Date = Now()
    Private m_intIsConnectedLastCheckedSeconds As Integer = 30

    Protected m_bolLocal As Boolean
    Protected m_bolLocalCache As Boolean = False
    Protected m_strServerCollation As String
    Protected m_bolServerCollationCache As Boolean = False
    Protected m_colCollationList As Collection

    Protected m_strServerEdition As String
    Protected m_bolServerEditionCache As Boolean = False
    Protected m_bolIsEditionSqlExpress As Boolean
    Protected m_bolIsEditionSqlExpressCache As Boolean = False

    Protected m_strServerProductLevel As String
    Protected m_bolServerProductLevelCache As Boolean = False

    Protected m_strProductVersion As String
    Protected m_bolProductVersionCache As Boolean = False

    Protected m_intMicrosoftVersion As Integer
    Protected m_bolMicrosoftVersionCache As Boolean = False

    Protected m_objSqlServerService As Service
    Protected m_objSqlServerAgent As SQLServerAgent

    Protected m_objSqlManageExtended As SQLManageExtended

    '-----------------------------------------------------------------------
    Protected m_bolSqlPathCache As Boolean = False
    Protected m_strSqlPath As String = ""
    Protected m_enuSqlPlatform As SqlPlatformEnum
    Protected m_bolSqlPlatformCache As Boolean = False
    Protected m_bolIs64BitOS As Boolean
    Protected m_bolIs64BitOSCache As Boolean = False
    ''' <summary>
    ''' The scope is shared through Process.StaticScope once RemoteManagementScope builds it.
    ''' </summary>
    Protected m_objRemoteScope As ManagementScope = Nothing


#End Region

    ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '   ENUMERATIONS
    ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

#Region "Enumerations"


    ''' <summary>
    ''' Current Status of the relevant server
    ''' </summary>
    Public Enum CurrentStatusEnum
        Ok = 0
        Warning = 2
        [Error] = 3
        Disconnected = 4
    End Enum


    ''' <summary>
    ''' Index optimization type on the specific table
    ''' </summary>
    Public Enum IndexOptimizationActionEnum
        DEFRAG = 0     ' Optimization by defraging the spcified index
        REBUILD = 1    ' optimization by re-building the specified index
    End Enum


    ''' <summary>
    ''' Sql Platforms
    ''' </summary>
    Public Enum SqlPlatformEnum
        x86
        x64
        IA64
    End Enum


    ''' <summary>
    ''' Up-Time time multiplier (a value to multiply the UpTime unit value by, in order to get the required unit)
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum UpTimeMultiplierEnum
        ''' <summary>
        ''' The values are in seconds, so 7200 seconds divided by Hours (3600) gives 2.
        ''' </summary>
        [Seconds] = 1            ' 1 SECOND 
        [Minutes] = 60           ' 60 SECONDS 
        [Hours] = 3600           ' 3,600 SECONDS
        [Days] = 86400           ' 86,400 SECONDS
        [Weeks] = 604800         ' 604,800 SECONDS
    End Enum


#End Region

    ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '   STRUCTS
    ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

#Region "Structures"


    ''' <summary>
    ''' Index optimization structure
    ''' </summary>
    Public Structure IndexOptimizationStructure
        ''' <summary>Type of optimization</summary>
        Dim OptimizationType As IndexOptimizationActionEnum

        ''' <summary>Name of the database</summary>
        Dim DatabaseName As String

        ''' <summary>Name of the table</summary>
        Dim TableName As String

        ''' <summary>Name of the index</summary>
        Dim IndexName As String

        ''' <summary>FillFactor percent</summary>
        Dim FillFactor As Integer

        ''' <summary>TableSchema name</summary>
        Dim TableSchema As String
    End Structure


#End Region


#Region "Constructor"
    '****************************************************************************************************\
    '*	Constructor:	SQLServerBASE.New																*
    '*																									*
    '*	Purpose:		Create new instance of SQLServerBASE object										*
    '*																									*
    '*	Input:			1) Server name																	*
    '*					2) SqlAuthentication														*
    '*								bolSqlAuthentication: True = use sql authentication					*
    '*								                      False= use NT authentication						*
    '*					3) SQL user name															*
    '*					4) SQL user password														*
    '*					5) bolThrowExceptionOnFailure: True = Throw exceptions on failure					*
    '*												   False= Do not throw exception						*
    '*					6) UseOleDb: True = Use Ole Db for queries											*
    '*								 False= Use SqlClient for queries										*
    '*					7) bolAutoConnect: True = Upon creating a new instance of the object, a 			*
    '*									   connection will be established automatically.					*
    '*									   Note: a connection must be established in order to have 		*
    '*									   information reflect on the server properties such as			*
    '*									   server's collation, version, etc.							*
    '*									   Default value: True											*
    '*									   Note: Setting this value to False will realease initial		*
    '*									         SQL connection and can result in increased				*
    '*												 performance when initializing multiple servers			*
    '*												 (eliminate non-used connections at point of creating	*
    '*												  a server instance)									*
    '*					8) bolAutoVerifyServerName: True as default.									*
    '*									   Upon creating a new instance of the object, the server name	*
    '*									   will be verified according to the original server name changed	*
    '*									   with the local machine name in case connection to the server 	*
    '*									   was made with local loop connection (only in cases when		*
    '*									   using NT security)											*
    '*																									*
    '*																									*
    '*	Notes:																							*
    '*																									*
    '*	History:		9/8/2006 - added third boolean parameter (bolUseOleDb)							*
    '*						To use this version, make sure Data source is populated to all servers		*
    '*																									*
    '****************************************************************************************************/
    Public Sub New(ByVal strServerName As String, ByVal bolSqlAuthentication As Boolean, _
                   ByVal strUserName As String, ByVal strUserPassword As String, _
                   ByVal bolSqlManageServer As Boolean, _
                   ByVal bolThrowExceptionOnFailure As Boolean, _
                   ByVal bolUseOleDb As Boolean, _
                   ByVal bolAutoConnect As Boolean, ByVal bolAutoVerifyServerName As Boolean, _
                   ByVal strServerGroupName As String)

        ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '   Initialize main variables
        ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        ' remove spaces from server name and set it to upper case
        m_strServerName = Trim(strServerName).ToUpper()

        m_bolSqlAuthentication = bolSqlAuthentication
        m_strUserName = strUserName
        m_strUserPassword = strUserPassword
        m_bolUseOleDb = bolUseOleDb
        m_bolSqlManageServer = bolSqlManageServer

        m_strServerGroupName = strServerGroupName

        ' The suffix has to be read before the connection strings below are built, because the
        ' SqlClient string appends it. The OLE DB string does not use it.
        GenerateConnectionStringSuffix()

        If SqlAuthentication Then
            ' Name is already trimmed and upper-case at this point. The password is written
            ' into the string as plain text.
            m_strConnectionStringSql = "Server=" & Name & "; Integrated Security=false; uid=" & m_strUserName & "; pwd=""" & Replace(m_strUserPassword, """", """""") & """; " & m_strConnectionStringSuffix
            m_strConnectionStringOle = "Provider=SQLOLEDB;Data Source=" & Name & ";Password=""" & Replace(m_strUserPassword, """", """""") & """;User ID=" & m_strUserName & ";Initial Catalog=master"
        Else
            m_strConnectionStringSql = "Server=" & Name & "; Integrated Security=true; " & m_strConnectionStringSuffix
            m_strConnectionStringOle = "Provider=SQLOLEDB;Data Source=" & Name & ";Integrated Security=SSPI;Initial Catalog=master"
        End If

        ' The result of this check is not stored in m_bolIsConnected. IsConnected runs its own
        ' first check.
        If bolAutoConnect Then Query.CheckSQLConnection(bolThrowExceptionOnFailure, "BelvoNor. ")

    End Sub
#End Region


#Region "Server General Info Properties"

    Public Overridable ReadOnly Property ServerGroupName() As String
        Get
            Return m_strServerGroupName
        End Get
    End Property

    ''' <summary>
    ''' The group name changes only through this method, because the property is read-only.
    ''' </summary>
    Public Overridable Sub SetServerGroupName(ByVal strNewServerGroupName As String)
        m_strServerGroupName = strNewServerGroupName
    End Sub

    ' ========================================================================================================================
    '	Get property Name
    ' ========================================================================================================================
    ' Purpose:	Name
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Class:	SQLServerBASE.Name
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Return:	Server name
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Input:	Me
    ' ------------------------------------------------------------------------------------------------------------------------
    ' History:
    ' ========================================================================================================================
    Public ReadOnly Property Name() As String
        Get
            ' The name is trimmed and upper-cased, and may include the instance and port, for
            ' example " srv01\sales " becomes "SRV01\SALES".
            Return m_strServerName
        End Get
    End Property


    ''' <summary>
    ''' Get SQL Server instance name
    ''' </summary>
    Public ReadOnly Property SQLInstanceName() As String
        Get
            If m_bolInstanceNameCache = False Then
                Try
                    ' ISNULL turns the NULL that a default instance returns into '', so the
                    ' fallback below can detect it.
                    m_strInstanceName = Query.ExecuteScalar("SELECT ISNULL(CAST(SERVERPROPERTY(N'InstanceName') AS NVARCHAR(128)), N'')", 60, True, "", True, Nothing)
                    If m_strInstanceName = "" Then
                        ' This is the case when property returned null, we check the connection string for
                        ' instance name : 
                        If Name.Contains("\") Then
                            ' The fallback takes the text after the backslash. "SRV01\SALES"
                            ' has its backslash at index 5, and Substring(6, 11 - 5 - 1) gives
                            ' "SALES".
                            m_strInstanceName = Name.Substring(Name.IndexOf("\") + 1, Name.Length - Name.IndexOf("\") - 1)
                        Else
                            m_strInstanceName = ""
                        End If
                    End If

                    m_bolInstanceNameCache = True
                Catch ex As Exception
                    If Name.Contains("\") Then
                        m_strInstanceName = Name.Substring(Name.IndexOf("\") + 1, Name.Length - Name.IndexOf("\") - 1)
                    Else
                        m_strInstanceName = ""
                    End If
                    ' The cache flag stays False, so the next read queries the server again.
                    m_bolInstanceNameCache = False
                End Try
            End If

            Return m_strInstanceName
        End Get
    End Property


    ''' <summary>
    ''' Get the server name as it appears in SQL ([SERVERPROPERTY(N'ServerName')] property)
    ''' </summary>
    Public ReadOnly Property SQLServerName() As String
        Get
            If m_bolSqlServerNameCache = False Then
                Try

                    m_strSqlServerName = IgnoreNullString(Query.ExecuteScalar("SELECT SERVERPROPERTY(N'ServerName')", 60, True, "", True, Nothing), "")
                    ' An empty name is treated as a failure, so Name is returned and nothing
                    ' is cached.
                    If m_strSqlServerName = "" Then Throw New Exception("Server name is blank")

                    m_bolSqlServerNameCache = True
                Catch ex As Exception
                    m_bolSqlServerNameCache = False
                    m_strSqlServerName = Name
                End Try
            End If

            Return m_strSqlServerName
        End Get
    End Property


    ''' <summary>
    ''' Get machine name extracted from server name
    ''' </summary>
    Public ReadOnly Property MachineNameDataSource() As String
        Get
            ' The comma (port) is checked before the backslash. "HOST,1433" gives "HOST", and
            ' "HOST\INST" gives "HOST".
            If Name.Contains(",") Then
                Return Trim(Name.Substring(0, Name.IndexOf(",")))
            ElseIf Name.Contains("\") Then
                Return Trim(Name.Substring(0, Name.IndexOf("\")))
            Else
                Return Name
            End If
        End Get
    End Property

    ''' <summary>
    ''' Get MachineName as it appears in sql ([SERVERPROPERTY(N'MachineName')] property)
    ''' </summary>
    Public ReadOnly Property MachineName() As String
        Get
            If m_bolMachineNameCache = False Then
                Try
                    m_strMachineName = Query.ExecuteScalar("SELECT SERVERPROPERTY(N'MachineName')", 60, False, "", True, Nothing)
                    ' An empty value falls back to the part of Name before the backslash, for
                    ' example "HOST\INST" gives "HOST". The value is not cached.
                    If m_strMachineName = "" Then Throw New Exception("Empty value")

                    m_bolMachineNameCache = True
                Catch ex As Exception
                    m_bolMachineNameCache = False
                    If Name.Contains("\") Then
                        m_strMachineName = Name.Substring(0, Name.IndexOf("\"))
                    Else
                        m_strMachineName = Name
                    End If
                End Try
            End If
            Return m_strMachineName
        End Get
    End Property


    ' ========================================================================================================================
    '	Get property NameForFiles
    ' ========================================================================================================================
    ' Purpose:	Server name for file name creations (same as server name with $ instread of \)
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Class:	NameBase.NameForFiles
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Return:	Server name (with $ instread of \)
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Input:	Me
    ' ------------------------------------------------------------------------------------------------------------------------
    ' History:	8/30/2007
    ' ========================================================================================================================
    Public ReadOnly Property NameForFiles() As String
        Get
            ' "$" replaces the backslash because a backslash cannot appear in a file name.
            ' "HOST\INST" gives "HOST$INST".
            If SQLInstanceName = "" Then Return MachineName

            Return MachineName & "$" & SQLInstanceName

        End Get
    End Property

#End Region


#Region "SQL Login Info Properties"
    ' ========================================================================================================================
    '	Get property SqlAuthentication
    ' ========================================================================================================================
    ' Purpose:	Authentication level (sql authentication / integrated security )
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Class:	SQLServerBASE.SqlAuthentication
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Return:	True: sql authentication used / False: integrated security used
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Input:	Me
    ' ------------------------------------------------------------------------------------------------------------------------
    ' History:
    ' ========================================================================================================================
    Public ReadOnly Property SqlAuthentication() As Boolean
        Get
            Return m_bolSqlAuthentication
        End Get
    End Property


    ' ========================================================================================================================
    '	Get property UserName
    ' ========================================================================================================================
    ' Purpose:	Get stored user name (for logon purposes)
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Class:	SQLServerBASE.UserName
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Return:	String (User name)
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Input:	Me
    ' ------------------------------------------------------------------------------------------------------------------------
    ' History:	5/21/2006
    ' ========================================================================================================================
    Public ReadOnly Property UserName() As String
        Get
            Return m_strUserName
        End Get
    End Property

    ' ========================================================================================================================
    '	Get property UserNameEncrypted
    ' ========================================================================================================================
    ' Purpose:	Get stored user name (for logon purposes)
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Class:	SQLServerBASE.UserName
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Return:	String (User name)
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Input:	Me
    ' ------------------------------------------------------------------------------------------------------------------------
    ' History:	9/14/2007
    ' ========================================================================================================================
    Public ReadOnly Property UserNameEncrypted() As String
        Get
            Return Extended.EncryptKey(UserName)
        End Get
    End Property

    ' ========================================================================================================================
    '	Get property UserPassword
    ' ========================================================================================================================
    ' Purpose:	Get stored passcword (for logon purposes)
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Class:	SQLServerBASE.UserPassword
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Return:	String (User password)
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Input:	Me
    ' ------------------------------------------------------------------------------------------------------------------------
    ' History:	5/21/2006
    ' ========================================================================================================================
    Public ReadOnly Property UserPassword() As String
        Get
            Return m_strUserPassword
        End Get
    End Property


    ' ========================================================================================================================
    '	Get property UserPasswordEncrypted
    ' ========================================================================================================================
    ' Purpose:	Get stored passcword (for logon purposes)
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Class:	SQLServerBASE.UserPasswordEncrypted
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Return:	String (User password)
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Input:	Me
    ' ------------------------------------------------------------------------------------------------------------------------
    ' History:	9/14/2007
    ' ========================================================================================================================
    Public ReadOnly Property UserPasswordEncrypted() As String
        Get
            Return Extended.EncryptKey(UserPassword)
        End Get
    End Property


    ' ========================================================================================================================
    '	Get property UseOleDb
    ' ========================================================================================================================
    ' Purpose:	Active Directory properties - UseOleDb
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Class:	SQLServerBASE.UseOleDb
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Return:	Boolean (True / False)
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Input:	Me
    ' ------------------------------------------------------------------------------------------------------------------------
    ' History:	8/30/2007
    ' ========================================================================================================================
    Public ReadOnly Property UseOleDb() As Boolean
        Get
            Return m_bolUseOleDb
        End Get
    End Property

    ''' <summary>
    ''' Connection String
    ''' </summary>
    Public ReadOnly Property ConnectionString() As String
        Get
            ' Query uses the same flag to choose its provider, so the string and the query
            ' object always match.
            If UseOleDb Then Return ConnectionStringOle Else Return ConnectionStringSql
        End Get
    End Property


    ''' <summary>
    ''' Connection string for SqlClient queries
    ''' </summary>
    Protected ReadOnly Property ConnectionStringSql() As String
        Get
            ' The value is trimmed because the suffix always ends with a space.
            Return Trim(m_strConnectionStringSql)
        End Get
    End Property


    ''' <summary>
    ''' Connection string for OleDb queries
    ''' </summary>
    Protected ReadOnly Property ConnectionStringOle() As String
        Get
            Return Trim(m_strConnectionStringOle)
        End Get
    End Property

    ''' <summary>
    ''' Generate connection string suffix
    ''' </summary>
    Protected Sub GenerateConnectionStringSuffix()
        Try
            ' The suffix file is read from the application folder. Each non-blank line not
            ' starting with an apostrophe is added, followed by a space. For example,
            ' "Pooling=false;" and "Connect Timeout=30;" become "Pooling=false; Connect
            ' Timeout=30; ".
            If File.Exists(My.Application.Info.DirectoryPath & "\ConnectionStringSuffix.txt") = True Then
                Dim strfile As StreamReader
                strfile = New StreamReader(My.Application.Info.DirectoryPath & "\ConnectionStringSuffix.txt")


                Do While (strfile.Peek() <> -1)
                    Dim Temp As String = ""
                    Temp = strfile.ReadLine

                    If Trim(Temp) <> "" Then
                        ' Substring(0, 1) cannot fail here, because the trimmed line is
                        ' non-empty.
                        If Trim(Temp).Substring(0, 1) <> "'" Then
                            m_strConnectionStringSuffix = m_strConnectionStringSuffix & (Trim(Temp) & " ")
                        End If
                    End If
                Loop
            Else
                m_strConnectionStringSuffix = ""
            End If
        Catch ex As Exception
            ' Any read error drops the whole suffix, including lines already added.
            m_strConnectionStringSuffix = ""
        End Try
    End Sub
#End Region


#Region "Query Base properties"

    ' Interfaces Query property:
    Public Overridable Overloads ReadOnly Property Query() As Query
        Get
            ' Each provider gets one query object, created on first use and reused afterwards.
            If UseOleDb Then
                If m_objQueryOle Is Nothing Then m_objQueryOle = New QueryOle(Me)
                Return m_objQueryOle
            Else
                If m_objQuerySql Is Nothing Then m_objQuerySql = New QuerySql(Me)
                Return m_objQuerySql
            End If
        End Get
    End Property

    ''' <summary>
    ''' Determine if server is online 
    ''' </summary>
    ''' <remarks>
    ''' if a connection was tested, this state will remain until test fails, or
    ''' for other reasons communication suspected (lost connection)
    ''' </remarks>
    Public ReadOnly Property IsConnected() As Boolean
        Get
            ' m_bolIsConnectedChecked becomes True only through SetConnectionState. Until that
            ' is called, every read runs a connection check.
            If m_bolIsConnectedChecked = False Then
                m_bolIsConnected = Query.CheckSQLConnection(False, "BelvoNor. ")
            Else
                ' After a failed check, a new check runs only once more than
                ' m_intIsConnectedLastCheckedSeconds (30) have passed since the last check
                ' time.
                If m_bolIsConnected = False Then
                    If DateDiff(DateInterval.Second, m_dtmIsConnectedLastChecked, Now) > m_intIsConnectedLastCheckedSeconds Then
                        m_bolIsConnected = Query.CheckSQLConnection(False, "BelvoNor. ")
                    End If
                Else
                    ' While connected, no query is made. Only the check time moves forward.
                    m_dtmIsConnectedLastChecked = Now()
                End If
            End If

            Return m_bolIsConnected
        End Get
    End Property

    ''' <summary>
    ''' Set connection setting into the current instance
    ''' </summary>
    Public Sub SetConnectionState(ByVal bolIsConnected As Boolean)
        ' Callers that already know the state can record it here. This skips a check and
        ' restarts the 30-second window.
        m_bolIsConnected = bolIsConnected
        m_bolIsConnectedChecked = True
        m_dtmIsConnectedLastChecked = Now()
    End Sub


#End Region


#Region "Server general info Properties"

    ''' <summary>
    ''' Determine if the server is a local server
    ''' </summary>
    Protected ReadOnly Property [Local]() As Boolean
        Get
            If m_bolLocalCache = False Then
                Try
                    ' The comparison ignores case and surrounding spaces. The file and folder
                    ' checks use this result to choose between System.IO and server-side
                    ' procedures.
                    If Trim(MachineName).ToUpper = Trim(Environment.MachineName).ToUpper Then m_bolLocal = True _
                    Else m_bolLocal = False
                    m_bolLocalCache = True
                Catch ex As Exception
                    ' On failure m_bolLocal keeps its earlier value (False at first), and the
                    ' next read tries again.
                    m_bolLocalCache = False
                End Try
            End If
            Return m_bolLocal
        End Get
    End Property


    ''' <summary>
    ''' Get server's collation
    ''' </summary>
    Public ReadOnly Property Collation() As String
        Get
            If m_bolServerCollationCache = False Then
                Try
                    m_strServerCollation = Query.ExecuteScalar("SELECT SERVERPROPERTY(N'Collation')", 60, False, "", True, Nothing)
                    ' Empty is treated as a failure, so nothing is cached and the next read
                    ' asks again.
                    If m_strServerCollation = "" Then Throw New Exception("Empty value")

                    m_bolServerCollationCache = True
                Catch ex As Exception
                    m_bolServerCollationCache = False
                End Try
            End If

            Return m_strServerCollation
        End Get
    End Property

    ''' <summary>
    ''' Get a collection of all the collations on the server
    ''' </summary>
    Public ReadOnly Property CollationList() As Collection
        Get
            ' The list is built once per instance and kept for its whole life.
            If m_colCollationList Is Nothing Then

                m_colCollationList = New Collection

                For Each rowCollation As DataRow In Query.ExecuteDataSelect("SELECT DISTINCT [name] FROM ::fn_helpcollations()", 60, "", True, Nothing).Rows
                    m_colCollationList.Add(IgnoreNullString(rowCollation("name"), ""))
                Next rowCollation

            End If
            Return m_colCollationList
        End Get
    End Property

    ''' <summary>
    ''' Get the edition of the server ([SERVERPROPERTY(N'Edition')] property)
    ''' </summary>
    Public ReadOnly Property Edition() As String
        Get
            If m_bolServerEditionCache = False Then
                Try
                    m_strServerEdition = Query.ExecuteScalar("SELECT SERVERPROPERTY(N'Edition')", 60, False, "", True, Nothing)
                    If m_strServerEdition = "" Then Throw New Exception("Empty value")

                    m_bolServerEditionCache = True
                Catch ex As Exception
                    m_bolServerEditionCache = False
                End Try
            End If
            Return m_strServerEdition
        End Get
    End Property


    ''' <summary>
    ''' Determine is the product edition is sql express
    ''' </summary>
    Public ReadOnly Property IsEditionSqlExpress() As Boolean
        Get
            If m_bolIsEditionSqlExpressCache = False Then
                Try
                    ' Only an exact, case-insensitive match with "express edition" counts. If
                    ' Edition is Nothing, this line throws and the result is not cached.
                    If Edition.ToLower = "express edition" Then m_bolIsEditionSqlExpress = True _
                    Else m_bolIsEditionSqlExpress = False

                    m_bolIsEditionSqlExpressCache = True
                Catch ex As Exception
                    m_bolIsEditionSqlExpressCache = False
                End Try
            End If
            Return m_bolIsEditionSqlExpress
        End Get
    End Property


    ''' <summary>
    ''' Get SQL Server process ID
    ''' (This is the service process id)
    ''' </summary>
    Public ReadOnly Property ProcessId() As Integer
        Get
            ' This value is not cached, so each read reflects the current service process.
            Return Query.ExecuteScalar("SELECT SERVERPROPERTY(N'ProcessID')", 60, False, "", True, Nothing)
        End Get
    End Property


    Public ReadOnly Property ProductLevel() As String
        Get
            If m_bolServerProductLevelCache = False Then
                Try
                    m_strServerProductLevel = Query.ExecuteScalar("SELECT SERVERPROPERTY(N'ProductLevel')", 60, False, "", True, Nothing)
                    If m_strServerProductLevel = "" Then Throw New Exception("Empty value")

                    m_bolServerProductLevelCache = True
                Catch ex As Exception
                    m_bolServerProductLevelCache = False
                End Try
            End If
            Return m_strServerProductLevel
        End Get
    End Property

    Public ReadOnly Property ServicePack() As String
        Get
            Return ProductLevel
        End Get
    End Property

    ''' <summary>
    ''' Get the product version of the server ([SERVERPROPERTY(N'ProductVersion')] property)
    ''' </summary>
    Public ReadOnly Property ProductVersion() As String
        Get
            If m_bolProductVersionCache = False Then
                Try
                    m_strProductVersion = Query.ExecuteScalar("SELECT SERVERPROPERTY(N'ProductVersion')", 60, False, "", True, Nothing)
                    If m_strProductVersion = "" Then Throw New Exception("Empty value")

                    m_bolProductVersionCache = True
                Catch ex As Exception
                    m_bolProductVersionCache = False
                End Try
            End If
            Return m_strProductVersion
        End Get
    End Property

    ''' <summary>
    ''' Get the version of the Server
    ''' </summary>
    Public ReadOnly Property Version() As Integer
        Get
            Try
                ' The major part of ProductVersion is mapped to a year. For example,
                ' "9.00.3042.00" gives 9, which maps to 2005. An unknown major version or a
                ' value that cannot be parsed gives -1.
                Select Case CType(ProductVersion.Substring(0, ProductVersion.IndexOf(".")), Integer)
                    Case 8 : Return 2000
                    Case 9 : Return 2005
                    Case 10 : Return 2008
                    Case Else : Return -1
                End Select
            Catch ex As Exception
                Return -1
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Get sql server internal version (not the version that appears in version property)
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property MicrosoftVersion() As Integer
        Get
            If m_bolMicrosoftVersionCache = False Then
                Try
                    m_intMicrosoftVersion = Query.ExecuteScalar("SELECT @@microsoftversion", 60, True, "", True, Nothing)
                    m_bolMicrosoftVersionCache = True
                Catch ex As Exception
                    m_bolMicrosoftVersionCache = False
                    ' On failure this returns 0 without caching, so version checks built on it
                    ' see the lowest value.
                    m_intMicrosoftVersion = 0
                End Try
            End If
            Return m_intMicrosoftVersion
        End Get
    End Property

#End Region


#Region "Service Property"

    ''' <summary>
    ''' Get an instance of the sql server service 
    ''' </summary>
    Public ReadOnly Property Service() As Service
        Get
            If m_objSqlServerService Is Nothing Then
                ' The service is created once with the ServiceName that applies at that
                ' moment, and later reads reuse it.
                m_objSqlServerService = New Service(Me, ServiceName)
            End If
            Return m_objSqlServerService
        End Get
    End Property

    ''' <summary>
    ''' Get a new instance of a service that can be installed on the server.
    ''' This service usualy used for new installations
    ''' </summary>
    Public ReadOnly Property Service(ByVal strServiceName As String) As Service
        Get
            ' A new object is made on each call and nothing is cached.
            Return New Service(Me, strServiceName)
        End Get
    End Property

#End Region


#Region "Service Name Identifiers "


    ''' <summary>
    ''' Get the service name of the Instance (The name of the service that would be expected
    ''' when the instance is installed)
    ''' </summary>
    Public ReadOnly Property ServiceName() As String
        Get
            ' A default instance uses MSSQLSERVER. A named instance uses MSSQL$ plus the
            ' instance name, for example MSSQL$SALES.
            If SQLInstanceName = "" Then Return "MSSQLSERVER" _
            Else Return "MSSQL$" & SQLInstanceName
        End Get
    End Property

    ''' <summary>
    ''' Get the service name of the Instance OLAP service
    ''' </summary>
    Public ReadOnly Property OlapServiceName() As String
        Get
            If SQLInstanceName = "" Then Return "MSSQLServerOLAPService" _
            Else Return "MSOLAP$" & SQLInstanceName
        End Get
    End Property


    ''' <summary>
    ''' Get the service name of the Instance FTS (Full Text Search) service
    ''' </summary>
    Public ReadOnly Property FullTextSearchServiceName() As String
        Get
            If SQLInstanceName = "" Then Return "MSSQLServermsftesql" _
            Else Return "msftesql$" & SQLInstanceName
        End Get
    End Property

    ''' <summary>
    ''' Get the service name of the Instance Reporting Services
    ''' </summary>
    Public ReadOnly Property ReportingServicesServiceName() As String
        Get
            If SQLInstanceName = "" Then Return "MSSQLServerReportServer" _
            Else Return "ReportServer$" & SQLInstanceName
        End Get
    End Property

#End Region


#Region "Server maintenance"
    ''' <summary>
    ''' Get ConnectionCollection which represents the current connections on the server.
    ''' </summary>
    Public ReadOnly Property Connections() As ConnectionCollection
        Get
            Return New ConnectionCollection(Me)
        End Get
    End Property

#End Region


#Region "SQL Server Agent Property"

    ''' <summary>
    ''' Get an instance of the sql server Agent
    ''' </summary>
    Public ReadOnly Property Agent() As SQLServerAgent
        Get
            If m_objSqlServerAgent Is Nothing Then
                m_objSqlServerAgent = New SQLServerAgent(Me)
            End If
            Return m_objSqlServerAgent
        End Get
    End Property

#End Region


#Region "General File Functions"


    ''' <summary>
    ''' Delete file on the server file system 
    ''' </summary>
    ''' <param name="strFileName">String: full file name</param>
    ''' <returns>Boolean (True if operation succeded / False if failed )</returns>
    Public Function FileDelete(ByVal strFileName As String, Optional ByVal bolThrowExceptionOnFailure As Boolean = False) As Boolean
        Try
            If Trim(strFileName) = "" Then Throw New Exception("File name is empty")

            Extended.FileDelete(strFileName)

            Return True
        Catch ex As Exception
            If bolThrowExceptionOnFailure Then Throw ex
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Determine if a file exists on the server
    ''' </summary>
    ''' <returns>True: file (or directory) exist / False:file does not exist </returns>
    Public Function FileExist(ByVal strFileName As String) As Boolean
        Try
            If Trim(strFileName) = "" Then Throw New Exception("File name is empty")

            If [Local] Then
                Return IO.File.Exists(strFileName)
            Else

                Dim strCmdFile As String = ""

                ' The temp table columns match the three columns xp_fileexist returns. The
                ' path is interpreted on the server, and single quotes are doubled.
                strCmdFile = "CREATE TABLE #tblFileExists ([FileExists] INT, [FileIsDirectory] INT, [ParentDirectoryExists] INT) " _
                           & "INSERT INTO #tblFileExists EXEC master..xp_fileexist N'" & Trim(strFileName).Replace("'", "''") & "' " _
                           & "SELECT TOP 1 FileExists FROM #tblFileExists " _
                           & "DROP TABLE #tblFileExists"

                If IgnoreNullString(Query.ExecuteScalar(strCmdFile, 60, True, "", True, Nothing), "") = 1 Then Return True _
                Else Return False

            End If
        Catch ex As Exception
            ' Any error gives False, so False also covers a check that could not run.
            Return False
        End Try
    End Function


    Public Sub UpdateBackupFileHistory(ByVal intMediaSetId As Integer, ByVal strNewBackupFile As String, ByVal strOldBackupFile As String)
        ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)

        ' Only the row matching both the media set id and the old path is changed. Both paths
        ' have their quotes doubled.
        Query.ExecuteNonQuery("UPDATE msdb..backupmediafamily SET physical_device_name = N'" & Replace(Trim(strNewBackupFile), "'", "''") & "' WHERE media_set_id = " & intMediaSetId.ToString & " AND physical_device_name = N'" & Replace(strOldBackupFile, "'", "''") & "'", 60, "", Nothing)

        ' Log audit : 
        Audit("Backup & Restore", _
              "Backup history was updated", _
              "MediaSetId was updated to physical location: " & strNewBackupFile)
    End Sub

    ''' <summary>
    ''' Determine if a given folder exists on the local file system
    ''' </summary>
    Public Function FolderExists(ByVal strFolderPath As String) As Boolean
        Try
            If Trim(strFolderPath) = "" Then Throw New Exception("Folder is empty")

            If [Local] Then
                Return IO.Directory.Exists(strFolderPath)
            Else

                Dim strCmdFile As String = ""

                ' FileIsDirectory is read here, so only an existing folder returns True.
                strCmdFile = "CREATE TABLE #tblFileExists ([FileExists] INT, [FileIsDirectory] INT, [ParentDirectoryExists] INT) " _
                           & "INSERT INTO #tblFileExists EXEC master..xp_fileexist N'" & Trim(strFolderPath).Replace("'", "''") & "' " _
                           & "SELECT TOP 1 FileIsDirectory FROM #tblFileExists " _
                           & "DROP TABLE #tblFileExists"

                If IgnoreNullString(Query.ExecuteScalar(strCmdFile, 60, True, "", True, Nothing), "") = 1 Then Return True _
                Else Return False

            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Delete folder on file system
    ''' </summary>
    Public Function FolderDelete(ByVal strFolderName As String, Optional ByVal bolThrowExceptionOnFailure As Boolean = False) As Boolean
        ' The privilege check sits outside the Try. Anything it throws reaches the caller even
        ' when bolThrowExceptionOnFailure is False.
        ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)

        Try
            If Trim(strFolderName) = "" Then Throw New Exception("Folder name is empty")
            If strFolderName.IndexOfAny(Path.GetInvalidPathChars()) >= 0 Then Throw New ArgumentException("Folder name contains invalid characters")

            If [Local] Then
                Try
                    ' A recursive delete is tried first. The xp_cmdshell fallback runs RD
                    ' without /S, and RD without /S removes only an empty folder.
                    Directory.Delete(strFolderName, True)
                Catch ex As Exception
                    ' Directory could not be deleted, try with xp_cmdshell
                    Query.ExecuteDataSelect("EXEC master..xp_cmdshell N'RD """ & Replace(strFolderName, "'", "''") & """'", 60, "", True, Nothing)
                End Try
            Else
                ' A remote folder is always removed through xp_cmdshell on the server. The
                ' path is read on the server machine, not on this one.
                Query.ExecuteDataSelect("EXEC master..xp_cmdshell N'RD """ & Replace(strFolderName, "'", "''") & """'", 60, "", True, Nothing)
            End If

            Audit("File System", _
                  "Folder was deleted", _
                  "Folder (" & strFolderName & ") was deleted")

            Return True
        Catch ex As Exception
            If bolThrowExceptionOnFailure Then Throw ex

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Create folder on file system
    ''' </summary>
    Public Function FolderCreate(ByVal strFolderName As String, Optional ByVal bolThrowExceptionOnFailure As Boolean = True) As Boolean
        Try
            ' Unlike the delete methods, this one throws by default. The audit is written only
            ' after VerifyDirectory succeeds.
            Extended.VerifyDirectory(strFolderName)
            Audit("File System", _
                  "Folder was created", _
                  "Folder (" & strFolderName & ") was created")

            Return True
        Catch ex As Exception
            If bolThrowExceptionOnFailure Then Throw ex

            Return False
        End Try
    End Function


    Public Function FileSize(ByVal strFileName As String, Optional ByVal bolFormatResult As Boolean = True) As String
        Try

            If bolFormatResult Then
                Return FormatBytes(Extended.FileSize(strFileName), True)
            Else
                Return Extended.FileSize(strFileName)
            End If

        Catch ex As Exception
            ' Last chance: extract file size from file with no permission settings issues
            ' (for files what contains \ in the name, this will not be reachable):
            If MachineName = Environment.MachineName Then
                If bolFormatResult Then
                    Dim fi As IO.FileInfo = New IO.FileInfo(strFileName)
                    Return FormatBytes(fi.Length, True)
                Else
                    Dim fi As IO.FileInfo = New IO.FileInfo(strFileName)
                    Return fi.Length
                End If
            Else
                If bolFormatResult Then
                    ' The remote fallback goes through the admin share. "D:\Data\a.mdf" on
                    ' HOST becomes "\\HOST\D$\Data\a.mdf". The path has to start with a drive
                    ' letter and a colon.
                    Dim fi As IO.FileInfo = New IO.FileInfo("\\" & MachineNameDataSource & "\" & strFileName.Substring(0, 1) & "$" & strFileName.Substring(2, strFileName.Length - 2))
                    Return FormatBytes(fi.Length, True)
                Else
                    Dim fi As IO.FileInfo = New IO.FileInfo("\\" & MachineNameDataSource & "\" & strFileName.Substring(0, 1) & "$" & strFileName.Substring(2, strFileName.Length - 2))
                    Return fi.Length
                End If
            End If
        End Try
    End Function

    ''' <summary>
    ''' Browse Directory sub folders.
    ''' By specifing a start folder name, the return value is a Data Table
    ''' with each row represents a folder name (full path) of a sub directory
    ''' of the root folder.
    ''' </summary>
    ''' <returns>DataTable (Column name: SubDirectory)</returns>
    Public Function BrowseDir(ByVal strRootDir As String) As DataTable
        ' If user did not provide trailing slash, we add him one:
        If (Right(strRootDir, 1) <> "\") And (Right(strRootDir, 1) <> "/") Then strRootDir = strRootDir & "\"
        ' A trailing backslash is added if missing, so "D:\Backup" becomes "D:\Backup\".
        ' xp_subdirs lists only the first-level subfolders.
        Return Query.ExecuteDataSelect("EXEC master..xp_subdirs N'" & Replace(strRootDir, "'", "''") & "'", 60, "", True, Nothing)
    End Function


    ''' <summary>
    ''' Browse Directory files.
    ''' By specifing a start folder name, the return value is a Data Table
    ''' with each row represents a file name (full path) of a file belonging to 
    ''' the specified root folder.
    ''' </summary>
    ''' <returns>DataTable (Column name: FileName)</returns>
    Public Function BrowseFiles(ByVal strRootDir As String) As DataTable
        ' If user did not provide trailing slash, we add him one:
        If (Right(strRootDir, 1) <> "\") And (Right(strRootDir, 1) <> "/") Then strRootDir = strRootDir & "\"
        ' Depth 1 with file flag 1 lists only the direct children. Rows with file = 1 are
        ' files, and the returned column is named subdirectory.
        Return Query.ExecuteDataSelect("CREATE TABLE #tblDir (" & vbCrLf _
                                    & " [subdirectory] nvarchar(600)," & vbCrLf _
                                    & " [depth] int," & vbCrLf _
                                    & " [file] int" & vbCrLf _
                                    & ")" & vbCrLf _
                                    & "INSERT INTO #tblDir EXEC master..xp_dirtree N'" & Replace(strRootDir, "'", "''") & "', 1, 1" & vbCrLf _
                                    & "SELECT [subdirectory] FROM #tblDir WHERE [file] = 1 ORDER BY [subdirectory] ASC " & vbCrLf _
                                    & "DROP TABLE #tblDir", 60, "", True, Nothing)
    End Function
#End Region



#Region "Run Scripts Functions"

    ' ========================================================================================================================
    '	Execute resources file (sql)
    ' ========================================================================================================================
    ' Purpose:	Execute resources file (sql)
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Class:	SQLServerBASE.ExecuteResourceScript
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Return:	Nothing
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Input:	Me
    ' ------------------------------------------------------------------------------------------------------------------------
    ' History:	8/31/2009
    ' ========================================================================================================================
    Public Overridable Sub ExecuteResourceScript(ByVal strResourceFile As String, _
                                        Optional ByVal intCommandTimeout As Integer = 300, _
                                        Optional ByVal strDatabaseContext As String = "")
    End Sub
#End Region


#Region "Get Server Date and Time"

    ' ========================================================================================================================
    '	Get server date and time (in the format YYYY-MM-DD HH:MM:SS). In case an error occurs, an empty string would be returned
    ' ========================================================================================================================
    ' Purpose:	Get server date and time (in the format YYYY-MM-DD HH:MM:SS). In case an error occurs, an empty string would be returned
    '			This function was created as a wrapper for getdate() function result
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Class:	ConnectionsBase.GetDate
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Return:	String ("" if error occurrs , YYYY-MM-DD HH:MM:SS  if date/time are correct
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Input:	Me
    ' ------------------------------------------------------------------------------------------------------------------------
    ' History:	6/7/2006
    ' ========================================================================================================================
    Public ReadOnly Property GetDate() As String
        Get
            Try
                ' Any error gives an empty string rather than an exception.
                Return IgnoreNullString(Query.ExecuteScalar("SELECT GETDATE()", 60, True, "", True, Nothing), "")
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

#End Region


#Region "Backup History Collection"


    ''' <summary>
    ''' Get a collection of BackupHistoryBase object which represents the backup history of a database
    ''' </summary>
    ''' <param name="intDaysFilter">Filter by days (backup data since X days).</param>
    ''' <param name="strBackupType">Backup type</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property BackupHistory(Optional ByVal intDaysFilter As Integer = 0, Optional ByVal strBackupType As String = "", Optional ByVal intBackupNumSelection As Integer = -1) As BackupHistoryCollection
        Get
            ' A new collection is built on each read, so it reflects the server at that
            ' moment.
            Return New BackupHistoryCollection(Me, "", intDaysFilter, strBackupType, intBackupNumSelection)
        End Get
    End Property


    ''' <summary>
    ''' Get a collection of BackupHistoryBase object which represents the backup history of a database
    ''' </summary>
    ''' <param name="strFileName">Returns the backup history of a specific backup file name</param>
    Public ReadOnly Property BackupFile(ByVal strFileName As String) As BackupFile
        Get
            Return New BackupFile(Me, strFileName)
        End Get
    End Property


    ''' <summary>
    ''' Get backup file header information
    ''' </summary>
    Public Function BackupFileHeader(ByVal strFileName As String, _
                                     ByVal bolCompressed As Boolean, _
                                     Optional ByVal strEncryptionKey As String = "", _
                                     Optional ByVal intFile As Integer = 1) As BackupFileHeaderCollection
        ' A blank name is rejected, and the name is trimmed before it is passed on.
        If Trim(strFileName) = "" Then Throw New Exception("File name " & strFileName & " is invalid")
        Return New BackupFileHeaderCollection(Me, Trim(strFileName), bolCompressed, strEncryptionKey, intFile)
    End Function

#End Region

#Region "Delete Database"

    ''' <summary>
    ''' Delete the given database from SQL Server
    ''' </summary>
    ''' <param name="strDatabaseName">Database name</param>
    Public Sub DeleteDatabase(ByVal strDatabaseName As String)
        ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)

        ' Delete database from SQL server
        Query.ExecuteNonQuery("DROP DATABASE [" & Replace(strDatabaseName, "]", "]]") & "]", 6000, "", Nothing)

        ' The audit runs only after DROP DATABASE returns. The drop allows 6000 seconds.
        Audit("Server Databases", _
              "Database was deleted", _
              "Database [" & strDatabaseName & "] was deleted from server")

    End Sub

#End Region


#Region "SQL Server Registry Access"


    ''' <summary>
    ''' Reads a value from the given registry key and value name
    ''' </summary>
    ''' <param name="strRegistryKey">Registry Key path (from root, starting with the hive name)</param>
    ''' <param name="strValueName">Value name (the value you wish to read)</param>
    ''' <param name="enuRegistryHive">Registry Hive</param>
    ''' <param name="bolOnFailUseNetRegistry">bolOnFailUseNetRegistry</param>
    ''' <returns>Read string value</returns>
    Public Function RegistryGetValue(ByVal strRegistryKey As String, ByVal strValueName As String, _
                                     ByVal enuRegistryHive As RegistryHive, _
                                     Optional ByVal bolOnFailUseNetRegistry As Boolean = False) As String
        Try
            Dim strRegistryHiveName As String = ""

            ' DynData and PerformanceData map to "", so the method returns "" without
            ' querying.
            Select Case enuRegistryHive
                Case RegistryHive.ClassesRoot
                    strRegistryHiveName = "HKEY_CLASSES_ROOT"
                Case RegistryHive.CurrentConfig
                    strRegistryHiveName = "HKEY_CURRENT_CONFIG"
                Case RegistryHive.CurrentUser
                    strRegistryHiveName = "HKEY_CURRENT_USER"
                Case RegistryHive.DynData
                    strRegistryHiveName = ""
                Case RegistryHive.LocalMachine
                    strRegistryHiveName = "HKEY_LOCAL_MACHINE"
                Case RegistryHive.PerformanceData
                    strRegistryHiveName = ""
                Case RegistryHive.Users
                    strRegistryHiveName = "HKEY_USERS"
            End Select


            If strRegistryHiveName <> "" Then

                Dim strQuery As String = ""

                ' xp_regread returns Value and Data columns. Only the first Data value is
                ' returned.
                strQuery = "CREATE TABLE #tblReg ( " & vbCrLf _
                         & " [Value] NVARCHAR(512), " & vbCrLf _
                         & " [Data] NVARCHAR(1024) " & vbCrLf _
                         & ") " & vbCrLf _
                         & "INSERT INTO #tblReg EXEC master..xp_regread " & vbCrLf _
                         & "@rootkey = N'" & strRegistryHiveName & "', " & vbCrLf _
                         & "@key = N'" & Replace(strRegistryKey, "'", "''") & "', " & vbCrLf _
                         & "@value_name = N'" & Replace(strValueName, "'", "''") & "' " & vbCrLf _
                         & "SELECT TOP 1 [Data] FROM #tblReg " & vbCrLf _
                         & "DROP TABLE #tblReg"

                Return IgnoreNullString(Query.ExecuteScalar(strQuery, 60, True, "", True, Nothing), "")
            Else
                Return ""
            End If

        Catch ex As Exception
            ' The network registry is tried only after the query fails. OpenSubKey returns
            ' Nothing for a missing key, and the next line then throws NullReferenceException.
            If bolOnFailUseNetRegistry Then
                Dim objRegKey As RegistryKey = RegistryKey.OpenRemoteBaseKey(enuRegistryHive, MachineNameDataSource).OpenSubKey(strRegistryKey, False)
                Return objRegKey.GetValue(strValueName)
            Else
                ' Only the message is kept. The original exception type and stack trace are
                ' lost.
                Throw New Exception(ex.Message)
            End If
        End Try
    End Function


    ''' <summary>
    ''' Reads a value from the given registry key and value name
    ''' </summary>
    ''' <param name="strRegistryKey">Registry Key path (from root, starting with the hive name)</param>
    ''' <param name="strValueName">Value name (the value you wish to read)</param>
    ''' <param name="enuRegistryHive">Registry Hive</param>
    ''' <returns>Read string value</returns>
    Public Function RegistryInstanceGetValue(ByVal strRegistryKey As String, ByVal strValueName As String, _
                                     ByVal enuRegistryHive As RegistryHive) As Object
        ' This variant uses xp_instance_regread and has no fallback, so any error goes to the
        ' caller.
        Dim strRegistryHiveName As String = ""

        Select Case enuRegistryHive
            Case RegistryHive.ClassesRoot
                strRegistryHiveName = "HKEY_CLASSES_ROOT"
            Case RegistryHive.CurrentConfig
                strRegistryHiveName = "HKEY_CURRENT_CONFIG"
            Case RegistryHive.CurrentUser
                strRegistryHiveName = "HKEY_CURRENT_USER"
            Case RegistryHive.DynData
                strRegistryHiveName = ""
            Case RegistryHive.LocalMachine
                strRegistryHiveName = "HKEY_LOCAL_MACHINE"
            Case RegistryHive.PerformanceData
                strRegistryHiveName = ""
            Case RegistryHive.Users
                strRegistryHiveName = "HKEY_USERS"
        End Select

        If strRegistryHiveName <> "" Then

            Dim strQuery As String = ""

            strQuery = "CREATE TABLE #tblReg ( " & vbCrLf _
                     & " [Value] NVARCHAR(512), " & vbCrLf _
                     & " [Data] NVARCHAR(1024) " & vbCrLf _
                     & ") " & vbCrLf _
                     & "INSERT INTO #tblReg EXEC master..xp_instance_regread " & vbCrLf _
                     & "@rootkey = N'" & strRegistryHiveName & "', " & vbCrLf _
                     & "@key = N'" & Replace(strRegistryKey, "'", "''") & "', " & vbCrLf _
                     & "@value_name = N'" & Replace(strValueName, "'", "''") & "' " & vbCrLf _
                     & "SELECT TOP 1 [Data] FROM #tblReg " & vbCrLf _
                     & "DROP TABLE #tblReg"

            Return IgnoreNullString(Query.ExecuteScalar(strQuery, 60, True, "", True, Nothing), "")

        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Sets a value on the given registry key and value name
    ''' </summary>
    ''' <param name="strRegistryKey">Registry Key path (from root, starting with the hive name)</param>
    ''' <param name="strValueName">Value name (the value name to which you wish to write)</param>
    ''' <param name="objValue">Object (the value you wish to set)</param>
    ''' <param name="enuRegType">Registry Value type of objValue</param>
    ''' <param name="bolOnFailUseNetRegistry">bolOnFailUseNetRegistry</param>
    Public Sub RegistrySetValue(ByVal strRegistryKey As String, ByVal strValueName As String, _
                                 ByVal objValue As Object, _
                                 ByVal enuRegistryHive As RegistryHive, _
                                 ByVal enuRegType As RegistryValueKind, _
                                 Optional ByVal bolOnFailUseNetRegistry As Boolean = False)
        Try
            Dim strRegistryHiveName As String = ""

            Select Case enuRegistryHive
                Case RegistryHive.ClassesRoot
                    strRegistryHiveName = "HKEY_CLASSES_ROOT"
                Case RegistryHive.CurrentConfig
                    strRegistryHiveName = "HKEY_CURRENT_CONFIG"
                Case RegistryHive.CurrentUser
                    strRegistryHiveName = "HKEY_CURRENT_USER"
                Case RegistryHive.DynData
                    strRegistryHiveName = ""
                Case RegistryHive.LocalMachine
                    strRegistryHiveName = "HKEY_LOCAL_MACHINE"
                Case RegistryHive.PerformanceData
                    strRegistryHiveName = ""
                Case RegistryHive.Users
                    strRegistryHiveName = "HKEY_USERS"
            End Select

            If strRegistryHiveName <> "" Then
                Dim strRegistryValue As String = ""
                Dim strRegistryValueType As String = ""

                ' String kinds are sent as quoted N'...' literals. Binary, DWord and other
                ' kinds are inserted unquoted in their string form, so a DWord of 5 becomes
                ' "@value = 5".
                Select Case enuRegType
                    Case RegistryValueKind.String
                        strRegistryValue = "N'" & objValue.ToString.Replace("'", "''") & "'"
                        strRegistryValueType = "REG_SZ"
                    Case RegistryValueKind.Binary
                        strRegistryValue = objValue
                        strRegistryValueType = "REG_BINARY"
                    Case RegistryValueKind.DWord
                        strRegistryValue = objValue
                        strRegistryValueType = "REG_DWORD"
                    Case RegistryValueKind.MultiString
                        strRegistryValue = "N'" & objValue.ToString.Replace("'", "''") & "'"
                        strRegistryValueType = "REG_MULTI_SZ"
                    Case RegistryValueKind.ExpandString
                        strRegistryValue = "N'" & objValue.ToString.Replace("'", "''") & "'"
                        strRegistryValueType = "REG_EXPAND_SZ"
                    Case Else
                        strRegistryValue = objValue
                        strRegistryValueType = "REG_SZ"
                End Select

                ' An empty value skips the write without an error. The string kinds never
                ' reach this case, because their quotes make the value non-empty.
                If strRegistryValue <> "" Then

                    Dim strQuery As String = ""

                    strQuery = "EXEC master..xp_regwrite " _
                               & vbCr _
                               & "@rootkey = N'" & strRegistryHiveName & "', " _
                               & vbCr _
                               & "@key = N'" & Replace(strRegistryKey, "'", "''") & "', " _
                               & vbCr _
                               & "@value_name = N'" & Replace(strValueName, "'", "''") & "', " _
                               & vbCr _
                               & "@type = N'" & strRegistryValueType & "', " _
                               & vbCr _
                               & "@value = " & strRegistryValue

                    Query.ExecuteNonQuery(strQuery, 60, "", Nothing)
                End If
            End If

        Catch ex As Exception
            If bolOnFailUseNetRegistry Then

                ' The key is opened for writing. If it is missing, it is created and then
                ' opened again.
                Dim objRegKey As RegistryKey = RegistryKey.OpenRemoteBaseKey(enuRegistryHive, MachineNameDataSource).OpenSubKey(strRegistryKey, True)
                If objRegKey Is Nothing Then
                    RegistryKey.OpenRemoteBaseKey(enuRegistryHive, MachineNameDataSource).CreateSubKey(strRegistryKey)
                    objRegKey = RegistryKey.OpenRemoteBaseKey(enuRegistryHive, MachineNameDataSource).OpenSubKey(strRegistryKey, True)
                End If

                objRegKey.SetValue(strValueName, objValue, enuRegType)
            Else
                Throw New Exception(ex.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sets a value on the given registry key and value name
    ''' </summary>
    ''' <param name="strRegistryKey">Registry Key path (from root, starting with the hive name)</param>
    ''' <param name="strValueName">Value name (the value name to which you wish to write)</param>
    ''' <param name="objValue">Object (the value you wish to set)</param>
    ''' <param name="enuRegType">Registry Value type of objValue</param>
    Public Sub RegistryInstanceSetValue(ByVal strRegistryKey As String, ByVal strValueName As String, _
                                 ByVal objValue As Object, _
                                 ByVal enuRegistryHive As RegistryHive, _
                                 ByVal enuRegType As RegistryValueKind)

        Dim strRegistryHiveName As String = ""

        Select Case enuRegistryHive
            Case RegistryHive.ClassesRoot
                strRegistryHiveName = "HKEY_CLASSES_ROOT"
            Case RegistryHive.CurrentConfig
                strRegistryHiveName = "HKEY_CURRENT_CONFIG"
            Case RegistryHive.CurrentUser
                strRegistryHiveName = "HKEY_CURRENT_USER"
            Case RegistryHive.DynData
                strRegistryHiveName = ""
            Case RegistryHive.LocalMachine
                strRegistryHiveName = "HKEY_LOCAL_MACHINE"
            Case RegistryHive.PerformanceData
                strRegistryHiveName = ""
            Case RegistryHive.Users
                strRegistryHiveName = "HKEY_USERS"
        End Select

        If strRegistryHiveName <> "" Then
            Dim strRegistryValue As String = ""
            Dim strRegistryValueType As String = ""

            ' This follows the same value-building rules as RegistrySetValue, but uses
            ' xp_instance_regwrite and has no fallback.
            Select Case enuRegType
                Case RegistryValueKind.String
                    strRegistryValue = "N'" & objValue.ToString.Replace("'", "''") & "'"
                    strRegistryValueType = "REG_SZ"
                Case RegistryValueKind.Binary
                    strRegistryValue = objValue
                    strRegistryValueType = "REG_BINARY"
                Case RegistryValueKind.DWord
                    strRegistryValue = objValue
                    strRegistryValueType = "REG_DWORD"
                Case RegistryValueKind.MultiString
                    strRegistryValue = "N'" & objValue.ToString.Replace("'", "''") & "'"
                    strRegistryValueType = "REG_MULTI_SZ"
                Case RegistryValueKind.ExpandString
                    strRegistryValue = "N'" & objValue.ToString.Replace("'", "''") & "'"
                    strRegistryValueType = "REG_EXPAND_SZ"
                Case Else
                    strRegistryValue = objValue
                    strRegistryValueType = "REG_SZ"
            End Select

            If strRegistryValue <> "" Then

                Dim strQuery As String = ""

                strQuery = "EXEC master..xp_instance_regwrite " _
                           & vbCr _
                           & "@rootkey = N'" & strRegistryHiveName & "', " _
                           & vbCr _
                           & "@key = N'" & Replace(strRegistryKey, "'", "''") & "', " _
                           & vbCr _
                           & "@value_name = N'" & Replace(strValueName, "'", "''") & "', " _
                           & vbCr _
                           & "@type = N'" & strRegistryValueType & "', " _
                           & vbCr _
                           & "@value = " & strRegistryValue

                Query.ExecuteNonQuery(strQuery, 60, "", Nothing)
            End If
        End If
    End Sub

#End Region


#Region "Backup History Delete"

    ''' <summary>
    ''' Delete specific backup history base object
    ''' </summary>
    ''' <param name="intMediaSetId">Media set id</param>
    Public Overridable Sub DeleteBackupHistory(ByVal intMediaSetId As Integer)
        ' Deleting backup history requires DatabaseAdministrator, not ServerAdministrator.
        ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseAdministrator, True)

        Dim strSqlCommand As String = ""

        ' The steps run in this order because child rows have to go before the rows they point
        ' to. Restore file groups and restore files go first, then restore history, backup
        ' files, backup sets, media families and finally the media set. If the order changes,
        ' the deletes can fail on references to rows that are still there.
        strSqlCommand = "DECLARE @MSI AS INT " & vbCrLf _
                      & "SET @MSI = " & CStr(intMediaSetId) & " " & vbCrLf & vbCrLf _
                      & "delete msdb..restorefilegroup where restore_history_id in " & vbCrLf _
                      & "(select restore_history_id from msdb..restorehistory where backup_set_id in " & vbCrLf _
                      & " (select backup_set_id from msdb..backupset where media_set_id = @MSI)) " & vbCrLf & vbCrLf _
                      & "delete msdb..restorefile where restore_history_id in " & vbCrLf _
                      & "(select restore_history_id from msdb..restorehistory where backup_set_id in " & vbCrLf _
                      & " (select backup_set_id from msdb..backupset where media_set_id = @MSI)) " & vbCrLf & vbCrLf _
                      & "delete msdb..restorehistory where backup_set_id in " & vbCrLf _
                      & "(select backup_set_id from msdb..backupset where media_set_id = @MSI) " & vbCrLf

        ' Backup file group rows exist from SQL Server 2005 on, so only 2000 skips this step.
        If Version <> 2000 Then
            strSqlCommand = strSqlCommand & vbCrLf _
                      & "delete msdb..backupfilegroup where backup_set_id in " & vbCrLf _
                      & "(select backup_set_id from msdb..backupset where media_set_id = @MSI) " & vbCrLf
        End If

        strSqlCommand = strSqlCommand & vbCrLf _
                  & "delete msdb..backupfile where backup_set_id in " & vbCr _
                  & "(select backup_set_id from msdb..backupset where media_set_id = @MSI) " & vbCrLf _
                  & vbCrLf _
                  & "delete msdb..backupset where media_set_id = @MSI " & vbCrLf _
                  & "delete msdb..backupmediafamily where media_set_id = @MSI " & vbCrLf _
                  & "delete msdb..backupmediaset where media_set_id = @MSI"

        ' The whole cleanup is sent as one batch. It is audited only after ExecuteNonQuery
        ' returns without an exception.
        Query.ExecuteNonQuery(strSqlCommand, 60, "", Nothing)

        ' Log audit : 
        Audit("Backup & Restore", _
              "Backup history was deleted", _
              "MediaSetId: " & intMediaSetId.ToString)

    End Sub
#End Region

#Region "EnableCommandShell/Disable"

    ''' <summary>
    ''' Enable command shell on the server (because it is disabled on default installation)
    ''' </summary>
    Public Sub EnableCommandShell(ByVal objParam As Object)
        ' This overload with an Object parameter always throws on failure.
        EnableCommandShell(True)
    End Sub


    ''' <summary>
    ''' Enable command shell on the server
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EnableCommandShell(Optional ByVal bolThrowExceptionOnFailure As Boolean = False)
        Try
            Dim strCmd As String = ""
            ' 'show advanced options' is turned on first because xp_cmdshell is an advanced
            ' option. The setting is left on afterwards.
            strCmd = "EXEC master..sp_configure 'show advanced options', 1 " & vbCrLf _
                   & "RECONFIGURE " & vbCrLf _
                   & "EXEC master..sp_configure 'xp_cmdshell', 1 " & vbCrLf _
                   & "RECONFIGURE"

            Query.ExecuteNonQuery(strCmd, 180, "", Nothing)

        Catch ex As Exception
            If bolThrowExceptionOnFailure Then Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Disable command shell on the server
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DisableCommandShell(Optional ByVal bolThrowExceptionOnFailure As Boolean = False)
        Try
            Dim strCmd As String = ""
            ' This also turns advanced options on and leaves them on. Only xp_cmdshell is set
            ' back to 0.
            strCmd = "EXEC master..sp_configure 'show advanced options', 1 " & vbCrLf _
                   & "RECONFIGURE " & vbCrLf _
                   & "EXEC master..sp_configure 'xp_cmdshell', 0 " & vbCrLf _
                   & "RECONFIGURE"

            Query.ExecuteNonQuery(strCmd, 180, "", Nothing)

        Catch ex As Exception
            If bolThrowExceptionOnFailure Then Throw ex
        End Try
    End Sub


#End Region

#Region "EnableOleAutomation"

    ''' <summary>
    ''' Enable PS assembly by EnableOleAutomation command
    ''' </summary>
    Public Sub EnableOleAutomation(ByVal objParam As Object)
        EnableOleAutomation(True)
    End Sub


    ''' <summary>
    ''' Enable PS assembly by EnableOleAutomation command
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EnableOleAutomation(Optional ByVal bolThrowExceptionOnFailure As Boolean = False)
        Try
            Dim strCmd As String = ""
            ' WITH OVERRIDE applies the change even where a plain RECONFIGURE would refuse.
            strCmd = "EXEC master..sp_configure N'Show Advanced Options', 1 " & vbCrLf _
                   & "RECONFIGURE WITH OVERRIDE " & vbCrLf _
                   & "EXEC master..sp_configure N'Ole Automation Procedures', 1 " & vbCrLf _
                   & "RECONFIGURE WITH OVERRIDE"

            Query.ExecuteNonQuery(strCmd, 180, "", Nothing)

        Catch ex As Exception
            If bolThrowExceptionOnFailure Then Throw ex
        End Try
    End Sub

#End Region


    ' ========================================================================================================================
    '	RecreateSQLManageSPs
    ' ========================================================================================================================
    ' Purpose:	RecreateSQLManageSPs - used by backgroundWorker ("Do")
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Class:	SQL.RecreateSQLManageSPs
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Return:	Void (Nothing)
    ' ------------------------------------------------------------------------------------------------------------------------
    ' History:	24/08/2008
    ' ========================================================================================================================
    Public Sub RecreateSQLManageSPs(ByVal objParam As Object)
        ' Only this overload checks privileges. Calling the overload without parameters skips
        ' the check.
        ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
        RecreateSQLManageSPs()
    End Sub

    Public Overridable Sub RecreateSQLManageSPs()
    End Sub


#Region "SQL Extended Functions Property"
    '-----------------------------------------------------------------------
    '   Instance Method: Extended
    '-----------------------------------------------------------------------
    Public Overridable ReadOnly Property Extended() As SQLManageExtended
        Get
            ' One extended-functions object is created per instance and shared by every call.
            If m_objSqlManageExtended Is Nothing Then
                m_objSqlManageExtended = New SQLManageExtended(Me)
            End If
            Return m_objSqlManageExtended
        End Get
    End Property
#End Region


#Region "Backup Commands"
    ' The following commands should be executed while in SQLDMO object, since they are dependent
    ' on different SQL version


    ''' <summary>
    ''' Build a backup header command
    ''' </summary>
    ''' <param name="strFileName">Backup file name</param>
    Public Overridable Function BackupHeaderCommand(ByVal strFileName As String, ByVal bolCompressed As Boolean, _
                                       Optional ByVal strEncryptionKey As String = "", _
                                       Optional ByVal intFile As Integer = 1) As String
        Return ""
    End Function

    ''' <summary>
    ''' Build a backup file list command
    ''' </summary>
    ''' <param name="strFileName">Backup file name</param>
    Public Overridable Function BackupFileListCommand(ByVal strFileName As String, ByVal bolCompressed As Boolean, _
                                       Optional ByVal strEncryptionKey As String = "", _
                                       Optional ByVal intFile As Integer = 1) As String
        Return ""
    End Function


    ''' <summary>
    ''' Verify Backup file
    ''' </summary>
    ''' <param name="strFileName">Backup file name</param>
    Public Sub VerifyBackupFile(ByVal strFileName As String, ByVal bolCompressed As Boolean, _
                                       Optional ByVal strEncryptionKey As String = "", _
                                       Optional ByVal intFile As Integer = 1)
        ' VerifyBackupFileCommand returns "" in this class, so a derived class has to supply
        ' the command. The timeout is 6000 seconds.
        Query.ExecuteNonQuery(VerifyBackupFileCommand(strFileName, bolCompressed, strEncryptionKey, intFile), 6000, "", Nothing)
    End Sub

    ''' <summary>
    ''' Verify backup file command
    ''' </summary>
    ''' <param name="strFileName">Backup file name</param>
    Public Overridable Function VerifyBackupFileCommand(ByVal strFileName As String, ByVal bolCompressed As Boolean, _
                                       Optional ByVal strEncryptionKey As String = "", _
                                       Optional ByVal intFile As Integer = 1) As String
        Return ""
    End Function
#End Region


#Region "Process"

    ''' <summary>
    ''' Get process object which represents the process associated with this instance
    ''' </summary>
    Public ReadOnly Property Process() As ProcessItem
        Get
            ' ProcessId is queried again on every read.
            Return Extended.ProcessList(ProcessId)
        End Get
    End Property

#End Region


#Region "Server directories"


    ''' <summary>
    ''' Get SQL Path registry value (number of versions also known as mssql path)
    ''' </summary>
    Public ReadOnly Property SQLPath() As String
        Get
            Dim strSqlCommand As String = ""
            strSqlCommand = "DECLARE @PATH NVARCHAR(3200) " & vbCrLf _
                          & "EXEC master..xp_instance_regread N'HKEY_LOCAL_MACHINE', " _
                          & "N'Software\Microsoft\MSSQLServer\Setup', " _
                          & "N'SQLPath', @PATH output, 'NO_OUTPUT' " & vbCrLf _
                          & "SELECT @PATH AS [SQLPath]"

            Dim strPath As String = IgnoreNullString(Query.ExecuteScalar(strSqlCommand, 60, True, "", True, Nothing), "")
            ' An empty or NULL value throws. The path is not cached, so each read queries the
            ' registry.
            If strPath = "" Then Throw New Exception("Unable to read SQLPath value")

            Return strPath
        End Get
    End Property

    ''' <summary>
    ''' Get an instance's binn path on the server file system
    ''' </summary>
    Public ReadOnly Property SQLBinnPathLocal() As String
        Get
            ' "\Binn\" is appended to SQLPath, so "…\MSSQL" becomes "…\MSSQL\Binn\".
            Return SQLPath & "\Binn\"
        End Get
    End Property

    ''' <summary>
    ''' Get or set the SQL Default Backup Location on the server (SQL 2000 & SQL 2005 only)
    ''' </summary>
    Public Property SQLDefaultBackupLocation() As String
        Get
            Return IgnoreNullString(RegistryInstanceGetValue("Software\Microsoft\MSSQLServer\MSSQLServer", "BackupDirectory", RegistryHive.LocalMachine), "")
        End Get
        Set(ByVal value As String)
            ' Only the setter checks privileges. The value is trimmed before it is written.
            ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
            RegistryInstanceSetValue("Software\Microsoft\MSSQLServer\MSSQLServer", "BackupDirectory", Trim(value), RegistryHive.LocalMachine, RegistryValueKind.String)
        End Set
    End Property

    ''' <summary>
    ''' Get or set the SQL Default Data Location (MDF) on the server (SQL 2000 & SQL 2005 only)
    ''' </summary>
    Public Property SQLDefaultDataLocation() As String
        Get
            Dim strDefaultDataLocation As String = ""

            strDefaultDataLocation = IgnoreNullString(RegistryInstanceGetValue("Software\Microsoft\MSSQLServer\MSSQLServer", "DefaultData", RegistryHive.LocalMachine), "")
            ' When DefaultData is missing, SQLDataRoot plus "\Data" is used. If both are
            ' missing, the result is "\Data".
            If strDefaultDataLocation = "" Then
                ' Set to root installation directory
                strDefaultDataLocation = IgnoreNullString(RegistryInstanceGetValue("Software\Microsoft\MSSQLServer\Setup", "SQLDataRoot", RegistryHive.LocalMachine), "") & "\Data"
            End If

            Return strDefaultDataLocation
        End Get
        Set(ByVal value As String)
            ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
            RegistryInstanceSetValue("Software\Microsoft\MSSQLServer\MSSQLServer", "DefaultData", Trim(value), RegistryHive.LocalMachine, RegistryValueKind.String)
        End Set
    End Property

    ''' <summary>
    ''' Get or set the SQL Default Log Location (ldf) on the server (SQL 2000 & SQL 2005 only)
    ''' </summary>
    Public Property SQLDefaultLogLocation() As String
        Get
            Dim strDefaultLogLocation As String = ""

            strDefaultLogLocation = IgnoreNullString(RegistryInstanceGetValue("Software\Microsoft\MSSQLServer\MSSQLServer", "DefaultLog", RegistryHive.LocalMachine), "")
            ' The same fallback as for DefaultData is used, so data and log can resolve to the
            ' same folder.
            If strDefaultLogLocation = "" Then
                ' Set to root installation directory
                strDefaultLogLocation = IgnoreNullString(RegistryInstanceGetValue("Software\Microsoft\MSSQLServer\Setup", "SQLDataRoot", RegistryHive.LocalMachine), "") & "\Data"
            End If

            Return strDefaultLogLocation
        End Get
        Set(ByVal value As String)
            ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
            RegistryInstanceSetValue("Software\Microsoft\MSSQLServer\MSSQLServer", "DefaultLog", Trim(value), RegistryHive.LocalMachine, RegistryValueKind.String)
        End Set
    End Property


    ''' <summary>
    ''' Get an instance's binn path on the server file system
    ''' </summary>
    Public Overridable ReadOnly Property SQLBinnPathRemote() As String
        Get
            Dim strMachineName As String = ""
            ' A Name containing a dot is used as it is. Otherwise the SQL machine name is
            ' used. Any port after a comma is removed.
            If Name.Contains(".") Then strMachineName = Name _
            Else strMachineName = MachineName

            If strMachineName.Contains(",") Then strMachineName = strMachineName.Substring(0, strMachineName.IndexOf(","))

            ' The drive letter becomes an admin share. On HOST, "C:\SQL\MSSQL\Binn\" becomes
            ' "\\HOST\C$\SQL\MSSQL\Binn\".
            Return "\\" & strMachineName & "\" _
                        & Left(SQLBinnPathLocal, 1) & "$" _
                        & SQLBinnPathLocal.Substring(2, SQLBinnPathLocal.Length - 2)
        End Get
    End Property


#End Region


#Region "Server capacity"

    ''' <summary>
    ''' Get sql server data size
    ''' </summary>
    ''' <param name="strDriveLetter">Optional parameter: limit retrieved results by drive</param>
    ''' <returns>Data size of the server</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DataSize(Optional ByVal strDriveLetter As String = "") As Long
        Get
            Try
                ' Each online database's sysfiles rows with groupid other than 0 (the data
                ' files) are summed. Sizes are counted in 8 KB pages. For example, 1280 pages
                ' × 8192 = 10,485,760 bytes.
                Dim strSqlCommand As String = "CREATE TABLE #tblSize ( " & vbCrLf _
                                            & " [size] bigint " & vbCrLf _
                                            & ")"

                ' @DRIVE is declared only when a drive filter is given, and every reference to
                ' it is added under the same condition.
                If strDriveLetter <> "" Then
                    strSqlCommand = strSqlCommand & "DECLARE @DRIVE NVARCHAR(20) " & vbCrLf _
                                                  & "SET @DRIVE = N'" & Replace(strDriveLetter, "'", "''") & "' " & vbCrLf
                End If

                strSqlCommand = strSqlCommand & "DECLARE @DATABASE_NAME AS NVARCHAR(128) " & vbCrLf _
                                            & "DECLARE CUR CURSOR LOCAL FORWARD_ONLY READ_ONLY " & vbCrLf _
                                            & "FOR " & vbCrLf _
                                            & " SELECT DISTINCT [name] FROM master..sysdatabases " & vbCrLf

                If strDriveLetter <> "" Then
                    ' This pre-filter uses sysdatabases.filename, the primary file. The inner
                    ' WHERE then filters each file by its own path.
                    strSqlCommand = strSqlCommand & "WHERE LEFT([filename], 1) = @DRIVE " & vbCrLf
                End If

                strSqlCommand = strSqlCommand & "OPEN CUR " & vbCrLf _
                                            & "FETCH NEXT FROM CUR INTO @DATABASE_NAME " & vbCrLf _
                                            & "WHILE @@FETCH_STATUS = 0 " & vbCrLf _
                                            & "BEGIN " & vbCrLf _
                                            & " INSERT INTO #tblSize EXEC (N'IF CAST(DATABASEPROPERTYEX(N'''+@DATABASE_NAME+N''', N''Status'') AS NVARCHAR(80)) = " _
                                            & "N''ONLINE'' EXEC(N''SELECT SUM([size]) AS [size] FROM ['+@DATABASE_NAME+N']..[sysfiles] WHERE groupid != 0"

                If strDriveLetter <> "" Then
                    strSqlCommand = strSqlCommand & " AND (LEFT([filename], 1) = N'''''+@DRIVE+N''''')"
                End If

                strSqlCommand = strSqlCommand & "'')') " & vbCrLf _
                                            & " FETCH NEXT FROM CUR INTO @DATABASE_NAME " & vbCrLf _
                                            & "END " & vbCrLf _
                                            & "CLOSE CUR " & vbCrLf _
                                            & "DEALLOCATE CUR " & vbCrLf _
                                            & "SELECT SUM([size]) FROM #tblSize " & vbCrLf _
                                            & "DROP TABLE #tblSize"

                Return (IgnoreNullLong(Query.ExecuteScalar(strSqlCommand, 60, True, "", True, Nothing), 0) * 8192)

            Catch ex As Exception
                ' Any failure returns 0, so a failed read looks the same as an empty result.
                Return 0
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Get total size of the transaction log of the server
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property LogSize(Optional ByVal strDriveLetter As String = "") As Long
        Get
            Try
                ' This builder matches DataSize except for groupid = 0, which selects only the
                ' log files.
                Dim strSqlCommand As String = "CREATE TABLE #tblSize ( " & vbCrLf _
                                            & " [size] bigint " & vbCrLf _
                                            & ")"

                If strDriveLetter <> "" Then
                    strSqlCommand = strSqlCommand & "DECLARE @DRIVE NVARCHAR(20) " & vbCrLf _
                                                  & "SET @DRIVE = N'" & Replace(strDriveLetter, "'", "''") & "' " & vbCrLf
                End If

                strSqlCommand = strSqlCommand & "DECLARE @DATABASE_NAME AS NVARCHAR(128) " & vbCrLf _
                                            & "DECLARE CUR CURSOR LOCAL FORWARD_ONLY READ_ONLY " & vbCrLf _
                                            & "FOR " & vbCrLf _
                                            & " SELECT DISTINCT [name] FROM master..sysdatabases " & vbCrLf

                If strDriveLetter <> "" Then
                    strSqlCommand = strSqlCommand & "WHERE LEFT([filename], 1) = @DRIVE " & vbCrLf
                End If

                strSqlCommand = strSqlCommand & "OPEN CUR " & vbCrLf _
                                            & "FETCH NEXT FROM CUR INTO @DATABASE_NAME " & vbCrLf _
                                            & "WHILE @@FETCH_STATUS = 0 " & vbCrLf _
                                            & "BEGIN " & vbCrLf _
                                            & " INSERT INTO #tblSize EXEC (N'IF CAST(DATABASEPROPERTYEX(N'''+@DATABASE_NAME+N''', N''Status'') AS NVARCHAR(80)) = " _
                                            & "N''ONLINE'' EXEC(N''SELECT SUM([size]) AS [size] FROM ['+@DATABASE_NAME+N']..[sysfiles] WHERE groupid = 0"

                If strDriveLetter <> "" Then
                    strSqlCommand = strSqlCommand & " AND (LEFT([filename], 1) = N'''''+@DRIVE+N''''')"
                End If

                strSqlCommand = strSqlCommand & "'')') " & vbCrLf _
                                            & " FETCH NEXT FROM CUR INTO @DATABASE_NAME " & vbCrLf _
                                            & "END " & vbCrLf _
                                            & "CLOSE CUR " & vbCrLf _
                                            & "DEALLOCATE CUR " & vbCrLf _
                                            & "SELECT SUM([size]) FROM #tblSize " & vbCrLf _
                                            & "DROP TABLE #tblSize"

                Return (IgnoreNullLong(Query.ExecuteScalar(strSqlCommand, 60, True, "", True, Nothing), 0) * 8192)

            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Get total database size (data and log)
    ''' </summary>
    Public ReadOnly Property TotalDatabaseSize(Optional ByVal strDriveLetter As String = "") As Long
        Get
            Try
                ' This builder matches DataSize but has no groupid filter, so data and log
                ' files are counted together.
                Dim strSqlCommand As String = "CREATE TABLE #tblSize ( " & vbCrLf _
                                            & " [size] bigint " & vbCrLf _
                                            & ")"

                If strDriveLetter <> "" Then
                    strSqlCommand = strSqlCommand & "DECLARE @DRIVE NVARCHAR(20) " & vbCrLf _
                                            & "SET @DRIVE = N'" & Replace(strDriveLetter, "'", "''") & "' " & vbCrLf
                End If

                strSqlCommand = strSqlCommand & "DECLARE @DATABASE_NAME AS NVARCHAR(128) " & vbCrLf _
                                            & "DECLARE CUR CURSOR LOCAL FORWARD_ONLY READ_ONLY " & vbCrLf _
                                            & "FOR " & vbCrLf _
                                            & " SELECT DISTINCT [name] FROM master..sysdatabases " & vbCrLf

                If strDriveLetter <> "" Then
                    strSqlCommand = strSqlCommand & "WHERE LEFT([filename], 1) = @DRIVE " & vbCrLf
                End If

                strSqlCommand = strSqlCommand & "OPEN CUR " & vbCrLf _
                                            & "FETCH NEXT FROM CUR INTO @DATABASE_NAME " & vbCrLf _
                                            & "WHILE @@FETCH_STATUS = 0 " & vbCrLf _
                                            & "BEGIN " & vbCrLf _
                                            & " INSERT INTO #tblSize EXEC (N'IF CAST(DATABASEPROPERTYEX(N'''+@DATABASE_NAME+N''', N''Status'') AS NVARCHAR(80)) = " _
                                            & "N''ONLINE'' EXEC(N''SELECT SUM([size]) AS [size] FROM ['+@DATABASE_NAME+N']..[sysfiles]"

                If strDriveLetter <> "" Then
                    strSqlCommand = strSqlCommand & " WHERE (LEFT([filename], 1) = N'''''+@DRIVE+N''''')"
                End If

                strSqlCommand = strSqlCommand & "'')') " & vbCrLf _
                                            & " FETCH NEXT FROM CUR INTO @DATABASE_NAME " & vbCrLf _
                                            & "END " & vbCrLf _
                                            & "CLOSE CUR " & vbCrLf _
                                            & "DEALLOCATE CUR " & vbCrLf _
                                            & "SELECT SUM([size]) FROM #tblSize " & vbCrLf _
                                            & "DROP TABLE #tblSize"

                Return (IgnoreNullLong(Query.ExecuteScalar(strSqlCommand, 60, True, "", True, Nothing), 0) * 8192)

            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Restore database properties from backup file
    ''' </summary>
    Public Sub RestorePropertiesFromBackupFile(ByVal strDatabaseName As String)
        Dim strfile As StreamReader
        Dim bolFoundEntry As Boolean
        Dim strCommand As String

        ' The file is NameForFiles plus "_PropertiesBackup.sql" in the application folder.
        If File.Exists(My.Application.Info.DirectoryPath & "\" & NameForFiles & "_PropertiesBackup.sql") = False Then
            Throw New Exception("Properties backup file cannot be found" & vbCrLf _
                                & "(" & My.Application.Info.DirectoryPath & "\" & NameForFiles & "__PropertiesBackup.sql)")
        End If

        strfile = New StreamReader(My.Application.Info.DirectoryPath & "\" & NameForFiles & "_PropertiesBackup.sql")

        Try
            bolFoundEntry = False

            ' Stream over the file while the server responds
            Do While (strfile.Peek() <> -1)
                strCommand = strfile.ReadLine

                ' We searach the file for the specific database only to be restored
                If strCommand.Contains("[" & strDatabaseName & "]") Then
                    Query.ExecuteNonQuery(strCommand, 60, "", Nothing)
                    bolFoundEntry = True
                End If

            Loop

            ' The not-found error is raised only after the whole file has been read.
            If bolFoundEntry = False Then Throw New Exception("Database '" & strDatabaseName & "' properties backup were not found in backup file" _
                & vbCrLf _
                & "(" & My.Application.Info.DirectoryPath & "\" & NameForFiles & "_PropertiesBackup.sql)")

        Catch ex As Exception
            Throw ex
        Finally
            ' The reader is closed on both success and failure.
            strfile.Close()
        End Try
    End Sub


#End Region

#Region "Sql Platform"

    ' ****************************************************************************************************\
    ' *	Sql Platform                                                                                    *
    Public ReadOnly Property SqlPlatform() As SqlPlatformEnum
        Get
            If m_bolSqlPlatformCache = False Then
                Try
                    ' The four temp table columns match the result of xp_msver. Only
                    ' Character_Value of the Platform row is read.
                    Dim strSqlCommand As String = "CREATE TABLE #tblPlatform ( " & vbCrLf _
                                                & " [Index] INT, " & vbCrLf _
                                                & " [Name] NVARCHAR(128), " & vbCrLf _
                                                & " [Internal_Value] NVARCHAR(128), " & vbCrLf _
                                                & " [Character_Value] NVARCHAR(128) " & vbCrLf _
                                                & ") " & vbCrLf _
                                                & "INSERT INTO #tblPlatform EXEC master..xp_msver N'Platform' " & vbCrLf _
                                                & "SELECT TOP 1 [Character_Value] FROM #tblPlatform " & vbCrLf _
                                                & "DROP TABLE #tblPlatform"

                    Dim strResult As String = IgnoreNullString(Query.ExecuteScalar(strSqlCommand, 60, True, "", True, Nothing), "")

                    ' IA64 has to be tested before the plain "64" test, because a value
                    ' containing IA64 also contains 64.
                    If strResult.ToUpper.Contains("IA64") Then
                        m_enuSqlPlatform = SqlPlatformEnum.IA64
                    ElseIf strResult.ToUpper.Contains("64") Then
                        m_enuSqlPlatform = SqlPlatformEnum.x64
                    Else
                        m_enuSqlPlatform = SqlPlatformEnum.x86
                    End If

                    m_bolSqlPlatformCache = True
                Catch ex As Exception
                    m_bolSqlPlatformCache = False
                    ' On failure the platform falls back to x86 and is not cached, so the next
                    ' read queries again.
                    m_enuSqlPlatform = SqlPlatformEnum.x86
                End Try
            End If

            Return m_enuSqlPlatform
        End Get
    End Property

    Public ReadOnly Property Is64BitOS() As Boolean
        Get
            If m_bolIs64BitOSCache = False Then
                Try
                    Dim strCmd As String = ""
                    ' The probe lists SysWOW64 under the admin$ share of the server's own
                    ' machine name. If the call succeeds, the OS is taken as 64-bit. Any
                    ' error, including a missing share or no access, gives False.
                    strCmd = "DECLARE @CMD NVARCHAR(1024) " & vbCrLf _
                           & "SET @CMD = N'EXEC master..xp_subdirs N''\\'+CAST(SERVERPROPERTY(N'MachineName') AS NVARCHAR(128))+N'\admin$\SysWOW64\''' " & vbCrLf _
                           & "EXEC (@CMD)"
                    Query.ExecuteNonQuery(strCmd, 60, "", Nothing)
                    m_bolIs64BitOS = True
                Catch ex As Exception
                    m_bolIs64BitOS = False
                Finally
                    ' The result is cached in Finally, so a failure also sticks. A False
                    ' caused by a temporary error stays for the life of this object.
                    m_bolIs64BitOSCache = True
                End Try
            End If

            Return m_bolIs64BitOS
        End Get
    End Property

#End Region

#Region "VerifyJob Escape Tokens"
    ''' <summary>
    ''' VerifyJob Escape Tokens necessary updates
    ''' wrapped by: BEGIN & END
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub VerifyJobEscapeTokens()
        Dim strcmd As String
        ' Job steps are rewritten only when @@microsoftversion is above this constant. Every
        ' $(JOBID) and $(STEPID) token becomes its ESCAPE_NONE form. The replaced text
        ' $(ESCAPE_NONE(JOBID)) does not contain $(JOBID), so running this again does not wrap
        ' the token twice.
        strcmd = "IF (@@microsoftversion > 0x90007FE) " & vbCrLf _
               & "BEGIN " & vbCrLf _
               & " IF EXISTS (SELECT * FROM msdb..sysjobsteps WHERE (CHARINDEX(N'$(JOBID)', [command]) > 0) OR (CHARINDEX(N'$(STEPID)', [command]) > 0)) " & vbCrLf _
               & "  UPDATE msdb..sysjobsteps SET [command] = REPLACE(REPLACE([command], N'$(JOBID)', N'$(ESCAPE_NONE(JOBID))'), N'$(STEPID)', N'$(ESCAPE_NONE(STEPID))') " & vbCrLf _
               & "END"
        Query.ExecuteNonQuery(strcmd, 60, "", Nothing)
    End Sub
#End Region

#Region "Extended Monitor"
    Protected ReadOnly Property RemoteManagementScope() As ManagementScope
        Get
            ' The WMI scope is built once per instance and connects with impersonation to
            ' root\cimv2 on MachineNameDataSource.
            If m_objRemoteScope Is Nothing Then
                m_objRemoteScope = New ManagementScope("\\" & MachineNameDataSource & "\root\cimv2")
                m_objRemoteScope.Options.Impersonation = ImpersonationLevel.Impersonate
                m_objRemoteScope.Options.EnablePrivileges = True
                ' Shared scope connection used on class - first connection with impersonation process credentials
                ROOT.CIMV2.Process.StaticScope = m_objRemoteScope
            End If

            Return m_objRemoteScope
        End Get
    End Property

    Public Function ExecuteRemoteProcess(ByVal strCommand As String, Optional ByVal bHide As Boolean = True) As Boolean
        Dim bolIsRunning As Boolean
        Dim nRetVal As UInteger = 0
        Dim nProcessId As UInteger = 0

        Dim StartupConfig As ManagementClass
        StartupConfig = New ManagementClass("WIN32_ProcessStartup")
        If bHide Then
            ' ShowWindow is set only when bHide is True. Otherwise the startup defaults apply.
            StartupConfig("ShowWindow") = 12
        End If

        nRetVal = ROOT.CIMV2.Process.Create(strCommand, Nothing, StartupConfig, nProcessId)
        ' A non-zero return from Create means the process was not started. In that case the
        ' method returns False at once.
        If nRetVal <> 0 Then Return False

        bolIsRunning = True

        ' Each pass lists every process on the machine and looks for the new id. The method
        ' blocks until that id is no longer listed, with no delay between passes and no time
        ' limit.
        Do While bolIsRunning = True
            bolIsRunning = False
            Dim searcher As New ManagementObjectSearcher(RemoteManagementScope, New SelectQuery("Win32_Process"))
            ' proc being any object from the query result collection
            For Each proc As ManagementObject In searcher.Get
                If proc("ProcessId") = nProcessId Then bolIsRunning = True
            Next
        Loop

        Return True
    End Function

    Public Function KillRemoteProcess(ByVal strProcessName As String) As Boolean
        Dim searcher As New ManagementObjectSearcher(RemoteManagementScope, New SelectQuery("Win32_Process"))
        For Each proc As ManagementObject In searcher.Get
            ' The name matches with or without ".exe", so "notepad" matches "notepad.exe".
            ' Every matching process is terminated with exit code 0, and the method returns
            ' True even when nothing matched.
            If proc("Name") = strProcessName Or proc("Name") = strProcessName & ".exe" Then
                proc.InvokeMethod("Terminate", New Object() {0})
            End If
        Next
        Return True
    End Function

#End Region

#Region "Get Windows Temp folder"

    ''' <summary>
    ''' GetWindowsTempPath - read from registry
    ''' </summary>
    ''' <param name="strReturnValueOnFailure">Return value on failure</param>
    Public Function GetWindowsTempPath(Optional ByVal strReturnValueOnFailure As String = "C:\WINDOWS\Temp\") As String
        Dim strPath As String
        Dim strRegKey As String = "SOFTWARE\Microsoft\Windows NT\CurrentVersion"
        Try
            ' The Temp path is built from SystemRoot. "C:\WINDOWS" gives "C:\WINDOWS\Temp\".
            ' Any exception returns strReturnValueOnFailure.
            strPath = RegistryGetValue(strRegKey, "SystemRoot", RegistryHive.LocalMachine, False) & "\Temp\"
        Catch ex As Exception
            strPath = strReturnValueOnFailure
        End Try

        Return strPath
    End Function

#End Region

#Region "Get Windows folder"

    ''' <summary>
    ''' GetWindowsPath - read from registry
    ''' </summary>
    ''' <param name="strReturnValueOnFailure">Return value on failure</param>
    Public Function GetWindowsPath(Optional ByVal strReturnValueOnFailure As String = "C:\WINDOWS\") As String
        Dim strPath As String
        Dim strRegKey As String = "SOFTWARE\Microsoft\Windows NT\CurrentVersion"
        Try
            ' The same registry read as GetWindowsTempPath, with only a backslash appended.
            strPath = RegistryGetValue(strRegKey, "SystemRoot", RegistryHive.LocalMachine, False) & "\"
        Catch ex As Exception
            strPath = strReturnValueOnFailure
        End Try

        Return strPath
    End Function

#End Region


#Region "CommandShell"

    ''' <summary>
    ''' Execute a command on the local file system of the agent server, force return
    ''' </summary>
    ''' <param name="strCommand">Command to execute</param>
    ''' <param name="intTimeout">Command timeout in seconds</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CommandShell(ByVal strCommand As String, Optional ByVal intTimeout As Integer = 10) As Collection
        Dim colResult As Collection = New Collection

        Try

            Dim strCurrentLine As String = ""
            ' Each output row of xp_cmdshell becomes one item, and a NULL row becomes "".
            For Each rowLine As DataRow In Query.ExecuteDataSelect("EXEC master..xp_cmdshell '" & strCommand.Replace("'", "''") & "'", intTimeout, "", True, Nothing).Rows

                strCurrentLine = IgnoreNullString(rowLine.Item("output"), "")

                If strCurrentLine.Length > 0 Then
                    ' A line that ends in whitespace gets CRLF appended. For example, "Volume
                    ' in drive C " becomes "Volume in drive C " plus CRLF.
                    If Char.IsWhiteSpace(strCurrentLine.Substring(strCurrentLine.Length - 1, 1)) Then
                        colResult.Add(strCurrentLine & vbCrLf)
                    Else
                        colResult.Add(strCurrentLine)
                    End If
                Else
                    colResult.Add(strCurrentLine)
                End If

            Next rowLine

        Catch ex As Exception
            ' Errors are returned as one item rather than thrown. Callers cannot tell them
            ' apart from command output.
            colResult.Add(ex.Message)
        End Try

        Return colResult
    End Function

    ''' <summary>
    ''' Execute a command on the local file system of the agent server 
    ''' without raising errors on xp_cmdshell command (enable/disable the advanced configuration option)
    ''' </summary>
    ''' <param name="strCommand">Command to execute (without the xp_cmdshell command)</param>
    ''' <remarks></remarks>
    Public Function ExecuteCommandShellWithEnable(ByVal strCommand As String)
        Dim strCommandFileContent As String = ""

        ' On SQL Server 2005 and later, this batch turns xp_cmdshell on if its config_value is
        ' 0, runs the command, and then sets it back to 0. On version 8 the command runs
        ' directly. The major version is parsed in T-SQL. For "10.0.1600", CHARINDEX gives 3,
        ' and SUBSTRING(s, 0, 3) returns "10". For "9.00.1399", it returns "9". @CMD_COMMAND
        ' holds at most 1200 characters, and T-SQL assignment cuts off anything longer without
        ' an error.
        strCommandFileContent = "DECLARE @CMD_SHELL_VALUE INT " & vbCrLf _
                              & "DECLARE @CMD_COMMAND NVARCHAR(1200) " & vbCrLf _
                              & "SET @CMD_COMMAND = N'" & Trim(strCommand).Replace("'", "''") & "' " & vbCrLf _
                              & "IF CAST(SUBSTRING(CAST(SERVERPROPERTY(N'ProductVersion') AS NVARCHAR(80)), 0, CHARINDEX(N'.', CAST(SERVERPROPERTY(N'ProductVersion') AS NVARCHAR(80)))) AS INT) > 8 " & vbCrLf _
                              & "BEGIN " & vbCrLf _
                              & " CREATE TABLE #tblCmdShell ( " & vbCrLf _
                              & "  [name] nvarchar(35), " & vbCrLf _
                              & "  [minimum] int, " & vbCrLf _
                              & "  [maximum] int, " & vbCrLf _
                              & "  [config_value] int, " & vbCrLf _
                              & "  [run_value] int " & vbCrLf _
                              & " ) " & vbCrLf _
                              & " INSERT INTO #tblCmdShell EXEC master..sp_configure N'xp_cmdshell' " & vbCrLf _
                              & " SELECT TOP 1 @CMD_SHELL_VALUE = config_value FROM #tblCmdShell " & vbCrLf & vbCrLf _
                              & " IF @CMD_SHELL_VALUE = 0 " & vbCrLf _
                              & " BEGIN " & vbCrLf _
                              & "  EXEC master..sp_configure N'xp_cmdshell', 1 " & vbCrLf _
                              & "  RECONFIGURE WITH OVERRIDE " & vbCrLf _
                              & " END " & vbCrLf _
                              & "END " & vbCrLf _
                              & "EXEC master..xp_cmdshell @CMD_COMMAND " & vbCrLf _
                              & "IF CAST(SUBSTRING(CAST(SERVERPROPERTY(N'ProductVersion') AS NVARCHAR(80)), 0, CHARINDEX(N'.', CAST(SERVERPROPERTY(N'ProductVersion') AS NVARCHAR(80)))) AS INT) > 8 " & vbCrLf _
                              & "BEGIN " & vbCrLf _
                              & " IF @CMD_SHELL_VALUE = 0 " & vbCrLf _
                              & " BEGIN " & vbCrLf _
                              & "  EXEC master..sp_configure N'xp_cmdshell', 0 " & vbCrLf _
                              & "  RECONFIGURE WITH OVERRIDE " & vbCrLf _
                              & " END " & vbCrLf _
                              & " DROP TABLE #tblCmdShell " & vbCrLf _
                              & "END"

        ' The result is the DataTable from ExecuteDataSelect. The function declares no return
        ' type, so callers receive it as Object.
        Return Query.ExecuteDataSelect(strCommandFileContent, 60, "", True, Nothing)

    End Function

#End Region


#Region "Agent Enable"
    ''' <summary>
    ''' AgentXPsEnable
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AgentXPsEnable()
        Dim strPropertiesCmd As String = ""

        ' sp_configure with no arguments lists the options into the temp table. If the Agent
        ' XPs row is missing, @AGENT_XPS stays NULL and nothing changes.
        strPropertiesCmd = "DECLARE @AGENT_XPS INT " & vbCrLf _
                         & "CREATE TABLE #tblConfigure ( " & vbCrLf _
                         & " [name] nvarchar(128), " & vbCrLf _
                         & " [minimum] int, " & vbCrLf _
                         & " [maximum] int, " & vbCrLf _
                         & " [config_value] int, " & vbCrLf _
                         & " [run_value] int " & vbCrLf _
                         & ") " & vbCrLf _
                         & "INSERT INTO #tblConfigure EXEC sp_configure " & vbCrLf & vbCrLf _
                         & "IF CAST(SUBSTRING(CAST(SERVERPROPERTY(N'ProductVersion') AS NVARCHAR(80)), 0, CHARINDEX(N'.', CAST(SERVERPROPERTY(N'ProductVersion') AS NVARCHAR(80)))) AS INT) > 8 " & vbCrLf _
                         & "BEGIN " & vbCrLf _
                         & " SELECT TOP 1 @AGENT_XPS = [config_value] FROM #tblConfigure WHERE [name] = N'Agent XPs' " & vbCrLf _
                         & " IF @AGENT_XPS = 0 " & vbCrLf _
                         & " BEGIN " & vbCrLf _
                         & "  EXEC master..sp_configure N'Agent XPs', 1 " & vbCrLf _
                         & "  RECONFIGURE WITH OVERRIDE " & vbCrLf _
                         & " END " & vbCrLf _
                         & "END " & vbCrLf _
                         & "DROP TABLE #tblConfigure"

        Query.ExecuteNonQuery(strPropertiesCmd, 60, "", Nothing)
    End Sub

#End Region


#Region "Sql Logins"

    ''' <summary>
    ''' Get a collection of sql logins defined on the server
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SqlLogins() As SqlLoginCollection
        Get
            Return New SqlLoginCollection(Me)
        End Get
    End Property

#End Region


#Region "Locks"

    ''' <summary>
    ''' Get a collection of locks which represents the locks on the server based on the supplied parameters.
    ''' </summary>
    ''' <param name="intFilterMode">Filter locks by mode number. A value of -1 returns all modes</param>
    ''' <param name="intFilterType">Filter locks by type of lock. A value of -1 returns all types</param>
    ''' <param name="bolFilterBlocking">Filter blocking locks. If set to True, the method returns only blocking processes. If set to False, returns all preocesses.</param>
    ''' <param name="intFilterWait">Filter locks by wait time. A value different from -1 limits the this parameter number wait time.</param>
    ''' <param name="intFilterLimit">Limit the number of locks returned</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Locks(ByVal intFilterMode As Integer, ByVal intFilterType As Integer, ByVal bolFilterBlocking As Boolean, ByVal intFilterWait As Integer, ByVal intFilterLimit As Integer) As LockCollection
        Get
            Return New LockCollection(Me, "", intFilterMode, intFilterType, bolFilterBlocking, intFilterWait, intFilterLimit)
        End Get
    End Property

#End Region

#Region "KillProcess"

    ''' <summary>
    ''' Kill sql server process
    ''' </summary>
    ''' <param name="objParam">SQL Server process id to kill (Spid)</param>
    Public Sub KillProcess(ByVal objParam As Object)
        ' CInt throws if objParam cannot be converted to an integer.
        KillProcess(CInt(objParam))
    End Sub

    ''' <summary>
    ''' Kill sql server process
    ''' </summary>
    ''' <param name="intSpid">SQL Server process id to kill (Spid)</param>
    Public Sub KillProcess(ByVal intSpid As Integer)
        ' KillProcessSecure does not check privileges itself, so any caller of it has to do so
        ' first.
        ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
        KillProcessSecure(intSpid)
    End Sub


    ''' <summary>
    ''' Kill sql server process
    ''' </summary>
    ''' <param name="intSpid">SQL Server process id to kill (Spid)</param>
    ''' <remarks></remarks>
    Public Sub KillProcessSecure(ByVal intSpid As Integer)

        ' Kill the specific sql process
        Query.ExecuteNonQuery("KILL " & intSpid, 300, "", Nothing)

        Audit("Server Connections", _
              "Process was killed", _
              "SQL process (SPID: " & intSpid.ToString & ") was killed")

    End Sub


#End Region

#Region "MultiStepJobMonitor"
    ''' <summary>
    ''' Generate MultiStepJobMonitor command file content
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetMultiStepJobMonitorCommand() As String
        Dim strCommandFileContent As String = ""

        ' The token that carries the job id depends on the server version. A 2005 server above
        ' the MicrosoftVersion threshold gets the ESCAPE_NONE form, and 2008 always gets it.
        ' Other 2005 builds get the bare token. Any other version gets the literal [JOBID]
        ' text.
        strCommandFileContent = "DECLARE @JOBID UNIQUEIDENTIFIER " & vbCrLf _
                              & "DECLARE @STEP_ID INT " & vbCrLf _
                              & "SET @JOBID = "
        Select Case Version
            Case 2005
                If MicrosoftVersion > 150996990 Then strCommandFileContent = strCommandFileContent & "$(ESCAPE_NONE(JOBID)) " _
                Else strCommandFileContent = strCommandFileContent & "$(JOBID) "

            Case 2008
                strCommandFileContent = strCommandFileContent & "$(ESCAPE_NONE(JOBID)) "

            Case Else
                strCommandFileContent = strCommandFileContent & "[JOBID] "
        End Select


        strCommandFileContent = strCommandFileContent & vbCrLf
        strCommandFileContent = strCommandFileContent & "SET @STEP_ID = "
        Select Case Version
            Case 2005
                If MicrosoftVersion > 150996990 Then strCommandFileContent = strCommandFileContent & "$(ESCAPE_NONE(STEPID)) " _
                Else strCommandFileContent = strCommandFileContent & "$(STEPID) "
            Case 2008
                strCommandFileContent = strCommandFileContent & "$(ESCAPE_NONE(STEPID)) "

            Case Else
                strCommandFileContent = strCommandFileContent & "[STEPID] "
        End Select

        strCommandFileContent = strCommandFileContent & vbCrLf
        ' The monitor step leaves itself out. A job with 4 steps gives @STEP_COUNT = 3, and
        ' the script reads the 3 newest history rows from the other steps. Rows with step_id 0
        ' hold the job outcome and are skipped. A run_status of 0 marks a failed step, and any
        ' such row raises error 16.
        strCommandFileContent = strCommandFileContent & "DECLARE @STEP_COUNT INT " & vbCrLf _
                              & "DECLARE @ERR_COUNT INT " & vbCrLf _
                              & "DECLARE @STEP_LIST_CMD NVARCHAR(1024) " & vbCrLf _
                              & "CREATE TABLE #tblStepInfo ([instance_id] INT, [step_name] NVARCHAR(128), [run_status] INT, [run_duration] INT) " & vbCrLf _
                              & "SELECT @STEP_COUNT = (COUNT(*) - 1) FROM msdb..sysjobsteps WHERE job_id = @JOBID " & vbCrLf _
                              & "SET @STEP_LIST_CMD = N'SELECT TOP '+CAST(@STEP_COUNT AS NVARCHAR(20))+N' [instance_id], [step_name], [run_status], [run_duration]" _
                              & " FROM msdb..sysjobhistory WHERE job_id = N'''+CAST(@JOBID AS NVARCHAR(80))+N''' AND step_id != 0 AND" _
                              & " [step_id] != '+CAST(@STEP_ID AS NVARCHAR(80))+N' ORDER BY instance_id DESC' " & vbCrLf _
                              & "INSERT INTO #tblStepInfo EXEC master..sp_executesql @STEP_LIST_CMD " & vbCrLf _
                              & "SELECT @ERR_COUNT = COUNT(*) FROM #tblStepInfo WHERE run_status = 0 " & vbCrLf _
                              & "DROP TABLE #tblStepInfo " & vbCrLf _
                              & "IF @ERR_COUNT != 0 RAISERROR(N'Some steps have failed!', 16, 1)"
        Return strCommandFileContent
    End Function

#End Region


#Region "ExecuteScriptFile"

    ''' <summary>
    ''' Execute text file containing queries
    ''' </summary>
    ''' <param name="objParam">Parameters object</param>
    Public Sub ExecuteScriptFile(ByVal objParam As Object)
        ExecuteScriptFile(CType(objParam, String))
    End Sub

    ''' <summary>
    ''' Execute text file containing queries
    ''' </summary>
    ''' <param name="strFullFileName">Full file name</param>
    Public Sub ExecuteScriptFile(ByVal strFullFileName As String)
        Dim reader As StreamReader = Nothing
        Try
            Dim strCommand As StringBuilder = New StringBuilder
            reader = New StreamReader(strFullFileName)

            Do While (reader.Peek() <> -1)
                ' The lines are joined with CRLF and sent as a single batch. GO is a
                ' client-side separator, so a file containing GO lines fails on the server.
                strCommand.AppendLine(reader.ReadLine)
            Loop

            Query.GetDataSet(strCommand.ToString, 300, "", False, Nothing)
        Catch ex As Exception
            Throw ex
        Finally
            If Not reader Is Nothing Then reader.Close()
        End Try
    End Sub

#End Region


#Region "Server UpTime"


    ' ========================================================================================================================
    '	Get property UpTime
    '   Required Privileges : ViewServerState (SQL version > 2005) or ExecuteXpReadError
    ' ========================================================================================================================
    ' Purpose:	Get up time value in seconds (by querying database create date for tempdb database
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Class:	ServerBASE.UpTime
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Return:	String (uptime formatted as weeks|days|hours|minutes|seconds)
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Input:	Me   
    ' ------------------------------------------------------------------------------------------------------------------------
    ' History:	2/21/2006
    '           4/21/2008 - Merged results from previous "GetUpTime" function into this function
    ' ========================================================================================================================
    Public ReadOnly Property UpTime() As String
        Get
            Try
                ' tempdb is created again at each service start, so its crdate marks when the
                ' instance started. A NULL result becomes -1 and raises an error.
                Dim strCmd As String = "SELECT TOP 1 DATEDIFF(second, [crdate], GETDATE()) FROM master..sysdatabases WHERE [name] = N'tempdb'"
                Dim sngUptime As Long = IgnoreNullLong(Query.ExecuteScalar(strCmd, 60, True, "", True, Nothing), -1)
                Dim strRetVal As String

                If sngUptime < 0 Then Throw New Exception("Unable to read server uptime")

                strRetVal = ""

                ' ##############################################################################################
                ' weeks
                If Math.Round(sngUptime / 604800, 0) > 0 Then
                    strRetVal = strRetVal & CInt(Math.Round(Math.Floor(sngUptime / 604800), 0)).ToString & "w"
                    sngUptime = sngUptime - (Math.Round(Math.Floor(sngUptime / 604800), 0) * 604800)
                End If

                ' ##############################################################################################
                ' days
                If Math.Round(sngUptime / 86400, 0) > 0 Then
                    If strRetVal <> "" Then strRetVal = strRetVal & "|"
                    strRetVal = strRetVal & CInt(Math.Round(Math.Floor(sngUptime / 86400), 0)).ToString & "d"
                    sngUptime = sngUptime - (Math.Round(Math.Floor(sngUptime / 86400), 0) * 86400)
                End If

                ' ##############################################################################################
                ' hours
                If strRetVal <> "" Then strRetVal = strRetVal & "|"
                If Math.Round(sngUptime / 3600, 0) > 0 Then
                    strRetVal = strRetVal & CInt(Math.Round(Math.Floor(sngUptime / 3600), 0)).ToString & "h"
                    sngUptime = sngUptime - (Math.Round(Math.Floor(sngUptime / 3600), 0) * 3600)
                Else
                    strRetVal = strRetVal & "0h"
                End If

                ' ##############################################################################################
                ' minutes
                If strRetVal <> "" Then strRetVal = strRetVal & "|"
                If Math.Round(sngUptime / 60, 0) > 0 Then
                    strRetVal = strRetVal & CInt(Math.Round(Math.Floor(sngUptime / 60), 0)).ToString & "m"
                    sngUptime = sngUptime - (Math.Round(Math.Floor(sngUptime / 60), 0) * 60)
                Else
                    strRetVal = strRetVal & "0m"
                End If

                ' ##############################################################################################
                ' seconds
                If strRetVal <> "" Then strRetVal = strRetVal & "|"
                If Math.Round(sngUptime / 1, 0) > 0 Then
                    strRetVal = strRetVal & CInt(Math.Round(Math.Floor(sngUptime / 1), 0)).ToString & "s"
                    sngUptime = sngUptime - (Math.Round(Math.Floor(sngUptime / 1), 0) * 1)
                Else
                    strRetVal = strRetVal & "0s"
                End If

                Return strRetVal

            Catch ex As Exception
                ' On failure the exception message is returned instead of a formatted uptime.
                ' The string then has no "|" separators.
                Return ex.Message
            End Try
        End Get
    End Property

#End Region

#Region "Get ServerSummary"


    ''' <summary>
    ''' Server Archi Summary - overriden to return a proper instance by version of server connected
    ''' </summary>
    Public Overridable ReadOnly Property ServerSummary() As SQLServerSummaryBASE
        Get
            ' The base summary is returned here. Derived classes override this to return the
            ' summary for their version.
            Return New SQLServerSummaryBASE(Me)
        End Get
    End Property
#End Region


#Region "IndexOptimize"

    Public Sub IndexOptimize(ByVal objParam As Object)
        IndexOptimize(CType(objParam, IndexOptimizationStructure))
    End Sub

    Public Sub IndexOptimize(ByVal stuIndexOptimization As IndexOptimizationStructure)
        ' DEFRAG calls the overload without a fill factor. Every other type calls the rebuild
        ' overload.
        If stuIndexOptimization.OptimizationType = IndexOptimizationActionEnum.DEFRAG _
            Then IndexOptimize(stuIndexOptimization.DatabaseName, _
                               stuIndexOptimization.TableName, _
                               stuIndexOptimization.IndexName, _
                               stuIndexOptimization.TableSchema) _
        Else IndexOptimize(stuIndexOptimization.DatabaseName, _
                           stuIndexOptimization.TableName, _
                           stuIndexOptimization.IndexName, _
                           stuIndexOptimization.FillFactor, _
                           stuIndexOptimization.TableSchema)
    End Sub

    ''' <summary>
    ''' Defrag Index of a specific table
    ''' </summary>
    ''' <param name="strDatabaseName">Name of the database</param>
    ''' <param name="strTableName">Name of the table</param>
    ''' <param name="strIndexName">Name of the index</param>
    ''' <remarks></remarks>
    Public Sub IndexOptimize(ByVal strDatabaseName As String, _
                             ByVal strTableName As String, _
                             ByVal strIndexName As String, _
                             ByVal strTableSchema As String)
        ' Names have their brackets escaped, and the table string also has its quotes doubled.
        ' Schema "dbo" and table "Order]s" give N'[dbo].[Order]]s]'. The timeout is 6000
        ' seconds.
        Query.ExecuteNonQuery("DBCC INDEXDEFRAG([" & Replace(strDatabaseName, "]", "]]") & "], N'[" & Replace(Replace(strTableSchema, "]", "]]"), "'", "''") & "].[" & Replace(Replace(strTableName, "]", "]]"), "'", "''") & "]', [" & Replace(strIndexName, "]", "]]") & "]) WITH NO_INFOMSGS", 6000, "", Nothing)
        Audit("Database Optimization", _
              "Database index was defragged", _
              "Database index [" & strIndexName & "] on table [" & strTableName & "] was defragged", _
              strDatabaseName, _
              strIndexName)
    End Sub

    ''' <summary>
    ''' Rebuild Index of a specific table according to the stuIndexOptimization structure
    ''' </summary>
    ''' <param name="strDatabaseName">Name of the database</param>
    ''' <param name="strTableName">Name of the table</param>
    ''' <param name="strIndexName">Name of the index</param>
    ''' <param name="intFillFactor">Rebuild with different fill factor percent</param>
    ''' <remarks></remarks>
    Public Sub IndexOptimize(ByVal strDatabaseName As String, _
                             ByVal strTableName As String, _
                             ByVal strIndexName As String, _
                             ByVal intFillFactor As Integer, _
                             ByVal strTableSchema As String)
        ' USE switches to the database before DBCC DBREINDEX runs, and the table name is
        ' written as database.schema.table. A fill factor of 0 keeps the index's existing fill
        ' factor.
        Query.ExecuteNonQuery("USE [" & Replace(strDatabaseName, "]", "]]") & "] DBCC DBREINDEX (N'[" & Replace(Replace(strDatabaseName, "]", "]]"), "'", "''") & "].[" & Replace(Replace(strTableSchema, "]", "]]"), "'", "''") & "].[" & Replace(Replace(strTableName, "]", "]]"), "'", "''") & "]', [" & Replace(strIndexName, "]", "]]") & "], " & CStr(intFillFactor) & ") WITH NO_INFOMSGS", 6000, "", Nothing)
        Audit("Database Optimization", _
              "Database index was rebuilt", _
              "Database index [" & strIndexName & "] on table [" & strTableName & "] was rebuilt", _
              strDatabaseName, _
              strIndexName)
    End Sub

#End Region

#Region "Attach Database using MDF file property/s"

    ''' <summary>
    ''' Get value indicating if specific file is a primary MDF file mapped with MSSQL
    ''' or secondary file (NDF) used by instance to attach databases.
    ''' </summary>
    ''' <param name="strFileName"></param>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property IsMdfFile(ByVal strFileName As String) As Boolean
        Get
            Try
                ' A result of 1 counts as a primary file. Any other value or error gives
                ' False.
                Dim intRetVal As Integer = Query.ExecuteScalar("DBCC CHECKPRIMARYFILE (N'" & Replace(Trim(strFileName), "'", "''") & "', 0)", 60, True, "", True, Nothing)
                If intRetVal = 1 Then Return True _
                Else Return False
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Get database name as it appears in the MDF file (could be different from
    ''' physical file name when restored/attached with different name), if supplied file is not part of 
    ''' any database physically attached to any instance, it would return an empty string.
    ''' </summary>
    Public ReadOnly Property MdfFileDatabase(ByVal strFileName As String) As String
        Get
            Try
                ' Rows come back as property/value pairs, and only the "Database name" row is
                ' used. If no row matches or an error occurs, the result is "".
                For Each rowProperty As DataRow In Query.ExecuteDataSelect("DBCC CHECKPRIMARYFILE (N'" & Replace(Trim(strFileName), "'", "''") & "', 2)", 60, "", True, Nothing).Rows
                    If IgnoreNullString(rowProperty.Item("property"), "") = "Database name" Then Return IgnoreNullString(rowProperty.Item("value"), "")
                Next rowProperty
                Return ""
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Attach database based on a given MDF file (possible only if primary file given by sql server).
    ''' </summary>
    ''' <param name="strAttachDbName">The name you would like to attach the database as</param>
    ''' <param name="strFileName">MDF file name</param>
    ''' <remarks></remarks>
    Public Overridable Sub AttachMdfFile(ByVal strAttachDbName As String, ByVal strFileName As String)
        ' Activation is checked before privileges. The attach needs EP_ATTACH_DB in the
        ' sqlmanage database on the server.
        VerifyActivation()
        ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)

        Query.ExecuteNonQuery("EXEC sqlmanage..EP_ATTACH_DB @ATTACH_DB = N'" & Replace(strAttachDbName, "'", "''") & "', @FILE_NAME = N'" & Replace(strFileName, "'", "''") & "'", 180, "", Nothing)

        Audit("Server Databases", _
              "Database was attached", _
              "Database [" & strAttachDbName & "] was attached from MDF file (" & strFileName & ")")
    End Sub
#End Region

#Region "VerifyActivation"

    ''' <summary>
    ''' Verify activation (only applies when overriden on derived class)
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub VerifyActivation()
    End Sub

#End Region

#Region "ValidateSecurity"

    ''' <summary>
    ''' Verify if user has security permissions on the given query
    ''' </summary>
    ''' <param name="enuPrivilegeQuery">Given privilege to verify</param>
    ''' <param name="bolThrowExceptionOnFailure">Throw exception if user does not have the rights for case validation is false</param>
    ''' <returns>True: Validation is true / False: Validation is false</returns>
    Public Overridable Function ValidateSecurity(ByVal enuPrivilegeQuery As PrivilegesBASE.PrivilegesEnum, _
                                                 ByVal bolThrowExceptionOnFailure As Boolean) As Boolean
    End Function

    ''' <summary>
    ''' Validate security with given array of privileges
    ''' </summary>
    ''' <param name="enuPrivilegeQuery">Array of given privileges to verify</param>
    ''' <returns>True: Validation is true / False: Validation is false</returns>
    Public Overridable Function ValidateSecurityArray(ByVal ParamArray enuPrivilegeQuery() As PrivilegesBASE.PrivilegesEnum) As Boolean
    End Function

#End Region

    ''' <summary>
    ''' Audit does nothing in this class. Every method that changes state calls it only after
    ''' its action completes, so an override records only completed actions.
    ''' </summary>
    Public Overridable Sub Audit(ByVal strAuditCategory As String, _
                                 ByVal strExecutedAction As String, _
                                 Optional ByVal strExecutedActionDescription As String = "", _
                                 Optional ByVal strRelatedDatabaseName As String = "", _
                                 Optional ByVal strRelatedObjectName As String = "")
    End Sub

End Class
