''' <summary>
''' Keeps a list of TableBASE objects for one database. Add creates each table with the server and
''' database name given to the constructor and does not check for duplicates. The indexer returns
''' the first table whose name matches and, if none does, throws an error naming the database.
''' Server, Item and Add are overridable.
''' </summary>
Public Class TableCollectionBASE
    Inherits CollectionBase

	Private m_objServer As SQLServerBASE
	Private m_strDatabaseName As String

	Public Sub New(ByRef objServer As SQLServerBASE, ByVal strDatabaseName As String)
		m_objServer = objServer
		m_strDatabaseName = strDatabaseName
	End Sub

	Protected Overridable ReadOnly Property Server() As SQLServerBASE
		Get
			Return m_objServer
		End Get
	End Property

	Protected ReadOnly Property DatabaseName() As String
		Get
			Return m_strDatabaseName
		End Get
	End Property

	Public Overridable Default ReadOnly Property Item(ByVal strTableName As String) As TableBASE
		Get
			Dim objTable As TableBASE
			For Each objTable In List
				If objTable.Name = strTableName Then
					Return objTable
				End If
			Next
			Throw New Exception("Table " & strTableName & " does not belong to database " & DatabaseName)
		End Get
	End Property

	Public Overridable Sub Add(ByVal strTableName As String, ByVal intRequiredVersion As Integer, ByVal bolIsUserTable As Boolean, ByVal bolIsServerTable As Boolean)
		List.Add(New TableBASE(Server, DatabaseName, strTableName, intRequiredVersion, bolIsUserTable, bolIsServerTable))
	End Sub

End Class
