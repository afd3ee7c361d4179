Imports System.DirectoryServices

''' <summary>
''' One user account of the directory and the groups it is a member of (the memberOf groups'
''' names). With no directory configured the user has no groups.
''' </summary>
Public Class ADirectoryUser

    Private m_strUserName As String
    Private m_strDomainName As String
    Private m_dicGroupsMembership As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' Looks the account up in the directory; an account the directory does not hold throws.
    ''' </summary>
    Public Sub New(ByVal objAD As ADirectory, ByVal strUserName As String, ByVal strDomainName As String)
        m_strUserName = strUserName
        m_strDomainName = strDomainName

        If Trim(objAD.ADRootPath) = "" Then Return

        Using objRoot As DirectoryEntry = objAD.RootEntry()
            Using objSearcher As New DirectorySearcher(objRoot, "(&(objectClass=user)(sAMAccountName=" & EscapeFilterValue(strUserName) & "))", New String() {"sAMAccountName", "memberOf"}, SearchScope.Subtree)
                Dim objResult As SearchResult = objSearcher.FindOne()
                If objResult Is Nothing Then Throw New Exception("User '" & strUserName & "' was not found in the directory")
                AddGroups(objResult.Properties("memberOf"))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' A user already read from the directory, with its memberOf values.
    ''' </summary>
    Friend Sub New(ByVal strUserName As String, ByVal strDomainName As String, ByVal colMemberOf As ResultPropertyValueCollection)
        m_strUserName = strUserName
        m_strDomainName = strDomainName
        AddGroups(colMemberOf)
    End Sub

    ''' <summary>
    ''' Each memberOf value is a group's distinguished name; the group is kept by its CN.
    ''' </summary>
    Private Sub AddGroups(ByVal colMemberOf As ResultPropertyValueCollection)
        If colMemberOf Is Nothing Then Return
        For Each objGroup As Object In colMemberOf
            Dim strGroupName As String = GroupName(CStr(objGroup))
            If Not m_dicGroupsMembership.ContainsKey(strGroupName) Then m_dicGroupsMembership.Add(strGroupName, strGroupName)
        Next
    End Sub

    ''' <summary>
    ''' "CN=Backup Operators,OU=Groups,DC=example,DC=com" gives "Backup Operators".
    ''' </summary>
    Friend Shared Function GroupName(ByVal strDistinguishedName As String) As String
        Dim strFirst As String = strDistinguishedName.Split(","c)(0)
        If strFirst.ToUpper.StartsWith("CN=") Then Return strFirst.Substring(3)
        Return strDistinguishedName
    End Function

    ''' <summary>
    ''' Escapes the characters an LDAP filter value cannot hold as they are.
    ''' </summary>
    Private Shared Function EscapeFilterValue(ByVal strValue As String) As String
        Return strValue.Replace("\", "\5c").Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29").Replace(Chr(0), "\00")
    End Function

    ''' <summary>
    ''' The account name.
    ''' </summary>
    Public ReadOnly Property UserName() As String
        Get
            Return m_strUserName
        End Get
    End Property

    ''' <summary>
    ''' DOMAIN\account, or the account alone when there is no domain.
    ''' </summary>
    Public ReadOnly Property UserLoginName() As String
        Get
            If m_strDomainName = "" Then Return m_strUserName
            Return m_strDomainName & "\" & m_strUserName
        End Get
    End Property

    ''' <summary>
    ''' Group names, keyed by the same name (case-insensitive).
    ''' </summary>
    Public ReadOnly Property GroupsMembership() As Dictionary(Of String, String)
        Get
            Return m_dicGroupsMembership
        End Get
    End Property

End Class
