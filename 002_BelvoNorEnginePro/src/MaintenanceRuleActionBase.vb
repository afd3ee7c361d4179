' Holds one maintenance action as a row of sqlmanage..ET_ACTION made of eight integer, five bit
' and five string parameter slots, which subclasses reinterpret through typed properties and turn
' into SQL by overriding ActionSQL. An object is built either from an existing id, in which case
' the constructor loads the row at once, or for a rule with id 0. Update is the single write path:
' it checks privilege and activation, inserts and captures the new identity when the id is 0 or
' updates the row by id otherwise, and then tells the owning rule to clear its action cache.
Imports BelvoNor.Engine.Base
Public Class MaintenanceRuleActionBase
    ' -----------------------------------------------------------------
    '   Data Members
    ' -----------------------------------------------------------------
    ' Objects
    Protected m_objServer As SQLServer
    ''' <summary>
    ''' Only the creating constructor sets a rule; for actions loaded by id it stays Nothing, so
    ''' Update then skips the cache clearing.
    ''' </summary>
    Protected m_objRule As MaintenanceRule
    ' ints
    Protected m_intActionId As Integer = 0
    ''' <summary>
    ''' The slots map one to one onto the columns param_int_1 to 8, param_bit_1 to 5 and
    ''' param_nvarchar_1 to 5 in both LoadValues and Update, and their meaning is defined only by
    ''' the subclass properties.
    ''' </summary>
    Protected m_intParam1 As Integer
    Protected m_intParam2 As Integer
    Protected m_intParam3 As Integer
    Protected m_intParam4 As Integer
    Protected m_intParam5 As Integer
    Protected m_intParam6 As Integer
    Protected m_intParam7 As Integer
    Protected m_intParam8 As Integer
    ' bits
    Protected m_bolParam1 As Boolean
    Protected m_bolParam2 As Boolean
    Protected m_bolParam3 As Boolean
    Protected m_bolParam4 As Boolean
    Protected m_bolParam5 As Boolean
    ' Strings
    Protected m_strParam1 As String
    Protected m_strParam2 As String
    Protected m_strParam3 As String
    Protected m_strParam4 As String
    Protected m_strParam5 As String


    ' -----------------------------------------------------------------
    '   Constructor
    ' -----------------------------------------------------------------
    ' Use this when loading from the database
    Public Sub New(ByRef objServer As SQLServer, ByVal intActionId As Integer)
        ' Set the action id, pull from DB
        m_objServer = objServer
        m_objRule = Nothing
        m_intActionId = intActionId

        ' Loading happens inside the constructor, so a subclass constructor body runs after the
        ' slots already hold the stored values and may overwrite them in memory.
        LoadValues()

    End Sub
    ' Use this when creating new child classes
    Public Sub New(ByRef objServer As SQLServer, ByRef objRule As MaintenanceRule)
        ' Set the action id so it triggers a insert
        m_objServer = objServer
        m_objRule = objRule
        ' Kept at 0 so that the first Update takes the insert branch.
        m_intActionId = 0
    End Sub


    ' -----------------------------------------------------------------
    '   Properties
    ' -----------------------------------------------------------------
    Protected ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property
    Protected ReadOnly Property Rule() As MaintenanceRule
        Get
            Return m_objRule
        End Get
    End Property
    ''' <summary>
    ''' Id is read-only to callers; only the constructors and the insert branch of Update change it.
    ''' </summary>
    Public ReadOnly Property Id() As Integer
        Get
            Return m_intActionId
        End Get
    End Property
    ''' <summary>
    ''' The IntParam, BolParam and StrParam properties are plain public accessors over the slots,
    ''' and setting them changes nothing in the table until Update runs.
    ''' </summary>
    Public Property IntParam1() As Integer
        Get
            Return m_intParam1
        End Get
        Set(ByVal Value As Integer)
            m_intParam1 = Value
        End Set
    End Property
    Public Property IntParam2() As Integer
        Get
            Return m_intParam2
        End Get
        Set(ByVal Value As Integer)
            m_intParam2 = Value
        End Set
    End Property
    Public Property IntParam3() As Integer
        Get
            Return m_intParam3
        End Get
        Set(ByVal Value As Integer)
            m_intParam3 = Value
        End Set
    End Property
    Public Property IntParam4() As Integer
        Get
            Return m_intParam4
        End Get
        Set(ByVal Value As Integer)
            m_intParam4 = Value
        End Set
    End Property
    Public Property IntParam5() As Integer
        Get
            Return m_intParam5
        End Get
        Set(ByVal Value As Integer)
            m_intParam5 = Value
        End Set
    End Property
    Public Property IntParam6() As Integer
        Get
            Return m_intParam6
        End Get
        Set(ByVal Value As Integer)
            m_intParam6 = Value
        End Set
    End Property
    Public Property IntParam7() As Integer
        Get
            Return m_intParam7
        End Get
        Set(ByVal Value As Integer)
            m_intParam7 = Value
        End Set
    End Property
    Public Property IntParam8() As Integer
        Get
            Return m_intParam8
        End Get
        Set(ByVal Value As Integer)
            m_intParam8 = Value
        End Set
    End Property
    Public Property BolParam1() As Boolean
        Get
            Return m_bolParam1
        End Get
        Set(ByVal Value As Boolean)
            m_bolParam1 = Value
        End Set
    End Property
    Public Property BolParam2() As Boolean
        Get
            Return m_bolParam2
        End Get
        Set(ByVal Value As Boolean)
            m_bolParam2 = Value
        End Set
    End Property
    Public Property BolParam3() As Boolean
        Get
            Return m_bolParam3
        End Get
        Set(ByVal Value As Boolean)
            m_bolParam3 = Value
        End Set
    End Property
    Public Property BolParam4() As Boolean
        Get
            Return m_bolParam4
        End Get
        Set(ByVal Value As Boolean)
            m_bolParam4 = Value
        End Set
    End Property
    Public Property BolParam5() As Boolean
        Get
            Return m_bolParam5
        End Get
        Set(ByVal Value As Boolean)
            m_bolParam5 = Value
        End Set
    End Property
    Public Property StrParam1() As String
        Get
            Return m_strParam1
        End Get
        Set(ByVal Value As String)
            m_strParam1 = Value
        End Set
    End Property
    Public Property StrParam2() As String
        Get
            Return m_strParam2
        End Get
        Set(ByVal Value As String)
            m_strParam2 = Value
        End Set
    End Property
    Public Property StrParam3() As String
        Get
            Return m_strParam3
        End Get
        Set(ByVal Value As String)
            m_strParam3 = Value
        End Set
    End Property
    Public Property StrParam4() As String
        Get
            Return m_strParam4
        End Get
        Set(ByVal Value As String)
            m_strParam4 = Value
        End Set
    End Property
    Public Property StrParam5() As String
        Get
            Return m_strParam5
        End Get
        Set(ByVal Value As String)
            m_strParam5 = Value
        End Set
    End Property


    ' -----------------------------------------------------------------
    '   Public Methods
    ' -----------------------------------------------------------------
    Private Sub LoadValues()
        ' Loads the values from the action table
        Dim strSQL As String = ""
        ' CREATE select statement
        strSQL = "SELECT TOP 1 * FROM sqlmanage..ET_ACTION WHERE [id] = " & Id.ToString
        ' Execute SQL
        For Each objRow As DataRow In Server.ServerCollection.SqlManageServer.Query.ExecuteDataSelect(strSQL, 60, "", True, Nothing).Rows
            ' Only the first returned row is read before Exit Sub leaves; if no row matches the
            ' id, the loop body never runs and every slot keeps its field default. Each column
            ' goes through an IgnoreNull helper with the matching fallback as its second argument.
            m_intParam1 = IgnoreNullInteger(objRow.Item("param_int_1"), 0)
            m_intParam2 = IgnoreNullInteger(objRow.Item("param_int_2"), 0)
            m_intParam3 = IgnoreNullInteger(objRow.Item("param_int_3"), 0)
            m_intParam4 = IgnoreNullInteger(objRow.Item("param_int_4"), 0)
            m_intParam5 = IgnoreNullInteger(objRow.Item("param_int_5"), 0)
            m_intParam6 = IgnoreNullInteger(objRow.Item("param_int_6"), 0)
            m_intParam7 = IgnoreNullInteger(objRow.Item("param_int_7"), 0)
            m_intParam8 = IgnoreNullInteger(objRow.Item("param_int_8"), 0)

            ' The bits load the same way; BolParam5 is stored inverted by the backup subclass, so
            ' its False fallback there means date and time are included.
            m_bolParam1 = IgnoreNullBoolean(objRow.Item("param_bit_1"), False)
            m_bolParam2 = IgnoreNullBoolean(objRow.Item("param_bit_2"), False)
            m_bolParam3 = IgnoreNullBoolean(objRow.Item("param_bit_3"), False)
            m_bolParam4 = IgnoreNullBoolean(objRow.Item("param_bit_4"), False)
            m_bolParam5 = IgnoreNullBoolean(objRow.Item("param_bit_5"), False)

            ' String slots get an empty-string fallback here, whereas an object that was never
            ' loaded keeps them Nothing.
            m_strParam1 = IgnoreNullString(objRow.Item("param_nvarchar_1"), "")
            m_strParam2 = IgnoreNullString(objRow.Item("param_nvarchar_2"), "")
            m_strParam3 = IgnoreNullString(objRow.Item("param_nvarchar_3"), "")
            m_strParam4 = IgnoreNullString(objRow.Item("param_nvarchar_4"), "")
            m_strParam5 = IgnoreNullString(objRow.Item("param_nvarchar_5"), "")

            ' Leaves after one row, even though TOP 1 already limits the result.
            Exit Sub
        Next
    End Sub
    Public Function Update() As Integer
        ' The final statement text is assembled from strTempSQL, which each branch sizes with its
        ' own ReDim.
        Dim strSQL As String = ""
        Dim strTempSQL() As String

        ' Create Update string and save it
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MaintenanceAdministrator, True)
        ' Check activation of the client
        If (Not Server.SQLManage.IsSQLManageServer() AndAlso Not Server.SQLManage.Activation.Valid()) Then
            ' This check runs after ValidateSecurity for MaintenanceAdministrator; unless the
            ' server is the SQLManage server itself, activation must be valid, or the save aborts
            ' with the activation message before any SQL is built.
            Throw New Exception("Activation error: " & Server.SQLManage.Activation.Message)
        End If
        ' Id 0 means the row does not exist yet, so this branch inserts; any other id updates that
        ' row.
        If Id = 0 Then
            ' create insert string
            ReDim strTempSQL(36)
            ' The batch is built in a 37-element array whose even indexes hold fixed SQL text and
            ' whose odd indexes hold values, with integers converted to strings implicitly on
            ' assignment. Values are staged in T-SQL variables, NVARCHAR(1200) for strings, so a
            ' longer string is cut to 1200 characters before the INSERT. Strings are trimmed and
            ' single quotes are doubled to stay inside the N'...' literal, so a'b becomes N'a''b'.
            strTempSQL(0) = "DECLARE @PARAM_INT_1 INT, @PARAM_INT_2 INT, @PARAM_INT_3 INT, @PARAM_INT_4 INT, @PARAM_INT_5 INT, @PARAM_INT_6 INT, @PARAM_INT_7 INT, @PARAM_INT_8 INT " & vbCr & _
            "DECLARE @PARAM_BIT_1 BIT, @PARAM_BIT_2 BIT, @PARAM_BIT_3 BIT, @PARAM_BIT_4 BIT, @PARAM_BIT_5 BIT " & vbCr & _
            "DECLARE @PARAM_NVARCHAR_1 NVARCHAR(1200), @PARAM_NVARCHAR_2 NVARCHAR(1200), @PARAM_NVARCHAR_3 NVARCHAR(1200), @PARAM_NVARCHAR_4 NVARCHAR(1200), @PARAM_NVARCHAR_5 NVARCHAR(1200) " & vbCrLf & vbCrLf & _
            "SET @PARAM_INT_1 = " : strTempSQL(1) = IntParam1 : strTempSQL(2) = " " & vbCrLf & _
            "SET @PARAM_INT_2 = " : strTempSQL(3) = IntParam2 : strTempSQL(4) = " " & vbCrLf & _
            "SET @PARAM_INT_3 = " : strTempSQL(5) = IntParam3 : strTempSQL(6) = " " & vbCrLf & _
            "SET @PARAM_INT_4 = " : strTempSQL(7) = IntParam4 : strTempSQL(8) = " " & vbCrLf & _
            "SET @PARAM_INT_5 = " : strTempSQL(9) = IntParam5 : strTempSQL(10) = " " & vbCrLf & _
            "SET @PARAM_INT_6 = " : strTempSQL(11) = IntParam6 : strTempSQL(12) = " " & vbCrLf & _
            "SET @PARAM_INT_7 = " : strTempSQL(13) = IntParam7 : strTempSQL(14) = " " & vbCrLf & _
            "SET @PARAM_INT_8 = " : strTempSQL(15) = IntParam8 : strTempSQL(16) = " " & vbCrLf & _
            "SET @PARAM_BIT_1 = " : strTempSQL(17) = BooleanToBit(BolParam1) : strTempSQL(18) = " " & vbCrLf & _
            "SET @PARAM_BIT_2 = " : strTempSQL(19) = BooleanToBit(BolParam2) : strTempSQL(20) = " " & vbCrLf & _
            "SET @PARAM_BIT_3 = " : strTempSQL(21) = BooleanToBit(BolParam3) : strTempSQL(22) = " " & vbCrLf & _
            "SET @PARAM_BIT_4 = " : strTempSQL(23) = BooleanToBit(BolParam4) : strTempSQL(24) = " " & vbCrLf & _
            "SET @PARAM_BIT_5 = " : strTempSQL(25) = BooleanToBit(BolParam5) : strTempSQL(26) = " " & vbCrLf & _
            "SET @PARAM_NVARCHAR_1 = N'" : strTempSQL(27) = Replace(Trim(StrParam1), "'", "''") : strTempSQL(28) = "' " & vbCrLf & _
            "SET @PARAM_NVARCHAR_2 = N'" : strTempSQL(29) = Replace(Trim(StrParam2), "'", "''") : strTempSQL(30) = "' " & vbCrLf & _
            "SET @PARAM_NVARCHAR_3 = N'" : strTempSQL(31) = Replace(Trim(StrParam3), "'", "''") : strTempSQL(32) = "' " & vbCrLf & _
            "SET @PARAM_NVARCHAR_4 = N'" : strTempSQL(33) = Replace(Trim(StrParam4), "'", "''") : strTempSQL(34) = "' " & vbCrLf & _
            "SET @PARAM_NVARCHAR_5 = N'" : strTempSQL(35) = Replace(Trim(StrParam5), "'", "''") : strTempSQL(36) = "' " & vbCrLf & vbCrLf & _
            "INSERT INTO sqlmanage..ET_ACTION (param_int_1, param_int_2, param_int_3, param_int_4, param_int_5, param_int_6, param_int_7, param_int_8, param_bit_1, param_bit_2, param_bit_3, param_bit_4, param_bit_5, param_nvarchar_1, param_nvarchar_2, param_nvarchar_3, param_nvarchar_4, param_nvarchar_5) " & vbCrLf & _
            " VALUES (@PARAM_INT_1, @PARAM_INT_2, @PARAM_INT_3, @PARAM_INT_4, @PARAM_INT_5, @PARAM_INT_6, @PARAM_INT_7, @PARAM_INT_8, @PARAM_BIT_1, @PARAM_BIT_2, @PARAM_BIT_3, @PARAM_BIT_4, @PARAM_BIT_5, @PARAM_NVARCHAR_1, @PARAM_NVARCHAR_2, @PARAM_NVARCHAR_3, @PARAM_NVARCHAR_4, @PARAM_NVARCHAR_5) " & vbCrLf & _
            "SELECT @@IDENTITY"
            ' String.Concat joins the pieces in index order, so the text and value slots must stay
            ' strictly alternating.
            strSQL = String.Concat(strTempSQL)
            ' SELECT @@IDENTITY returns the identity just generated, which becomes Id, so later
            ' Update calls take the UPDATE branch.
            m_intActionId = CInt(Server.ServerCollection.SqlManageServer.Query.ExecuteScalar(strSQL, 60, True, "", True, Nothing))
        Else
            ' create update string
            ReDim strTempSQL(37)
            ' Uses the same alternating layout over 38 elements, with the last one holding Id for
            ' the WHERE clause; values go straight into the SET clauses with the same trimming and
            ' quote doubling as the insert.
            strTempSQL(0) = "UPDATE sqlmanage..ET_ACTION SET " & _
            "param_int_1 = " : strTempSQL(1) = IntParam1 : strTempSQL(2) = ", " & _
        "param_int_2 = " : strTempSQL(3) = IntParam2 : strTempSQL(4) = ", " & _
        "param_int_3 = " : strTempSQL(5) = IntParam3 : strTempSQL(6) = ", " & _
        "param_int_4 = " : strTempSQL(7) = IntParam4 : strTempSQL(8) = ", " & _
        "param_int_5 = " : strTempSQL(9) = IntParam5 : strTempSQL(10) = ", " & _
        "param_int_6 = " : strTempSQL(11) = IntParam6 : strTempSQL(12) = ", " & _
        "param_int_7 = " : strTempSQL(13) = IntParam7 : strTempSQL(14) = ", " & _
        "param_int_8 = " : strTempSQL(15) = IntParam8 : strTempSQL(16) = ", " & _
        "param_bit_1 = " : strTempSQL(17) = BooleanToBit(BolParam1) : strTempSQL(18) = ", " & _
        "param_bit_2 = " : strTempSQL(19) = BooleanToBit(BolParam2) : strTempSQL(20) = ", " & _
        "param_bit_3 = " : strTempSQL(21) = BooleanToBit(BolParam3) : strTempSQL(22) = ", " & _
        "param_bit_4 = " : strTempSQL(23) = BooleanToBit(BolParam4) : strTempSQL(24) = ", " & _
        "param_bit_5 = " : strTempSQL(25) = BooleanToBit(BolParam5) : strTempSQL(26) = ", " & _
        "param_nvarchar_1 = N'" : strTempSQL(27) = Replace(Trim(StrParam1), "'", "''") : strTempSQL(28) = "', " & _
        "param_nvarchar_2 = N'" : strTempSQL(29) = Replace(Trim(StrParam2), "'", "''") : strTempSQL(30) = "', " & _
        "param_nvarchar_3 = N'" : strTempSQL(31) = Replace(Trim(StrParam3), "'", "''") : strTempSQL(32) = "', " & _
        "param_nvarchar_4 = N'" : strTempSQL(33) = Replace(Trim(StrParam4), "'", "''") : strTempSQL(34) = "', " & _
        "param_nvarchar_5 = N'" : strTempSQL(35) = Replace(Trim(StrParam5), "'", "''") : strTempSQL(36) = "' " & _
                                    "WHERE [id] = " : strTempSQL(37) = Id
            strSQL = String.Concat(strTempSQL)
            ' Only the update path uses ExecuteNonQuery, and Id stays unchanged and is returned
            ' below.
            Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery(strSQL, 60, "", Nothing)
        End If
        If Rule IsNot Nothing Then
            ' Lets the owning rule drop its cached actions so that it sees this change; actions
            ' loaded by id have no rule and skip this step.
            Rule.ClearActionCache()
        End If
        ' Returns the existing id after an update, or the new identity after an insert.
        Return Id
    End Function
    Public Overridable Function ActionSQL(ByVal strDatabaseName As String) As String
        ' Subclasses override this to build their command; the base action yields an empty string.
        Return ""
    End Function

End Class
