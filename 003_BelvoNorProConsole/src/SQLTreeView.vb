' Tracks background connection checks per server and supplies the tree model behind a
' server-browser tree view. A ServerConnection runs one connection check on its own thread and
' sets a flag while the check runs. ServerConnectionCollection finds these connections by server
' name and can stop all of them. The SQLTreeView control holds a model that reads group elements
' from an XML repository kept in application settings, and turns each group into a root node.
Imports System.Xml
Imports Aga.Controls.Tree
Imports Aga.Controls.Tree.NodeControls
Imports System.Collections.Generic
Imports System.Drawing
Imports BelvoNor.Pro.Console.EnterpriseModule

Public Class ServerConnection

    Private m_strServerName As String
    Private m_trdConnectionThread As System.Threading.Thread

    Private m_bolConnecting As Boolean = False

    Sub New(ByVal strServerName As String)

        m_strServerName = strServerName

    End Sub

    Public ReadOnly Property ServerName As String
        Get
            Return m_strServerName
        End Get
    End Property

    Public Sub StartConnection()

        Try

            ' Only one thread is started per instance. After that thread finishes the field stays
            ' set, so a new start needs StopConnection first to clear it.
            If Me.m_trdConnectionThread Is Nothing Then
                Me.m_trdConnectionThread = New System.Threading.Thread(AddressOf Connect)
                Me.m_trdConnectionThread.Start()
            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub
    Public Sub StopConnection()

        Try

            If Not m_trdConnectionThread Is Nothing Then
                ' Aborting raises ThreadAbortException inside Connect, whose Finally block still
                ' clears the connecting flag.
                Me.m_trdConnectionThread.Abort()
                Me.m_trdConnectionThread = Nothing
            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub

    Public ReadOnly Property Connecting As Boolean
        Get
            Return Me.m_bolConnecting
        End Get
    End Property

    Private Sub Connect()

        Try

            Me.m_bolConnecting = True
            ' Looks up the server object by name, casts it to SQLServerBASE and runs its
            ' connection check. If the lookup or the cast fails, the exception is caught and
            ' logged like any other failure.
            CType(EnterpriseModule.Servers(Me.ServerName), BelvoNor.Engine.Base.SQLServerBASE).Query.CheckSQLConnection(False, "BelvoNor. ")

        Catch ex As Exception

            Me.m_bolConnecting = False
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)

        Finally
            ' Runs on every exit path, so Connecting reads True only while the check is in
            ' progress.
            Me.m_bolConnecting = False
        End Try

    End Sub

End Class
Public Class ServerConnectionCollection
    Inherits CollectionBase

    ''' <summary>
    ''' Linear search that returns the first connection whose name equals the argument, or Nothing.
    ''' Add does not reject duplicates, so a later entry with the same name is never returned here.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal strServerName As String) As ServerConnection
        Get
            For Each conn As ServerConnection In Me.List
                If conn.ServerName = strServerName Then
                    Return conn
                End If
            Next
            Return Nothing
        End Get
    End Property

    Public Sub Add(ByVal strServerName As String)
        Me.List.Add(New ServerConnection(strServerName))
    End Sub

    Public Sub StopAll()

        Try

            ' The inner Try keeps one failing StopConnection from skipping the remaining
            ' connections.
            For Each conn As ServerConnection In Me.List
                Try
                    conn.StopConnection()
                Catch ex As Exception
                   ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
                End Try
            Next

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub
End Class
Partial Public Class SQLTreeView : Inherits TreeViewAdv

    Private _model As SQLTreeViewModel

#Region " Sub Classes "

    Class SQLTreeViewModel : Implements Aga.Controls.Tree.ITreeModel

        Private _document As XmlDocument

        Sub New()

            ' On first use this stores a default repository holding a single "All Servers" group
            ' in settings. The model then holds that same XmlDocument instance, so anything read
            ' from _document reflects the setting.
            If My.Settings.Repository Is Nothing Then
                My.Settings.Repository = New XmlDocument
                My.Settings.Repository.LoadXml("<repository><servers><groups><group name='All Servers'></group></groups></servers></repository>")
            End If
            Me._document = My.Settings.Repository

        End Sub

#Region " ITreeModel "

        Public Function GetChildren(ByVal treePath As Aga.Controls.Tree.TreePath) As System.Collections.IEnumerable Implements Aga.Controls.Tree.ITreeModel.GetChildren

            Dim nodes As New Generic.List(Of SQLTreeViewNode)

            ' Only the root level has children, one group node per group element named by its name
            ' attribute. Any deeper path gets an empty list.
            If treePath.IsEmpty Then
                For Each objNode As Xml.XmlNode In _document.SelectNodes("//servers/groups/group")
                    nodes.Add(New SQLTreeViewGroupNode(objNode.Attributes("name").Value))
                Next
            End If

            Return nodes

        End Function

        Public Function IsLeaf(ByVal treePath As Aga.Controls.Tree.TreePath) As Boolean Implements Aga.Controls.Tree.ITreeModel.IsLeaf
            ' The check is on the exact type, so a SQLTreeViewGroupNode is not a leaf and can be
            ' expanded. Expanding it yields no children, since GetChildren fills only the root.
            Return treePath.LastNode IsNot Nothing AndAlso treePath.LastNode.GetType() Is GetType(SQLTreeViewNode)
        End Function

        Public Event NodesChanged As EventHandler(Of Aga.Controls.Tree.TreeModelEventArgs) Implements Aga.Controls.Tree.ITreeModel.NodesChanged

        Public Event NodesInserted As EventHandler(Of Aga.Controls.Tree.TreeModelEventArgs) Implements Aga.Controls.Tree.ITreeModel.NodesInserted

        Public Event NodesRemoved As EventHandler(Of Aga.Controls.Tree.TreeModelEventArgs) Implements Aga.Controls.Tree.ITreeModel.NodesRemoved

        Public Event StructureChanged As EventHandler(Of Aga.Controls.Tree.TreePathEventArgs) Implements Aga.Controls.Tree.ITreeModel.StructureChanged

#End Region

    End Class
    Public Class SQLTreeViewNode

        Public Sub New()
        End Sub

        Public Overridable Property Name As String

        ''' <summary>
        ''' Base nodes show an error icon, and group nodes override this with a folder icon.
        ''' </summary>
        Public Overridable ReadOnly Property Icon As Image
            Get
                Return My.Resources.icon_error_small
            End Get
        End Property

    End Class
    Class SQLTreeViewGroupNode : Inherits SQLTreeViewNode

        Public Sub New(ByVal obj_name As String)
            Me.Name = obj_name
        End Sub

        Public Overrides ReadOnly Property Icon As Image
            Get
                Return My.Resources.folder_database
            End Get
        End Property

    End Class

#End Region

    Sub New()

        InitializeComponent()

    End Sub

    Public Sub AddGroup(ByVal Name As String)

    End Sub
    Public Sub AddServer(ByVal Name As String, ByVal WinCredentials As Boolean, ByVal User As String, ByVal Password As String)

    End Sub

End Class
