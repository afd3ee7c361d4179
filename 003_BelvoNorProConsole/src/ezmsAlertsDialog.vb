''' <summary>
''' Shows the currently active alerts for the tree selection that the caller assigns to
''' SelectedItems before the form loads. On load, the heading text is chosen from two things: how
''' many items are selected and the type of the first item. The same collection is then passed to
''' usrAlerts.RefreshValues to fill the list. If SelectedItems is still Nothing when Load fires, the
''' title, subtitle and list are all left untouched.
''' </summary>
Public Class ezmsAlertsDialog
    Private m_colSelectedItems As TreeSelectionCollection
    Public Property SelectedItems() As TreeSelectionCollection
        Get
            Return Me.m_colSelectedItems
        End Get
        Set(ByVal value As TreeSelectionCollection)
            Me.m_colSelectedItems = value
        End Set
    End Property

    Private Sub ezmsAlertsDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If Not Me.SelectedItems Is Nothing Then
                Select Case Me.SelectedItems.Count
                    ' With zero items the existing Title and SubTitle are kept, but the list below
                    ' is still refreshed with the empty collection.
                    Case 0
                    Case 1
                        Select Case Me.SelectedItems.Item(0).SelectionType
                            Case TreeSelection.TreeSelectionTypeEnum.Server
                                Me.Title = Me.SelectedItems.Item(0).ServerName
                                Me.SubTitle = "List of all currently active alerts on server"
                            Case TreeSelection.TreeSelectionTypeEnum.Database
                                Me.Title = "[" & Me.SelectedItems.Item(0).ServerName & "] " & Me.SelectedItems.Item(0).DatabaseName
                                Me.SubTitle = "List of all currently active alerts on database"
                            Case Else
                                Me.Title = "Currently active alerts"
                                Me.SubTitle = "List of all currently active alerts"
                        End Select
                    Case Else
                        ' With several items only the first item's type is checked. A selection
                        ' that starts with a server and continues with databases therefore gets
                        ' the server heading.
                        Select Case Me.SelectedItems.Item(0).SelectionType
                            Case TreeSelection.TreeSelectionTypeEnum.Server
                                Me.Title = "Server Active Alerts"
                                Me.SubTitle = "List of all currently active alerts on selected servers"
                            Case TreeSelection.TreeSelectionTypeEnum.Database
                                Me.Title = "Database Active Alerts"
                                Me.SubTitle = "List of all currently active alerts on selected databases"
                            Case Else
                                Me.Title = "Currently active alerts"
                                Me.SubTitle = "List of all currently active alerts"
                        End Select
                End Select

                usrAlerts.RefreshValues(SelectedItems)
            End If
        Catch ex As Exception
            ' Any failure here, including one raised inside RefreshValues, is logged under this
            ' class and method name rather than propagated out of Load.
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
End Class
