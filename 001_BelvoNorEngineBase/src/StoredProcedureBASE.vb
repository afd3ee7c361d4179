''' <summary>
''' Describes one stored procedure by its name, the resource it is created from and a required
''' version, and acts on the sqlmanage database through the server's Query object. Create runs the
''' resource script through ExecuteResourceScript with a 300-second timeout, then calls
''' SetCurrentVersion. Remove drops the procedure, doubling any closing brackets in its name. Exists
''' counts procedures of that name in sqlmanage's sysobjects and returns False on any error as well
''' as on a zero count. Here CurrentVersion returns -1 and SetCurrentVersion does nothing; both are
''' overridable.
''' </summary>
Public Class StoredProcedureBASE

	Private m_objServer As SQLServerBASE
	Private m_strSpName As String
	Private m_strSpResource As String
	Private m_intRequiredVersion As Integer

	Public Sub New(ByRef objServer As SQLServerBASE, ByVal strSpName As String, ByVal strSpResource As String, ByVal intRequiredVersion As Integer)
		m_objServer = objServer
		m_strSpName = strSpName
		m_strSpResource = strSpResource
		m_intRequiredVersion = intRequiredVersion
	End Sub

	Protected Overridable ReadOnly Property Server() As SQLServerBASE
		Get
			Return m_objServer
		End Get
	End Property

	Public ReadOnly Property Name() As String
		Get
			Return m_strSpName
		End Get
	End Property

	Public ReadOnly Property Resource() As String
		Get
			Return m_strSpResource
		End Get
	End Property

	Public Sub Remove()
		Dim strQuery As String = ""
		strQuery = "DROP PROCEDURE [" & Replace(Name, "]", "]]") & "]"
		Server.Query.ExecuteNonQuery(strQuery, 60, "sqlmanage", Nothing)
	End Sub

	Public Sub Create()
		Server.ExecuteResourceScript(Resource, 300, "sqlmanage")
		SetCurrentVersion()
	End Sub

	Public ReadOnly Property Exists() As Boolean
		Get
			Try
				Dim strQuery As String = ""
				strQuery = "SELECT COUNT([name]) FROM [sqlmanage]..[sysobjects] WHERE [xtype] = N'P' AND [name] = N'" & Replace(Name, "'", "''") & "'"
				If CInt(Server.Query.ExecuteScalar(strQuery, 60, True, "", True, Nothing)) = 0 Then
					Return False
				Else
					Return True
				End If
			Catch ex As Exception
				Return False
			End Try
		End Get
	End Property

	Public ReadOnly Property RequiredVersion() As Integer
		Get
			Return m_intRequiredVersion
		End Get
	End Property

	Public Overridable ReadOnly Property CurrentVersion() As Integer
		Get
			Return -1
		End Get
	End Property

	Public Overridable Sub SetCurrentVersion()
	End Sub

End Class
