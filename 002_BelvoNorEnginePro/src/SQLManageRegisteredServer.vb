' Keeps the servers registered in the sqlmanage..ET_SERVERS table as an in-memory list and writes
' each change straight back to that table. The collection loads every row when it is built and
' wraps each row in a server object holding that row's values, with security type, user name and
' password kept in encrypted form. Reading one of those three decrypts it with the module's server
' key. Setting a property encrypts it where needed and issues its own UPDATE, matched on
' server_name. Both classes reach the table through the SQLServer passed to the collection's
' constructor.
Option Explicit On
Imports System
Imports System.Data
Imports System.Collections
Imports BelvoNor.Engine.Base
Imports Microsoft.Win32


''' <summary>
''' Contains information about servers that are registered on the system
''' </summary>
Public Class SQLManageRegisteredServer
#Region "Private Variables"
	''' <summary>
	''' Every UPDATE and DELETE below goes through this object's
	''' ServerCollection.SqlManageServer.Query.
	''' </summary>
	Private m_objServer As SQLServer
	Private m_strServerName As String
	Private m_strEncryptSecurityType As String
	Private m_strEncryptUserName As String
	Private m_strEncryptPassword As String
	Private m_intTimeout As String
	Private m_bolUseOleDb As Boolean
	Private m_strServerGroupName As String
#End Region

#Region "Constructors"
	''' <summary>
	''' Creates a new instance of the object
	''' </summary>
	''' <param name="objServer">SQLServer object that represents the server connection.</param>
	''' <remarks>This object should only be called from within the SQLManageRegisteredServerCollection object and not through code.</remarks>
	Public Sub New(ByRef objServer As SQLServer, strServerName As String, strEncryptSecurityType As String, Optional strEncryptUserName As String = "", Optional strEncryptPassword As String = "", Optional intTimeout As Integer = 10, Optional bolUseOleDb As Boolean = False, Optional strServerGroupName As String = "")
		' The encrypted strings are stored as given and are not decrypted until a property is
		' read.
		m_objServer = objServer
		m_strServerName = strServerName
		m_strEncryptSecurityType = strEncryptSecurityType
		m_strEncryptUserName = strEncryptUserName
		m_strEncryptPassword = strEncryptPassword
		m_intTimeout = intTimeout
		m_bolUseOleDb = bolUseOleDb
		m_strServerGroupName = strServerGroupName
	End Sub
#End Region

#Region "Private Properties"
	Private ReadOnly Property Server() As SQLServer
		Get
			Return m_objServer
		End Get
	End Property
#End Region

#Region "Public Properties"

	Public ReadOnly Property ServerName() As String
		Get
			Return m_strServerName
		End Get
	End Property

	Public Property SqlAuthentication() As Boolean
		Get
			Try
				' The decrypted text is converted to Boolean, so a stored encryption of "True"
				' reads back as True. If decryption or conversion throws, the Catch reports True.
				Return SQLManageDecrypt(m_strEncryptSecurityType, SQLManageModulePro.ServerEncryptionKey)
			Catch ex As Exception
				Return True
			End Try
		End Get
		Set(ByVal Value As Boolean)
			' The cached encrypted value changes before the UPDATE runs. The server name has its
			' single quotes doubled, so O'Brien is matched as N'O''Brien'.
			m_strEncryptSecurityType = SQLManageEncrypt(Value, SQLManageModulePro.ServerEncryptionKey)
			Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_SERVERS SET [security_type] = N'" & m_strEncryptSecurityType & "', last_update = GETDATE() WHERE [server_name] = N'" & Replace(ServerName, "'", "''") & "'")
		End Set
	End Property

	Public Property UserName() As String
		Get
			Try
				Return SQLManageDecrypt(m_strEncryptUserName, SQLManageModulePro.ServerEncryptionKey)
			Catch ex As Exception
				Return ""
			End Try
		End Get
		Set(ByVal Value As String)
			' The user name is trimmed before it is encrypted, so " sa " is stored as the
			' encryption of "sa".
			m_strEncryptUserName = SQLManageEncrypt(Trim(Value), SQLManageModulePro.ServerEncryptionKey)
			Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_SERVERS SET [user_name] = N'" & m_strEncryptUserName & "', last_update = GETDATE() WHERE [server_name] = N'" & Replace(ServerName, "'", "''") & "'")
		End Set
	End Property

	Public Property Password() As String
		Get
			Try
				' A password that is missing or cannot be decrypted reads as an empty string
				' instead of throwing.
				Return SQLManageDecrypt(m_strEncryptPassword, SQLManageModulePro.ServerEncryptionKey)
			Catch ex As Exception
				Return ""
			End Try
		End Get
		Set(ByVal Value As String)
			m_strEncryptPassword = SQLManageEncrypt(Value, SQLManageModulePro.ServerEncryptionKey)
			Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_SERVERS SET [password] = N'" & m_strEncryptPassword & "', last_update = GETDATE() WHERE [server_name] = N'" & Replace(ServerName, "'", "''") & "'")
		End Set
	End Property
	Public Property UseOleDb() As Boolean
		Get
			Return m_bolUseOleDb
		End Get
		Set(ByVal Value As Boolean)
			' The UPDATE runs first, and the cached flag changes only after it returns, so a
			' failed write leaves the old value in memory.
			Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_SERVERS SET [use_oledb] = " & BooleanToBit(Value) & ", last_update = GETDATE() WHERE [server_name] = N'" & Replace(ServerName, "'", "''") & "'")
			m_bolUseOleDb = Value
		End Set
	End Property
	Public Property Timeout() As Integer
		Get
			Return m_intTimeout
		End Get
		Set(ByVal Value As Integer)
			' As with UseOleDb, the table is written before the cached timeout changes.
			Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_SERVERS SET [connection_timeout] = " & Value.ToString() & ", last_update = GETDATE() WHERE [server_name] = N'" & Replace(ServerName, "'", "''") & "'")
			m_intTimeout = Value
		End Set
	End Property
	Public Property ServerGroupName() As String
		Get
			Return m_strServerGroupName
		End Get
		Set(ByVal Value As String)
			' The table gets the trimmed name with its quotes doubled, but the cache keeps Value
			' as passed, so " Sales " reads back untrimmed until the list is reloaded.
			Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_SERVERS SET [server_group_name] = N'" & Trim(Value).Replace("'", "''") & "', last_update = GETDATE() WHERE [server_name] = N'" & Replace(ServerName, "'", "''") & "'")
			m_strServerGroupName = Value
		End Set
	End Property
