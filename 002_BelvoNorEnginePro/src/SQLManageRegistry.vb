' Stores registered servers as subkeys under HKEY_LOCAL_MACHINE\SOFTWARE\dalroVo\<application
' name>. Each subkey is named by the server name's encryption written in hex, and it holds
' encrypted SECURITY, USERNAME, PASSWORD and USEOLEDB values. SQLManageRegistry makes sure the
' base key exists, then passes its path to a new collection each time Servers is read. The
' collection lists the subkeys, turns each name back into a server name and wraps it in a server
' object. That object keeps only the name and the base path and opens its subkey on every property
' access, so each read and write goes straight to the registry.
Option Explicit On
Imports System
Imports System.Collections
Imports Microsoft.Win32
Imports BelvoNor.Engine.Base



Public Class SQLManageRegistry

#Region "Private Variables"
	Private m_strApplicationName As String
#End Region

#Region "Constructors"
	Public Sub New(ByVal strApplicationName As String)
		m_strApplicationName = strApplicationName
		' Creating the base key here means the collection's later OpenSubKey on this path finds an
		' existing key.
		VerifyRegistry()
	End Sub
#End Region

#Region "Private Properties"
	Private ReadOnly Property ApplicationName() As String
		Get
			Return m_strApplicationName
		End Get
	End Property

	Private ReadOnly Property RegKey() As String
		Get
			Return "SOFTWARE\dalroVo\" & ApplicationName
		End Get
	End Property

#End Region

#Region "Private Methods"
	Private Sub VerifyRegistry()
		Dim rk_key As RegistryKey
		Try
			rk_key = Registry.LocalMachine.CreateSubKey(RegKey)
			If Not rk_key Is Nothing Then rk_key.Close()
		Catch ex As Exception
			Throw ex
		End Try
	End Sub
#End Region

#Region "Public Properties"
	Public ReadOnly Property Servers() As SQLManageRegistryServerCollection
		Get
			' A new collection is built on every read, so it reflects the registry at that moment.
			' A collection kept from an earlier read does not see later changes.
			Return New SQLManageRegistryServerCollection(RegKey)
		End Get
	End Property
#End Region
End Class

Public Class SQLManageRegistryServer

#Region "Private Variables"
	Private m_strServerName As String
	Private m_strRegistryBase As String
#End Region

#Region "Constructors"
	Public Sub New(ByVal strServerName As String, ByVal strRegistryBase As String)
		m_strServerName = strServerName
		m_strRegistryBase = strRegistryBase
	End Sub
