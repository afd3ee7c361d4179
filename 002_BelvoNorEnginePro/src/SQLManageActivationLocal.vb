' Builds and reads a local activation key that fingerprints a SQL Server installation. Built from
' a SQLServer object, it reads values from the server into fields: the server name, one MAC
' address entry, the module version, the SQL Server version, edition and product level, the two
' largest databases, the total database size and the repository company name. It then writes them
' as tagged, length-prefixed segments and encrypts the result with SqlManageEncrypt. Built from an
' existing key and encryption key, it decrypts with SqlManageDecrypt and parses the same segments
' back into the same fields. The read-only properties expose those fields in either case.
Imports BelvoNor.Engine.Base

Public Class SQLManageActivationLocal

#Region "Properties"

#Region "Instance Fields & Constructor"

    ''' <summary>
    ''' Set only by the server-based constructor and stays Nothing when the object is built from a
    ''' key, so GenerateLocalVariables can only work after the first constructor.
    ''' </summary>
    Private m_objServer As SQLServer

#End Region

#Region "Instance Objects"

    Private ReadOnly Property Server As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

#End Region

#Region "Instance variables"

    ''' <summary>
    ''' Encrypted key text, either produced by GenerateLocalKey or supplied to the key-based
    ''' constructor and read by DecryptLocalKey.
    ''' </summary>
    Private m_strLocalKey As String = ""
    ''' <summary>
    ''' Passed to both SqlManageEncrypt and SqlManageDecrypt, so a key can only be read back with
    ''' the value that was used to build it.
    ''' </summary>
    Private m_strAlneTroActivationEncryptionKey As String = ""
    ''' <summary>
    ''' These fields start empty and are filled either from the live server or by parsing a
    ''' decrypted key, so after a non-throwing decode any field that failed to parse stays empty.
    ''' </summary>
    Private m_strSqlServerName As String = ""
    Private m_strSqlServerMacAddress As String = ""
    Private m_strSqlServerVersion As String = ""
    Private m_strSqlServerEdition As String = ""
    Private m_strSqlServerProductLevel As String = ""
    Private m_strDatabase1Name As String = ""
    Private m_strDatabase1Size As String = ""
    Private m_strDatabase2Name As String = ""
    Private m_strDatabase2Size As String = ""
    Private m_strTotalDatabaseSize As String = ""
    Private m_strSqlManageVersion As String = ""
    Private m_strCompanyName As String = ""

#End Region

#Region "Instance Properties"

    Public ReadOnly Property LocalActivationKey As String
        Get
            Return m_strLocalKey
        End Get
    End Property

    Private ReadOnly Property ActivationEncryptionKey As String
        Get
            Return m_strAlneTroActivationEncryptionKey
        End Get
    End Property

    Public ReadOnly Property ServerName As String
        Get
            Return m_strSqlServerName
        End Get
    End Property

    Public ReadOnly Property MacAddress As String
        Get
            Return m_strSqlServerMacAddress
        End Get
    End Property

    Public ReadOnly Property ServerVersion As String
        Get
            Return m_strSqlServerVersion
        End Get
    End Property

    Public ReadOnly Property ServerSqlManageVersion As String
        Get
            Return m_strSqlManageVersion
        End Get
    End Property

    Public ReadOnly Property ServerEdition As String
        Get
            Return m_strSqlServerEdition
        End Get
    End Property

    Public ReadOnly Property ServerProductLevel As String
        Get
            Return m_strSqlServerProductLevel
        End Get
    End Property

    Public ReadOnly Property TotalDatabaseSize As String
        Get
            Return m_strTotalDatabaseSize
        End Get
    End Property

    Public ReadOnly Property Database1Name As String
        Get
            Return m_strDatabase1Name
        End Get
    End Property

    Public ReadOnly Property Database1Size As String
        Get
            Return m_strDatabase1Size
        End Get
    End Property

    Public ReadOnly Property Database2Name As String
        Get
            Return m_strDatabase2Name
        End Get
    End Property

    Public ReadOnly Property Database2Size As String
        Get
            Return m_strDatabase2Size
        End Get
    End Property

    Public ReadOnly Property CompanyName As String
        Get
            Return m_strCompanyName
        End Get
    End Property


#End Region

#End Region

#Region "Instance Methods"