#End Region

#Region "Public Methods"
	Public Sub Delete()
		' Only the table row is deleted. The object stays in its collection until that collection
		' is rebuilt.
		Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("DELETE sqlmanage..ET_SERVERS WHERE [server_name] = N'" & Replace(ServerName, "'", "''") & "'")
	End Sub
#End Region

End Class

''' <summary>
''' Represents a collection of valid registered servers.
''' </summary>
Public Class SQLManageRegisteredServerCollection
	Inherits CollectionBase

#Region "Private Variables"
	Private m_objServer As SQLServer
	''' <summary>
	''' Holds the cache for ServerGroupNames and stays Nothing until that property is first read.
	''' </summary>
	Private m_colServerGroupNames As Collection
#End Region

#Region "Constructors"
	Public Sub New(ByRef objServer As SQLServer)
		m_objServer = objServer
		' The list is filled from the table during construction, so a load failure surfaces from
		' New.
		CreateCollection()
	End Sub
#End Region

#Region "Private Properties"
	Private ReadOnly Property Server() As SQLServer
		Get
			Return m_objServer
		End Get
	End Property
#End Region

#Region "Private Methods"
	Private Sub CreateCollection()
		Dim drows As DataRow
		Try
			' Any exception, including one partway through the rows, is passed on to the
			' caller, so a failed load is never mistaken for an empty or complete list.
			For Each drows In Server.ServerCollection.SqlManageServer.Query.ExecuteDataSelect("SELECT * FROM sqlmanage..ET_SERVERS ORDER BY server_name ASC").Rows
				' Null columns fall back to defaults: empty strings, a timeout of 10 and use_oledb
				' False.
				Add( _
					IgnoreNullString(drows("server_name"), ""), _
					IgnoreNullString(drows("security_type"), ""), _
					IgnoreNullString(drows("user_name"), ""), _
					IgnoreNullString(drows("password"), ""), _
					IgnoreNullInteger(drows("connection_timeout"), 10), _
					IgnoreNullBoolean(drows("use_oledb"), False), _
					IgnoreNullString(drows("server_group_name"), ""))
			Next
		Catch ex As Exception
			Throw
		End Try
	End Sub


#End Region

#Region "Public Properties"
	Public ReadOnly Property ServerGroupNames() As Collection
		Get
			' The cache is built once, on first read, from the servers in the list at that moment,
			' and it is not rebuilt. Servers added or regrouped later do not appear here.
			If m_colServerGroupNames Is Nothing Then
				m_colServerGroupNames = New Collection
				Dim objServer As SQLManageRegisteredServer
				For Each objServer In List
					' Empty group names are skipped, and each name is added once, keyed by itself.
					If objServer.ServerGroupName <> "" AndAlso Not m_colServerGroupNames.Contains(objServer.ServerGroupName) Then
						m_colServerGroupNames.Add(objServer.ServerGroupName, objServer.ServerGroupName)
					End If
				Next
			End If

			Return m_colServerGroupNames
		End Get
	End Property


	Default Public ReadOnly Property Item(ByVal strServerName As String) As SQLManageRegisteredServer
		Get
			Dim objServer As SQLManageRegisteredServer
			For Each objServer In List
				' The match ignores case and trims the argument, so " myserver " finds MYSERVER.
				' The first match wins, and Nothing means the name is not registered.
				If objServer.ServerName.ToUpper = Trim(strServerName).ToUpper Then
					Return objServer
				End If
			Next
			Return Nothing
		End Get
	End Property
