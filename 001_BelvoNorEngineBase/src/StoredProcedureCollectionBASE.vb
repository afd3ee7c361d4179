''' <summary>
''' Keeps a list of StoredProcedureBASE objects that all share the server given to the constructor.
''' Add creates and appends a procedure without checking for duplicates. The indexer returns the
''' first procedure whose name matches and throws if none does. Server, Item and Add are
''' overridable.
''' </summary>
Public Class StoredProcedureCollectionBASE
    Inherits CollectionBase

	Private m_objserver As SQLServerBASE

	Public Sub New(ByRef objServer As SQLServerBASE)
		m_objserver = objServer
	End Sub

	Protected Overridable ReadOnly Property Server() As SQLServerBASE
		Get
			Return m_objserver
		End Get
	End Property

	Public Overridable Default ReadOnly Property Item(ByVal strSpName As String) As StoredProcedureBASE
		Get
			Dim objStoredProcedure As StoredProcedureBASE
			For Each objStoredProcedure In List
				If objStoredProcedure.Name = strSpName Then
					Return objStoredProcedure
				End If
			Next
			Throw New Exception("SP " & strSpName & " doesnt exist in the collection")
		End Get
	End Property

	Public Overridable Sub Add(ByVal strSpName As String, ByVal strSpResource As String, ByVal intRequiredVersion As Integer)
		List.Add(New StoredProcedureBASE(Server, strSpName, strSpResource, intRequiredVersion))
	End Sub

End Class
