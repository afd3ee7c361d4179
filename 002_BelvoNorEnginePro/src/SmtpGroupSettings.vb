' Represents one recipient group, stored as the rows of a sqlmanage table that share a
' recipient_group value, and keeps the connection, table name and group name it was built with.
' Recipients builds a new SmtpRecipientSettingsCollection filtered to this group on every read, so
' each access runs a fresh query. SetRecipient writes through such a collection. Delete removes
' every row of the group after an administrator privilege check.
Imports BelvoNor.Engine.Base

Public Class SmtpGroupSettings
   '----------------------------
   Private m_objServer As SQLServer
   Private m_strBaseTable As String
   Private m_strGroupName As String
   '----------------------------
   Public Sub New(ByRef objServer As SQLServer, _
         ByVal strBaseTable As String, _
         ByVal strGroupName As String)
      '----------------------------
      If Trim(strBaseTable) = "" Then
         Throw New Exception("Invalid Base Table variable")
      End If
      '----------------------------
      Me.m_objServer = objServer
      Me.m_strBaseTable = strBaseTable
      Me.m_strGroupName = strGroupName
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
   Public ReadOnly Property Name() As String
      Get
         Return Me.m_strGroupName
      End Get
   End Property
   '----------------------------
   Public ReadOnly Property Recipients() As SmtpRecipientSettingsCollection
      Get
         ' Not cached: the returned collection loads its rows in its own constructor, so database
         ' changes show up on the next read.
         Return New SmtpRecipientSettingsCollection(Me.Server, Me.BaseTable, Me.Name)
      End Get
   End Property
   '----------------------------
   Public Sub SetRecipient(ByVal strRecipientName As String, ByVal strRecipientAddress As String)
      ' Passing Me.Name as the group keeps the new row inside this group. The collection's
      ' SetRecipient checks privileges before it writes anything.
      Me.Recipients.SetRecipient(strRecipientName, strRecipientAddress, Me.Name)
   End Sub
   '----------------------------
   Public Sub Delete()
      '----------------------------
      Me.Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
      '----------------------------
      Me.Server.Query.ExecuteNonQuery("DELETE sqlmanage.." & Me.BaseTable & " WHERE recipient_group = N'" & Me.Name.Replace("'", "''") & "'", 60, "", Nothing)
      '----------------------------
   End Sub
   '----------------------------
End Class