#End Region

#Region "Public Methods"

	Public Sub RemoveAllServers()
		' The in-memory list is emptied before the table DELETE runs, so if the DELETE throws, the
		' list is already empty while the rows remain.
		List.Clear()
		Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("DELETE sqlmanage..ET_SERVERS")
	End Sub

	Public Sub AddServer(ByVal strServerName As String, ByVal bolSqlAuthentication As Boolean, ByVal strUserName As String, ByVal strPassword As String, ByVal intTimeout As Integer, ByVal bolUseOleDb As Boolean, ByVal strServerGroupName As String)
		' A name that Item already finds is updated in place instead of inserted, which keeps one
		' entry per name under Item's case-insensitive match.
		If Item(strServerName) Is Nothing Then
			Dim drows As DataRow
			' The INSERT and SELECT @@IDENTITY run as one batch, so ExecuteScalar returns the new
			' row's id. Credentials are encrypted here, and flags are encrypted as their ToString
			' text. visible is set to 1, and last_login and activation start as NULL.
			Dim intId As Integer = Server.ServerCollection.SqlManageServer.Query.ExecuteScalar("INSERT INTO sqlmanage..ET_SERVERS (server_name, security_type, user_name, password, connection_timeout, reg_date, last_update, last_login, visible, activation, use_oledb, server_group_name) " & _
				"VALUES (" & _
					"N'" & Trim(strServerName).Replace("'", "''") & "', " & _
					"N'" & SQLManageEncrypt(bolSqlAuthentication.ToString(), SQLManageModulePro.ServerEncryptionKey) & "', " & _
					"N'" & SQLManageEncrypt(Trim(strUserName), SQLManageModulePro.ServerEncryptionKey) & "', " & _
					"N'" & SQLManageEncrypt(strPassword, SQLManageModulePro.ServerEncryptionKey) & "', " & _
					intTimeout.ToString() & ", " & _
					"GETDATE(), " & _
					"GETDATE(), " & _
					"NULL, " & _
					"1, " & _
					"NULL, " & _
					BooleanToBit(bolUseOleDb) & ", " & _
					"N'" & Trim(strServerGroupName).Replace("'", "''") & "') " & vbCrLf & _
				"SELECT @@IDENTITY")

			' The new row is read back by id and added from its stored, already encrypted values,
			' so the list entry matches the table. If the read finds no row, nothing is added.
			For Each drows In Server.ServerCollection.SqlManageServer.Query.ExecuteDataSelect("SELECT TOP 1 * FROM sqlmanage..ET_SERVERS WHERE [id] = " & intId.ToString()).Rows
				Add( _
					IgnoreNullString(drows("server_name"), ""), _
					IgnoreNullString(drows("security_type"), ""), _
					IgnoreNullString(drows("user_name"), ""), _
					IgnoreNullString(drows("password"), ""), _
					IgnoreNullInteger(drows("connection_timeout"), 10), _
					IgnoreNullBoolean(drows("use_oledb"), False), _
					IgnoreNullString(drows("server_group_name"), ""))
			Next
		Else
			' Each setter issues its own UPDATE, five in all. bolUseOleDb is not applied on this
			' path.
			Item(strServerName).SqlAuthentication = bolSqlAuthentication
			Item(strServerName).UserName = strUserName
			Item(strServerName).Password = strPassword
			Item(strServerName).Timeout = intTimeout
			Item(strServerName).ServerGroupName = strServerGroupName
		End If
	End Sub

	Private Sub Add(ByVal strServerName As String, ByVal strEncryptSecurityType As String, Optional ByVal strEncryptUserName As String = "", Optional ByVal strEncryptPassword As String = "", Optional ByVal intTimeout As Integer = 10, Optional ByVal bolUseOleDb As Boolean = False, Optional ByVal strServerGroupName As String = "")
		' Expects values as they are stored in the table, with the three credential fields already
		' encrypted.
		List.Add(New SQLManageRegisteredServer(Server, strServerName, strEncryptSecurityType, strEncryptUserName, strEncryptPassword, intTimeout, bolUseOleDb, strServerGroupName))
	End Sub


#End Region


End Class
