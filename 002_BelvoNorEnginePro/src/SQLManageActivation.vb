Imports BelvoNor.Engine.Base.SQLManageModule
Imports BelvoNor.Engine.Base.SQLManage
''' <summary>
''' Works in one of two modes. The first constructor builds an encrypted key from its arguments. The
''' second decrypts a key and checks it against a running server. Validation failures never leave
''' the constructor; they are reported through Valid and Message.
''' </summary>
Public Class SQLManageActivation
    Private m_objServer As SQLServer
    Private m_strActivationKey As String
    Private m_strServerName As String
    Private m_strMacAddress As String
    Private m_intExpirationDate As Integer
    Private m_strCompanyName As String
    Private m_bolAllowZip As Boolean
    Private m_bolAllowAlerts As Boolean
    Private m_intValidVersion As Integer
    Private m_enuActivationType As ActivationTypeEnum
    Private m_strActivationMessage As String
    Private m_bolValid As Boolean
    Private m_bolRequireMacAddress As Boolean
    Private m_bolRequireInstanceName As Boolean
    Private m_strAlneTroActivationEncryptionKey As String
    Public Enum ActivationTypeEnum
        EVALUATION = 0
        REGISTRATION = 1
        NFR = 2
    End Enum
    ''' <summary>
    ''' The key is built right away, so Key is ready as soon as the object exists.
    ''' </summary>
    Public Sub New(ByVal strServerName As String, ByVal strMacAddress As String, ByVal strCompanyName As String, ByVal enuActivationType As ActivationTypeEnum, ByVal intExpirationDate As Integer, ByVal intValidVersion As Integer, ByVal bolAllowZip As Boolean, ByVal bolAllowAlerts As Boolean, ByVal bolRequireMacAddress As Boolean, ByVal bolRequirInstanceName As Boolean, ByVal strAlneTroActivationEncryptionKey As String)
        m_strServerName = strServerName
        m_strMacAddress = strMacAddress
        m_strCompanyName = strCompanyName
        m_enuActivationType = enuActivationType
        m_intExpirationDate = intExpirationDate
        m_intValidVersion = intValidVersion
        m_bolAllowZip = bolAllowZip
        m_bolAllowAlerts = bolAllowAlerts
        m_bolRequireMacAddress = bolRequireMacAddress
        m_bolRequireInstanceName = bolRequirInstanceName
        m_strAlneTroActivationEncryptionKey = strAlneTroActivationEncryptionKey
        GenerateActivationKey()
    End Sub
    ''' <summary>
    ''' The key is always decrypted with SQLManageModulePro.AlneTroActivationEncryptionKey. A key
    ''' built with a different encryption key will fail here.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServer, ByVal strActivationKey As String)
        m_objServer = objServer
        m_strActivationKey = strActivationKey
        m_strAlneTroActivationEncryptionKey = SQLManageModulePro.AlneTroActivationEncryptionKey
        ValidateActivationKey()
    End Sub
    Private ReadOnly Property ActivationEncryptionKey() As String
        Get
            Return m_strAlneTroActivationEncryptionKey
        End Get
    End Property
    Public ReadOnly Property Valid() As Boolean
        Get
            Return m_bolValid
        End Get
    End Property
    Public ReadOnly Property Message() As String
        Get
            Return m_strActivationMessage
        End Get
    End Property
    Public ReadOnly Property IsExpirationValid() As Boolean
        Get
            ' An ExpirationDate of 0 means the key never expires.
            If ExpirationDate > 0 Then
                If TranslateIntegerDBToDate(ExpirationDate) >= Now Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return True
            End If
        End Get
    End Property
    Public ReadOnly Property IsVersionValid() As Boolean
        Get
            If ValidVersion > 0 Then
                ' Compares the first two digits of the running version, with its dots removed, to
                ' the first two digits of ValidVersion. With version "2.1.0" and ValidVersion
                ' 2100, both give 21, so the key is valid. A non-zero ValidVersion needs at least
                ' two digits, or Substring throws.
                If CInt(SQLManageModulePro.Version.Replace(".", "").Substring(0, 2)) <= CDbl(ValidVersion.ToString.Substring(0, 2)) Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return True
            End If
        End Get
    End Property
    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property
    Public ReadOnly Property Key() As String
        Get
            Return m_strActivationKey
        End Get
    End Property
    Public ReadOnly Property ServerName() As String
        Get
            Return m_strServerName
        End Get
    End Property
    Public ReadOnly Property MacAddress() As String
        Get
            Return m_strMacAddress
        End Get
    End Property
    Public ReadOnly Property ExpirationDate() As Integer
        Get
            Return m_intExpirationDate
        End Get
    End Property
    Public ReadOnly Property CompanyName() As String
        Get
            Return m_strCompanyName
        End Get
    End Property
    Public ReadOnly Property AllowZip() As Boolean
        Get
            Return m_bolAllowZip
        End Get
    End Property
    Public ReadOnly Property AllowAlerts() As Boolean
        Get
            Return m_bolAllowAlerts
        End Get
    End Property
    Public ReadOnly Property ValidVersion() As Integer
        Get
            Return m_intValidVersion
        End Get
    End Property
    Public ReadOnly Property RequireMacAddress() As Boolean
        Get
            Return m_bolRequireMacAddress
        End Get
    End Property
    Public ReadOnly Property RequireInstanceName() As Boolean
        Get
            Return m_bolRequireInstanceName
        End Get
    End Property
    Public ReadOnly Property Type() As ActivationTypeEnum
        Get
            Return m_enuActivationType
        End Get
    End Property
    Private Sub GenerateActivationKey()
        Try
            Dim strActivationKey As System.Text.StringBuilder
            strActivationKey = New System.Text.StringBuilder
            ' Each text field is a tag, a two-digit length and the trimmed value, so company "Acme
            ' Ltd" becomes "cmp08Acme Ltd". The validator reads exactly two length digits, so
            ' values must be at most 99 characters.
            strActivationKey.Append("cmp" & Trim(CompanyName.ToString).Length.ToString.PadLeft(2, "0"c) & Trim(CompanyName.ToString))
            If RequireMacAddress = True Then
                strActivationKey.Append("mac" & Trim(MacAddress.ToString).Length.ToString.PadLeft(2, "0"c) & Trim(MacAddress.ToString))
            Else
                ' "XX" in place of the length tells the validator to skip the hardware address
                ' check.
                strActivationKey.Append("macXX")
            End If
            If RequireInstanceName = True Then
                strActivationKey.Append("sqn" & Trim(ServerName.ToString).Length.ToString.PadLeft(2, "0"c) & Trim(ServerName.ToString))
            Else
                strActivationKey.Append("sqnXX")
            End If
            ' The validator reads one character after "act", so the type must stay a single digit.
            strActivationKey.Append("act" & CInt(Type))
            Dim bolExpire As Boolean
            If ExpirationDate = 0 Then
                bolExpire = 0
            Else
                bolExpire = 1
            End If
            ' The flag character comes first, then the date padded to eight characters. The
            ' validator ignores the date when the flag reads 0.
            strActivationKey.Append("exp" & BooleanToBit(bolExpire).ToString & ExpirationDate.ToString.PadLeft(8, "0"c))
            Dim bolValidVersion As Boolean
            If ValidVersion = 0 Then
                bolValidVersion = 0
            Else
                bolValidVersion = 1
            End If
            ' The validator reads four characters after the flag, so ValidVersion must fit in four
            ' digits.
            strActivationKey.Append("ver" & BooleanToBit(bolValidVersion) & ValidVersion.ToString.PadLeft(4, "0"c))
            strActivationKey.Append("zip" & BooleanToBit(AllowZip).ToString)
            strActivationKey.Append("alr" & BooleanToBit(AllowAlerts).ToString)
            m_strActivationKey = Trim(SqlManageEncrypt(strActivationKey.ToString, ActivationEncryptionKey))
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub ValidateActivationKey()
        Try
            ' Every exception thrown below ends in the outer catch, which turns it into Message
            ' and sets Valid to False.
            If Trim(Key) = "" Then Throw New Exception("Activation key is invalid")
            Dim strDecrypted As String
            strDecrypted = Trim(SqlManageDecrypt(Key, SQLManageModulePro.AlneTroActivationEncryptionKey))
            If Trim(strDecrypted) = "" Then Throw New Exception("Failed to read activation key")
            Try
                Dim bolRetCmp As Boolean = False
                Dim intCmpLen As Integer = strDecrypted.IndexOf("cmp")
                ' A tag's text can also appear inside an earlier value. The search therefore moves
                ' on until it finds an occurrence followed by two digits.
                While bolRetCmp = False
                    If IsNumeric(strDecrypted.Substring(intCmpLen + 3, 2)) Then
                        m_strCompanyName = strDecrypted.Substring(intCmpLen + 5, CInt(strDecrypted.Substring(intCmpLen + 3, 2)))
                        bolRetCmp = True
                        Exit While
                    End If
                    intCmpLen = strDecrypted.IndexOf("cmp", intCmpLen + 1)
                    If intCmpLen < 0 OrElse intCmpLen > strDecrypted.Length Then Exit While
                End While
                If m_strCompanyName = "" Then Throw New Exception("Company name is empty")
                ' Both names are compared exactly, with no trimming or case folding.
                If Not Server.SQLManage.ServerDetails.CompanyName = m_strCompanyName Then Throw New Exception("Company name does not match")
            Catch ex As Exception
                ' Each field wraps its error with the field name. ThreadAbortException is not
                ' wrapped, so the abort carries on unchanged.
                If Not ex.GetType Is GetType(System.Threading.ThreadAbortException) Then Throw New Exception("Failed to validate company name: " & ex.Message)
            End Try
            Try
                Dim bolRetMac As Boolean
                bolRetMac = False
                Dim intMacLen As Integer = strDecrypted.IndexOf("mac")
                While bolRetMac = False
                    If IsNumeric(strDecrypted.Substring(intMacLen + 3, 2)) Then
                        ' A zero length, like "XX", means no hardware address was required, so the
                        ' check is skipped.
                        If CInt(strDecrypted.Substring(intMacLen + 3, 2)) = 0 Then GoTo lmac
                        ' Exactly 17 characters are read whatever the length digits say. Stored
                        ' addresses must be that long, for example "AA-BB-CC-DD-EE-FF".
                        m_strMacAddress = strDecrypted.Substring(intMacLen + 5, 17)
                        bolRetMac = True
                        Exit While
                    ElseIf strDecrypted.Substring(intMacLen + 3, 2) = "XX" Then
                        GoTo lmac
                    End If
                    intMacLen = strDecrypted.IndexOf("mac", intMacLen + 1)
                    If intMacLen < 0 OrElse intMacLen > strDecrypted.Length Then Exit While
                End While
                If m_strMacAddress = "" Then Throw New Exception("Server address is empty")
                ' If the server reports no addresses, the code falls through to the mismatch
                ' error.
                If Not Server.Extended.MacAddress Is Nothing Then
                    Dim strAddress As String
                    For Each strAddress In Server.Extended.MacAddress()
                        ' The first matching address leaves the Try and skips the mismatch error
                        ' below.
                        If strAddress = m_strMacAddress Then Exit Try
                    Next
                End If
                Throw New Exception("Server address does not match")
            Catch ex As Exception
                If Not ex.GetType Is GetType(System.Threading.ThreadAbortException) Then Throw New Exception("Failed to validate server address: " & ex.Message)
            End Try
lmac:       Try
                Dim bolRetSqlName As Boolean
                bolRetSqlName = False
                Dim intSQLName As Integer = strDecrypted.IndexOf("sqn")
                While bolRetSqlName = False
                    If IsNumeric(strDecrypted.Substring(intSQLName + 3, 2)) Then
                        m_strServerName = strDecrypted.Substring(intSQLName + 5, CInt(strDecrypted.Substring(intSQLName + 3, 2)))
                        bolRetSqlName = True
                        Exit While
                    ElseIf strDecrypted.Substring(intSQLName + 3, 2) = "XX" Then
                        ' "XX" means no instance name was required, so the name check is skipped.
                        GoTo lSqlName
                    End If
                    intSQLName = strDecrypted.IndexOf("sqn", intSQLName + 1)
                    If intSQLName < 0 OrElse intSQLName > strDecrypted.Length Then Exit While
                End While
                If m_strServerName = "" Then Throw New Exception("Server name is empty")
                If Not Server.Name = m_strServerName Then Throw New Exception("Server name does not match")
            Catch ex As Exception
                If Not ex.GetType Is GetType(System.Threading.ThreadAbortException) Then Throw New Exception("Failed to validate server name: " & ex.Message)
            End Try
lSqlName:   Try
                Dim bolRetActivation As Boolean = False
                Dim intActLen As Integer = strDecrypted.IndexOf("act")
                While bolRetActivation = False
                    If IsNumeric(strDecrypted.Substring(intActLen + 3, 1)) Then
                        ' Only EVALUATION sets a message here. The other types leave it empty for
                        ' the expiry note to fill.
                        m_enuActivationType = CInt(strDecrypted.Substring(intActLen + 3, 1))
                        bolRetActivation = True
                        Exit While
                    End If
                    intActLen = strDecrypted.IndexOf("act", intActLen + 1)
                    If intActLen < 0 OrElse intActLen > strDecrypted.Length Then Exit While
                End While
                If m_enuActivationType = ActivationTypeEnum.EVALUATION Then
                    m_strActivationMessage = "This is an EVALUATION version"
                End If
            Catch ex As Exception
                If Not ex.GetType Is GetType(System.Threading.ThreadAbortException) Then Throw New Exception("Failed to validate activation type: " & ex.Message)
            End Try
            Try
                Dim bolRetExp As Boolean
                bolRetExp = False
                Dim intExpLen As Integer = strDecrypted.IndexOf("exp")
                While bolRetExp = False
                    If IsNumeric(strDecrypted.Substring(intExpLen + 3, 1)) Then
                        If CInt(strDecrypted.Substring(intExpLen + 3, 1)) = 0 Then
                            m_intExpirationDate = 0
                        Else
                            m_intExpirationDate = CInt(strDecrypted.Substring(intExpLen + 4, 8))
                            ' Throws on an expired key. Otherwise the expiry date is added to the
                            ' message, after any evaluation notice and a comma.
                            If ExpirationDate < TranslateDateToInteger(Now) Then Throw New Exception("This activation key has expired on " & TranslateIntegerDBToDate(ExpirationDate).ToShortDateString)
                            If ExpirationDate > 0 Then
                                If TranslateIntegerDBToDate(ExpirationDate).AddDays(7) > Now Then
                                    If m_strActivationMessage <> "" Then m_strActivationMessage = m_strActivationMessage & ", "
                                    m_strActivationMessage = m_strActivationMessage & "Expiration date: " & TranslateIntegerDBToDate(ExpirationDate).ToShortDateString
                                End If
                            End If
                        End If
                        bolRetExp = True
                        Exit While
                    End If
                    intExpLen = strDecrypted.IndexOf("exp", intExpLen + 1)
                    If intExpLen < 0 OrElse intExpLen > strDecrypted.Length Then Exit While
                End While
            Catch ex As Exception
                If Not ex.GetType Is GetType(System.Threading.ThreadAbortException) Then Throw New Exception("Failed to validate expiration date: " & ex.Message)
            End Try
            Try
                Dim bolRetVersion As Boolean
                bolRetVersion = False
                Dim intVersionLen As Integer = strDecrypted.IndexOf("ver")
                While bolRetVersion = False
                    If IsNumeric(strDecrypted.Substring(intVersionLen + 3, 1)) Then
                        If CInt(strDecrypted.Substring(intVersionLen + 3, 1)) = 0 Then
                            m_intValidVersion = 0
                        Else
                            m_intValidVersion = CInt(strDecrypted.Substring(intVersionLen + 4, 4))
                            If m_intValidVersion = 0 Then Throw New Exception("Expecting version number - which is empty")
                            ' Compares the first two digits of the key's version with the first
                            ' two digits of the running version. A key version of 2000 gives 20
                            ' and a running version "2.1" gives 21, so 20 < 21 and the key is
                            ' rejected as too old.
                            If m_intValidVersion.ToString.Substring(0, 2) < CInt(SQLManageModulePro.Version.Replace(".", "").Substring(0, 2)) Then Throw New Exception("This activation key is only valid until version " & ValidVersion.ToString)
                        End If
                        bolRetVersion = True
                        Exit While
                    End If
                    intVersionLen = strDecrypted.IndexOf("ver", intVersionLen + 1)
                    If intVersionLen < 0 OrElse intVersionLen > strDecrypted.Length Then Exit While
                End While
            Catch ex As Exception
                If Not ex.GetType Is GetType(System.Threading.ThreadAbortException) Then Throw New Exception("Failed to validate version: " & ex.Message)
            End Try
            Try
                ' The single character after the tag must be a digit. A 0 turns the feature off
                ' and any other digit turns it on.
                If CInt(strDecrypted.Substring(strDecrypted.IndexOf("zip") + 3, 1)) = 0 Then
                    m_bolAllowZip = False
                Else
                    m_bolAllowZip = True
                End If
            Catch ex As Exception
                If Not ex.GetType Is GetType(System.Threading.ThreadAbortException) Then Throw New Exception("Failed to validate compression: " & ex.Message)
            End Try
            Try
                If CInt(strDecrypted.Substring(strDecrypted.IndexOf("alr") + 3, 1)) = 0 Then
                    m_bolAllowAlerts = False
                Else
                    m_bolAllowAlerts = True
                End If
            Catch ex As Exception
                If Not ex.GetType Is GetType(System.Threading.ThreadAbortException) Then Throw New Exception("Failed to validate notification: " & ex.Message)
            End Try
            ' Reached only when every check passed or was skipped.
            m_bolValid = True
        Catch ex As Exception
            m_strActivationMessage = ex.Message
            m_bolValid = False
        End Try
    End Sub
End Class
