' Shows diagnostic details about one server entry and the files in the application's own
' directory, and can export both lists to a text file. On Load, two worker threads start at once:
' one fills lstInformation with label/value rows about the server, and the other fills
' lstFileInformation with per-file version rows. The workers never touch controls directly. They
' hand each row or text to AddListItem or SetInstallationPath, which re-run themselves on the UI
' thread when needed. The server name given to the constructor is the key for every lookup in
' EnterpriseModule.Servers. Closing the form aborts whichever workers are still set.
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Engine.Base
Imports System.IO
Imports System.Threading

Public Class ezmsVersionStatus

#Region "Declarations"

    ''' <summary>
    ''' Worker running LoadServerInformation. It is replaced on each Load, and aborted and cleared
    ''' on FormClosing.
    ''' </summary>
    Private m_trdInformation As Threading.Thread
    ''' <summary>
    ''' Worker running LoadFilesInformation, managed the same way as m_trdInformation.
    ''' </summary>
    Private m_trdFiles As Threading.Thread

    ''' <summary>
    ''' Key into EnterpriseModule.Servers. It is set only in the constructor and read by every
    ''' lookup in both workers and in the export.
    ''' </summary>
    Private m_strServerName As String
    ''' <summary>
    ''' Application directory with a trailing backslash, or empty when it could not be read. Empty
    ''' makes LoadFilesList add no rows.
    ''' </summary>
    Private m_strConsoleInstallationPath As String

    ''' <summary>
    ''' Signatures match AddListItem and SetInstallationPath, so Invoke can call those same methods
    ''' again on the UI thread.
    ''' </summary>
    Private Delegate Sub AddListItemDelegate(ByVal lsvList As System.Windows.Forms.ListView, ByVal lsvItem As ListViewItem)
    Private Delegate Sub SetInstallationPathDelegate(ByVal strPath As String)

#End Region

#Region "Initializers"

    ''' <summary>
    ''' The name is stored without being checked. An unknown name shows up later as red error rows,
    ''' or as a logged exception in the export.
    ''' </summary>
    Public Sub New(ByVal strServerName As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_strServerName = strServerName
    End Sub

#End Region

#Region "Properties"

    Private ReadOnly Property ServerName() As String
        Get
            Return m_strServerName
        End Get
    End Property

#End Region

#Region "Events"

    ''' <summary>
    ''' Each abort sits in its own Try, so a failure stopping the files worker does not skip the
    ''' information worker. ThreadAbortException is never passed to the logger.
    ''' </summary>
    Private Sub frmVersionStatus_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If m_trdFiles Is Nothing = False Then
                m_trdFiles.Abort()
                m_trdFiles = Nothing
            End If
        Catch ex As Exception
            If ex.GetType Is GetType(Threading.ThreadAbortException) = False Then EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

        Try
            If m_trdInformation Is Nothing = False Then
                m_trdInformation.Abort()
                m_trdInformation = Nothing
            End If
        Catch ex As Exception
            If ex.GetType Is GetType(Threading.ThreadAbortException) = False Then EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Any earlier worker is aborted before its replacement starts, so two threads never fill the
    ''' same list. The two workers run concurrently but write to different lists, so their rows do
    ''' not mix.
    ''' </summary>
    Private Sub ezmsVersionStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If m_trdInformation Is Nothing = False Then
                m_trdInformation.Abort()
                m_trdInformation = Nothing
            End If
            m_trdInformation = New System.Threading.Thread(AddressOf LoadServerInformation)
            m_trdInformation.Start()

            If m_trdFiles Is Nothing = False Then
                m_trdFiles.Abort()
                m_trdFiles = Nothing
            End If
            m_trdFiles = New System.Threading.Thread(AddressOf LoadFilesInformation)
            m_trdFiles.Start()
        Catch ex As Exception
            If ex.GetType Is GetType(Threading.ThreadAbortException) = False Then EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' The output is a timestamp line, a blank line, one "label;value" line per information row, a
    ''' blank line, then one "source;file;version" line per file row. Indexes start at 1 because New
    ''' ListViewItem already holds an empty first subitem. For example, a row labelled "SQL Server
    ''' edition" with value "X" is written as "SQL Server edition;X".
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Dim dlgSaveFile As SaveFileDialog
        Dim res As DialogResult
        Dim sw As System.IO.StreamWriter = Nothing
        Dim lsvItem As ListViewItem
        Try
            dlgSaveFile = New SaveFileDialog
            ' The default name is the server entry's Name plus "_SQLManageInfo". If the lookup
            ' throws, control goes straight to Catch and the dialog is never shown.
            dlgSaveFile.FileName = DirectCast(EnterpriseModule.Servers.Item(ServerName), SQLServerBASE).Name & "_SQLManageInfo"
            dlgSaveFile.DefaultExt = "txt"
            dlgSaveFile.Filter = "Text Files (*.txt)|*.txt"

            res = dlgSaveFile.ShowDialog(Me)

            ' Cancelling the dialog writes nothing and shows no message.
            If res = Windows.Forms.DialogResult.OK Then
                ' False means an existing file at that path is overwritten, not appended to.
                sw = New System.IO.StreamWriter(dlgSaveFile.FileName, False)

                sw.WriteLine(Now.ToString)
                sw.WriteLine()

                For Each lsvItem In lstInformation.Items
                    sw.WriteLine(lsvItem.SubItems(1).Text & ";" & lsvItem.SubItems(2).Text)
                Next

                sw.WriteLine()

                For Each lsvItem In lstFileInformation.Items
                    sw.WriteLine(lsvItem.SubItems(1).Text & ";" & lsvItem.SubItems(2).Text & ";" & lsvItem.SubItems(3).Text)
                Next

                sw.Close()
                MsgBox("BelvoNor Pro Information SUCCESSFULLY exported to file" & vbCrLf & "(" & dlgSaveFile.FileName & ")", MsgBoxStyle.Information)
            End If
        Catch ex As Exception
            If ex.GetType Is GetType(Threading.ThreadAbortException) = False Then EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        Finally
            ' This covers the case where an exception interrupts writing before the Close inside
            ' the Try runs.
            If sw Is Nothing = False Then sw.Close()
        End Try
    End Sub

#End Region

#Region "Methods"

#Region "Server Information"

    ''' <summary>
    ''' Every row follows one pattern: the label goes in column 1 and the value in column 2. Each
    ''' value is fetched inside its own Try, so a failing property puts its exception message in red
    ''' in that row while the remaining rows still load. The server entry is looked up again for
    ''' each row, not held in a variable.
    ''' </summary>
    Private Sub LoadServerInformation()
        Dim lsvItem As ListViewItem

        Dim lngCount As Integer
        Try
            lsvItem = Nothing

            lsvItem = New ListViewItem
            lsvItem.SubItems.Add("SQL Server name")
            Try
                lsvItem.SubItems.Add(DirectCast(EnterpriseModule.Servers.Item(ServerName), SQLServerBASE).Name)
            Catch ex As Exception
                lsvItem.SubItems.Add(ex.Message)
                lsvItem.ForeColor = Color.Red
            End Try
            ' This runs on the worker thread. AddListItem moves the insertion onto the UI thread,
            ' so rows appear one at a time as they are built.
            AddListItem(lstInformation, lsvItem)

            lsvItem = New ListViewItem
            lsvItem.SubItems.Add("SQL Server machine name")
            Try
                lsvItem.SubItems.Add(DirectCast(EnterpriseModule.Servers.Item(ServerName), SQLServerBASE).MachineName)
            Catch ex As Exception
                lsvItem.SubItems.Add(ex.Message)
                lsvItem.ForeColor = Color.Red
            End Try
            AddListItem(lstInformation, lsvItem)

            lsvItem = New ListViewItem
            lsvItem.SubItems.Add("SQL Server service name")
            Try
                lsvItem.SubItems.Add(DirectCast(EnterpriseModule.Servers.Item(ServerName), SQLServerBASE).Service.Name)
            Catch ex As Exception
                lsvItem.SubItems.Add(ex.Message)
                lsvItem.ForeColor = Color.Red
            End Try
            AddListItem(lstInformation, lsvItem)

            lsvItem = New ListViewItem
            lsvItem.SubItems.Add("SQL Server Agent service name")
            Try
                lsvItem.SubItems.Add(DirectCast(EnterpriseModule.Servers.Item(ServerName), SQLServerBASE).Agent.Service.Name)
            Catch ex As Exception
                lsvItem.SubItems.Add(ex.Message)
                lsvItem.ForeColor = Color.Red
            End Try
            AddListItem(lstInformation, lsvItem)

            lsvItem = New ListViewItem
            lsvItem.SubItems.Add("SQL Server Agent service status")
            Try
                lsvItem.SubItems.Add(DirectCast(EnterpriseModule.Servers.Item(ServerName), SQLServerBASE).Agent.Service.Status().ToString)
            Catch ex As Exception
                lsvItem.SubItems.Add(ex.Message)
                lsvItem.ForeColor = Color.Red
            End Try
            AddListItem(lstInformation, lsvItem)

            lsvItem = New ListViewItem
            lsvItem.SubItems.Add("BelvoNor Pro extension (xp_sqlmanage.dll) version")
            Try
                lsvItem.SubItems.Add(DirectCast(EnterpriseModule.Servers.Item(ServerName), SQLServerBASE).Extended.Version())
            Catch ex As Exception
                lsvItem.SubItems.Add(ex.Message)
                lsvItem.ForeColor = Color.Red
            End Try
            AddListItem(lstInformation, lsvItem)

            lsvItem = New ListViewItem
            lsvItem.SubItems.Add("SQL Server edition")
            Try
                lsvItem.SubItems.Add(DirectCast(EnterpriseModule.Servers.Item(ServerName), SQLServerBASE).Edition)
            Catch ex As Exception
                lsvItem.SubItems.Add(ex.Message)
                lsvItem.ForeColor = Color.Red
            End Try
            AddListItem(lstInformation, lsvItem)

            lsvItem = New ListViewItem
            lsvItem.SubItems.Add("SQL Server product version")
            Try
                lsvItem.SubItems.Add(DirectCast(EnterpriseModule.Servers.Item(ServerName), SQLServerBASE).ProductVersion)
            Catch ex As Exception
                lsvItem.SubItems.Add(ex.Message)
                lsvItem.ForeColor = Color.Red
            End Try
            AddListItem(lstInformation, lsvItem)

            lsvItem = New ListViewItem
            lsvItem.SubItems.Add("SQL Server service pack")
            Try
                lsvItem.SubItems.Add(DirectCast(EnterpriseModule.Servers.Item(ServerName), SQLServerBASE).ServicePack)
            Catch ex As Exception
                lsvItem.SubItems.Add(ex.Message)
                lsvItem.ForeColor = Color.Red
            End Try
            AddListItem(lstInformation, lsvItem)

            lsvItem = New ListViewItem
            lsvItem.SubItems.Add("SQL Server platform")
            Try
                lsvItem.SubItems.Add(DirectCast(EnterpriseModule.Servers.Item(ServerName), SQLServerBASE).SqlPlatform.ToString)
            Catch ex As Exception
                lsvItem.SubItems.Add(ex.Message)
                lsvItem.ForeColor = Color.Red
            End Try
            AddListItem(lstInformation, lsvItem)

            ' Counts every alert configuration, both server-level and per-database. Example:
            ' server categories holding 3 and 1 alerts, plus one database category holding 2,
            ' gives 6.
            lsvItem = New ListViewItem
            lsvItem.SubItems.Add("AlneTro notification loop items")
            Try
                lngCount = 0
                For Each alertCategory As AlertCfgCategory In EnterpriseModule.Servers.Item(ServerName).SQLManage.AlertCfgManager.ServerAlertsCategories.Values
                    For Each alertCfgItem As AlertCfg In alertCategory.Alerts.Values
                        lngCount += 1
                    Next
                Next

                ' Three levels: each database's category collection, then each category in it,
                ' then that category's alerts.
                For Each databaseAlerts As AlertCfgCategoryCollection In EnterpriseModule.Servers.Item(ServerName).SQLManage.AlertCfgManager.AllDatabasesAlertsCategories.Values
                    For Each alertCategory As AlertCfgCategory In databaseAlerts.Values
                        For Each alertCfgItem As AlertCfg In alertCategory.Alerts.Values
                            lngCount += 1
                        Next
                    Next
                Next

                ' The count is added only after both loops finish. If an exception happens
                ' partway, the row shows the message in red and no partial count.
                lsvItem.SubItems.Add(lngCount.ToString)
            Catch ex As Exception
                lsvItem.SubItems.Add(ex.Message)
                lsvItem.ForeColor = Color.Red
            End Try
            AddListItem(lstInformation, lsvItem)

        Catch ex As Exception
            If ex.GetType Is GetType(Threading.ThreadAbortException) = False Then EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

#End Region

#Region "Files Information"

    ''' <summary>
    ''' Sets the install path first, because LoadFilesList reads it back.
    ''' </summary>
    Private Sub LoadFilesInformation()
        Try
            Try
                m_strConsoleInstallationPath = My.Application.Info.DirectoryPath
                ' Ensures the path ends in a separator so the file listing can use it directly;
                ' for example "C:\App" becomes "C:\App\". The empty check comes first because
                ' Substring would get a start index of -1 on an empty string.
                If m_strConsoleInstallationPath <> "" AndAlso m_strConsoleInstallationPath.Substring(m_strConsoleInstallationPath.Length - 1, 1) <> "\" Then
                    m_strConsoleInstallationPath &= "\"
                End If
            Catch ex As Exception
                ' Any failure leaves the path empty, which LoadFilesList treats as having no files
                ' to list.
                m_strConsoleInstallationPath = ""
            End Try

            ' The text box shows the same value the list is built from, including an empty one.
            SetInstallationPath(m_strConsoleInstallationPath)
            LoadFilesList()
        Catch ex As Exception
            If ex.GetType Is GetType(Threading.ThreadAbortException) = False Then EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    ''' <summary>
    ''' On a worker thread, Invoke runs this method again on the UI thread and blocks until it
    ''' returns. That second call takes the Else branch.
    ''' </summary>
    Private Sub SetInstallationPath(ByVal strPath As String)
        If txtConsoleInstallationPath.InvokeRequired Then
            txtConsoleInstallationPath.Invoke(New SetInstallationPathDelegate(AddressOf SetInstallationPath), strPath)
        Else
            txtConsoleInstallationPath.Text = strPath
        End If
    End Sub

    ''' <summary>
    ''' Shared by both workers for their respective lists. Invoke blocks the calling worker until
    ''' the item has been added on the UI thread.
    ''' </summary>
    Private Sub AddListItem(ByVal lsvList As System.Windows.Forms.ListView, ByVal lsvItem As ListViewItem)
        If lsvList.InvokeRequired Then
            lsvList.Invoke(New AddListItemDelegate(AddressOf AddListItem), lsvList, lsvItem)
        Else
            lsvList.Items.Add(lsvItem)
        End If
    End Sub

    ''' <summary>
    ''' Adds one row per file directly inside the application directory: "Console", the file name,
    ''' and the version string reported by the server entry's Extended object. When reading the
    ''' version fails, the error text goes in column 3 and the row background turns red. The
    ''' information list colours the text instead.
    ''' </summary>
    Private Sub LoadFilesList()
        Dim lsvItem As ListViewItem
        Dim strFile As String
        Try
            lsvItem = Nothing

            If m_strConsoleInstallationPath <> "" Then
                ' GetFiles is evaluated before the first iteration. If it throws, the outer Catch
                ' logs the error and no file rows are added.
                For Each strFile In Directory.GetFiles(m_strConsoleInstallationPath)
                    lsvItem = New ListViewItem
                    lsvItem.SubItems.Add("Console")
                    lsvItem.SubItems.Add(EnterpriseModule.GetFileName(strFile))
                    Try
                        lsvItem.SubItems.Add(DirectCast(EnterpriseModule.Servers.Item(ServerName), SQLServerBASE).Extended.FileVersionString(strFile))
                    Catch ex As Exception
                        lsvItem.SubItems.Add("Error reading file version: " & ex.Message)
                        lsvItem.BackColor = Color.Red
                    End Try
                    AddListItem(lstFileInformation, lsvItem)
                Next
            End If

        Catch ex As Exception
            ' An abort from FormClosing lands here and is not logged. Other exceptions are logged
            ' without the extra True argument that the Load and export handlers pass.
            If ex.GetType Is GetType(Threading.ThreadAbortException) = False Then EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

#End Region

#End Region
End Class
