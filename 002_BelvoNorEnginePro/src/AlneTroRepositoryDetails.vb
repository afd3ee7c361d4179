' Reads and writes one row of company and contact details, plus two application switches, in
' sqlmanage..ET_SQLMANAGE. Every query goes to the SqlManageServer taken from the given server's
' collection, not to the server object itself. The constructor loads the first row into fields.
' Each property setter writes its own column at once, with an update-or-insert batch, and then
' updates the field. So the getters return the last value loaded or written by this instance. None
' of the setters here check privileges or activation.
Imports BelvoNor.Engine.Base

Public Class AlneTroRepositoryDetails

#Region " Declarations "

    Private m_objServer As SQLServer
    Private m_strCompanyName As String
    Private m_strContactName As String
    Private m_strCountry As String
    Private m_strState As String
    Private m_strPhoneNumber As String
    Private m_strContactEmail As String
    Private m_bolAppSecurity As Boolean
    Private m_bolAppAudit As Boolean

#End Region

#Region " Constructor "

    Public Sub New(ByRef objServer As SQLServer)

        m_objServer = objServer

        GenerateVariables()

    End Sub

#End Region

#Region " Private Properties "

    Private ReadOnly Property Server() As SQLServer

        Get

            ' Resolved on every access, so all reads and writes target whatever SqlManageServer
            ' the collection holds at that moment.
            Return m_objServer.ServerCollection.SqlManageServer

        End Get

    End Property

#End Region

#Region " Private Methods "

    Private Sub GenerateVariables()

        ' Exit Sub leaves after the first row. If the table is empty the string fields stay
        ' Nothing rather than "", and both switches stay False.
        For Each rowDetails As DataRow In Server.Query.ExecuteDataSelect("SELECT TOP 1 * FROM sqlmanage..ET_SQLMANAGE", 60, "", True, Nothing).Rows

            m_strCompanyName = IgnoreNullString(rowDetails("company_name"), "")
            m_strContactName = IgnoreNullString(rowDetails("contact_name"), "")
            m_strCountry = IgnoreNullString(rowDetails("country"), "")
            m_strState = IgnoreNullString(rowDetails("state"), "")
            m_strPhoneNumber = IgnoreNullString(rowDetails("phone_number"), "")
            m_strContactEmail = IgnoreNullString(rowDetails("contact_email"), "")
            m_bolAppSecurity = IgnoreNullBoolean(rowDetails("app_security"), False)
            m_bolAppAudit = IgnoreNullBoolean(rowDetails("app_audit"), False)

            Exit Sub

        Next

    End Sub

#End Region

