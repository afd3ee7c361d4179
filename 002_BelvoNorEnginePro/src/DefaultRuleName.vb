' Resolves a built-in rule's full name from a suffix, accepting either the old or the new prefix
' as stored on the server, and caches the result.
Imports BelvoNor.Engine.Base

Public Class DefaultRuleName
	Const c_strRulePrefix As String = "AlneTro SQL: "
	Const c_strRulePrefixOld As String = "SQL Manage: "

	Private m_objServer As SQLServer
	Private m_strRuleNameSuffix As String

	Private m_strRuleName As String

	' Public constructor
	Public Sub New(ByRef objServer As SQLServer, ByVal strRuleNameSuffix As String)
		m_objServer = objServer
		m_strRuleNameSuffix = strRuleNameSuffix
	End Sub

	' Lowest level accessors
	Private ReadOnly Property Server() As SQLServer
		Get
			Return m_objServer
		End Get
	End Property
	Private ReadOnly Property RuleNameSuffix() As String
		Get
			Return m_strRuleNameSuffix
		End Get
	End Property

	' Public accessors
	Public ReadOnly Property Name() As String
		Get
			' Empty means unresolved. After one pass the field is never empty again, because every
			' failure falls back to the new prefix, so the server is queried at most once.
			If m_strRuleName = "" Then
				Try
					' If both prefixed names exist, TOP 1 without ORDER BY may return either one.
					m_strRulename = SQLManageModule.IgnoreNullString(Server.Query.ExecuteScalar("SELECT TOP 1 [rule_name] FROM sqlmanage..ET_RULES WHERE [rule_name] IN (N'" & c_strRulePrefixOld & Replace(RuleNameSuffix, "'", "''") & "', N'" & c_strRulePrefix & Replace(RuleNameSuffix, "'", "''") & "')", 60, True, "", True, Nothing), "")
					If m_strRuleName = "" Then
						Throw New Exception("Unable to read default rule name")
					End If
				Catch e As Exception
					m_strRuleName = c_strRulePrefix & RuleNameSuffix
				End Try
			End If

			Return m_strRuleName
		End Get
	End Property
End Class
