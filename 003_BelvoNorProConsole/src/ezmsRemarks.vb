''' <summary>
''' Edits the remarks text for the server or database selected in a tree. The constructor stores the
''' selection and sets captions by its type. Load then copies the current remarks from the Servers
''' registry into the text box, and OK writes the text back to the same object. Any selection type
''' other than server or database throws: Load and OK log the error through ActivityLogger, while
''' the constructor lets it reach the caller.
''' </summary>
Public Class ezmsRemarks

#Region "Member Variables"

    Private m_objSelectedItem As TreeSelection

#End Region

#Region "Class Properties"

    Private ReadOnly Property SelectedItem() As TreeSelection
        Get
            Return m_objSelectedItem
        End Get
    End Property

    ''' <summary>
    ''' Returns the trimmed text, while BtnOk_Click stores txtRemarks.Text untrimmed.
    ''' </summary>
    Public ReadOnly Property Remakrs() As String
        Get
            Return Trim(Me.txtRemarks.Text)
        End Get
    End Property

#End Region

#Region "Class Events"

    Protected Overrides Sub BtnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            Select Case Me.SelectedItem.SelectionType
                Case TreeSelection.TreeSelectionTypeEnum.Server
                    ' A server selection looks up the server by name; a database selection looks
                    ' up the server first and then the database by name within it.
                    Servers.Item(Me.SelectedItem.ServerName).SQLManage.ServerDetails.Remarks = Me.txtRemarks.Text
                Case TreeSelection.TreeSelectionTypeEnum.Database
                    Servers.Item(Me.SelectedItem.ServerName).Databases.Item(Me.SelectedItem.DatabaseName).Remarks = Me.txtRemarks.Text
                Case Else
                    Throw New Exception("Invalid selection for remarks settings")
            End Select
            ' This is reached only when the write succeeds; an exception skips the base handler
            ' and is logged instead.
            MyBase.BtnOk_Click(sender, e)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

#End Region

    Public Sub New(ByRef objSelectedItem As TreeSelection)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        ' Add any initialization after the InitializeComponent() call.

        m_objSelectedItem = objSelectedItem

        ' For example, a Database selection named Sales gets the title "Database Remarks" and
        ' shows Sales beside the label "Database: ".
        Select Case Me.SelectedItem.SelectionType
            Case TreeSelection.TreeSelectionTypeEnum.Server
                Me.Title = "Server Remarks"
                Me.SubTitle = "Add custom server remarks"
                Me.grpRemarks.Text = "Server Remarks Settings"
                Me.lblAppliesTo.Text = "Server: "
                Me.lblAppliesToName.Text = Me.SelectedItem.ServerName.ToString
            Case TreeSelection.TreeSelectionTypeEnum.Database
                Me.Title = "Database Remarks"
                Me.SubTitle = "Add custom database remarks"
                Me.grpRemarks.Text = "Database Remarks Settings"
                Me.lblAppliesTo.Text = "Database: "
                Me.lblAppliesToName.Text = Me.SelectedItem.DatabaseName.ToString
            Case Else
                ' No handler catches this here, so construction fails for any other selection
                ' type.
                Throw New Exception("Invalid selection for remarks settings")
        End Select

    End Sub

    Private Sub ezmsRemarks_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            Select Case Me.SelectedItem.SelectionType
                Case TreeSelection.TreeSelectionTypeEnum.Server
                    ' The box starts from the stored remarks, so pressing OK without editing
                    ' writes the same value back.
                    Me.txtRemarks.Text = Servers.Item(Me.SelectedItem.ServerName).SQLManage.ServerDetails.Remarks
                Case TreeSelection.TreeSelectionTypeEnum.Database
                    Me.txtRemarks.Text = Servers.Item(Me.SelectedItem.ServerName).Databases.Item(Me.SelectedItem.DatabaseName).Remarks
                Case Else
                    Throw New Exception("Invalid selection for remarks settings")
            End Select
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

End Class
