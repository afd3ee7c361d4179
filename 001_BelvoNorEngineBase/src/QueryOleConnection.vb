' Opens an OLE DB connection with a SQLServerBASE's connection string on a separate thread started
' by the constructor, so construction returns at once. That thread reports the outcome to the
' server through SetConnectionState and keeps any error message. WaitForOpenConnection polls the
' connection state and that message and turns the outcome into an error string. Connection is
' ready for use only once WaitForOpenConnection returns an empty string.
Imports System.Threading
Imports System.Data.OleDb
Public Class QueryOleConnection

	Private m_trdOleConnection As Thread
	Private m_objServer As SQLServerBASE
	Private m_objOleConnection As OleDbConnection
	Private m_strException As String

	Sub New(ByRef objServer As SQLServerBASE)
		m_objServer = objServer
		' Mono has no OLE DB: the connection's constructor throws and its finalizer then ends the process.
		If Type.GetType("Mono.Runtime") IsNot Nothing Then Throw New NotSupportedException("OLE DB is not available on this runtime: use the SQL Server data provider for server [" & Server.Name & "]")
		m_objOleConnection = New OleDbConnection(Me.Server.ConnectionString)
		m_trdOleConnection = New Thread(AddressOf OpenConnectionAsync)
		m_trdOleConnection.Start()
	End Sub

	Private ReadOnly Property Server() As SQLServerBASE
		Get
			Return m_objServer
		End Get
	End Property

	Public ReadOnly Property Connection() As OleDbConnection
		Get
			Return m_objOleConnection
		End Get
	End Property

	Private Sub OpenConnectionAsync()
		Try
			Connection.Open()
			Server.SetConnectionState(True)
		Catch ex As Exception
			Server.SetConnectionState(False)
			m_strException = ex.Message
		End Try
	End Sub

	Public ReadOnly Property State() As ConnectionState
		Get
			Return Connection.State
		End Get
	End Property

	''' <summary>
	''' Returns an empty string when the connection is open, or the thread's error message if the
	''' open failed. If neither happens within ConnectionTimeout seconds, it returns the timeout
	''' text, checking every 10 ms. With a timeout of 0 the loop never runs and the timeout text
	''' comes back.
	''' </summary>
	Public Function WaitForOpenConnection() As String
		Dim strError As String
		Dim dtmReferenceTime As DateTime

		strError = "Connection timeout has reached, unable to open connection to the server"
		dtmReferenceTime = Now
		If (m_trdOleConnection Is Nothing = False) Then
			While DateDiff(DateInterval.Second, dtmReferenceTime, Now) < Connection.ConnectionTimeout
				If Me.State = ConnectionState.Open Then
					strError = ""
					Exit While
				Else
					If m_strException <> "" Then
						strError = m_strException
						Exit While
					End If
				End If
				Thread.Sleep(10)
			End While
		End If
		Return strError

	End Function

End Class
