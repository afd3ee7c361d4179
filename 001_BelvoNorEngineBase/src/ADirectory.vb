Imports System.DirectoryServices

''' <summary>
''' The Active Directory the console's security roles are checked against, reached over LDAP at
''' ADRootPath ("LDAP://host/DC=example,DC=com") with ADUserName and ADPassword, or with the
''' process's own credentials when they are empty. With no root path there is no directory: the
''' current user is the login name of the process, with no groups.
''' </summary>
Public Class ADirectory

    Private m_strADRootPath As String
    Private m_strADUserName As String
    Private m_strADPassword As String
    Private m_objCurrentUser As ADirectoryUser

    Public Sub New(ByVal strADRootPath As String, ByVal strADUserName As String, ByVal strADPassword As String)
        m_strADRootPath = strADRootPath
        m_strADUserName = strADUserName
        m_strADPassword = strADPassword
        Initialize()
    End Sub

#Region "Properties"

    Public Property ADRootPath() As String
        Get
            Return m_strADRootPath
        End Get
        Set(ByVal Value As String)
            m_strADRootPath = Value
        End Set
    End Property

    Public Property ADUserName() As String
        Get
            Return m_strADUserName
        End Get
        Set(ByVal Value As String)
            m_strADUserName = Value
        End Set
    End Property

    Public Property ADPassword() As String
        Get
            Return m_strADPassword
        End Get
        Set(ByVal Value As String)
            m_strADPassword = Value
        End Set
    End Property

    ''' <summary>
    ''' The DNS name of the directory's domain, from the DC= parts of the root path
    ''' ("LDAP://host/DC=example,DC=com" gives "example.com"); "" with no root path.
    ''' </summary>
    Public ReadOnly Property DomainName() As String
        Get
            Dim strDomain As String = ""
            If Trim(ADRootPath) = "" Then Return ""
            For Each strPart As String In ADRootPath.Substring(ADRootPath.LastIndexOf("/") + 1).Split(","c)
                If Trim(strPart).ToUpper.StartsWith("DC=") Then
                    If strDomain <> "" Then strDomain &= "."
                    strDomain &= Trim(strPart).Substring(3)
                End If
            Next
            Return strDomain
        End Get
    End Property

    ''' <summary>
    ''' The user running the program, read from the directory on first use after Initialize.
    ''' </summary>
    Public ReadOnly Property CurrentUser() As ADirectoryUser
        Get
            If m_objCurrentUser Is Nothing Then
                m_objCurrentUser = New ADirectoryUser(Me, Environment.UserName, DomainName)
            End If
            Return m_objCurrentUser
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Starts again from the current root path and credentials: the current user is read again
    ''' on its next use.
    ''' </summary>
    Public Sub Initialize()
        m_objCurrentUser = Nothing
    End Sub

    ''' <summary>
    ''' The root entry of the directory, bound with the configured credentials.
    ''' </summary>
    Friend Function RootEntry() As DirectoryEntry
        If Trim(ADUserName) = "" Then
            Return New DirectoryEntry(Trim(ADRootPath))
        Else
            Return New DirectoryEntry(Trim(ADRootPath), ADUserName, ADPassword)
        End If
    End Function

    ''' <summary>
    ''' Every user account of the directory, keyed and sorted by account name. With no root path
    ''' the only user known is the current one.
    ''' </summary>
    Public Function GetAllADUsers() As SortedDictionary(Of String, ADirectoryUser)
        Dim dicUsers As New SortedDictionary(Of String, ADirectoryUser)(StringComparer.OrdinalIgnoreCase)

        If Trim(ADRootPath) = "" Then
            dicUsers.Add(CurrentUser.UserName, CurrentUser)
            Return dicUsers
        End If

        Using objRoot As DirectoryEntry = RootEntry()
            Using objSearcher As New DirectorySearcher(objRoot, "(&(objectClass=user)(sAMAccountName=*))", New String() {"sAMAccountName", "memberOf"}, SearchScope.Subtree)
                Using colResults As SearchResultCollection = objSearcher.FindAll()
                    For Each objResult As SearchResult In colResults
                        Dim strAccountName As String = CStr(objResult.Properties("sAMAccountName")(0))
                        If Not dicUsers.ContainsKey(strAccountName) Then
                            dicUsers.Add(strAccountName, New ADirectoryUser(strAccountName, DomainName, objResult.Properties("memberOf")))
                        End If
                    Next
                End Using
            End Using
        End Using

        Return dicUsers
    End Function

#End Region

End Class