#Region "Private"

    ''' <summary>
    ''' Reads every fingerprint value from Server into the fields; it must run before the key is
    ''' assembled because GenerateLocalKey reads them back through the properties.
    ''' </summary>
    Private Sub GenerateLocalVariables()
        Try
            m_strSqlServerName = Server.Name
            If Not IsNothing(Server.Extended.MacAddress) Then
                ' Takes the element at index 1 of MacAddress, not the first entry.
                m_strSqlServerMacAddress = Server.Extended.MacAddress(1).ToString()
            Else
                m_strSqlServerMacAddress = ""
            End If
            ' Dots are stripped from the module version, so for example 3.2.1 is stored as 321.
            m_strSqlManageVersion = SQLManageModulePro.Version.Replace(".", "")
            m_strSqlServerVersion = Server.Version.ToString()
            m_strSqlServerProductLevel = Server.ProductLevel.ToString()
            m_strSqlServerEdition = Server.Edition.ToString()

            ' Database scanning has its own handler: a failure here blanks only the total size and
            ' lets the rest of the method, including the company name, continue.
            Try
                Dim objDatabase As Database
                Dim lngDatabaseSize As Long = 0
                Dim lngDatabase1Size As Long = 0
                Dim lngDatabase2Size As Long = 0
                Dim lngTotalDatabaseSize As Long = 0

                ' Tracks the two largest databases in one pass; with sizes 50, 30, 40 in that
                ' order, 50 becomes Database1, 30 becomes Database2, and 40 then replaces 30 as
                ' Database2 because it beats Database2 but not Database1.
                For Each objDatabase In Server.Databases.Values
                    lngDatabaseSize = objDatabase.Size
                    ' Both comparisons are strict, so a database equal in size to a current leader
                    ' does not replace it.
                    If lngDatabaseSize > lngDatabase2Size Then
                        If lngDatabaseSize > lngDatabase1Size Then
                            lngDatabase1Size = lngDatabaseSize
                            m_strDatabase1Name = objDatabase.Name
                        Else
                            lngDatabase2Size = lngDatabaseSize
                            m_strDatabase2Name = objDatabase.Name
                        End If
                    End If
                    lngTotalDatabaseSize = lngTotalDatabaseSize + lngDatabaseSize
                Next
                ' FormatBytes turns the sizes into display strings here, so the key carries
                ' formatted text rather than raw byte counts.
                m_strTotalDatabaseSize = SQLManageModule.FormatBytes(lngTotalDatabaseSize, True)
                m_strDatabase1Size = SQLManageModule.FormatBytes(lngDatabase1Size, True)
                m_strDatabase2Size = SQLManageModule.FormatBytes(lngDatabase2Size, True)
            Catch ex As Exception
                m_strTotalDatabaseSize = ""
            End Try
            ' The company name is read through the server collection's repository details rather
            ' than from the server itself.
            m_strCompanyName = Server.ServerCollection.SqlManageServer.SQLManage.RepositoryDetails.CompanyName
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Assembles the plain fingerprint as twelve segments, each made of a three-letter tag, the
    ''' trimmed value's length padded to two digits, then the trimmed value; for instance a server
    ''' named SQL01 yields srv05SQL01. The decoder reads exactly two length digits, so the format
    ''' relies on each trimmed value being at most 99 characters.
    ''' </summary>
    Private Sub GenerateLocalKey()
        Try
            GenerateLocalVariables()
            Dim sbActivationKey As New System.Text.StringBuilder
            sbActivationKey.Append("cmp" & Trim(CompanyName.ToString).Length.ToString.PadLeft(2, "0") & Trim(CompanyName.ToString))
            sbActivationKey.Append("srv" & Trim(ServerName.ToString).Length.ToString.PadLeft(2, "0") & Trim(ServerName.ToString))
            sbActivationKey.Append("mac" & Trim(MacAddress.ToString).Length.ToString.PadLeft(2, "0") & Trim(MacAddress.ToString))
            sbActivationKey.Append("smv" & Trim(ServerSqlManageVersion.ToString).Length.ToString.PadLeft(2, "0") & Trim(ServerSqlManageVersion.ToString))
            sbActivationKey.Append("sqv" & Trim(ServerVersion.ToString).Length.ToString.PadLeft(2, "0") & Trim(ServerVersion.ToString))
            sbActivationKey.Append("sqe" & Trim(ServerEdition.ToString).Length.ToString.PadLeft(2, "0") & Trim(ServerEdition.ToString))
            sbActivationKey.Append("sqp" & Trim(ServerProductLevel.ToString).Length.ToString.PadLeft(2, "0") & Trim(ServerProductLevel.ToString))
            sbActivationKey.Append("d1n" & Trim(Database1Name.ToString).Length.ToString.PadLeft(2, "0") & Trim(Database1Name.ToString))
            sbActivationKey.Append("d1s" & Trim(Database1Size.ToString).Length.ToString.PadLeft(2, "0") & Trim(Database1Size.ToString))
            sbActivationKey.Append("d2n" & Trim(Database2Name.ToString).Length.ToString.PadLeft(2, "0") & Trim(Database2Name.ToString))
            sbActivationKey.Append("d2s" & Trim(Database2Size.ToString).Length.ToString.PadLeft(2, "0") & Trim(Database2Size.ToString))
            sbActivationKey.Append("tds" & Trim(TotalDatabaseSize.ToString).Length.ToString.PadLeft(2, "0") & Trim(TotalDatabaseSize.ToString))
            ' The whole tagged string is encrypted with ActivationEncryptionKey and trimmed before
            ' it is stored as the key.
            m_strLocalKey = Trim(SqlManageEncrypt(sbActivationKey.ToString, ActivationEncryptionKey))
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Reverses GenerateLocalKey: it decrypts the key and extracts each field by finding its tag,
    ''' reading the two digits after it as a length, and taking that many characters starting five
    ''' past the tag. With bolThrowExceptionOnFailure False, a field that cannot be parsed is
    ''' skipped and keeps its prior value.
    ''' </summary>
    Private Sub DecryptLocalKey(Optional ByVal bolThrowExceptionOnFailure As Boolean = True)
        Try
            ' An empty key is rejected before decryption and an empty decryption result right
            ' after it, whatever the flag says.
            If LocalActivationKey = "" Then Throw New Exception("Local activation key is invalid")
            Dim strDecryptedKey As String = Trim(SqlManageDecrypt(LocalActivationKey, ActivationEncryptionKey))
            If Trim(strDecryptedKey) = "" Then Throw New Exception("Faild to read local activation key")
            Try
                ' Each tag is found by its first occurrence in the decrypted text, and the
                ' two-character length substring is passed directly as the Substring length,
                ' converted implicitly to Integer; for srv05SQL01 the digits 05 give the five
                ' characters SQL01.
                m_strSqlServerName = strDecryptedKey.Substring(strDecryptedKey.IndexOf("srv") + 5, strDecryptedKey.Substring(strDecryptedKey.IndexOf("srv") + 3, 2))
            Catch ex As Exception
                If bolThrowExceptionOnFailure Then Throw New Exception("SQL Server name error (" & ex.Message & ")")
            End Try
            Try
                m_strSqlServerMacAddress = strDecryptedKey.Substring(strDecryptedKey.IndexOf("mac") + 5, strDecryptedKey.Substring(strDecryptedKey.IndexOf("mac") + 3, 2))
            Catch ex As Exception
                If bolThrowExceptionOnFailure Then Throw New Exception("Mac address error (" & ex.Message & ")")
            End Try
            Try
                m_strSqlManageVersion = strDecryptedKey.Substring(strDecryptedKey.IndexOf("smv") + 5, strDecryptedKey.Substring(strDecryptedKey.IndexOf("smv") + 3, 2))
            Catch ex As Exception
                If bolThrowExceptionOnFailure Then Throw New Exception("BelvoNor Pro version error (" & ex.Message & ")")
            End Try
            Try
                m_strSqlServerVersion = strDecryptedKey.Substring(strDecryptedKey.IndexOf("sqv") + 5, strDecryptedKey.Substring(strDecryptedKey.IndexOf("sqv") + 3, 2))
            Catch ex As Exception
                If bolThrowExceptionOnFailure Then Throw New Exception("SQL Server version error (" & ex.Message & ")")
            End Try
            Try
                m_strSqlServerEdition = strDecryptedKey.Substring(strDecryptedKey.IndexOf("sqe") + 5, strDecryptedKey.Substring(strDecryptedKey.IndexOf("sqe") + 3, 2))
            Catch ex As Exception
                If bolThrowExceptionOnFailure Then Throw New Exception("SQL Server edition error (" & ex.Message & ")")
            End Try

            Try
                m_strSqlServerProductLevel = strDecryptedKey.Substring(strDecryptedKey.IndexOf("sqp") + 5, strDecryptedKey.Substring(strDecryptedKey.IndexOf("sqp") + 3, 2))
            Catch ex As Exception
                If bolThrowExceptionOnFailure Then Throw New Exception("SQL Server product level error (" & ex.Message & ")")
            End Try

            Try
                m_strDatabase1Name = strDecryptedKey.Substring(strDecryptedKey.IndexOf("d1n") + 5, strDecryptedKey.Substring(strDecryptedKey.IndexOf("d1n") + 3, 2))
            Catch ex As Exception
                If bolThrowExceptionOnFailure Then Throw New Exception("Database 1 name error (" & ex.Message & ")")
            End Try
            Try
                m_strDatabase1Size = strDecryptedKey.Substring(strDecryptedKey.IndexOf("d1s") + 5, strDecryptedKey.Substring(strDecryptedKey.IndexOf("d1s") + 3, 2))
            Catch ex As Exception
                If bolThrowExceptionOnFailure Then Throw New Exception("Database 1 size error (" & ex.Message & ")")
            End Try
            Try
                m_strDatabase2Name = strDecryptedKey.Substring(strDecryptedKey.IndexOf("d2n") + 5, strDecryptedKey.Substring(strDecryptedKey.IndexOf("d2n") + 3, 2))
            Catch ex As Exception
                If bolThrowExceptionOnFailure Then Throw New Exception("Database 2 name error (" & ex.Message & ")")
            End Try
            Try
                m_strDatabase2Size = strDecryptedKey.Substring(strDecryptedKey.IndexOf("d2s") + 5, strDecryptedKey.Substring(strDecryptedKey.IndexOf("d2s") + 3, 2))
            Catch ex As Exception
                If bolThrowExceptionOnFailure Then Throw New Exception("Database 2 size error (" & ex.Message & ")")
            End Try
            Try
                ' The first tds match can fall inside earlier text: a company name ending in td,
                ' such as Acme Ltd, produces Ltdsrv where the cmp and srv segments meet. When the
                ' match is followed by rv, the last tds occurrence is used instead, which is the
                ' real segment because tds is appended last.
                If strDecryptedKey.Substring(strDecryptedKey.IndexOf("tds"), 5) = "tdsrv" Then
                    m_strTotalDatabaseSize = strDecryptedKey.Substring(strDecryptedKey.LastIndexOf("tds") + 5, strDecryptedKey.Substring(strDecryptedKey.LastIndexOf("tds") + 3, 2))
                Else
                    m_strTotalDatabaseSize = strDecryptedKey.Substring(strDecryptedKey.IndexOf("tds") + 5, strDecryptedKey.Substring(strDecryptedKey.IndexOf("tds") + 3, 2))
                End If
            Catch ex As Exception
                If bolThrowExceptionOnFailure Then Throw New Exception("Total database size error( " & ex.Message & ")")
            End Try
            Try
                ' The company segment is written first but parsed last, which works because each
                ' field is located independently by its own tag.
                m_strCompanyName = strDecryptedKey.Substring(strDecryptedKey.IndexOf("cmp") + 5, strDecryptedKey.Substring(strDecryptedKey.IndexOf("cmp") + 3, 2))
            Catch ex As Exception
                If bolThrowExceptionOnFailure Then Throw New Exception("Company name error (" & ex.Message & ")")
            End Try
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Public"


#End Region

#End Region

#Region "Constructors"
    ''' <summary>
    ''' Builds a key from a live server: the encryption key comes from SQLManageModulePro and the
    ''' key is generated at once, so LocalActivationKey is ready when construction ends.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServer)
        m_objServer = objServer
        m_strAlneTroActivationEncryptionKey = SQLManageModulePro.AlneTroActivationEncryptionKey
        GenerateLocalKey()
    End Sub

    ''' <summary>
    ''' Reads an existing key; passing True means any field that fails to parse aborts construction
    ''' with an exception naming that field.
    ''' </summary>
    Public Sub New(ByVal strLocalKey As String, ByVal strAlneTroActivationEncryptionKey As String)
        m_strLocalKey = strLocalKey
        m_strAlneTroActivationEncryptionKey = strAlneTroActivationEncryptionKey
        DecryptLocalKey(True)
    End Sub
#End Region
End Class
