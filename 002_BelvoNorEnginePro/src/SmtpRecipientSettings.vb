Imports BelvoNor.Engine.Base

''' <summary>
''' One recipient row. The constructor rejects a blank or whitespace base table, name, group or
''' address, so a single such row makes the whole recipient collection fail to load.
''' </summary>
Public Class SmtpRecipientSettings
   '----------------------------
   Private m_objServer As SQLServer
   ''' <summary>
   ''' Appended after "sqlmanage.." in DeleteSecure; the constructor only checks that it is not
   ''' blank.
   ''' </summary>
   Private m_strBaseTable As String
   Private m_strRecipientGroup As String
   Private m_strRecipientName As String
   Private m_strRecipientAddress As String
   '----------------------------
   Public Sub New(ByRef objServer As SQLServer, _
      ByVal strBaseTable As String, _
      ByVal strRecipientGroup As String, _
      ByVal strRecipientName As String, _
      ByVal strRecipientAddress As String)
      '----------------------------
      If Trim(strBaseTable) = "" Then
         ' VB Trim turns Nothing into "", so Nothing is rejected like whitespace. The checks run
         ' in the order table, name, group, address, so only the first bad value is reported: a
         ' blank name and a blank group give "Invalid recipient name".
         Throw New Exception("Invalid base table")
      End If
      '----------------------------
      If Trim(strRecipientName) = "" Then
         Throw New Exception("Invalid recipient name")
      End If
      '----------------------------
      If Trim(strRecipientGroup) = "" Then
         Throw New Exception("Invalid recipient group")
      End If
      '----------------------------
      If Trim(strRecipientAddress) = "" Then
         Throw New Exception("Invalid recipient address")
      End If
      '----------------------------
      Me.m_objServer = objServer
      ' Values are stored untrimmed, because the trimming above serves only the test; " Ann "
      ' keeps its spaces, and DeleteSecure matches it exactly.
      Me.m_strBaseTable = strBaseTable
      Me.m_strRecipientGroup = strRecipientGroup
      Me.m_strRecipientName = strRecipientName
      Me.m_strRecipientAddress = strRecipientAddress
      '----------------------------
   End Sub
   '----------------------------
   Private ReadOnly Property Server() As SQLServer
      Get
         ' Used only by Delete and DeleteSecure; construction never touches the server.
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
         Return Me.m_strRecipientName
      End Get
   End Property
   '----------------------------
   Public ReadOnly Property Group() As String
      Get
         Return Me.m_strRecipientGroup
      End Get
   End Property
   '----------------------------
   Public ReadOnly Property Address() As String
      Get
         Return Me.m_strRecipientAddress
      End Get
   End Property
   '----------------------------
   Public Sub Delete()
      '----------------------------
      Me.Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
      ' Delete checks the privilege before deleting; DeleteSecure by itself runs no check.
      Me.DeleteSecure()
      '----------------------------
   End Sub
   '----------------------------
   Public Sub DeleteSecure()
      ' The name is embedded as an escaped N'' literal while the group goes in as a parameter. The
      ' address is not in the filter, so every row with this name and group is removed, including
      ' duplicates and rows with other addresses.
      Me.Server.Query.ExecuteNonQuery( _
         "DELETE sqlmanage.." & _
         Me.BaseTable & " WHERE [recipient_name] = N'" & Me.Name.Replace("'", "''") & "' AND [recipient_group] = @recipient_group", 60, "", Nothing, _
         New SqlClient.SqlParameter() {New SqlClient.SqlParameter("@recipient_group", Me.Group)})
   End Sub
   '----------------------------
End Class
