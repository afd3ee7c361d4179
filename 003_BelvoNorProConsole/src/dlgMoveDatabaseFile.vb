' Collects a new folder for a database's physical file on a given server. The constructor takes
' the server, database and current file path; it shows the path and puts both names in the title.
' Browse opens dlgBrowse for folders only, starting in the current file's folder on the same
' server. Move File requires a non-blank new location before closing with Cancelled False; any
' other close leaves Cancelled True. After the dialog closes, the caller reads Cancelled,
' CurrentFile and NewFileLocation.
Imports System.Windows.Forms

Public Class dlgMoveDatabaseFile

#Region "Private Variables"

	''' <summary>
	''' Starts True, so any close other than Move File counts as cancelled; only the Move File
	''' button sets it False, and the Cancel button sets it True again.
	''' </summary>
	Private m_bolCancelled As Boolean = True
	Private m_strServerName As String
	Private m_strDatabaseName As String

#End Region

#Region "Control Handlers"

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		m_bolCancelled = True
		Me.Close()
	End Sub

#End Region

#Region "Private Properties"

	Private ReadOnly Property ServerName() As String
		Get
			Return m_strServerName
		End Get
	End Property

	Private ReadOnly Property DatabaseName() As String
		Get
			Return m_strDatabaseName
		End Get
	End Property

#End Region

#Region "Public Properties"

	Public ReadOnly Property CurrentFile() As String
		Get
			Return Trim(Me.txtCurrentLocation.Text)
		End Get
	End Property

	Public ReadOnly Property NewFileLocation() As String
		Get
			' Adds a trailing backslash only when it is missing, so "D:\Data" gives "D:\Data\" and
			' "D:\Data\" stays unchanged; blank text makes Substring start at -1 and throw, so
			' read this only after Move File accepted a value.
			If Trim(Me.txtNewLocation.Text).Substring(Trim(Me.txtNewLocation.Text).Length - 1, 1) = "\" Then
				Return Trim(Me.txtNewLocation.Text)
			Else
				Return Trim(Me.txtNewLocation.Text) + "\"
			End If
		End Get
	End Property

#End Region

#Region "Constructor"

	Public Sub New(ByVal strServerName As String, ByVal strDatabaseName As String, ByVal strPhysicalFile As String)

		' This call is required by the Windows Form Designer.
		Me.InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		m_strServerName = strServerName
		m_strDatabaseName = strDatabaseName
		Me.txtCurrentLocation.Text = Trim(strPhysicalFile)
		Me.txtCurrentLocation.Text = Trim(strPhysicalFile)

		Me.Text = " Move Database File: " + strServerName + ", " + strDatabaseName

	End Sub

#End Region

#Region "Private Methods"

	Private Function GetFileDirectory(ByVal strFullFileName As String) As String
		' Cuts at the last backslash, so "C:\Data\db.mdf" gives "C:\Data"; a path without a
		' backslash makes LastIndexOf return -1 and Substring throw.
		Return Trim(strFullFileName).Substring(0, Trim(strFullFileName).LastIndexOf("\"))
	End Function

#End Region

#Region "Control Handlers"

	Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
		Try
			Dim dlg As New dlgBrowse

			dlg.ShowFiles = False
			dlg.SelectedServerName = ServerName
			dlg.StartLocation = GetFileDirectory(CurrentFile)

			dlg.ShowDialog(Me)

			If Not dlg.Cancelled Then
				' The new location changes only when the browse dialog was not cancelled, so an
				' earlier entry survives a cancelled browse.
				Me.txtNewLocation.Text = dlg.SelectedPath.ToString()
			End If
			dlg.Dispose()

		Catch ex As Exception
			' Every exception except ThreadAbortException is logged, including a throw from
			' GetFileDirectory.
			If ex.GetType IsNot GetType(Threading.ThreadAbortException) Then
				EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
			End If
		End Try
	End Sub

	Private Sub btnMoveFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveFile.Click
		Try
			If Trim(Me.txtNewLocation.Text) = "" Then
				' Throwing here goes straight to the handler's own Catch, so the message is
				' logged, the dialog stays open and Cancelled stays True.
				Throw New Exception("Please supply a new and valid location for the database file")
			Else
				m_bolCancelled = False
				Me.Close()
			End If
		Catch ex As Exception
			If ex.GetType IsNot GetType(Threading.ThreadAbortException) Then
				EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
			End If
		End Try


	End Sub

#End Region

	Public ReadOnly Property Cancelled() As Boolean
		Get
			Return m_bolCancelled
		End Get
	End Property


End Class