#End Region

	Private ReadOnly Property RegKey() As String
		Get
			' The subkey is located by encrypting the name again, so the name must be exactly the
			' one used when the key was created.
			Return m_strRegistryBase & "\" & SQLManageRegistryServerCollection.KeyName(Name)
		End Get
	End Property
	Public Property SqlAuthentication() As Boolean
		Get
			Try
				Using rk_key As RegistryKey = Registry.LocalMachine.OpenSubKey(RegKey)
					' If the subkey is missing, OpenSubKey returns Nothing and the call on it
					' throws. That case and a failed decrypt both land in the Catch, which reports
					' True.
					Return SQLManageDecrypt(rk_key.GetValue("SECURITY"), SQLManageModulePro.ServerEncryptionKey)
				End Using
			Catch ex As Exception
				Return True
			End Try
		End Get
		Set(ByVal Value As Boolean)
			' The setters have no Try, so a missing subkey surfaces as an exception to the caller.
			Using rk_key As RegistryKey = Registry.LocalMachine.OpenSubKey(RegKey, True)
				rk_key.SetValue("SECURITY", SQLManageEncrypt(Value, SQLManageModulePro.ServerEncryptionKey))
				' When Value is True, USERNAME and PASSWORD are overwritten with unencrypted empty
				' strings.
				If Value Then
					rk_key.SetValue("USERNAME", "")
					rk_key.SetValue("PASSWORD", "")
				End If
			End Using
		End Set
	End Property

	Public Property UseOleDb() As Boolean
		Get
			Try
				Using rk_key As RegistryKey = Registry.LocalMachine.OpenSubKey(RegKey)
					Return SQLManageDecrypt(rk_key.GetValue("USEOLEDB"), SQLManageModulePro.ServerEncryptionKey)
				End Using
			Catch ex As Exception
				Return False
			End Try
		End Get
		Set(ByVal Value As Boolean)
			Using rk_key As RegistryKey = Registry.LocalMachine.OpenSubKey(RegKey, True)
				rk_key.SetValue("USEOLEDB", SQLManageEncrypt(Value, SQLManageModulePro.ServerEncryptionKey))
			End Using
		End Set
	End Property

	Public Property UserName() As String
		Get
			Try
				Using rk_key As RegistryKey = Registry.LocalMachine.OpenSubKey(RegKey)
					Return SQLManageDecrypt(rk_key.GetValue("USERNAME"), SQLManageModulePro.ServerEncryptionKey)
				End Using
			Catch ex As Exception
				Return ""
			End Try
		End Get
		Set(ByVal Value As String)
			Using rk_key As RegistryKey = Registry.LocalMachine.OpenSubKey(RegKey, True)
				rk_key.SetValue("USERNAME", SQLManageEncrypt(Trim(Value), SQLManageModulePro.ServerEncryptionKey))
			End Using
		End Set
	End Property

	Public Property Password() As String
		Get
			Try
				Using rk_key As RegistryKey = Registry.LocalMachine.OpenSubKey(RegKey)
					Return SQLManageDecrypt(rk_key.GetValue("PASSWORD"), SQLManageModulePro.ServerEncryptionKey)
				End Using
			Catch ex As Exception
				Return ""
			End Try
		End Get
		Set(ByVal Value As String)
			Using rk_key As RegistryKey = Registry.LocalMachine.OpenSubKey(RegKey, True)
				rk_key.SetValue("PASSWORD", SQLManageEncrypt(Value, SQLManageModulePro.ServerEncryptionKey))
			End Using
		End Set
	End Property

	Public Sub Delete()
		Dim rk_key As RegistryKey = Registry.LocalMachine.OpenSubKey(m_strRegistryBase, True)
		' Only the registry subkey is removed. A collection holding this object keeps it until
		' that collection is rebuilt.
		rk_key.DeleteSubKeyTree(SQLManageRegistryServerCollection.KeyName(Name))
		rk_key.Close()
	End Sub

	Public ReadOnly Property Name() As String
		Get
			Return m_strServerName
		End Get
	End Property

End Class


