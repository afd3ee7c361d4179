' Shows a tree of the servers in EnterpriseModule.Servers, with each server's databases as child
' nodes when a database is required. The constructor stores that flag before the Load event builds
' the tree. OK and double-click validate the selection before closing, and Cancel sets Cancelled.
' After the dialog closes, callers read Cancelled, SelectedServer and SelectedDatabase.
Option Strict On
Option Explicit On
Option Infer Off
Imports BelvoNor.Engine.Pro

Public Class dlgBrowseSQL
    Private m_bolCancelled As Boolean = False

    Private m_bolRequireDatabase As Boolean

    ReadOnly Property Cancelled() As Boolean
        Get
            Return m_bolCancelled
        End Get
    End Property

    ''' <summary>
    ''' In database mode the selected node is a database, so its parent holds the server name; no
    ''' selection or a missing parent ends in the Catch and returns "".
    ''' </summary>
    ReadOnly Property SelectedServer() As String
        Get
            'Find the selected node
            Try
                If m_bolRequireDatabase = True Then
                    Return treeBrowser.SelectedNode.Parent.Text
                Else
                    Return treeBrowser.SelectedNode.Text
                End If
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    ''' <summary>
    ''' In server-only mode the selected node is a server, so this returns the server name.
    ''' </summary>
    ReadOnly Property SelectedDatabase() As String
        Get
            'Find the selected node
            Try
                Return treeBrowser.SelectedNode.Text
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    Private Sub dlgBrowseSQL_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        LoadTreeBrowser()

    End Sub

    Private Sub LoadTreeBrowser()
        Try
            'Clears all the items on the browse box
            treeBrowser.Nodes.Clear()
            'Loops through all our servers and loads each server and its databases
            For Each sql As SQLServer In EnterpriseModule.Servers.Servers.Values
                ' Each server has its own Try, so a failure is logged and only that server is
                ' skipped, because its node is added to the tree only after its databases load.
                Try
                    'Add the new server to the browsing tree
                    Dim mainNode As New TreeNode(sql.Name)
                    ' Servers use image index 0 and databases use 1.
                    mainNode.SelectedImageIndex = 0
                    mainNode.StateImageIndex = 0
                    mainNode.ImageIndex = 0

                    If m_bolRequireDatabase = True Then
                        ' DirectCast requires Databases() to return a Dictionary(Of String,
                        ' Database); any other type throws, and the inner Catch drops that server.
                        For Each db As Database In DirectCast(sql.Databases(), Dictionary(Of String, Database)).Values
                            Dim dbNode As New TreeNode(db.Name)
                            dbNode.SelectedImageIndex = 1
                            dbNode.StateImageIndex = 1
                            dbNode.ImageIndex = 1

                            mainNode.Nodes.Add(dbNode)
                        Next
                    End If
                    treeBrowser.Nodes.Add(mainNode)

                Catch ex As Exception
                    EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
                End Try
            Next

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_bolCancelled = True
        Me.Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        Try
            ' Failed checks are thrown to reach the logger call below, and because Close is
            ' skipped the dialog stays open for another choice.
            If treeBrowser.SelectedNode Is Nothing Then Throw New Exception("Please select an object")
            If m_bolRequireDatabase = True Then
                ' Only server nodes lack a parent, so in database mode a server selection is
                ' rejected.
                If treeBrowser.SelectedNode.Parent Is Nothing Then Throw New Exception("Please select a database")
            End If
            m_bolCancelled = False
            Me.Close()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' The default True means databases are listed unless the caller opts out; the flag is set
    ''' before Load runs LoadTreeBrowser.
    ''' </summary>
    Public Sub New(Optional ByVal bolRequireDatabase As Boolean = True)
        MyBase.New()
        InitializeComponent()
        m_bolRequireDatabase = bolRequireDatabase
    End Sub

    Private Sub treeBrowser_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles treeBrowser.DoubleClick
        ' A double-click goes through the same checks as OK.
        btnOk_Click(sender, e)
    End Sub

End Class
