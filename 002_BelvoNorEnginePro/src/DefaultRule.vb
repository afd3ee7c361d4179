' Wraps one built-in maintenance rule: its name, category, the resource script that creates it and
' the version it needs. Recreate runs that script through the server's manage connection and then
' records the running module's version for the rule in the ET_VERSION table. CurrentVersion reads
' that stored version back. Exist asks the server's rule list for the category whether the named
' rule is present.
Imports BelvoNor.Engine.Base

Public Class DefaultRule
       Private m_objServer As SQLServer
	Private m_strRuleName As String
	Private m_strRuleResourceFile As String
	Private m_enuRuleCategory As MaintenanceRule.RuleCategoryEnum
	Private m_intRequiredVersion As Integer


       Public Sub New(ByRef objServer As SQLServer, ByVal strRuleName As String, ByVal enuRuleCategory As MaintenanceRule.RuleCategoryEnum, ByVal strRuleResourceFile As String, ByVal intRequiredVersion As Integer)
           m_objServer = objServer
		m_strRuleName = strRuleName
		m_enuRuleCategory = enuRuleCategory
		m_strRuleResourceFile = strRuleResourceFile
           m_intRequiredVersion = intRequiredVersion
	End Sub

	Private ReadOnly Property Server() As SQLServer
		Get
			Return m_objServer
		End Get
	End Property


	Public ReadOnly Property Name() As String
		Get
			Return m_strRuleName
		End Get
	End Property
	Public ReadOnly Property Category() As MaintenanceRule.RuleCategoryEnum
		Get
			Return m_enuRuleCategory
           End Get
	End Property

	Private ReadOnly Property Resource() As String
		Get
			Return m_strRuleResourceFile
		End Get
       End Property

       ''' <summary>
       ''' The version row is written only after the script call returns, so an exception from the
       ''' script leaves the stored version unchanged.
       ''' </summary>
       Public Sub Recreate()
           Server.ServerCollection.SqlManageServer.ExecuteResourceScript(Resource, 300, "")
		SetCurrentVersion()
       End Sub


       Public ReadOnly Property Exist() As Boolean
           Get
               ' Any exception from the lookup yields True, so a failed check is reported as the
               ' rule being present.
               Try
                   If Server.ServerCollection.SqlManageServer.MaintenanceRules(Category).Rule(Name) Is Nothing Then
                       Return False
                   End If
                   Return True
               Catch e As Exception
                   Return True
               End Try
           End Get
       End Property


       Public ReadOnly Property RequiredVersion() As Integer
           Get
               Return m_intRequiredVersion
           End Get
       End Property


	Public ReadOnly Property CurrentVersion() As Integer
		Get
			Try
                   ' Quotes in the name are doubled for the SQL literal, e.g. A'B becomes A''B. A
                   ' null result or any failure yields 0, so a rule never recorded reads as
                   ' version 0.
                   Return SQLManageModule.IgnoreNullInteger(Server.Query.ExecuteScalar("SELECT TOP 1 [version] FROM [sqlmanage]..[ET_VERSION] WHERE [name] = N'" & Replace(Name, "'", "''") & "' AND [type] = N'DEF'", 60, True, "", True, Nothing), 0)
			Catch e As Exception
				Return 0
			End Try
		End Get
       End Property

       Public Sub SetCurrentVersion()
           Dim strQuery As String = ""
           ' Updates the existing DEF row for this name or inserts one, so repeated calls keep a
           ' single row per name. The stored value is the module version with its dots removed,
           ' e.g. "1.2.3" becomes 123.
           strQuery = "IF EXISTS (SELECT [name] FROM [sqlmanage]..[ET_VERSION] WHERE [name] = N'" & Replace(Name, "'", "''") & "' AND [type] = N'DEF') " & vbCrLf & "UPDATE [sqlmanage]..[ET_VERSION] SET [version] = " & CInt(SQLManageModulePro.Version.Replace(".", "")) & " WHERE [name] = N'" & Replace(Name, "'", "''") & "' AND [type] = N'DEF' " & vbCrLf & "ELSE INSERT INTO [sqlmanage]..[ET_VERSION] ([name], [type], [version]) VALUES (N'" & Replace(Name, "'", "''") & "', N'DEF', " & CInt(SQLManageModulePro.Version.Replace(".", "")) & ")"
           Server.Query.ExecuteNonQuery(strQuery, 60, "", Nothing)
       End Sub

   End Class