#Region " Public Properties "

    Public Property CompanyName() As String

        Get

            Return m_strCompanyName

        End Get

        Set(ByVal Value As String)

            Dim strQuery As String = ""

            ' IF EXISTS tests whether the table has any row at all. The UPDATE has no WHERE, so it
            ' sets the column on every row. The insert branch also supplies an empty
            ' console_serial_number. For example, the value "  North Ltd " is stored as N'North
            ' Ltd'.
            strQuery = "IF EXISTS (SELECT [company_name] FROM sqlmanage..ET_SQLMANAGE) " & _
                "BEGIN UPDATE sqlmanage..ET_SQLMANAGE SET company_name = N'" & Trim(Value).Replace("'", "''") & "' END " & _
                "ELSE BEGIN INSERT INTO sqlmanage..ET_SQLMANAGE (company_name, console_serial_number) VALUES " & _
                "(N'" & Trim(Value).Replace("'", "''") & "', N'') END"

            Server.Query.ExecuteNonQuery(strQuery, 60, "", Nothing)

            ' The field keeps the trimmed value, matching what was written.
            m_strCompanyName = Trim(Value)

        End Set

    End Property

    Public Property ContactName() As String

        Get

            Return m_strContactName

        End Get

        Set(ByVal Value As String)

            Dim strQuery As String = ""

            ' When the table is empty, the new row gets an empty company_name beside the contact
            ' name. The Country, State, PhoneNumber and ContactEmail setters follow the same
            ' pattern.
            strQuery = "IF EXISTS (SELECT [contact_name] FROM sqlmanage..ET_SQLMANAGE) " & _
                    "BEGIN UPDATE sqlmanage..ET_SQLMANAGE SET [contact_name] = N'" & Trim(Value).Replace("'", "''") & "' END " & _
                    "ELSE BEGIN INSERT INTO sqlmanage..ET_SQLMANAGE (company_name, contact_name) VALUES " & _
                    "(N'', N'" & Trim(Value).Replace("'", "''") & "') END"

            Server.Query.ExecuteNonQuery(strQuery, 60, "", Nothing)

            m_strContactName = Trim(Value)

        End Set

    End Property

    Public Property Country() As String

        Get

            Return m_strCountry

        End Get

        Set(ByVal Value As String)

            Dim strQuery As String = ""

            strQuery = "IF EXISTS (SELECT [country] FROM sqlmanage..ET_SQLMANAGE) " & _
                    "BEGIN UPDATE sqlmanage..ET_SQLMANAGE SET [country] = N'" & Trim(Value).Replace("'", "''") & "' END " & _
                    "ELSE BEGIN INSERT INTO sqlmanage..ET_SQLMANAGE (company_name, country) VALUES " & _
                    "(N'', N'" & Trim(Value).Replace("'", "''") & "') END"

            Server.Query.ExecuteNonQuery(strQuery, 60, "", Nothing)

            m_strCountry = Trim(Value)

        End Set

    End Property

    Public Property State() As String

        Get

            Return m_strState

        End Get

        Set(ByVal Value As String)

            Dim strQuery As String = ""

            strQuery = "IF EXISTS (SELECT [state] FROM sqlmanage..ET_SQLMANAGE) " & _
                    "BEGIN UPDATE sqlmanage..ET_SQLMANAGE SET [state] = N'" & Trim(Value).Replace("'", "''") & "' END " & _
                    "ELSE BEGIN INSERT INTO sqlmanage..ET_SQLMANAGE (company_name, state) VALUES " & _
                    "(N'', N'" & Trim(Value).Replace("'", "''") & "') END"

            Server.Query.ExecuteNonQuery(strQuery, 60, "", Nothing)

            m_strState = Trim(Value)

        End Set

    End Property

    Public Property PhoneNumber() As String

        Get

            Return m_strPhoneNumber

        End Get

        Set(ByVal Value As String)

            Dim strQuery As String = ""

            strQuery = "IF EXISTS (SELECT [phone_number] FROM sqlmanage..ET_SQLMANAGE) " & _
                    "BEGIN UPDATE sqlmanage..ET_SQLMANAGE SET [phone_number] = N'" & Trim(Value).Replace("'", "''") & "' END " & _
                    "ELSE BEGIN INSERT INTO sqlmanage..ET_SQLMANAGE (company_name, phone_number) VALUES " & _
                    "(N'', N'" & Trim(Value).Replace("'", "''") & "') END"

            Server.Query.ExecuteNonQuery(strQuery, 60, "", Nothing)

            m_strPhoneNumber = Trim(Value)

        End Set

    End Property

    Public Property ContactEmail() As String

        Get

            Return m_strContactEmail

        End Get

        Set(ByVal Value As String)

            Dim strQuery As String = ""

            strQuery = "IF EXISTS (SELECT [contact_email] FROM sqlmanage..ET_SQLMANAGE) " & _
                "BEGIN UPDATE sqlmanage..ET_SQLMANAGE SET [contact_email] = N'" & Trim(Value).Replace("'", "''") & "' END " & _
                "ELSE BEGIN INSERT INTO sqlmanage..ET_SQLMANAGE (company_name, contact_email) VALUES " & _
                "(N'', N'" & Trim(Value).Replace("'", "''") & "') END"

            Server.Query.ExecuteNonQuery(strQuery, 60, "", Nothing)

            m_strContactEmail = Trim(Value)

        End Set

    End Property

    Public Property AppSecurity() As Boolean

        Get

            Return m_bolAppSecurity

        End Get

        Set(ByVal Value As Boolean)

            Dim strQuery As String = ""

            ' The insert branch sets only app_security, so the other columns of a new row get
            ' whatever the table supplies.
            strQuery = "IF EXISTS (SELECT [app_security] FROM sqlmanage..ET_SQLMANAGE) " & _
                "BEGIN UPDATE sqlmanage..ET_SQLMANAGE SET [app_security] = " & BooleanToBit(Value) & " END " & _
                "ELSE BEGIN INSERT INTO sqlmanage..ET_SQLMANAGE (app_security) VALUES (" & BooleanToBit(Value) & ") END"

            Server.Query.ExecuteNonQuery(strQuery, 60, "", Nothing)

            m_bolAppSecurity = Value

            ' Turning security off clears the AD group name on the Administrator profile. This
            ' happens only when that profile key exists, and only after the database and the field
            ' have been updated.
            If Value = False AndAlso Server.SQLManage.SecurityProfiles.Profiles.ContainsKey(SecurityProfile.DefaultRoleEnum.Administrator.ToString) = True Then

                Server.SQLManage.SecurityProfiles.Profiles(SecurityProfile.DefaultRoleEnum.Administrator.ToString).ADGroupName = ""

            End If

        End Set

    End Property

    Public Property AppAudit() As Boolean

        Get

            Return m_bolAppAudit

        End Get

        Set(ByVal Value As Boolean)

            Dim strQuery As String = ""

            ' Same update-or-insert shape as AppSecurity, with no profile side effect.
            strQuery = "IF EXISTS (SELECT [app_audit] FROM sqlmanage..ET_SQLMANAGE) " & _
                "BEGIN UPDATE sqlmanage..ET_SQLMANAGE SET [app_audit] = " & BooleanToBit(Value) & " END " & _
                "ELSE BEGIN INSERT INTO sqlmanage..ET_SQLMANAGE (app_audit) VALUES (" & BooleanToBit(Value) & ") END"

            Server.Query.ExecuteNonQuery(strQuery, 60, "", Nothing)

            m_bolAppAudit = Value

        End Set

    End Property

#End Region

End Class
