' Builds a styled summary in the txtSummary rich-text box for the databases or tables chosen in
' the tree, with a layout picked by how many items are selected: none, one item in detail, or
' several items as totals. Both methods look objects up in EnterpriseModule.Servers by server
' name, then database name, and for tables by name in Schema. Sizes are shown through
' EnterpriseModule.FormatBytes. Each styled run is written by setting SelectionFont and
' SelectionColor and then assigning SelectedText. A failed read of a single field usually shows an
' orange Unknown in its place, while a failed lookup or sum replaces the whole box with a failure
' message.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Engine.Base
Imports System.Windows.Forms

Partial Public Class usrTreeServer
    Inherits System.Windows.Forms.UserControl

#Region "Methods"

    ''' <summary>
    ''' Fills txtSummary for database nodes. An empty selection gets a gray placeholder. One
    ''' database gets its name, sizes, status, recovery, connection count and last restore date.
    ''' Several databases get a count and summed sizes. Any exception not caught by a per-field Try
    ''' reaches the outer handler. That handler overwrites everything with a plain one-line message
    ''' and, unlike the table summary, does not log the exception.
    ''' </summary>
    Private Sub LoadDatabaseValues(ByVal colSelectedItems As TreeSelectionCollection)
        Try
            ' Both branches use these totals: the single branch copies in one database's values,
            ' and the multiple branch adds up every item.
            Dim lngTotalDataSize As Long = 0
            Dim lngTotalLogSize As Long = 0

            Select Case colSelectedItems.Count
                Case 0
                    'Nothing selected
                    txtSummary.Clear()
                    ' The style has to be set before SelectedText is assigned. Assigning
                    ' SelectedText inserts text at the caret using the current SelectionFont and
                    ' SelectionColor, so setting the style afterwards would not change text
                    ' already written.
                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Gray
                    txtSummary.SelectedText = "No items selected"

                Case 1
                    ' Checked explicitly so a missing database gives a message that names it. The
                    ' exception goes to the outer handler; for example, a missing database 'Sales'
                    ' shows Failed to load values (Database 'Sales' values cannot be loaded).
                    If EnterpriseModule.Servers(colSelectedItems(0).ServerName).Databases.ContainsKey(colSelectedItems(0).DatabaseName) = False Then
                        Throw New System.Exception("Database '" & colSelectedItems(0).DatabaseName & "' values cannot be loaded")
                    End If
                    Dim objDatabase As BelvoNor.Engine.Pro.Database = EnterpriseModule.Servers(colSelectedItems(0).ServerName).Databases(colSelectedItems(0).DatabaseName)

                    'Single selection
                    txtSummary.Clear()

                    'Database
                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Black
                    txtSummary.SelectedText = "DATABASE: "

                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.DarkGreen
                    ' After each insertion the caret sits at the end with an empty selection. So
                    ' SelectedText &= x reads an empty string and in effect appends x in the style
                    ' just set.
                    txtSummary.SelectedText &= colSelectedItems(0).DatabaseName
                    txtSummary.SelectedText &= vbNewLine

                    'Size
                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Black
                    txtSummary.SelectedText &= "Total size: "
                    lngTotalDataSize = objDatabase.DataSize
                    lngTotalLogSize = objDatabase.LogSize
                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    ' A zero total is shown as Unknown rather than as zero bytes. For example,
                    ' DataSize 0 with LogSize 2048 gives a green total of FormatBytes(2048), while
                    ' the line below shows Data Unknown and a formatted Log.
                    If (lngTotalDataSize + lngTotalLogSize) = 0 Then
                        txtSummary.SelectionColor = Drawing.Color.Orange
                        txtSummary.SelectedText &= "Unknown"
                    Else
                        txtSummary.SelectionColor = Drawing.Color.Green
                        txtSummary.SelectedText &= EnterpriseModule.FormatBytes(lngTotalDataSize + lngTotalLogSize, True)
                    End If
                    txtSummary.SelectedText &= vbNewLine

                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Black
                    txtSummary.SelectedText &= "("
                    txtSummary.SelectedText &= "Data: "

                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    ' Data and Log are tested separately, so either can read Unknown while the
                    ' total above is known.
                    If (lngTotalDataSize) = 0 Then
                        txtSummary.SelectionColor = Drawing.Color.Orange
                        txtSummary.SelectedText &= "Unknown"
                    Else
                        txtSummary.SelectionColor = Drawing.Color.Green
                        txtSummary.SelectedText &= EnterpriseModule.FormatBytes(lngTotalDataSize, True)
                    End If
                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Black
                    txtSummary.SelectedText &= ", Log: "

                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    If (lngTotalLogSize) = 0 Then
                        txtSummary.SelectionColor = Drawing.Color.Orange
                        txtSummary.SelectedText &= "Unknown"
                    Else
                        txtSummary.SelectionColor = Drawing.Color.Green
                        txtSummary.SelectedText &= EnterpriseModule.FormatBytes(lngTotalLogSize, True)
                    End If
                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Black
                    txtSummary.SelectedText &= ")"
                    txtSummary.SelectedText &= vbNewLine

                    'Status
                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Black
                    txtSummary.SelectedText &= "Status: "
                    ' Status is read in its own Try, so a failure only puts an orange Unknown on
                    ' this line and the remaining fields still load.
                    Try
                        Dim enuStatus As BelvoNor.Engine.Base.DatabasePropertiesBASE.StatusEnum = _
                        objDatabase.Properties.Status
                        ' Only Online is green; every other status is red. The value is printed by
                        ' its enum name.
                        Select Case enuStatus
                            Case Engine.Base.DatabasePropertiesBASE.StatusEnum.Online
                                txtSummary.SelectionColor = Drawing.Color.Green
                            Case Else
                                txtSummary.SelectionColor = Drawing.Color.Red
                        End Select
                        txtSummary.SelectedText &= enuStatus.ToString
                    Catch ex As System.Exception
                        txtSummary.SelectionColor = Drawing.Color.Orange
                        txtSummary.SelectedText &= "Unknown"
                    End Try

                    'IsReadOnly
                    If objDatabase.Properties.Updateability = Engine.Base.DatabasePropertiesBASE.UpdateabilityEnum.READ_ONLY Then
                        ' Standby takes precedence: a read-only database in standby shows only
                        ' (STANDBY), never (READ_ONLY).
                        If objDatabase.IsInStandby = True Then
                            txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                            txtSummary.SelectionColor = Drawing.Color.DarkRed
                            txtSummary.SelectedText &= " (STANDBY)"
                        Else
                            txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                            txtSummary.SelectionColor = Drawing.Color.DarkRed
                            txtSummary.SelectedText &= " (READ_ONLY)"
                        End If
                    End If

                    txtSummary.SelectedText &= vbNewLine

                    'Recovery
                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Black
                    txtSummary.SelectedText &= "Recovery: "
                    Try
                        ' Green is set before the read. If the property throws, nothing has been
                        ' inserted yet, because the right-hand side is evaluated before the
                        ' assignment. The catch can then switch to orange and write Unknown in its
                        ' place.
                        txtSummary.SelectionColor = Drawing.Color.Green
                        txtSummary.SelectedText &= objDatabase.Properties.Recovery.ToString
                    Catch ex As System.Exception
                        txtSummary.SelectionColor = Drawing.Color.Orange
                        txtSummary.SelectedText &= "Unknown"
                    End Try
                    txtSummary.SelectedText &= vbNewLine

                    'Connections
                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Black
                    txtSummary.SelectedText &= "Connections: "
                    Try
                        txtSummary.SelectionColor = Drawing.Color.Green
                        ' Prints the number of entries in the database's Connections collection; a
                        ' failed read falls back to orange Unknown.
                        txtSummary.SelectedText &= objDatabase.Connections.Count.ToString
                    Catch ex As System.Exception
                        txtSummary.SelectionColor = Drawing.Color.Orange
                        txtSummary.SelectedText &= "Unknown"
                    End Try
                    txtSummary.SelectedText &= vbNewLine

                    'Last restore
                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Black
                    txtSummary.SelectedText &= "Last restore: "
                    ' Unlike the fields above, this catch writes nothing. A failed read leaves the
                    ' label with no value before the line break.
                    Try
                        txtSummary.SelectionColor = Drawing.Color.Green
                        txtSummary.SelectedText &= objDatabase.LastRestoreDate.ToString
                    Catch ex As System.Exception
                    End Try
                    txtSummary.SelectedText &= vbNewLine

                ' Totals are collected before Clear, so the box is only rebuilt once every item
                ' has been read. Any failure ends in the outer handler's message instead.
                Case Else
                    'Multiple selection 
                    Dim objSelectedObject As TreeSelection

                    ' If the server or database lookup throws for any item, the error goes to
                    ' the outer handler, so partial totals are never shown beside the full count.
                    For Each objSelectedObject In colSelectedItems
                        Try
                            ' DataSize is added before LogSize is read.
                            lngTotalDataSize += EnterpriseModule.Servers(objSelectedObject.ServerName).Databases(objSelectedObject.DatabaseName).DataSize
                            lngTotalLogSize += EnterpriseModule.Servers(objSelectedObject.ServerName).Databases(objSelectedObject.DatabaseName).LogSize
                        Catch ex As System.Exception
                            ' A bare Throw passes on the original exception, so its message is the
                            ' one the outer handler prints.
                            Throw
                        End Try
                    Next

                    txtSummary.Clear()

                    'Database
                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Black
                    ' The first insertion uses = rather than &=. With the selection empty after
                    ' Clear, both forms insert at the start of the box.
                    txtSummary.SelectedText = "DATABASE: "

                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Gray
                    txtSummary.SelectedText &= "MULTIPLE"
                    txtSummary.SelectedText &= vbNewLine

                    'Selected databases
                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Black
                    txtSummary.SelectedText &= "Selected databases: "
                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Green
                    ' Counts every selected item, all of which were summed in the size loop above.
                    txtSummary.SelectedText &= colSelectedItems.Count.ToString
                    txtSummary.SelectedText &= vbNewLine

                    'Size
                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Black
                    txtSummary.SelectedText &= "Total size: "
                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    ' The same rule that treats zero as Unknown is applied to the sums. For
                    ' example, data sizes 100 and 0 with log sizes 0 and 0 give a total of
                    ' FormatBytes(100), Data FormatBytes(100) and Log Unknown.
                    If (lngTotalDataSize + lngTotalLogSize) = 0 Then
                        txtSummary.SelectionColor = Drawing.Color.Orange
                        txtSummary.SelectedText &= "Unknown"
                    Else
                        txtSummary.SelectionColor = Drawing.Color.Green
                        txtSummary.SelectedText &= EnterpriseModule.FormatBytes(lngTotalDataSize + lngTotalLogSize, True)
                    End If
                    txtSummary.SelectedText &= vbNewLine

                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Black
                    txtSummary.SelectedText &= "("
                    txtSummary.SelectedText &= "Data: "

                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    If (lngTotalDataSize) = 0 Then
                        txtSummary.SelectionColor = Drawing.Color.Orange
                        txtSummary.SelectedText &= "Unknown"
                    Else
                        txtSummary.SelectionColor = Drawing.Color.Green
                        txtSummary.SelectedText &= EnterpriseModule.FormatBytes(lngTotalDataSize, True)
                    End If
                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Black
                    txtSummary.SelectedText &= ", Log: "

                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    If (lngTotalLogSize) = 0 Then
                        txtSummary.SelectionColor = Drawing.Color.Orange
                        txtSummary.SelectedText &= "Unknown"
                    Else
                        txtSummary.SelectionColor = Drawing.Color.Green
                        txtSummary.SelectedText &= EnterpriseModule.FormatBytes(lngTotalLogSize, True)
                    End If
                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Black
                    txtSummary.SelectedText &= ")"
                    txtSummary.SelectedText &= vbNewLine
            End Select
        Catch ex As System.Exception
            ' Assigning Text removes all earlier lines and rich formatting, leaving only the
            ' message, for example Failed to load values (Database 'Sales' values cannot be
            ' loaded).
            txtSummary.Text = "Failed to load values (" & ex.Message & ")"
        End Try
    End Sub

    ''' <summary>
    ''' Fills txtSummary for table or view nodes. One item shows its name, space-used size and row
    ''' count. Several items show a count, a summed size and a summed row count. On failure, the
    ''' outer handler logs the exception through EnterpriseModule.ActivityLogger before showing the
    ''' failure text.
    ''' </summary>
    Private Sub LoadTableValues(ByVal colSelectedItems As TreeSelectionCollection)
        Try
            ' Holds the current schema item in both branches; the loop reassigns it for each
            ' selected item.
            Dim objTable As BelvoNor.Engine.Base.DatabaseSchemaItem = Nothing

            Select Case colSelectedItems.Count
                ' An empty selection returns without clearing, so the box keeps whatever it last
                ' showed.
                Case 0
                    'Nothing selected
                    Return

                Case 1

                    'Single selection 
                    txtSummary.Clear()
                    ' This chained lookup runs after Clear and outside any inner Try. Any
                    ' exception from it goes to the outer handler, which logs it and overwrites
                    ' the box.
                    objTable = EnterpriseModule.Servers(colSelectedItems(0).ServerName).Databases(colSelectedItems(0).DatabaseName).Schema(colSelectedItems(0).TableName)

                    'Table name
                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Black
                    txtSummary.SelectedText = "TABLE/VIEW: "

                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Gray
                    txtSummary.SelectedText &= colSelectedItems(0).TableName
                    txtSummary.SelectedText &= vbNewLine

                    'Table size
                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Black
                    txtSummary.SelectedText &= "Table/View size: "
                    ' Green is set ahead of the Try so a successful read prints green. The size is
                    ' printed from SpaceUsed.Size with ToString, not through FormatBytes as the
                    ' multiple-selection total is.
                    txtSummary.SelectionColor = Drawing.Color.Green
                    Try
                        txtSummary.SelectedText &= objTable.SpaceUsed.Size.ToString
                    Catch ex As System.Exception
                        ' A failed read shows the orange "Unknown" used in the database summary.
                        txtSummary.SelectionColor = Drawing.Color.Orange
                        txtSummary.SelectedText &= "Unknown"
                    End Try
                    txtSummary.SelectedText &= vbNewLine

                    'Table row count
                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Black
                    txtSummary.SelectedText &= "Row count: "
                    txtSummary.SelectionColor = Drawing.Color.Green
                    Try
                        ' Row count follows the same pattern: green by default, with the catch
                        ' switching to orange Unknown.
                        txtSummary.SelectedText &= objTable.SpaceUsed.RowCount.ToString
                    Catch ex As System.Exception
                        txtSummary.SelectionColor = Drawing.Color.Orange
                        txtSummary.SelectedText &= "Unknown"
                    End Try
                    txtSummary.SelectedText &= vbNewLine

                Case Else
                    ' Here the box is cleared and the header written before the sums, unlike the
                    ' database multiple view. If the loop throws, the outer handler's Text
                    ' assignment removes the header again.
                    txtSummary.Clear()

                    'Multiple selection
                    Dim objSelectedItem As TreeSelection

                    'Table name
                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Black
                    txtSummary.SelectedText = "TABLE/VIEW: "

                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Gray
                    txtSummary.SelectedText &= "MULTIPLE"
                    txtSummary.SelectedText &= vbNewLine

                    'Calculate size
                    Dim lngTotalRowCount As Long = 0
                    ' Size is summed in bytes. Each item's SpaceUsed.Size is converted with
                    ' GetBytesFromString, and only the final total is passed to FormatBytes.
                    Dim lngTotalSize As Long = 0

                    ' A failed item passes its error to the outer handler, as in the database
                    ' totals, so partial or mismatched totals are never shown.
                    For Each objSelectedItem In colSelectedItems
                        Try
                            objTable = EnterpriseModule.Servers(objSelectedItem.ServerName).Databases(objSelectedItem.DatabaseName).Schema(objSelectedItem.TableName)
                            ' For example, tables with 120 and 30 rows give a row count of 150.
                            lngTotalRowCount += objTable.SpaceUsed.RowCount
                            lngTotalSize += EnterpriseModule.GetBytesFromString(objTable.SpaceUsed.Size)
                        Catch ex As System.Exception
                            Throw
                        End Try
                    Next

                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Black
                    txtSummary.SelectedText &= "Selected objects: "
                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Green
                    ' Counts every selected item, all of which were included while summing.
                    txtSummary.SelectedText &= colSelectedItems.Count.ToString
                    txtSummary.SelectedText &= vbNewLine

                    'Table size
                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Black
                    txtSummary.SelectedText &= "Tables/Views size: "
                    txtSummary.SelectionColor = Drawing.Color.Green
                    ' There is no zero check here, so a total of 0 is formatted by FormatBytes
                    ' rather than shown as Unknown.
                    txtSummary.SelectedText &= EnterpriseModule.FormatBytes(lngTotalSize, True)
                    txtSummary.SelectedText &= vbNewLine

                    'Table row count
                    txtSummary.SelectionFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Drawing.Color.Black
                    txtSummary.SelectedText &= "Row count: "
                    txtSummary.SelectionColor = Drawing.Color.Green
                    txtSummary.SelectedText &= lngTotalRowCount.ToString
                    txtSummary.SelectedText &= vbNewLine
            End Select

        Catch ex2 As System.Exception
            ' Logs the exception with the control's runtime type name and this method's name taken
            ' through reflection, then shows the message in place of the summary.
            EnterpriseModule.ActivityLogger.Exception(ex2, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
            txtSummary.Text = "Failed to load values (" & ex2.Message & ")"
        End Try
    End Sub
#End Region

End Class
