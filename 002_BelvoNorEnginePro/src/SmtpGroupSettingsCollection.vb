' Loads the distinct recipient groups from a sqlmanage table when constructed and wraps each one
' in an SmtpGroupSettings that shares the same server and table. The list is filled once, in the
' constructor, and never refreshed. Groups added or deleted later are not seen until a new
' collection is built.
Imports BelvoNor.Engine.Base

Public Class SmtpGroupSettingsCollection
   Inherits CollectionBase
   '----------------------------
   Private m_objServer As SQLServer
   Private m_strBaseTable As String
   '----------------------------
   Public Sub New(ByRef objServer As SQLServer, ByVal strBaseTable As String)
      '----------------------------
      If Trim(strBaseTable) = "" Then
         Throw New Exception("Invalid Base Table variable")
      End If
      '----------------------------
      Me.m_objServer = objServer
      Me.m_strBaseTable = strBaseTable
      ' CreateCollection runs here, so building the collection queries the table. Rows come back
      ' one per distinct recipient_group in ascending order, with "" passed to IgnoreNullString as
      ' the fallback for a null group.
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
   Default Public ReadOnly Property Item(ByVal strGroupName As String) As SmtpGroupSettings
      Get
         '----------------------------
         For Each objSmtpGroupSettings As SmtpGroupSettings In List
            ' Linear scan in load order: the first group whose name matches is returned, and
            ' Nothing when none does.
            If objSmtpGroupSettings.Name = strGroupName Then
               Return objSmtpGroupSettings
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
      For Each drSmtpGroup As DataRow In Me.Server.Query.ExecuteDataSelect( _
         "SELECT DISTINCT recipient_group FROM sqlmanage.." & Me.BaseTable & " ORDER BY [recipient_group] ASC", 60, "", True, Nothing).Rows
         '----------------------------
         Me.List.Add(New SmtpGroupSettings(Me.Server, Me.BaseTable, SQLManageModule.IgnoreNullString(drSmtpGroup("recipient_group"), "")))
         '----------------------------
      Next
      '----------------------------
   End Sub
   '----------------------------
End Class
