''' <summary>
''' Keeps a list of Column definitions for one table; the table's name is used only in the lookup
''' error. Add builds a Column from the same arguments and defaults as Column's constructor and
''' appends it without checking for duplicates. The indexer returns the first column whose name
''' equals the one given and throws if none does.
''' </summary>
Public Class ColumnCollection
	Inherits CollectionBase

	Private m_strTableName As String

	Public Sub New(ByVal strTableName As String)
		m_strTableName = strTableName
	End Sub

	Private ReadOnly Property TableName() As String
		Get
			Return m_strTableName
		End Get
	End Property

	Public Default ReadOnly Property Item(ByVal strColumnName As String) As Column
		Get
			Dim col As Column
			For Each col In List
				If col.ColumnName = strColumnName Then
					Return col
				End If
			Next
			Throw New Exception("Column " & strColumnName & " does not belong to table " & TableName)
		End Get
	End Property

	Public Sub Add(ByVal strColumnName As String, _
	   ByVal strColumnType As String, _
	   Optional ByVal intColumnLength As Integer = 0, _
	   Optional ByVal bolAllowNulls As Boolean = True, _
	   Optional ByVal bolIdentity As Boolean = False, _
	   Optional ByVal bolNotForReplication As Boolean = True _
	  )
		List.Add(New Column( _
		 strColumnName, _
		 strColumnType, _
		 intColumnLength, _
		 bolAllowNulls, _
		 bolIdentity, _
		 bolNotForReplication _
		))
	End Sub

End Class
