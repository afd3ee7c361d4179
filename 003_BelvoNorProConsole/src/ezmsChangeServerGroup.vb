' Dialog for choosing the server group of the servers selected in the global server tree. The
' constructor fills the combo box with a default-group placeholder followed by the known group
' names. Load then reads the tree selection and presets the combo through ServerGroupName, which
' maps the placeholder to an empty string in both directions. Errors are logged through
' ActivityLogger rather than raised to the caller.
Imports BelvoNor.Engine.Pro


Public Class ezmsChangeServerGroup

    Public Property ServerGroupName() As String
        Get
            ' The placeholder entry means the default group, so callers get an empty string for
            ' it.
            If cmbAddToGroup.Text = "- Default Servers Group -" Then Return ""

            Return Trim(cmbAddToGroup.Text)

        End Get
        Set(ByVal value As String)

            ' An empty value or a name not in the list selects the placeholder. If the placeholder
            ' is not in the list either, the selection is left unchanged.
            If value = "" Then
                If cmbAddToGroup.Items.Contains("- Default Servers Group -") Then
                    cmbAddToGroup.SelectedItem = "- Default Servers Group -"
                End If
            Else
                If cmbAddToGroup.Items.Contains(value) Then
                    cmbAddToGroup.SelectedItem = value
                Else ' Default for servers group
                    cmbAddToGroup.SelectedItem = "- Default Servers Group -"
                End If
            End If

        End Set
    End Property

    Public Sub New()
        InitializeComponent()

        Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        ' The list must be filled here, before Load runs, so that the ServerGroupName setter can
        ' find the items it selects.
        Me.PopulateServersGroupList()

    End Sub


    Private Sub PopulateServersGroupList()

        Try

            Me.cmbAddToGroup.Items.Clear()

            Me.cmbAddToGroup.Items.Add("- Default Servers Group -")

            ' Real group names follow the placeholder, so the placeholder is always the first
            ' item.
            For Each strKey As String In Servers.ServerGroupNames
                Me.cmbAddToGroup.Items.Add(strKey)
            Next

            Me.cmbAddToGroup.SelectedItem = "- Default Servers Group -"

        Catch ex As System.Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)

        End Try

    End Sub


    Private Sub cmbAddToGroup_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAddToGroup.GotFocus

        Try
            ' Selecting the whole text on focus makes typing replace the current group name. Any
            ' error here is ignored.
            Me.cmbAddToGroup.SelectionStart = 0
            Me.cmbAddToGroup.SelectionLength = Me.cmbAddToGroup.Text.Length
        Catch ex As System.Exception
        End Try

    End Sub


    Private Sub ezmsChangeServerGroup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            ' No selection is an error. One server shows its name and its current group. Several
            ' servers show a marker and start on the default group. The multi-selection case
            ' checks only the first item's type.
            Select Case GlobalTreeServer.SelectedItems.Count
                Case 0
                    Throw New System.Exception("Unable to read selected servers")
                Case 1
                    If (GlobalTreeServer.SelectedItems(0).SelectionType <> TreeSelection.TreeSelectionTypeEnum.Server) Then
                        Throw New System.Exception("This operation can only be applied on server objects")
                    End If
                    Me.txtSelectedServer.Text = GlobalTreeServer.SelectedItems(0).ServerName
                    Me.ServerGroupName = Servers(GlobalTreeServer.SelectedItems(0).ServerName).ServerGroupName 'This is internal name so do not translate
                Case Else
                    If (GlobalTreeServer.SelectedItems(0).SelectionType <> TreeSelection.TreeSelectionTypeEnum.Server) Then
                        Throw New System.Exception("This operation can only be applied on server objects")
                    End If
                    Me.txtSelectedServer.Text = "MULTIPLE SERVERS" 'This is internal name so do not translate
                    Me.ServerGroupName = ""

            End Select

        Catch ex As System.Exception
            ' Exceptions are logged, and the form still opens with whatever values were set before
            ' the failure.
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)

        End Try
    End Sub
End Class
