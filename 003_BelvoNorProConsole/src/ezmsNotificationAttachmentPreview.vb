' Close-only popup that lists notification attachments in a list view, one row per server,
' database, rule name and rule category. The tree selection collection passed to the constructor
' is kept for the population step run on Load. AddItem gives consecutive rows that share a server
' and database the same background, switching between White and WhiteSmoke whenever either
' changes, and keeps the last-seen pair in fields between calls.
Imports System.Reflection
Imports BelvoNor.Engine.Pro

Public Class ezmsNotificationAttachmentPreview
    Inherits ezmsPopupDialogClose

#Region " Declaration Properties and Class Variables"
    Private m_colSelectedItems As TreeSelectionCollection

    ''' <summary>
    ''' These flags and the category constants below are not read by any method shown here.
    ''' </summary>
    Private m_bolAutoProperties, _
    m_bolAutoBackup, _
    m_bolAutoOptimization, _
    m_bolAutoUser As Boolean

    Private Const c_strCategoryProperties As String = "Properties"
    Private Const c_strCategoryBackup As String = "Backup"
    Private Const c_strCategoryOptimization As String = "Optimization"
    Private Const c_strCategoryUserDefined As String = "User-Defined"

    Private m_bolClosing As Boolean = False
    Private m_clrItemBg As Color = Color.White
    Private m_strLastServer, m_strLastDatabase As String

    Private ReadOnly Property SelectedItems() As TreeSelectionCollection
        Get
            Return m_colSelectedItems
        End Get
    End Property

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Default class constructor.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Constructor - notification attachment.
    ''' </summary>
    ''' <param name="colSelectedItems"></param>
    Public Sub New(ByRef colSelectedItems As TreeSelectionCollection)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Dialog properties.
        m_colSelectedItems = colSelectedItems


    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' The first call seeds the last server and database, because an unset string compares equal to
    ''' "" in VB, so the first group is White. For rows (S1,A), (S1,A), (S1,B), (S2,B) the
    ''' backgrounds come out White, White, WhiteSmoke, White.
    ''' </summary>
    Private Sub AddItem(ByVal strServerName As String, ByVal strDatabaseName As String, _
                        ByVal strRuleName As String, ByVal strRuleCategory As String)
        Try
            If m_strLastServer = "" Then
                m_strLastServer = strServerName
            End If
            If m_strLastDatabase = "" Then
                m_strLastDatabase = strDatabaseName
            End If

            ' A change in either the server or the database starts a new group and flips the
            ' shared color.
            If m_strLastServer <> strServerName Or _
                m_strLastDatabase <> strDatabaseName Then
                m_strLastServer = strServerName
                m_strLastDatabase = strDatabaseName

                ' Grouped alternating row alert highlighting.
                If m_clrItemBg = Color.White Then
                    m_clrItemBg = Color.WhiteSmoke
                Else
                    m_clrItemBg = Color.White
                End If
            End If

            ' New listview item.
            Dim lstItem As New System.Windows.Forms.ListViewItem

            ' Server
            lstItem.SubItems.Add(strServerName)

            ' Database
            lstItem.SubItems.Add(strDatabaseName)

            ' Rule Name
            lstItem.SubItems.Add(strRuleName)

            ' Rule Category
            lstItem.SubItems.Add(strRuleCategory)

            ' Set color scheme.
            lstItem.BackColor = m_clrItemBg

            ' Add to list.
            lstAttachNotification.Items.Add(lstItem)

            ' Auto-size all columns in the list.
            Me.lstAttachNotification.Columns(1).Width = -1
            ' A new ListViewItem already has subitem 0 for its own text, which stays empty, so the
            ' four added values land in columns 1 to 4; a width of -1 sizes each of those columns
            ' to its longest entry.
            Me.lstAttachNotification.Columns(2).Width = -1
            Me.lstAttachNotification.Columns(3).Width = -1
            Me.lstAttachNotification.Columns(4).Width = -1

        Catch ex As Exception
            ' Errors are logged and not rethrown, so the caller carries on with the next row.
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)

        End Try
    End Sub

    Private Sub PopulateAttachList()
    End Sub

    Private Sub PopulateAttachListCustome(ByVal strServerName As String)
    End Sub

#End Region

#Region " Event Handlers "

    Private Sub ezmsNotificationAttachmentPreview_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The form is made visible before the list is filled.
            Me.Show()

            ' Populate notification for tree selections.
            PopulateAttachList()

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

#End Region

End Class