Public Class SQLManageRegistryServerCollection
	Inherits CollectionBase

	Private m_strRegistryBase As String
	Private m_objSQLManageServer As SQLManageRegistryServer

	Public Sub New(ByVal strRegistryBase As String)
		m_strRegistryBase = strRegistryBase
		CreateCollection()
	End Sub

	Private ReadOnly Property RegKey() As String
		Get
			Return m_strRegistryBase
		End Get
	End Property

	Default Public ReadOnly Property Item(ByVal intIndex As Integer) As SQLManageRegistryServer
		Get
			If List.Item(intIndex) Is Nothing Then
				Return Nothing
			Else
				Return CType(List.Item(intIndex), SQLManageRegistryServer)
			End If
		End Get
	End Property

	Default Public ReadOnly Property Item(ByVal strServerName As String) As SQLManageRegistryServer
		Get
			Dim objServer As SQLManageRegistryServer
			For Each objServer In List
				' The match is exact and case-sensitive on the untrimmed argument, so "Server1"
				' does not find "server1".
				If objServer.Name = strServerName Then
					Return objServer
				End If
			Next
			Return Nothing
		End Get
	End Property


	Public Sub AddServer(ByVal strServerName As String, ByVal bolSqlAuthentication As Boolean, Optional ByVal strUsername As String = "", Optional ByVal strPassword As String = "", Optional ByVal bolUseOleDb As Boolean = False)
		' The name is trimmed first, so the lookup, the subkey name and the list entry all use the
		' same text.
		strServerName = Trim(strServerName)
		If Item(strServerName) Is Nothing Then
			Dim rk_key As RegistryKey = Registry.LocalMachine.CreateSubKey(RegKey & "\" & KeyName(strServerName))
			' Boolean flags are encrypted as their ToString text, "True" or "False".
			rk_key.SetValue("SECURITY", SQLManageEncrypt(bolSqlAuthentication.ToString(), SQLManageModulePro.ServerEncryptionKey))
			rk_key.SetValue("USERNAME", SQLManageEncrypt(Trim(strUsername), SQLManageModulePro.ServerEncryptionKey))
			rk_key.SetValue("PASSWORD", SQLManageEncrypt(strPassword, SQLManageModulePro.ServerEncryptionKey))
			rk_key.SetValue("USEOLEDB", SQLManageEncrypt(bolUseOleDb.ToString(), SQLManageModulePro.ServerEncryptionKey))
			rk_key.Close()
			' The entry keeps the trimmed name, matching the subkey its RegKey encrypts.
			Add(strServerName)
		Else
			' The subkey is created again in case it was deleted, because the setters below only
			' open it.
			Registry.LocalMachine.CreateSubKey(RegKey & "\" & KeyName(strServerName)).Close()
			' The order matters here. Setting SqlAuthentication to True blanks the credentials, so
			' UserName and Password must be written after it.
			Me(strServerName).SqlAuthentication = bolSqlAuthentication
			Me(strServerName).UserName = strUsername
			Me(strServerName).Password = strPassword
			Me(strServerName).UseOleDb = bolUseOleDb
		End If
	End Sub

	Private Sub CreateCollection()
		Dim rk_key As RegistryKey = Registry.LocalMachine.OpenSubKey(RegKey)
		Dim strServerName As String
		' A subkey name that fails to decode back into a server name is skipped without notice.
		For Each strServerName In rk_key.GetSubKeyNames()
			Try
				Add(ServerName(strServerName))
			Catch ex As Exception
			End Try
		Next
		rk_key.Close()
	End Sub

	''' <summary>
	''' The subkey name is the encrypted server name written as hex digits: Mono keeps registry keys as
	''' lower-cased folders, where the Base64 text (mixed case, "/") would not come back as written.
	''' </summary>
	Friend Shared Function KeyName(ByVal strServerName As String) As String
		' The encrypted Base64 text is turned back into bytes, and each byte is written as two
		' uppercase hex digits. For example, bytes 0x0A and 0xFF give "0A-FF", which becomes
		' "0AFF" once the dashes are removed.
		Return BitConverter.ToString(Convert.FromBase64String(SQLManageEncrypt(strServerName, SQLManageModulePro.ServerEncryptionKey))).Replace("-", "")
	End Function

	Private Shared Function ServerName(ByVal strKeyName As String) As String
		' Reverses KeyName: "0AFF" gives the two bytes 10 and 255, which are Base64-encoded and
		' then decrypted. The integer division drops an odd trailing digit, and a pair that is not
		' hex throws.
		Dim bytName(strKeyName.Length \ 2 - 1) As Byte
		For intIndex As Integer = 0 To bytName.Length - 1
			bytName(intIndex) = Convert.ToByte(strKeyName.Substring(intIndex * 2, 2), 16)
		Next
		Return SQLManageDecrypt(Convert.ToBase64String(bytName), SQLManageModulePro.ServerEncryptionKey)
	End Function

	Private Sub Add(ByVal strServerName As String)
		List.Add(New SQLManageRegistryServer(strServerName, RegKey))
	End Sub

	''' <summary>
	''' Registry subkeys are deleted, and each failure is ignored. The in-memory list is then
	''' cleared.
	''' </summary>
	Public Sub RemoveAllServers()
		' OpenSubKey is called with writable set to True, because DeleteSubKeyTree needs write
		' access to the parent key.
		Dim rk_key As RegistryKey = Registry.LocalMachine.OpenSubKey(RegKey, True)
		Dim strServerName As String
		For Each strServerName In rk_key.GetSubKeyNames()
			Try
				rk_key.DeleteSubKeyTree(strServerName)
			Catch ex As Exception
			End Try
		Next
		rk_key.Close()
		List.Clear()
	End Sub
End Class
