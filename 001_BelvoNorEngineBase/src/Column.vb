''' <summary>
''' Holds one column's definition for table scripts: its name, SQL type name, length, nullability,
''' identity and not-for-replication flag, all fixed at construction and read-only afterwards. The
''' defaults are length 0, nulls allowed, no identity and not-for-replication on. The class checks
''' nothing itself. As TableBASE reads it, length matters only for char, nchar, varchar and
''' nvarchar, and the identity flags only for types outside the char and text families.
''' </summary>
Public Class Column

	Private m_strColumnName As String
	Private m_strColumnType As String
	Private m_intColumnLength As Integer
	Private m_bolIdentity As Boolean
	Private m_bolAllowNulls As Boolean
	Private m_bolNotForReplication As Boolean

	Public Sub New(ByVal strColumnName As String, _
	   ByVal strColumnType As String, _
	   Optional ByVal intColumnLength As Integer = 0, _
	   Optional ByVal bolAllowNulls As Boolean = True, _
	   Optional ByVal bolIdentity As Boolean = False, _
	   Optional ByVal bolNotForReplication As Boolean = True _
	  )
		m_strColumnName = strColumnName
		m_strColumnType = strColumnType
		m_intColumnLength = intColumnLength
		m_bolAllowNulls = bolAllowNulls
		m_bolIdentity = bolIdentity
		m_bolNotForReplication = bolNotForReplication
	End Sub

	Public ReadOnly Property ColumnName() As String
		Get
			Return m_strColumnName
		End Get
	End Property

	Public ReadOnly Property ColumnType() As String
		Get
			Return m_strColumnType
		End Get
	End Property

	Public ReadOnly Property ColumnLength() As Integer
		Get
			Return m_intColumnLength
		End Get
	End Property

	Public ReadOnly Property AllowNulls() As Boolean
		Get
			Return m_bolAllowNulls
		End Get
	End Property

	Public ReadOnly Property Identity() As Boolean
		Get
			Return m_bolIdentity
		End Get
	End Property

	Public ReadOnly Property NotForReplication() As Boolean
		Get
			Return m_bolNotForReplication
		End Get
	End Property

End Class
