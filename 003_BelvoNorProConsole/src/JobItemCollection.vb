''' <summary>
''' Records server, database and job name triples and answers whether a given triple has been added.
''' JobItem holds three names fixed at construction; JobItemCollection builds items from loose
''' strings, and its default property scans them in insertion order.
''' </summary>
Public Class JobItem
	Private m_strServerName As String
	Private m_strDatabaseName As String
	Private m_strJobName As String

	Public Sub New(ByVal strServerName As String, ByVal strDatabaseName As String, ByVal strJobName As String)
		m_strServerName = strServerName
		m_strDatabaseName = strDatabaseName
		m_strJobName = strJobName
	End Sub

	Public ReadOnly Property ServerName() As String
		Get
			Return m_strServerName
		End Get
	End Property

	Public ReadOnly Property DatabaseName() As String
		Get
			Return m_strDatabaseName
		End Get
	End Property

	Public ReadOnly Property JobName() As String
		Get
			Return m_strJobName
		End Get
	End Property
End Class

Public Class JobItemCollection
	Inherits CollectionBase

	''' <summary>
	''' Nothing checks for duplicates, so the same triple can be stored twice; the lookup still just
	''' returns True.
	''' </summary>
	Public Sub Add(ByVal strServerName As String, ByVal strDatabaseName As String, ByVal strJobName As String)
		List.Add(New JobItem(strServerName, strDatabaseName, strJobName))
	End Sub

	Default Public ReadOnly Property Item(ByVal strServerName As String, ByVal strDatabaseName As String, ByVal strJobName As String) As Boolean
		Get
            For Each objItem As JobItem In List
                ' All three names must be equal, and And evaluates every comparison without
                ' short-circuiting.
                If objItem.ServerName = strServerName And objItem.DatabaseName = strDatabaseName And objItem.JobName = strJobName Then
                    Return True
                End If
            Next
            ' Reached when the collection is empty or no item matches.
            Return False
		End Get
	End Property
End Class
