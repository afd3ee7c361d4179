' Loads recipient rows (group, name, address) from a sqlmanage table into a list of
' SmtpRecipientSettings, either for one group or, when the group name is empty, across all groups.
' The list is read once in the constructor. SetRecipient and SetRecipientSecure write straight to
' the table and leave the loaded list untouched, so a new collection is needed to see their
' effect. AddressList joins the loaded addresses into one comma-terminated string.
Imports BelvoNor.Engine.Base

Public Class SmtpRecipientSettingsCollection
   Inherits CollectionBase
   '----------------------------
   Private m_objServer As SQLServer
   Private m_strBaseTable As String
   ''' <summary>
   ''' Empty means no group filter; CreateCollection reads it to choose between its two queries.
   ''' </summary>
   Private m_strSmtpGroupName As String
   '----------------------------
   Public Sub New(ByRef objServer As SQLServer, _
      ByVal strBaseTable As String, _
      Optional ByVal strSmtpGroupName As String = "")
      '----------------------------
      If Trim(strBaseTable) = "" Then
         Throw New Exception("Invalid Base Table variable")
      End If
      '----------------------------
      Me.m_objServer = objServer
      Me.m_strBaseTable = strBaseTable
      Me.m_strSmtpGroupName = strSmtpGroupName
      '----------------------------
      Me.CreateCollection()
      '----------------------------
   End Sub
   '----------------------------
   Private ReadOnly Property Server() As SQLServer
      Get
         Return Me.m_objServer
      End Get
   End Property
   '----------------------------
   Private ReadOnly Property BaseTable() As String
      Get
         Return Me.m_strBaseTable
      End Get
   End Property
   '----------------------------
   Default Public ReadOnly Property Item(ByVal strRecipientName As String) As SmtpRecipientSettings
      Get
         '----------------------------
         For Each objSmtpRecipientSettings As SmtpRecipientSettings In List
            ' Only the first recipient with a matching name is returned. When the collection spans
            ' all groups, the same name can occur in several groups, and the later ones cannot be
            ' reached through this indexer.
            If objSmtpRecipientSettings.Name = strRecipientName Then
               Return objSmtpRecipientSettings
            End If
         Next
         '----------------------------
         Return Nothing
         '----------------------------
      End Get
   End Property
   '----------------------------
   Private Sub CreateCollection()
      '----------------------------
      Dim strQuery As String = ""
      '----------------------------
      If Me.m_strSmtpGroupName = "" Then
         ' No group filter: rows from every group, sorted by recipient_name.
         strQuery = "SELECT DISTINCT recipient_group, recipient_name, recipient_addr FROM sqlmanage.." & Me.BaseTable & " ORDER BY [recipient_name] ASC"
      Else
         ' The group name is trimmed and its single quotes are doubled before it goes into the
         ' N'...' literal, so Sales'EU becomes N'Sales''EU'.
         strQuery = "SELECT DISTINCT recipient_group, recipient_name, recipient_addr FROM sqlmanage.." & Me.BaseTable & " WHERE recipient_group = N'" & Trim(Me.m_strSmtpGroupName).Replace("'", "''") & "' ORDER BY [recipient_name] ASC"
      End If
      '----------------------------
      For Each drSmtpRecipient As DataRow In Me.Server.Query.ExecuteDataSelect(strQuery, 60, "", True, Nothing).Rows
         '----------------------------
         Me.List.Add(New SmtpRecipientSettings(Me.Server, Me.BaseTable, SQLManageModule.IgnoreNullString(drSmtpRecipient("recipient_group"), ""), SQLManageModule.IgnoreNullString(drSmtpRecipient("recipient_name"), ""), SQLManageModule.IgnoreNullString(drSmtpRecipient("recipient_addr"), "")))
         '----------------------------
      Next
      '----------------------------
   End Sub
   '----------------------------
   Public Sub SetRecipient(ByVal strRecipientName As String, _
      ByVal strRecipientAddress As String, _
      ByVal strRecipientGroup As String)
      '----------------------------
      Me.Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
      '----------------------------
      Me.SetRecipientSecure(strRecipientName, strRecipientAddress, strRecipientGroup)
      '----------------------------
   End Sub
   '----------------------------
   Public Sub SetRecipientSecure(ByVal strRecipientName As String, _
      ByVal strRecipientAddress As String, _
      ByVal strRecipientGroup As String)
      '----------------------------
      If Trim(strRecipientName) = "" Then
         ' SetRecipientSecure does no privilege check itself; SetRecipient adds one. All three
         ' inputs must be non-blank after trimming, and they are checked in name, group, address
         ' order, so only the first failure is reported.
         Throw New Exception("Invalid recipient name")
      End If
      '----------------------------
      If Trim(strRecipientGroup) = "" Then
         Throw New Exception("Invalid recipient group")
      End If
      '----------------------------
      If Trim(strRecipientAddress) = "" Then
         ' After this last check, one batch deletes any row with this name and group and then
         ' inserts the new one. Calling it again for an existing pair therefore replaces the
         ' address rather than adding a row. All three values are trimmed and quote-escaped.
         Throw New Exception("Invalid recipient address")
      End If
      '----------------------------
      Dim strStatement As String = "" & _
         "DELETE sqlmanage.." & Me.BaseTable & " WHERE recipient_name = N'" & Trim(strRecipientName).Replace("'", "''") & "' AND recipient_group = N'" & Trim(strRecipientGroup).Replace("'", "''") & "' " & vbCrLf & _
         "INSERT INTO sqlmanage.." & Me.BaseTable & " (recipient_name, recipient_addr, recipient_group) VALUES (" & vbCrLf & _
         "N'" & Trim(strRecipientName).Replace("'", "''") & "', N'" & Trim(strRecipientAddress).Replace("'", "''") & "', " & _
         "N'" & Trim(strRecipientGroup).Replace("'", "''") & "')"
      '----------------------------
      Me.Server.Query.ExecuteNonQuery(strStatement, 60, "", Nothing)
      '----------------------------
   End Sub
   '----------------------------
   Public ReadOnly Property AddressList() As String
      Get
         '----------------------------
         Dim result As String = ""
         '----------------------------
         For Each objSmtpRecipientSettings As SmtpRecipientSettings In Me.List
            ' Every address is followed by a comma, including the last: addresses a@x and b@y give
            ' "a@x,b@y,", and an empty collection gives "".
            result = result & objSmtpRecipientSettings.Address & ","
         Next
         '----------------------------
         Return result
         '----------------------------
      End Get
   End Property
End Class
