' Holds the console's shared state and helpers: constants for labels and settings sections,
' singletons created on first use (activity logger, directory connection, keyword colors, allowed
' characters), and the main form, server tree and server collection that other code assigns and
' reads. Logging goes from ActivityLogger into ConsoleActivityLogger, which hands each message to
' a new thread that appends it to a log file and posts it to the main form's activity panel. Rule
' schedules, database properties and rule attachments round-trip through semicolon-delimited text
' files, written by the Export routines and parsed by the Import routines. The other functions
' convert between packed integer dates and times, day masks, byte sizes and display text.
' GlobalMainPage and Servers must be assigned before the status-strip and alert-sync routines run;
' until then those routines only reach their catch blocks.
Imports System.IO
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports System.Reflection
Imports System.Threading
Imports System.Net
Imports System.Text
Imports BelvoNor.Engine.Pro

''' <summary>
''' As a Module, every member is shared across the process and callable without qualification. The
''' private fields below therefore act as application-wide singletons, and none of their first-use
''' creation is guarded by a lock.
''' </summary>
Module EnterpriseModule
    'System Constants
    Public Const APPLICATION_NAME As String = "BelvoNor Pro"
    Public Const COMBOBOX_DEFAULT_SERVERS_GROUP_NAME As String = "- Default Servers Group -"

    Public Const BACKUP_COMPRESSION_SUFFIX As String = "c"
    Public Const BACKUP_ENCRYPTION_SUFFIX As String = "e"

    Public Const GLOBAL_SETTINGS_ADVANCED_BACKUP As String = "Backup Settings"

    Public Const GLOBAL_SETTINGS_SMTP_SERVER As String = "SMTP Server Settings"
    Public Const GLOBAL_SETTINGS_SNMP_SERVER As String = "SNMP Server Settings"
    Public Const GLOBAL_SETTINGS_TSM_SERVER As String = "TSM Settings"
    Public Const GLOBAL_SETTINGS_SMTP_RECEPIENTS As String = "SMTP Recipients"
    Public Const GLOBAL_SETTINGS_FTP_LOCATIONS As String = "FTP Settings & Locations"

    Public Const BELVONOR_HELP_FILE_NAME As String = "BelvoNorPro.chm"

    Public Const COMBOBOX_PRIVILEGE_SERVER_ALL_SERVERS As String = "--ALL SERVERS--"

    Public Const COMBOBOX_AD_GROUP_NONE As String = "- NONE -"

    Public Const COMBOBOX_SELECT_GROUP As String = "-- SELECT GROUP --"

    Public Const COMBOBOX_NOTIFICATION_SUITE_SELECT As String = "-- NOTIFICATION SUITES --"

    Public Const NOTIFICATION_SETTINGS_DEFAULT As String = "BelvoNor Defaults..."

    Public Const COMBOBOX_MAINTENANCE_SUITE_SELECT As String = "-- MAINTENANCE SUITES --"

    Public Const MAINTENANCE_RULES_DEFAULTS As String = "Let BelvoNor Decide..."

    Public Const COMBOBOX_MAINTENANCE_SUITE_SB1 As String = "SAP Business One Maintenance Suite"

    Public Const COMBOBOX_RESTORE_SELECT_EXISTING_DATABASE As String = "-- SELECT EXISTING DATABASE --"

    ''' <summary>
    ''' Each optimization kind is pinned to a fixed integer, so reordering the members would not
    ''' change what a stored or compared number means.
    ''' </summary>
    Public Enum OptimizationTypeEnum As Integer
        REINDEX = 0
        SHRINK = 1
        STATISTICS = 2
        INTEGRITY = 3
    End Enum

    Public Const MAINTENANCE_CATEGORY_PROPERTIES As String = "Properties"
    Public Const MAINTENANCE_CATEGORY_BACKUP As String = "Backup"
    Public Const MAINTENANCE_CATEGORY_OPTIMIZATION As String = "Optimization"
    Public Const MAINTENANCE_CATEGORY_USER_DEFINED As String = "User-Defined"

    Public Const NOTIFICATION_NOTIFY_EMAIL_GROUP_SELECTION As String = "--Notify Group--"

    ''' <summary>
    ''' LockWindowUpdate as in Win32 (user32 is not here): one window at a time has its layout
    ''' suspended; passing IntPtr.Zero releases the lock.
    ''' </summary>
    Private m_ctlLockedWindow As Control
    ''' <summary>
    ''' Returns 1 when a lock is taken or released and 0 when another window already holds the lock.
    ''' A handle that belongs to no managed Control still returns 1 but locks nothing, so the slot
    ''' stays free for the next request.
    ''' </summary>
    Public Function LockWindowUpdate(ByVal hWndLock As IntPtr) As Integer
        ' Release path: the stored control's layout is resumed, then the slot is cleared so
        ' another window can be locked. Releasing when nothing is locked does nothing and still
        ' returns 1.
        If hWndLock = IntPtr.Zero Then
            If m_ctlLockedWindow IsNot Nothing Then m_ctlLockedWindow.ResumeLayout()
            m_ctlLockedWindow = Nothing
        ElseIf m_ctlLockedWindow Is Nothing Then
            m_ctlLockedWindow = Control.FromHandle(hWndLock)
            If m_ctlLockedWindow IsNot Nothing Then m_ctlLockedWindow.SuspendLayout()
        Else
            ' A second window cannot be locked until the first is released; the request is refused
            ' and neither control is touched.
            Return 0
        End If
        Return 1
    End Function

    Partial Public Class ConsoleActivityLogger
        ''' <summary>
        ''' Writes each message on its own background thread to BelvoNorConsoleActivity.log beside
        ''' the executable.
        ''' </summary>
        Private Const CONSOLE_ACTIVITY_LOG_FILENAME As String = "BelvoNorConsoleActivity.log"
        ''' <summary>
        ''' Row count above which VerifyLogFileRowCount deletes the log file and starts it over. A
        ''' file of 50000 rows is kept, and 50001 rows triggers the reset.
        ''' </summary>
        Private Const CONSOLE_ACTIVITY_LOG_FILE_ROW_LIMIT As Integer = 50000

        ''' <summary>
        ''' Serializes appends to the log file. Every message is written from its own thread, and
        ''' two writers opening the same file for append at once would fail on the file share.
        ''' </summary>
        Private m_objWriteLogLogFileLock As New Object
        ''' <summary>
        ''' Separate lock for posting to the activity panel, so a file write and a panel post never
        ''' wait on each other.
        ''' </summary>
        Private m_objWriteToConsoleActivityLogLock As New Object

        ''' <summary>
        ''' Full path of the log in the application directory. The writer, the row counter and the
        ''' reset build the same path themselves by joining the directory and the file name with a
        ''' backslash, instead of reading this property.
        ''' </summary>
        Public ReadOnly Property FileName() As String
            Get
                Return IO.Path.Combine(My.Application.Info.DirectoryPath, CONSOLE_ACTIVITY_LOG_FILENAME)
            End Get
        End Property

        Public Sub Information(ByVal strInfoMessage As String)
            Information(strInfoMessage, "", "")
        End Sub

        ''' <summary>
        ''' For information entries the class and method names are accepted but never reach the file
        ''' or the panel, because LogActivityAsync only adds the bracketed prefix for exceptions.
        ''' </summary>
        Public Sub Information(ByVal strInfoMessage As String, ByVal strClassName As String, ByVal strMethodName As String)
            LogActivity(strInfoMessage, strClassName, strMethodName, False)
        End Sub

        ''' <summary>
        ''' The message-only overloads wrap the text in a new Exception, so every overload ends in
        ''' the full ex-based overload and goes through its type filter.
        ''' </summary>
        Public Sub Exception(ByVal strMessage As String)
            Exception(strMessage, "", "", False)
        End Sub
        Public Sub Exception(ByVal strMessage As String, ByVal strClassName As String, ByVal strMethodName As String)
            Exception(strMessage, strClassName, strMethodName, False)
        End Sub
        Public Sub Exception(ByVal strMessage As String, ByVal strClassName As String, ByVal strMethodName As String, ByVal bolShowMessageBox As Boolean)
            Exception(New System.Exception(strMessage), strClassName, strMethodName, bolShowMessageBox)
        End Sub
        Public Sub Exception(ByVal ex As Exception)
            Exception(ex, "", "", False)
        End Sub
        Public Sub Exception(ByVal ex As Exception, ByVal strClassName As String, ByVal strMethodName As String)
            Exception(ex, strClassName, strMethodName, False)
        End Sub
        ''' <summary>
        ''' The type tests are exact matches, so only these three types are skipped. Subclasses such
        ''' as ObjectDisposedException, which derives from InvalidOperationException, are still
        ''' logged. Skipped types are neither logged nor shown, even when bolShowMessageBox is True.
        ''' A Nothing ex throws NullReferenceException to the caller.
        ''' </summary>
        Public Sub Exception(ByVal ex As Exception, ByVal strClassName As String, ByVal strMethodName As String, ByVal bolShowMessageBox As Boolean)
            If ex.GetType Is GetType(Threading.ThreadAbortException) Then Exit Sub
            If ex.GetType Is GetType(InvalidOperationException) Then Exit Sub
            If ex.GetType Is GetType(HTMLayout.ElementException) Then Exit Sub

            ' Only ex.Message is recorded; the stack trace and any inner exception are not
            ' written.
            LogActivity(ex.Message, strClassName, strMethodName, True)
            ' The message box blocks the caller's thread. The log write has already been handed to
            ' its own thread, so logging does not wait for the user to close the box.
            If bolShowMessageBox Then MsgBox(ex.Message, MsgBoxStyle.Exclamation, APPLICATION_NAME)
        End Sub

        ''' <summary>
        ''' Each call starts a new thread carrying a LogActivityStructure copy of its arguments.
        ''' Because these threads run independently, two messages logged back to back can reach the
        ''' file or the panel in either order. If the thread cannot be created or started, the error
        ''' is swallowed and the message is lost.
        ''' </summary>
        Private Sub LogActivity(ByVal strMessage As String, ByVal strClassName As String, ByVal strMethodName As String, ByVal bolIsException As Boolean)
            Try
                Dim objThread As Threading.Thread = New Threading.Thread(AddressOf LogActivityAsync)
                objThread.Start(New LogActivityStructure(strMessage, strClassName, strMethodName, bolIsException))
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' ParameterizedThreadStart passes its argument as Object, so this overload unboxes the
        ''' structure and forwards it to the typed overload.
        ''' </summary>
        Private Sub LogActivityAsync(ByVal objParam As Object)
            LogActivityAsync(CType(objParam, LogActivityStructure))
        End Sub
        ''' <summary>
        ''' Builds an optional "[Class] [Method] " prefix, then writes to the file and posts to the
        ''' panel. Example: class Foo, method Bar and message x give "[Foo] [Bar] x" in the file
        ''' when it is an exception, while the panel always receives just x.
        ''' </summary>
        Private Sub LogActivityAsync(ByVal stuLogActivityStructure As LogActivityStructure)
            Try
                Dim strLogLine As String = ""

                If stuLogActivityStructure.ClassName <> "" Then
                    strLogLine &= "[" & stuLogActivityStructure.ClassName & "] "
                End If

                If stuLogActivityStructure.MethodName <> "" Then
                    strLogLine &= "[" & stuLogActivityStructure.MethodName & "] "
                End If

                strLogLine &= stuLogActivityStructure.Message

                'write to log file
                If stuLogActivityStructure.IsException Then
                    WriteToLogFile(strLogLine, stuLogActivityStructure.IsException)
                Else
                    WriteToLogFile(stuLogActivityStructure.Message, stuLogActivityStructure.IsException)
                End If

                ' The panel post runs after the file write on the same thread. WriteToLogFile
                ' swallows its own errors, so a failed file write does not stop the panel update.
                WriteToConsoleActivityLog(stuLogActivityStructure.Message, stuLogActivityStructure.IsException)
            Catch ex As Exception
            End Try
        End Sub

        Private Sub WriteToLogFile(ByVal strLogFileMessage As String, ByVal bolIsException As Boolean)
            SyncLock m_objWriteLogLogFileLock
                Try
                    'write the message to the log
                    If Trim(strLogFileMessage) <> "" Then
                        ' Messages longer than 1024 characters are cut to their first 1023. A
                        ' 2000-character message keeps characters 0 through 1022, and a message of
                        ' exactly 1024 characters is left whole.
                        Dim intHistoryCutOffLength As Integer = 1024
                        Dim objStreamWriter As StreamWriter

                        If strLogFileMessage.Length > intHistoryCutOffLength Then
                            strLogFileMessage = strLogFileMessage.Substring(0, intHistoryCutOffLength - 1)
                        End If

                        ' Append mode creates the file when it is missing, which is how logging
                        ' carries on after VerifyLogFileRowCount deletes it. The writer is opened
                        ' and closed for each line, so no handle stays open between messages.
                        objStreamWriter = New StreamWriter(My.Application.Info.DirectoryPath.ToString & "\" & CONSOLE_ACTIVITY_LOG_FILENAME, True)
                        ' Each line reads flag | timestamp | message. The flag is BooleanToBit of
                        ' the inverted exception flag, so information and exception lines carry
                        ' opposite flags. Now.ToString follows the current culture's date and time
                        ' format.
                        objStreamWriter.WriteLine(BelvoNor.Engine.Base.SQLManageModule.BooleanToBit(Not bolIsException) & " | " & Now.ToString & " | " & strLogFileMessage)
                        objStreamWriter.Close()
                    End If
                Catch ex As Exception
                End Try
            End SyncLock
        End Sub

        ''' <summary>
        ''' Appends the message to the main page's activity log panel, on the form's thread;
        ''' exceptions show in red, information in the panel's gray.
        ''' </summary>
        Private Sub WriteToConsoleActivityLog(ByVal strConsoleMessage As String, ByVal bolIsException As Boolean)
            SyncLock m_objWriteToConsoleActivityLogLock
                Try
                    ' The handle check stops BeginInvoke from throwing before the main form's
                    ' window exists; until then, messages reach only the file.
                    If Trim(strConsoleMessage) <> "" AndAlso GlobalMainPage IsNot Nothing AndAlso GlobalMainPage.IsHandleCreated Then
                        Dim clrColor As Color = If(bolIsException, Color.Red, Color.Gray)
                        ' BeginInvoke queues WriteActivityLog on the form's UI thread and returns
                        ' at once, so the logging thread never waits on the UI.
                        GlobalMainPage.BeginInvoke(New Action(Of String, Color)(AddressOf GlobalMainPage.WriteActivityLog), strConsoleMessage, clrColor)
                    End If
                Catch ex As Exception
                End Try
            End SyncLock
        End Sub

        ''' <summary>
        ''' Queues the check on a thread pool thread and returns at once. AddressOf resolves to the
        ''' private overload with the Object parameter, because that is the signature WaitCallback
        ''' requires.
        ''' </summary>
        Public Sub VerifyLogFileRowCount()
            Try
                ThreadPool.QueueUserWorkItem(AddressOf VerifyLogFileRowCount)
            Catch ex As Exception
            End Try
        End Sub
        Private Sub VerifyLogFileRowCount(ByVal state As Object)
            Try
                ' Counts every line by reading the whole file. A missing or unreadable file counts
                ' as 0 and never triggers the reset.
                If GetLogFileRowCount() > CONSOLE_ACTIVITY_LOG_FILE_ROW_LIMIT Then
                    ' The whole file is deleted rather than trimmed, so all earlier history is
                    ' gone once the limit is passed. The notice written next recreates the file
                    ' through WriteToLogFile's append mode and becomes its first line.
                    File.Delete(My.Application.Info.DirectoryPath & "\" & CONSOLE_ACTIVITY_LOG_FILENAME)
                    WriteToLogFile("LOG FILE AUTOMATICALLY CLEARED AFTER REACING " & CONSOLE_ACTIVITY_LOG_FILE_ROW_LIMIT.ToString & " ROWS...", False)
                End If
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Counts lines one ReadLine at a time, so no more than one line is held in memory. Any
        ''' failure, including a missing file, yields 0.
        ''' </summary>
        Private Function GetLogFileRowCount() As Integer
            Try
                Dim sw As StreamReader
                Dim intRowCount As Integer

                sw = New StreamReader(My.Application.Info.DirectoryPath & "\" & CONSOLE_ACTIVITY_LOG_FILENAME)
                intRowCount = 0
                While sw.Peek <> -1
                    sw.ReadLine()
                    intRowCount += 1
                End While
                sw.Close()

                Return intRowCount
            Catch ex As Exception
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Bundles a log call's four arguments into one value, since a thread start passes a single
        ''' parameter to the worker.
        ''' </summary>
        Private Structure LogActivityStructure
            Public Message As String
            Public ClassName As String
            Public MethodName As String
            Public IsException As Boolean

            Public Sub New(ByVal strMessage As String, ByVal strClassName As String, ByVal strMethodName As String, ByVal bolIsException As Boolean)
                Message = strMessage
                ClassName = strClassName
                MethodName = strMethodName
                IsException = bolIsException
            End Sub
        End Structure

    End Class

    Private m_strLastQuery As String = ""
    ''' <summary>
    ''' Module-wide, so every form reads and replaces the same value. There is no history: each
    ''' assignment overwrites the last.
    ''' </summary>
    Public Property LastQuery() As String
        Get
            Return m_strLastQuery
        End Get
        Set(ByVal value As String)
            m_strLastQuery = value
        End Set
    End Property

    ''' <summary>
    ''' Main form reference used by the logger and the status-strip helpers. Until it is set, panel
    ''' logging is skipped and the strip helpers fall into their catch blocks.
    ''' </summary>
    Private m_objMainPage As frmEntMainPage
    Public Property GlobalMainPage() As frmEntMainPage
        Get
            Return m_objMainPage
        End Get
        Set(ByVal value As frmEntMainPage)
            m_objMainPage = value
        End Set
    End Property

    Private m_objADirectory As BelvoNor.Engine.Base.ADirectory
    ''' <summary>
    ''' Created on first read from the three directory settings. On each later read it compares the
    ''' stored root path, user name and password with the current settings; if any differs, it
    ''' copies all three and calls Initialize again. A settings change therefore takes effect on the
    ''' next access, on the same object.
    ''' </summary>
    Public ReadOnly Property AD() As BelvoNor.Engine.Base.ADirectory
        Get
            If m_objADirectory Is Nothing Then
                m_objADirectory = New BelvoNor.Engine.Base.ADirectory(My.Settings.ADRootPath, My.Settings.ADUserName, My.Settings.ADPassword)
            Else
                If (m_objADirectory.ADRootPath <> My.Settings.ADRootPath) _
                    Or (m_objADirectory.ADUserName <> My.Settings.ADUserName) _
                    Or (m_objADirectory.ADPassword <> My.Settings.ADPassword) Then

                    m_objADirectory.ADRootPath = My.Settings.ADRootPath
                    m_objADirectory.ADUserName = My.Settings.ADUserName
                    m_objADirectory.ADPassword = My.Settings.ADPassword
                    m_objADirectory.Initialize()
                End If
            End If

            Return m_objADirectory
        End Get
    End Property

    Private m_dicReservedSqlWords As Dictionary(Of String, SyntaxItem)
    ''' <summary>
    ''' Keyword table for syntax coloring, keyed by the upper-cased word. The field is assigned
    ''' before GenerateReservedWords runs. ReadReservedWordKey reaches the dictionary through this
    ''' same property, and because the field is already set the getter returns it instead of
    ''' starting another fill.
    ''' </summary>
    Public ReadOnly Property ReservedSqlWords() As Dictionary(Of String, SyntaxItem)
        Get
            If m_dicReservedSqlWords Is Nothing Then
                m_dicReservedSqlWords = New Dictionary(Of String, SyntaxItem)
                GenerateReservedWords()
            End If

            Return m_dicReservedSqlWords
        End Get
    End Property
    ''' <summary>
    ''' The files are read in a fixed order and duplicates are skipped, so the first file that lists
    ''' a word decides its color. A word in both BlueItems.txt and GrayItems.txt stays Blue.
    ''' </summary>
    Private Sub GenerateReservedWords()
        Try
            ReadReservedWordKey("BlueItems.txt", Drawing.Color.Blue)
            ReadReservedWordKey("BrownItems.txt", Drawing.Color.Chocolate)
            ReadReservedWordKey("GrayItems.txt", Drawing.Color.Silver)
            ReadReservedWordKey("GreenItems.txt", Drawing.Color.LimeGreen)
            ReadReservedWordKey("PinkItems.txt", Drawing.Color.HotPink)
        Catch ex As Exception
            'form constructors crashes if this throws exception
        End Try
    End Sub
    Private m_objReadReservedWordKeyLock As New Object
    ''' <summary>
    ''' Reads one embedded resource by its prefixed manifest name and adds each line, trimmed and
    ''' upper-cased, as a keyword with the given color. For a missing resource
    ''' GetManifestResourceStream returns Nothing and the StreamReader constructor throws. The empty
    ''' catch then leaves that color's words out, and no error is reported.
    ''' </summary>
    Private Sub ReadReservedWordKey(ByVal strFileName As String, ByVal clrColor As Color)
        Dim objStream As IO.Stream
        Dim objStreamReader As IO.StreamReader
        Dim strValue As String

        SyncLock m_objReadReservedWordKeyLock
            Try
                objStream = Assembly.GetExecutingAssembly.GetManifestResourceStream("BelvoNor.Pro.Console." & strFileName)
                objStreamReader = New IO.StreamReader(objStream)

                strValue = ""

                Do Until objStreamReader.Peek = -1
                    strValue = Trim(objStreamReader.ReadLine).ToUpper

                    If Not ReservedSqlWords.ContainsKey(strValue) Then
                        ReservedSqlWords.Add(strValue, New SyntaxItem(strValue, clrColor))
                    End If
                Loop

                objStream.Close()
                objStreamReader.Close()
            Catch ex As Exception
            End Try
        End SyncLock
    End Sub

    Private m_dicAllowedChars As Dictionary(Of Char, Char)
    ''' <summary>
    ''' Set of punctuation, space and line-feed characters, built on first read. It is stored as a
    ''' dictionary mapping each character to itself, which gives constant-time lookups. The field is
    ''' assigned before the fill, as in ReservedSqlWords, so GenerateAllowedChars can add through
    ''' this property without recursing.
    ''' </summary>
    Public ReadOnly Property AllowedSqlChars() As Dictionary(Of Char, Char)
        Get
            If m_dicAllowedChars Is Nothing Then
                m_dicAllowedChars = New Dictionary(Of Char, Char)
                GenerateAllowedChars()
            End If

            Return m_dicAllowedChars
        End Get
    End Property
    Private Sub GenerateAllowedChars()
        Try
            ' The list includes line feed (vbLf) but not carriage return, tab, apostrophe, square
            ' brackets, backtick, tilde or underscore.
            Dim chs() As Char = {CChar(" "), CChar("!"), CChar("#"), CChar("$"), CChar("%"), CChar("^"), CChar("&"), CChar("*"), CChar("("), CChar(")"), CChar("-"), CChar("+"), CChar("="), CChar("{"), CChar("}"), CChar("\"), CChar("|"), CChar(";"), CChar(":"), CChar(""""), CChar(","), CChar("<"), CChar("."), CChar(">"), CChar("/"), CChar("?"), CChar("@"), vbLf}
            For Each ch As Char In chs
                If Not AllowedSqlChars.ContainsKey(ch) Then
                    AllowedSqlChars.Add(ch, ch)
                End If
            Next ch
        Catch ex As Exception
            'form constructors crashes if this throws exception
        End Try
    End Sub

    ''' <summary>
    ''' Immutable pair of a keyword and its display color, stored as the values of ReservedSqlWords.
    ''' </summary>
    Public Class SyntaxItem
        Private m_strReservedWord As String
        Private m_clrWordColor As Color
        Public Sub New(ByVal strReservedWord As String, ByVal clrWordColor As Color)
            m_strReservedWord = strReservedWord
            m_clrWordColor = clrWordColor
        End Sub
        Public ReadOnly Property Word() As String
            Get
                Return m_strReservedWord
            End Get
        End Property
        Public ReadOnly Property Color() As Color
            Get
                Return m_clrWordColor
            End Get
        End Property
    End Class

    ''' <summary>
    ''' IComparer for ListView items. Column 0 compares the items' state image indexes and every
    ''' other column compares sub-item text; DESC swaps the two operands.
    ''' </summary>
    Public Class ListViewSorter
        Implements IComparer
        Private intCol As Integer
        Private m_enuSortOrder As SortOrderEnum
        Public Enum SortOrderEnum As Integer
            ASC = 0
            DESC = 1
        End Enum
        ''' <summary>
        ''' The parameterless form sorts column 0 ascending, because the sort order field keeps its
        ''' default ASC (0).
        ''' </summary>
        Public Sub New()
            intCol = 0
        End Sub
        Public Sub New(ByVal column As Integer, ByVal enuSortOrder As SortOrderEnum)
            m_enuSortOrder = enuSortOrder
            intCol = column
        End Sub
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim objItemX As ListViewItem
            Dim objItemY As ListViewItem
            Dim strItemX As String
            Dim strItemY As String

            strItemX = ""
            strItemY = ""

            If intCol = 0 Then
                ' StateImageIndex is an Integer and is converted to its decimal text, so it goes
                ' through the same numeric comparison path as the text columns.
                strItemX = CType(x, ListViewItem).StateImageIndex
                strItemY = CType(y, ListViewItem).StateImageIndex
            Else
                objItemX = CType(x, ListViewItem)
                objItemY = CType(y, ListViewItem)

                ' SubItems(intCol) throws ArgumentOutOfRangeException for an item with fewer
                ' sub-items than the column index. Nothing here catches it, so the exception
                ' reaches the ListView's sort.
                strItemX = objItemX.SubItems(intCol).Text
                strItemY = objItemY.SubItems(intCol).Text
            End If

            ' Size text such as "1.50 KB" becomes its byte count, here "1536", before the
            ' comparison. Sizes in different units therefore sort by magnitude: "900 bytes"
            ' against "1.50 KB" compares 900 with 1536.
            If IsFormatBytes(strItemX) Then strItemX = CStr(GetBytesFromString(strItemX))
            If IsFormatBytes(strItemY) Then strItemY = CStr(GetBytesFromString(strItemY))

            Select Case m_enuSortOrder
                Case SortOrderEnum.ASC
                    ' Dates are tried first, then numbers, then culture-sensitive text. A column
                    ' whose values are "9" and "10" sorts numerically with 9 first, whereas a text
                    ' compare would put "10" first. When only one of the pair passes a test, that
                    ' test is skipped and the next one decides.
                    If IsDate(strItemX) And IsDate(strItemY) Then
                        Return DateTime.Compare(CType(strItemX, Date), CType(strItemY, DateTime))
                    ElseIf IsNumeric(strItemX) And IsNumeric(strItemY) Then
                        Return System.Decimal.Compare(CType(strItemX, Decimal), CType(strItemY, Decimal))
                    Else
                        Return String.Compare(strItemX, strItemY)
                    End If
                ' The DESC branch repeats the ASC tests with x and y swapped, which reverses the
                ' sign of every result.
                Case SortOrderEnum.DESC
                    'reverse the sort
                    If IsDate(strItemY) And IsDate(strItemX) Then
                        Return DateTime.Compare(CType(strItemY, Date), CType(strItemX, DateTime))
                    ElseIf IsNumeric(strItemY) And IsNumeric(strItemX) Then
                        Return System.Decimal.Compare(CType(strItemY, Decimal), CType(strItemX, Decimal))
                    Else
                        Return String.Compare(strItemY, strItemX)
                    End If
            End Select
        End Function
    End Class
    Private WithEvents m_objTreeServer As usrTreeServer
    Public Property GlobalTreeServer() As usrTreeServer
        Get
            'delay instantiation so that servers collection could be initialized and contain sqlmanage server
            Return m_objTreeServer
        End Get
        Set(ByVal value As usrTreeServer)
            m_objTreeServer = value
        End Set
    End Property
    ''' <summary>
    ''' Shared server collection. IsRuleDefault, VerifyFileNamePath, SetServerStrip and the alert
    ''' sync read it through this property, and each of them catches the error raised while it is
    ''' still Nothing.
    ''' </summary>
    Private m_colSQLServers As SQLServerCollection
    Public Property Servers() As SQLServerCollection
        Get
            Return m_colSQLServers
        End Get
        Set(ByVal value As SQLServerCollection)
            m_colSQLServers = value
        End Set
    End Property
    ''' <summary>
    ''' Sender is typed Object and its Enabled property is set late bound, so any control or
    ''' tool-strip item works. An object without Enabled raises a runtime error that is logged. A
    ''' Nothing sender changes neither the cursor nor any control.
    ''' </summary>
    Public Sub StartLoading(ByRef Sender As Object)
        Try
            If Not Sender Is Nothing Then
                Cursor.Current = Cursors.WaitCursor
                Sender.Enabled = False
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, "", MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    ''' <summary>
    ''' Meant to be paired with StartLoading on the same sender. It always enables the sender, even
    ''' one that was disabled before StartLoading ran.
    ''' </summary>
    Public Sub StopLoading(ByRef Sender As Object)
        Try
            If Not Sender Is Nothing Then
                Sender.Enabled = True
                Cursor.Current = Cursors.Default
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, "", MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the re-attach form modeless for the rule's category and name and returns at once; the
    ''' rule is only read. Any failure is logged and shown in a message box.
    ''' </summary>
    Public Sub ReAttachRule(ByRef objRule As BelvoNor.Engine.Pro.MaintenanceRule)
        Try
            Dim objAction As frmActionReAttachRules
            objAction = New frmActionReAttachRules(objRule.Category, objRule.Name)
            objAction.Show()
            objAction.Focus()
        Catch ex As Exception
            ActivityLogger.Exception(ex, "", MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Breadth-first search of the whole property grid. It climbs from the selected item to the
    ''' root, then uses a VB Collection as a queue and returns the first item whose label matches
    ''' exactly. With duplicate labels the shallowest match wins. When no item is selected the climb
    ''' throws, and the result is Nothing.
    ''' </summary>
    Public Function FindPropertyGridItem(ByRef property_grid As PropertyGrid, ByVal item_label As String) As GridItem
        'Find the root parent.
        Try
            Dim parent As GridItem = property_grid.SelectedGridItem
            Do While Not (parent.Parent Is Nothing)
                parent = parent.Parent
            Loop

            'Create a collection to search.
            Dim to_check As New Collection
            to_check.Add(parent)

            Do While to_check.Count <> 0
                ' Pop the first item from the to_Check collection.
                Dim item As GridItem = to_check(1)
                to_check.Remove(1)

                ' Check this item.
                If item.Label = item_label Then Return item

                ' Add the item's children to the collection.
                For Each child As Object In item.GridItems
                    to_check.Add(child)
                Next child
            Loop

            ' If we haven't returned anything, return Nothing.
            Return Nothing

        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Word-wraps by turning the first space found after intCharsPerLine characters into a line
    ''' break, so words are never split and a line can run past the limit. With a limit of 10,
    ''' "aaaaa bbbbb ccc" becomes "aaaaa bbbbb", CRLF, "ccc". The count reaches 10 after "aaaaa
    ''' bbbb", the next "b" is kept, and the following space is replaced.
    ''' </summary>
    Public Function RenderText(ByVal strValue As String, Optional ByVal intCharsPerLine As Integer = 80) As String
        Dim intCharCount As Integer
        Dim objNewValue As StringBuilder
        Dim chCurrentCharacter As Char
        Try
            intCharCount = 0

            objNewValue = New StringBuilder()

            For Each chCurrentCharacter In strValue.ToCharArray()
                ' Line breaks already in the input do not reset the count; only breaks inserted
                ' here do.
                If intCharCount >= intCharsPerLine Then
                    If chCurrentCharacter = " " Then
                        objNewValue.Append(vbCrLf)
                        intCharCount = 0
                    Else
                        objNewValue.Append(chCurrentCharacter)
                        intCharCount += 1
                    End If
                Else
                    objNewValue.Append(chCurrentCharacter)
                    intCharCount += 1
                End If
            Next

            Return objNewValue.ToString()
        Catch ex As Exception
            ' A Nothing input fails at ToCharArray and is returned unchanged.
            Return strValue
        End Try
    End Function
    ''' <summary>
    ''' Only the argument is trimmed before it is compared with each default rule name. Any error,
    ''' such as Servers or its repository server still being Nothing, reports False.
    ''' </summary>
    Public Function IsRuleDefault(ByVal strRuleName As String) As Boolean
        Dim objDefaultRule As BelvoNor.Engine.Pro.DefaultRule

        Try
            For Each objDefaultRule In Servers.SqlManageServer.SQLManage.Settings.DefaultRules
                If objDefaultRule.Name = Trim(strRuleName) Then
                    Return True
                End If
            Next objDefaultRule

            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns the text after the last dot of the trimmed name: "db.full.bak" gives "bak". "name."
    ''' gives an empty string, and so does a name with no dot.
    ''' </summary>
    Public Function GetFileExtention(ByVal strFileName As String) As String
        Try
            If Trim(strFileName).Contains(".") Then
                Return Trim(strFileName).Substring(Trim(strFileName).LastIndexOf(".") + 1)
            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Packs the time of day into hhmmss text, zero-padding each part, so 9:05:03 becomes "090503".
    ''' A value that is not a date gives an empty string, and a value that passes IsDate but fails
    ''' the DateTime cast gives Nothing.
    ''' </summary>
    Public Function TranslateTimeToInteger(ByVal TimeVar As Object) As String
        Dim tmpStr As String
        Try
            If Not IsDate(TimeVar) Then
                Return ""
            End If
            'Hour
            If Len(CType(TimeVar, DateTime).Hour.ToString) = 1 Then
                tmpStr = CType(TimeVar, DateTime).Hour.ToString.PadLeft(2, CChar("0"))
            Else
                tmpStr = CType(TimeVar, DateTime).Hour.ToString
            End If
            'Minute
            If Len(CType(TimeVar, DateTime).Minute.ToString) = 1 Then
                tmpStr = tmpStr + CType(TimeVar, DateTime).Minute.ToString.PadLeft(2, CChar("0"))
            Else
                tmpStr = tmpStr + CType(TimeVar, DateTime).Minute.ToString
            End If
            'Seconds
            If Len(CType(TimeVar, DateTime).Second.ToString) = 1 Then
                tmpStr = tmpStr + CType(TimeVar, DateTime).Second.ToString.PadLeft(2, CChar("0"))
            Else
                tmpStr = tmpStr + CType(TimeVar, DateTime).Second.ToString
            End If

            Return tmpStr
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Packs the calendar date as yyyymmdd text; month 3 and day 7 contribute "03" and "07". The
    ''' year is not padded, so years below 1000 give fewer than eight digits.
    ''' </summary>
    Public Function TranslateDateToInteger(ByVal TimeVar As Object) As String
        Dim tmpSTr As String
        Try
            If Not IsDate(TimeVar) Then
                Return ""
            End If

            tmpSTr = ""
            'Year
            tmpSTr = CType(TimeVar, DateTime).Year.ToString
            'Month
            If Len(CType(TimeVar, DateTime).Month.ToString) = 1 Then
                tmpSTr = tmpSTr + CType(TimeVar, DateTime).Month.ToString.PadLeft(2, CChar("0"))
            Else
                tmpSTr = tmpSTr + CType(TimeVar, DateTime).Month.ToString
            End If
            'Day
            If Len(CType(TimeVar, DateTime).Day.ToString) = 1 Then
                tmpSTr = tmpSTr + CType(TimeVar, DateTime).Day.ToString.PadLeft(2, CChar("0"))
            Else
                tmpSTr = tmpSTr + CType(TimeVar, DateTime).Day.ToString
            End If

            Return tmpSTr
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Formats a packed hhmmss integer as hh:mm:ss. Padding to six digits first lines up short
    ''' values: 93005 becomes "093005" and then "09:30:05". Seven or more digits shift the fields,
    ''' so 1234567 reads as 12, 34 and 67.
    ''' </summary>
    Public Function TranslateIntegerDBtoText(ByVal intValue As Integer) As String
        Dim intHours As Integer
        Dim intMinutes As Integer
        Dim intSeconds As Integer
        Dim strValue As String
        Try
            strValue = intValue.ToString.PadLeft(6, CChar("0"))
            intHours = Left(strValue, 2)
            intMinutes = Mid(strValue, 3, 2)
            intSeconds = Right(strValue, 2)

            Return intHours.ToString.PadLeft(2, CChar("0")) & ":" & intMinutes.ToString.PadLeft(2, CChar("0")) & ":" & intSeconds.ToString.PadLeft(2, CChar("0"))
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Turns packed hhmmss text into today's date at that time: "93005" pads to "093005" and gives
    ''' 09:30:05 on the current day. Blank or "0" returns Nothing, which for DateTime is its default
    ''' value. Out-of-range parts such as "250000" throw inside and return that same default.
    ''' </summary>
    Public Function TranslateIntegerDBToTime(ByVal TimeVar As String) As DateTime
        Dim tmpStr As String
        Dim objValue As DateTime

        Try
            If Trim(TimeVar) = "" Or Trim(TimeVar) = "0" Then
                Return Nothing
            End If

            'Verify integer length and pad with zero if necessary
            tmpStr = TimeVar.PadLeft(6, CChar("0"))

            objValue = Now
            objValue = New DateTime(Now.Year, Now.Month, Now.Day, CType(tmpStr.Substring(0, 2), Integer), CType(tmpStr.Substring(2, 2), Integer), CType(tmpStr.Substring(4, 2), Integer))

            Return objValue
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Reads yyyymmdd text without padding, so the input needs at least eight characters. Shorter
    ''' text, blank, "0" and invalid dates all return the default DateTime.
    ''' </summary>
    Public Function TranslateIntegerDBToDate(ByVal TimeVar As String) As DateTime
        Dim objValue As DateTime

        Try
            If Trim(TimeVar) = "" Or Trim(TimeVar) = "0" Then
                Return Nothing
            End If

            objValue = New DateTime(CType(TimeVar.Substring(0, 4), Integer), CType(TimeVar.Substring(4, 2), Integer), CType(TimeVar.Substring(6, 2), Integer))

            Return objValue
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Maps a weekday name to its bit in a day mask, Sunday 1 through Saturday 64, so several days
    ''' can be OR'ed together: Monday and Friday give 2 Or 32 = 34. Names must match the English
    ''' names exactly. An unknown name throws inside, and the catch returns Nothing, which becomes 0
    ''' as an Integer.
    ''' </summary>
    Public Function TranslateDaysToDBValues(ByVal DayStr As String) As Integer
        '64 is saturday, 32 is friday, 16 is thursday, 8 is Wednesday, 4 is tuesday, 2 is monday, 1 is sunday
        Try
            Select Case DayStr
                Case "Sunday"
                    Return 1
                Case "Monday"
                    Return 2
                Case "Tuesday"
                    Return 4
                Case "Wednesday"
                    Return 8
                Case "Thursday"
                    Return 16
                Case "Friday"
                    Return 32
                Case "Saturday"
                    Return 64
                Case Else
                    Throw New Exception("Invalid value")
            End Select

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reverse of TranslateDaysToDBValues for a single bit only. A combined mask such as 34 matches
    ''' no case, throws inside and returns Nothing.
    ''' </summary>
    Public Function TranslateDaysDBValuesToInt(ByVal DayInt As Integer) As String
        Try
            Select Case DayInt
                Case 1
                    Return "Sunday"
                Case 2
                    Return "Monday"
                Case 4
                    Return "Tuesday"
                Case 8
                    Return "Wednesday"
                Case 16
                    Return "Thursday"
                Case 32
                    Return "Friday"
                Case 64
                    Return "Saturday"
                Case Else
                    Throw New Exception("Invalid value")
            End Select

        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Unlike the day mask, these codes run in sequence from 1 to 10. Codes 8, 9 and 10 stand for
    ''' "Day", "Weekday" and "Weekend day". Any other text, including Nothing, maps to 0.
    ''' </summary>
    Public Function TranslateMonthDayToDBFreqInterval(ByVal DayVal As String) As Integer
        Try
            Select Case DayVal
                Case "Sunday"
                    Return 1
                Case "Monday"
                    Return 2
                Case "Tuesday"
                    Return 3
                Case "Wednesday"
                    Return 4
                Case "Thursday"
                    Return 5
                Case "Friday"
                    Return 6
                Case "Saturday"
                    Return 7
                Case "Day"
                    Return 8
                Case "Weekday"
                    Return 9
                Case "Weekend day"
                    Return 10
                Case Else
                    Return 0
            End Select
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Inverse of TranslateMonthDayToDBFreqInterval; codes outside 1 to 10, including 0, give an
    ''' empty string.
    ''' </summary>
    Public Function TranslateDBMonthDateToString(ByVal DBDay As Integer) As String
        Try
            Select Case DBDay
                Case 1
                    Return "Sunday"
                Case 2
                    Return "Monday"
                Case 3
                    Return "Tuesday"
                Case 4
                    Return "Wednesday"
                Case 5
                    Return "Thursday"
                Case 6
                    Return "Friday"
                Case 7
                    Return "Saturday"
                Case 8
                    Return "Day"
                Case 9
                    Return "Weekday"
                Case 10
                    Return "Weekend day"
                Case Else
                    Return ""
            End Select
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Ordinal positions map to powers of two rather than 1 through 5: 1st is 1, 2nd 2, 3rd 4, 4th
    ''' 8 and Last 16. Unknown text gives 0.
    ''' </summary>
    Public Function TranslateMonthRelativeToDBFreqRelativeInterval(ByVal RelativeVal As String) As Integer
        Try
            Select Case RelativeVal
                Case "1st"
                    Return 1
                Case "2nd"
                    Return 2
                Case "3rd"
                    Return 4
                Case "4th"
                    Return 8
                Case "Last"
                    Return 16
                Case Else
                    Return 0
            End Select
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Inverse of the relative mapping. Only the five power-of-two values are recognized, so 3 or 0
    ''' give an empty string.
    ''' </summary>
    Public Function TranslateDBMonthRelativeToString(ByVal DBRel As Integer) As String
        Try
            Select Case DBRel
                Case 1
                    Return "1st"
                Case 2
                    Return "2nd"
                Case 4
                    Return "3rd"
                Case 8
                    Return "4th"
                Case 16
                    Return "Last"
                Case Else
                    Return ""
            End Select
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Splits a count of seconds into hours, minutes and seconds: 3725 is 1 hour (3600), 2 minutes
    ''' (120) and 5 seconds, shown as "01:02:05". Hours are not capped, so 360000 seconds shows as
    ''' "100:00:00".
    ''' </summary>
    Public Function TranslateIntSecondsToTime(ByVal IntVal As Integer) As String
        Dim Hours As Integer
        Dim Minutes As Integer
        Dim Seconds As Integer
        Try
            If IntVal = 0 Then Return "00:00:00"

            Hours = 0
            Minutes = 0
            Seconds = 0

            ' Math.Floor on the Double division keeps the hour and minute parts whole before each
            ' remainder is taken.
            Hours = CInt(Math.Floor(IntVal / 3600))
            Minutes = CInt(Math.Floor((IntVal - (Hours * 3600)) / 60))
            Seconds = (IntVal - (Hours * 3600)) - (Minutes * 60)

            Return Hours.ToString.PadLeft(2, CChar("0")) + ":" + _
            Minutes.ToString.PadLeft(2, CChar("0")) + ":" + _
            Seconds.ToString.PadLeft(2, CChar("0"))
        Catch ex As Exception
            Return "00:00:00"
        End Try
    End Function
    ''' <summary>
    ''' Writes rule schedules and database property rules under a "[Rules Information]" header: one
    ''' StoreMod line per schedule row, one DBParam line per property row, then a blank line. Every
    ''' field, including the last, ends with a semicolon, so ImportRulesTbl can find the end of each
    ''' field with IndexOf. If both tables are empty nothing is written, and no file is created or
    ''' overwritten.
    ''' </summary>
    Public Sub ExportRulesToFile(ByRef SchedTbl As DataTable, ByRef PropTbl As DataTable, ByVal FileName As String)
        Dim Counter As Integer
        Dim RuleString As String
        Dim objStreamWriter As System.IO.StreamWriter

        Try
            Counter = 0
            If SchedTbl.Rows.Count > 0 Or PropTbl.Rows.Count > 0 Then
                ' False overwrites any existing file of that name.
                objStreamWriter = New System.IO.StreamWriter(FileName, False)
                objStreamWriter.WriteLine("[Rules Information]")
                RuleString = ""
                For Counter = 0 To SchedTbl.Rows.Count - 1

                    ' A StoreMod line holds 16 fields in this fixed order: ModType, ModName, six
                    ' freq_ fields, the four active_ start and end dates and times, location, TTL,
                    ' IsZipReq and ZipTTL. ImportRulesTbl reads them back by position.
                    RuleString = "StoreMod;"
                    Try
                        ' Every field follows the same pattern. A DBNull value writes the text
                        ' null, and a missing column throws inside its own Try and also writes
                        ' null. Each line therefore keeps the same field count, whatever columns
                        ' the table has.
                        If Not IsDBNull(SchedTbl.Rows(Counter).Item("ModType")) Then
                            RuleString = RuleString + SchedTbl.Rows(Counter).Item("ModType").ToString + ";"
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try

                    Try
                        If Not IsDBNull(SchedTbl.Rows(Counter).Item("ModName")) Then
                            RuleString = RuleString & SchedTbl.Rows(Counter).Item("ModName") & ";"
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try

                    Try
                        If Not IsDBNull(SchedTbl.Rows(Counter).Item("freq_type")) Then
                            RuleString = RuleString & SchedTbl.Rows(Counter).Item("freq_type").ToString & ";"
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try

                    Try
                        If Not IsDBNull(SchedTbl.Rows(Counter).Item("freq_interval")) Then
                            RuleString = RuleString & SchedTbl.Rows(Counter).Item("freq_interval").ToString & ";"
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try

                    Try
                        If Not IsDBNull(SchedTbl.Rows(Counter).Item("freq_subday_type")) Then
                            RuleString = RuleString & SchedTbl.Rows(Counter).Item("freq_subday_type").ToString & ";"
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try

                    Try
                        If Not IsDBNull(SchedTbl.Rows(Counter).Item("freq_subday_interval")) Then
                            RuleString = RuleString & SchedTbl.Rows(Counter).Item("freq_subday_interval").ToString & ";"
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try


                    Try
                        If Not IsDBNull(SchedTbl.Rows(Counter).Item("freq_relative_interval")) Then
                            RuleString = RuleString & SchedTbl.Rows(Counter).Item("freq_relative_interval").ToString & ";"
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try


                    Try
                        If Not IsDBNull(SchedTbl.Rows(Counter).Item("freq_recurrence_factor")) Then
                            RuleString = RuleString & SchedTbl.Rows(Counter).Item("freq_recurrence_factor").ToString & ";"
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try


                    Try
                        If Not IsDBNull(SchedTbl.Rows(Counter).Item("active_start_date")) Then
                            RuleString = RuleString & SchedTbl.Rows(Counter).Item("active_start_date").ToString & ";"
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try


                    Try
                        If Not IsDBNull(SchedTbl.Rows(Counter).Item("active_end_date")) Then
                            RuleString = RuleString & SchedTbl.Rows(Counter).Item("active_end_date").ToString & ";"
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try


                    Try
                        If Not IsDBNull(SchedTbl.Rows(Counter).Item("active_start_time")) Then
                            RuleString = RuleString & SchedTbl.Rows(Counter).Item("active_start_time").ToString & ";"
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try


                    Try
                        If Not IsDBNull(SchedTbl.Rows(Counter).Item("active_end_time")) Then
                            RuleString = RuleString & SchedTbl.Rows(Counter).Item("active_end_time").ToString & ";"
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try


                    Try
                        If Not IsDBNull(SchedTbl.Rows(Counter).Item("location")) Then
                            ' Location is wrapped as N'…', the form of a Unicode string literal;
                            ' ImportRulesTbl keeps these quotes as part of the value it reads
                            ' back.
                            RuleString = RuleString & "N'" & SchedTbl.Rows(Counter).Item("location").ToString & "';"
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try


                    Try
                        If Not IsDBNull(SchedTbl.Rows(Counter).Item("TTL")) Then
                            RuleString = RuleString & SchedTbl.Rows(Counter).Item("TTL").ToString & ";"
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try

                    Try
                        If Not IsDBNull(SchedTbl.Rows(Counter).Item("IsZipReq")) Then
                            ' Flags are written as 0 or 1 through IgnoreNullBoolean. The DBNull
                            ' check just above means its null default is never used here.
                            Select Case IgnoreNullBoolean(SchedTbl.Rows(Counter).Item("IsZipReq"))
                                Case False
                                    RuleString = RuleString & "0;"
                                Case True
                                    RuleString = RuleString & "1;"
                            End Select
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try

                    Try
                        If Not IsDBNull(SchedTbl.Rows(Counter).Item("ZipTTL")) Then
                            RuleString = RuleString & SchedTbl.Rows(Counter).Item("ZipTTL").ToString & ";"
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try

                    objStreamWriter.WriteLine(RuleString)
                Next

                For Counter = 0 To PropTbl.Rows.Count - 1
                    ' ImportRulesTbl reads the literal 1 after the DBParam tag as the rule type,
                    ' so every property rule imports with RuleType 1. The next 21 fields run from
                    ' ModName to CursorDefault in this order.
                    RuleString = "DBParam;1;"

                    Try
                        If Not IsDBNull(PropTbl.Rows(Counter).Item("ModName")) Then
                            RuleString = RuleString & PropTbl.Rows(Counter).Item("ModName").ToString & ";"
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try


                    Try
                        If Not IsDBNull(PropTbl.Rows(Counter).Item("Status")) Then
                            ' Status, Updatability, RecoveryModel, UserAccess and CursorDefault
                            ' are text options and get the N'…' wrapping; the other property
                            ' fields are 0 or 1 flags.
                            RuleString = RuleString & "N'" & PropTbl.Rows(Counter).Item("Status").ToString & "';"
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try

                    Try
                        If Not IsDBNull(PropTbl.Rows(Counter).Item("Updatability")) Then
                            RuleString = RuleString & "N'" & PropTbl.Rows(Counter).Item("Updatability").ToString & "';"
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try

                    Try
                        If Not IsDBNull(PropTbl.Rows(Counter).Item("RecoveryModel")) Then
                            RuleString = RuleString & "N'" & PropTbl.Rows(Counter).Item("RecoveryModel").ToString & "';"
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try

                    Try
                        If Not IsDBNull(PropTbl.Rows(Counter).Item("AutoClose")) Then
                            Select Case IgnoreNullBoolean(PropTbl.Rows(Counter).Item("AutoClose"))
                                Case False
                                    RuleString = RuleString & "0;"
                                Case True
                                    RuleString = RuleString & "1;"
                            End Select
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try


                    Try
                        If Not IsDBNull(PropTbl.Rows(Counter).Item("AutoShrink")) Then
                            Select Case IgnoreNullBoolean(PropTbl.Rows(Counter).Item("AutoShrink"))
                                Case False
                                    RuleString = RuleString & "0;"
                                Case True
                                    RuleString = RuleString & "1;"
                            End Select
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try

                    Try
                        If Not IsDBNull(PropTbl.Rows(Counter).Item("RecursiveTriggers")) Then

                            Select Case IgnoreNullBoolean(PropTbl.Rows(Counter).Item("RecursiveTriggers"))
                                Case False
                                    RuleString = RuleString & "0;"
                                Case True
                                    RuleString = RuleString & "1;"
                            End Select

                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try

                    Try
                        If Not IsDBNull(PropTbl.Rows(Counter).Item("AutoCreateStatistics")) Then
                            Select Case IgnoreNullBoolean(PropTbl.Rows(Counter).Item("AutoCreateStatistics"))
                                Case False
                                    RuleString = RuleString & "0;"
                                Case True
                                    RuleString = RuleString & "1;"
                            End Select
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try


                    Try
                        If Not IsDBNull(PropTbl.Rows(Counter).Item("AutoUpdateStatistics")) Then
                            Select Case IgnoreNullBoolean(PropTbl.Rows(Counter).Item("AutoUpdateStatistics"))
                                Case False
                                    RuleString = RuleString & "0;"
                                Case True
                                    RuleString = RuleString & "1;"
                            End Select
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try

                    Try
                        If Not IsDBNull(PropTbl.Rows(Counter).Item("TornPageDetection")) Then
                            Select Case IgnoreNullBoolean(PropTbl.Rows(Counter).Item("TornPageDetection"))
                                Case False
                                    RuleString = RuleString & "0;"
                                Case True
                                    RuleString = RuleString & "1;"
                            End Select
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try

                    Try
                        If Not IsDBNull(PropTbl.Rows(Counter).Item("UserAccess")) Then
                            RuleString = RuleString & "N'" & PropTbl.Rows(Counter).Item("UserAccess").ToString & "';"
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try

                    Try
                        If Not IsDBNull(PropTbl.Rows(Counter).Item("AnsiNullDefault")) Then

                            Select Case IgnoreNullBoolean(PropTbl.Rows(Counter).Item("AnsiNullDefault"))
                                Case False
                                    RuleString = RuleString & "0;"
                                Case True
                                    RuleString = RuleString & "1;"
                            End Select

                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try

                    Try
                        If Not IsDBNull(PropTbl.Rows(Counter).Item("AnsiNulls")) Then
                            Select Case IgnoreNullBoolean(PropTbl.Rows(Counter).Item("AnsiNulls"))
                                Case False
                                    RuleString = RuleString & "0;"
                                Case True
                                    RuleString = RuleString & "1;"
                            End Select
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try

                    Try
                        If Not IsDBNull(PropTbl.Rows(Counter).Item("AnsiPadding")) Then

                            Select Case IgnoreNullBoolean(PropTbl.Rows(Counter).Item("AnsiPadding"))
                                Case False
                                    RuleString = RuleString & "0;"
                                Case True
                                    RuleString = RuleString & "1;"
                            End Select

                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try

                    Try
                        If Not IsDBNull(PropTbl.Rows(Counter).Item("AnsiWarning")) Then
                            Select Case IgnoreNullBoolean(PropTbl.Rows(Counter).Item("AnsiWarning"))
                                Case False
                                    RuleString = RuleString & "0;"
                                Case True
                                    RuleString = RuleString & "1;"
                            End Select
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try

                    Try
                        If Not IsDBNull(PropTbl.Rows(Counter).Item("ArithAb")) Then
                            Select Case IgnoreNullBoolean(PropTbl.Rows(Counter).Item("ArithAb"))
                                Case False
                                    RuleString = RuleString & "0;"
                                Case True
                                    RuleString = RuleString & "1;"
                            End Select
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try


                    Try
                        If Not IsDBNull(PropTbl.Rows(Counter).Item("ConcatNull")) Then
                            Select Case IgnoreNullBoolean(PropTbl.Rows(Counter).Item("ConcatNull"))
                                Case False
                                    RuleString = RuleString & "0;"
                                Case True
                                    RuleString = RuleString & "1;"
                            End Select
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try


                    Try
                        If Not IsDBNull(PropTbl.Rows(Counter).Item("NumericRoundAbort")) Then

                            Select Case IgnoreNullBoolean(PropTbl.Rows(Counter).Item("NumericRoundAbort"))
                                Case False
                                    RuleString = RuleString & "0;"
                                Case True
                                    RuleString = RuleString & "1;"
                            End Select

                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try


                    Try
                        If Not IsDBNull(PropTbl.Rows(Counter).Item("QuotedIdent")) Then

                            Select Case IgnoreNullBoolean(PropTbl.Rows(Counter).Item("QuotedIdent"))
                                Case False
                                    RuleString = RuleString & "0;"
                                Case True
                                    RuleString = RuleString & "1;"
                            End Select

                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try


                    Try
                        If Not IsDBNull(PropTbl.Rows(Counter).Item("CursorClose")) Then

                            Select Case IgnoreNullBoolean(PropTbl.Rows(Counter).Item("CursorClose"))
                                Case False
                                    RuleString = RuleString & "0;"
                                Case True
                                    RuleString = RuleString & "1;"
                            End Select

                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try

                    Try
                        If Not IsDBNull(PropTbl.Rows(Counter).Item("CursorDefault")) Then
                            RuleString = RuleString & "N'" & PropTbl.Rows(Counter).Item("CursorDefault").ToString & "';"
                        Else
                            RuleString = RuleString + "null" + ";"
                        End If
                    Catch ex As Exception
                        RuleString = RuleString + "null" + ";"
                    End Try

                    objStreamWriter.WriteLine(RuleString)
                Next Counter

                ' A blank line ends the file; ImportRulesTbl skips blank lines, so it changes
                ' nothing on import.
                objStreamWriter.WriteLine("")
                objStreamWriter.Close()
                objStreamWriter = Nothing
            End If
        Catch ex As Exception
            ' Any failure is logged without a message box and the method returns normally, so a
            ' file cut short by an error gives the caller no signal.
            ActivityLogger.Exception(ex, "", MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub
    ''' <summary>
    ''' Writes database-to-rule attachments under a "[Database Rules Attachment]" header, one line
    ''' per row with eight semicolon-terminated fields: ServerName, DBname, RuleProp, RuleBackupDB,
    ''' RuleBackupLog, RuleIndex, RuleShrink and RuleBackupDB2. Unlike ExportRulesToFile, an empty
    ''' table still creates the file with just the header, which ImportAttachTbl reads back as zero
    ''' rows.
    ''' </summary>
    Public Sub ExportAttachToFile(ByRef DBTbl As DataTable, ByVal FileName As String)
        Dim Counter As Integer
        Dim objStreamWriter As System.IO.StreamWriter
        Dim AttachString As String
        Try
            Counter = 0
            If DBTbl.Rows.Count = 0 Then
                objStreamWriter = New System.IO.StreamWriter(FileName, False)
                objStreamWriter.WriteLine("[Database Rules Attachment]")
                objStreamWriter.Close()
                objStreamWriter = Nothing
                Exit Sub
            End If

            objStreamWriter = New System.IO.StreamWriter(FileName, False)
            objStreamWriter.WriteLine("[Database Rules Attachment]")

            AttachString = ""
            For Counter = 0 To DBTbl.Rows.Count - 1
                AttachString = ""

                Try
                    If Not IsDBNull(DBTbl.Rows(Counter).Item("ServerName")) Then
                        ' Values are appended without N'…' wrapping. A DBNull value or a missing
                        ' column writes the text null, which ImportAttachTbl turns back into
                        ' DBNull.
                        AttachString = AttachString & DBTbl.Rows(Counter).Item("ServerName") & ";"
                    Else
                        AttachString = AttachString + "null" + ";"
                    End If
                Catch ex As Exception
                    AttachString = AttachString + "null" + ";"
                End Try

                Try
                    If Not IsDBNull(DBTbl.Rows(Counter).Item("DBname")) Then
                        AttachString = AttachString & DBTbl.Rows(Counter).Item("DBname") & ";"
                    Else
                        AttachString = AttachString + "null" + ";"
                    End If
                Catch ex As Exception
                    AttachString = AttachString + "null" + ";"
                End Try

                Try
                    If Not IsDBNull(DBTbl.Rows(Counter).Item("RuleProp")) Then
                        AttachString = AttachString & DBTbl.Rows(Counter).Item("RuleProp") & ";"
                    Else
                        AttachString = AttachString + "null" + ";"
                    End If
                Catch ex As Exception
                    AttachString = AttachString + "null" + ";"
                End Try

                Try
                    If Not IsDBNull(DBTbl.Rows(Counter).Item("RuleBackupDB")) Then
                        AttachString = AttachString & DBTbl.Rows(Counter).Item("RuleBackupDB") & ";"
                    Else
                        AttachString = AttachString + "null" + ";"
                    End If
                Catch ex As Exception
                    AttachString = AttachString + "null" + ";"
                End Try

                Try
                    If Not IsDBNull(DBTbl.Rows(Counter).Item("RuleBackupLog")) Then
                        AttachString = AttachString & DBTbl.Rows(Counter).Item("RuleBackupLog") & ";"
                    Else
                        AttachString = AttachString + "null" + ";"
                    End If
                Catch ex As Exception
                    AttachString = AttachString + "null" + ";"
                End Try

                Try
                    If Not IsDBNull(DBTbl.Rows(Counter).Item("RuleIndex")) Then
                        AttachString = AttachString & DBTbl.Rows(Counter).Item("RuleIndex") & ";"
                    Else
                        AttachString = AttachString + "null" + ";"
                    End If
                Catch ex As Exception
                    AttachString = AttachString + "null" + ";"
                End Try

                Try
                    If Not IsDBNull(DBTbl.Rows(Counter).Item("RuleShrink")) Then
                        AttachString = AttachString & DBTbl.Rows(Counter).Item("RuleShrink") & ";"
                    Else
                        AttachString = AttachString + "null" + ";"
                    End If
                Catch ex As Exception
                    AttachString = AttachString + "null" + ";"
                End Try

                Try
                    If Not IsDBNull(DBTbl.Rows(Counter).Item("RuleBackupDB2")) Then
                        AttachString = AttachString & DBTbl.Rows(Counter).Item("RuleBackupDB2") & ";"
                    Else
                        AttachString = AttachString + "null" + ";"
                    End If
                Catch ex As Exception
                    AttachString = AttachString + "null" + ";"
                End Try

                objStreamWriter.WriteLine(AttachString)
            Next
            objStreamWriter.WriteLine("")
            objStreamWriter.Close()
            objStreamWriter = Nothing
        Catch ex As Exception
            ActivityLogger.Exception(ex, "", MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    ''' <summary>
    ''' Parses a file written by ExportRulesToFile into RuleTbl. It clears the rows, adds 36 text
    ''' columns (RuleType, RuleName, then every DBParam and StoreMod field), and requires the
    ''' trimmed first line to be "[Rules Information]"; otherwise the import stops and is logged.
    ''' Each non-blank line becomes one row, and columns the line does not fill stay DBNull, so both
    ''' kinds of rule share one table. RuleTbl must not already have these columns, because
    ''' Columns.Add throws on a duplicate name.
    ''' </summary>
    Public Sub ImportRulesTbl(ByVal FileName As String, ByRef RuleTbl As DataTable)
        Dim RuleFirstLine As Boolean
        Dim Counter As Integer
        Dim ImportLine As String
        Dim objStreamReader As System.IO.StreamReader
        Dim Location As Integer
        Dim AttribVal As String
        Dim RuleType As Integer
        Dim RuleName As String
        Dim NewRow As DataRow
        Try
            objStreamReader = New System.IO.StreamReader(FileName)
            ImportLine = ""
            AttribVal = ""
            Location = 0
            Counter = 0
            RuleFirstLine = True
            RuleTbl.Clear()
            RuleTbl.Columns.Add("RuleType")
            RuleTbl.Columns.Add("RuleName")
            RuleTbl.Columns.Add("Status")
            RuleTbl.Columns.Add("Updatability")
            RuleTbl.Columns.Add("RecoveryModel")
            RuleTbl.Columns.Add("AutoClose")
            RuleTbl.Columns.Add("AutoShrink")
            RuleTbl.Columns.Add("RecursiveTriggers")
            RuleTbl.Columns.Add("AutoCreateStatistics")
            RuleTbl.Columns.Add("AutoUpdateStatistics")
            RuleTbl.Columns.Add("TornPageDetection")
            RuleTbl.Columns.Add("UserAccess")
            RuleTbl.Columns.Add("AnsiNullDefault")
            RuleTbl.Columns.Add("AnsiNulls")
            RuleTbl.Columns.Add("AnsiPadding")
            RuleTbl.Columns.Add("AnsiWarning")
            RuleTbl.Columns.Add("ArithAb")
            RuleTbl.Columns.Add("ConcatNull")
            RuleTbl.Columns.Add("NumericRoundAbort")
            RuleTbl.Columns.Add("QuotedIdent")
            RuleTbl.Columns.Add("CursorClose")
            RuleTbl.Columns.Add("CursorDefault")
            RuleTbl.Columns.Add("freq_type")
            RuleTbl.Columns.Add("freq_interval")
            RuleTbl.Columns.Add("freq_subday_type")
            RuleTbl.Columns.Add("freq_subday_interval")
            RuleTbl.Columns.Add("freq_relative_interval")
            RuleTbl.Columns.Add("freq_recurrence_factor")
            RuleTbl.Columns.Add("active_start_date")
            RuleTbl.Columns.Add("active_end_date")
            RuleTbl.Columns.Add("active_start_time")
            RuleTbl.Columns.Add("active_end_time")
            RuleTbl.Columns.Add("location")
            RuleTbl.Columns.Add("TTL")
            RuleTbl.Columns.Add("IsZipReq")
            RuleTbl.Columns.Add("ZipTTL")
            RuleType = 0
            RuleName = ""

            ' Peek returns -1 at the end of the stream. An empty file therefore leaves RuleTbl
            ' with its columns, no rows and no error, since the header is never checked.
            Do Until objStreamReader.Peek = -1
                Location = 0
                ImportLine = objStreamReader.ReadLine
                If RuleFirstLine Then
                    If Trim(ImportLine) = "[Rules Information]" Then
                        RuleFirstLine = False
                    Else
                        Throw New Exception("Failed to import rule information file")
                    End If
                Else
                    If Trim(ImportLine) <> "" Then
                        Try
                            NewRow = RuleTbl.NewRow
                            ' The first field is the line's tag. For "StoreMod;1;Nightly;…"
                            ' IndexOf finds the semicolon at 8, the tag is StoreMod, and parsing
                            ' resumes at index 9. A line with no semicolon gives -1, Substring
                            ' throws, and the import stops with "Error reading file" logged.
                            Location = ImportLine.IndexOf(";")
                            AttribVal = ImportLine.Substring(0, Location)
                            Location = Location + 1

                            ' Tags other than StoreMod and DBParam match no case and add no row.
                            Select Case AttribVal
                                Case "StoreMod"
                                    ' Within StoreMod, a malformed field throws into this Try's
                                    ' empty catch, so only that row is dropped and reading goes
                                    ' on. The DBParam branch has no such Try, so the same problem
                                    ' there ends the whole import.
                                    Try
                                        'Modtype
                                        Counter = Location
                                        Location = ImportLine.IndexOf(";", Location)
                                        AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                        Location = Location + 1
                                        If Trim(AttribVal) <> "" Then
                                            ' RuleType and RuleName are declared outside the loop,
                                            ' so a blank field keeps the value from the previous
                                            ' line instead of resetting it. Converting non-numeric
                                            ' text such as null to Integer throws, and the
                                            ' StoreMod row is dropped.
                                            RuleType = CType(AttribVal, Integer)
                                        End If

                                        'Modname
                                        Counter = Location
                                        Location = ImportLine.IndexOf(";", Location)
                                        AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                        Location = Location + 1
                                        If Trim(AttribVal) <> "" Then
                                            RuleName = AttribVal
                                        End If

                                        'freq_type
                                        Counter = Location
                                        Location = ImportLine.IndexOf(";", Location)
                                        AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                        Location = Location + 1
                                        If Trim(AttribVal) <> "" Then
                                            ' Only blank fields are skipped. Every other value,
                                            ' including the text null written by the export and
                                            ' any N'…' quoting, is stored as the text read.
                                            NewRow("freq_type") = AttribVal
                                        End If

                                        'freq_interval
                                        Counter = Location
                                        Location = ImportLine.IndexOf(";", Location)
                                        AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                        Location = Location + 1
                                        If Trim(AttribVal) <> "" Then
                                            NewRow("freq_interval") = AttribVal
                                        End If

                                        'freq_subday_type
                                        Counter = Location
                                        Location = ImportLine.IndexOf(";", Location)
                                        AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                        Location = Location + 1
                                        If Trim(AttribVal) <> "" Then
                                            NewRow("freq_subday_type") = AttribVal
                                        End If

                                        'freq_subday_interval
                                        Counter = Location
                                        Location = ImportLine.IndexOf(";", Location)
                                        AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                        Location = Location + 1
                                        If Trim(AttribVal) <> "" Then
                                            NewRow("freq_subday_interval") = AttribVal
                                        End If

                                        'freq_relative_interval
                                        Counter = Location
                                        Location = ImportLine.IndexOf(";", Location)
                                        AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                        Location = Location + 1
                                        If Trim(AttribVal) <> "" Then
                                            NewRow("freq_relative_interval") = AttribVal
                                        End If

                                        'freq_recurrence_factor
                                        Counter = Location
                                        Location = ImportLine.IndexOf(";", Location)
                                        AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                        Location = Location + 1
                                        If Trim(AttribVal) <> "" Then
                                            NewRow("freq_recurrence_factor") = AttribVal
                                        End If

                                        'active_start_date
                                        Counter = Location
                                        Location = ImportLine.IndexOf(";", Location)
                                        AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                        Location = Location + 1
                                        If Trim(AttribVal) <> "" Then
                                            NewRow("active_start_date") = AttribVal
                                        End If

                                        'active_end_date
                                        Counter = Location
                                        Location = ImportLine.IndexOf(";", Location)
                                        AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                        Location = Location + 1
                                        If Trim(AttribVal) <> "" Then
                                            NewRow("active_end_date") = AttribVal
                                        End If

                                        'active_start_time
                                        Counter = Location
                                        Location = ImportLine.IndexOf(";", Location)
                                        AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                        Location = Location + 1
                                        If Trim(AttribVal) <> "" Then
                                            NewRow("active_start_time") = AttribVal
                                        End If

                                        'active_end_time
                                        Counter = Location
                                        Location = ImportLine.IndexOf(";", Location)
                                        AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                        Location = Location + 1
                                        If Trim(AttribVal) <> "" Then
                                            NewRow("active_end_time") = AttribVal
                                        End If

                                        'Location
                                        Counter = Location
                                        Location = ImportLine.IndexOf(";", Location)
                                        AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                        Location = Location + 1
                                        If Trim(AttribVal) <> "" Then
                                            NewRow("location") = AttribVal
                                        End If

                                        'TTL
                                        Counter = Location
                                        Location = ImportLine.IndexOf(";", Location)
                                        AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                        Location = Location + 1
                                        If Trim(AttribVal) <> "" Then
                                            NewRow("TTL") = AttribVal
                                        End If

                                        'IsZipReq
                                        Counter = Location
                                        Location = ImportLine.IndexOf(";", Location)
                                        AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                        Location = Location + 1
                                        If Trim(AttribVal) <> "" Then
                                            NewRow("IsZipReq") = AttribVal
                                        End If

                                        'ZipTTL
                                        Counter = Location
                                        Location = ImportLine.IndexOf(";", Location)
                                        AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                        Location = Location + 1
                                        If Trim(AttribVal) <> "" Then
                                            NewRow("ZipTTL") = AttribVal
                                        End If

                                        ' The type and name are set last, once the whole line has
                                        ' parsed, and the row is added only if every field parsed.
                                        NewRow("RuleType") = RuleType
                                        NewRow("RuleName") = RuleName
                                        RuleTbl.Rows.Add(NewRow)
                                    Catch ex As Exception
                                    End Try
                                ' The same field walk as StoreMod, over the rule type, the name
                                ' and the 20 property fields that follow them.
                                Case "DBParam"
                                    'Modtype
                                    Counter = Location
                                    Location = ImportLine.IndexOf(";", Location)
                                    AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                    Location = Location + 1
                                    If Trim(AttribVal) <> "" Then
                                        RuleType = CType(AttribVal, Integer)
                                    End If

                                    'Modname
                                    Counter = Location
                                    Location = ImportLine.IndexOf(";", Location)
                                    AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                    Location = Location + 1
                                    If Trim(AttribVal) <> "" Then
                                        RuleName = AttribVal
                                    End If

                                    'status
                                    Counter = Location
                                    Location = ImportLine.IndexOf(";", Location)
                                    AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                    Location = Location + 1
                                    If Trim(AttribVal) <> "" Then
                                        NewRow("Status") = AttribVal
                                    End If


                                    'updatability
                                    Counter = Location
                                    Location = ImportLine.IndexOf(";", Location)
                                    AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                    Location = Location + 1
                                    If Trim(AttribVal) <> "" Then
                                        NewRow("Updatability") = AttribVal
                                    End If

                                    'Recovery model
                                    Counter = Location
                                    Location = ImportLine.IndexOf(";", Location)
                                    AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                    Location = Location + 1
                                    If Trim(AttribVal) <> "" Then
                                        NewRow("RecoveryModel") = AttribVal
                                    End If

                                    'autoclose
                                    Counter = Location
                                    Location = ImportLine.IndexOf(";", Location)
                                    AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                    Location = Location + 1
                                    If Trim(AttribVal) <> "" Then
                                        NewRow("AutoClose") = AttribVal
                                    End If

                                    'autoshrink
                                    Counter = Location
                                    Location = ImportLine.IndexOf(";", Location)
                                    AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                    Location = Location + 1
                                    If Trim(AttribVal) <> "" Then
                                        NewRow("AutoShrink") = AttribVal
                                    End If

                                    'recursivetriggers
                                    Counter = Location
                                    Location = ImportLine.IndexOf(";", Location)
                                    AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                    Location = Location + 1
                                    If Trim(AttribVal) <> "" Then
                                        NewRow("RecursiveTriggers") = AttribVal
                                    End If

                                    'autocreatestatistics
                                    Counter = Location
                                    Location = ImportLine.IndexOf(";", Location)
                                    AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                    Location = Location + 1
                                    If Trim(AttribVal) <> "" Then
                                        NewRow("AutoCreateStatistics") = AttribVal
                                    End If

                                    'autoupdatestatistics
                                    Counter = Location
                                    Location = ImportLine.IndexOf(";", Location)
                                    AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                    Location = Location + 1
                                    If Trim(AttribVal) <> "" Then
                                        NewRow("AutoUpdateStatistics") = AttribVal
                                    End If

                                    'tornpagedetection
                                    Counter = Location
                                    Location = ImportLine.IndexOf(";", Location)
                                    AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                    Location = Location + 1
                                    If Trim(AttribVal) <> "" Then
                                        NewRow("TornPageDetection") = AttribVal
                                    End If

                                    'UserAccess
                                    Counter = Location
                                    Location = ImportLine.IndexOf(";", Location)
                                    AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                    Location = Location + 1
                                    If Trim(AttribVal) <> "" Then
                                        NewRow("UserAccess") = AttribVal
                                    End If

                                    'AnsiNullDefault
                                    Counter = Location
                                    Location = ImportLine.IndexOf(";", Location)
                                    AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                    Location = Location + 1
                                    If Trim(AttribVal) <> "" Then
                                        NewRow("AnsiNullDefault") = AttribVal
                                    End If

                                    'AnsiNulls
                                    Counter = Location
                                    Location = ImportLine.IndexOf(";", Location)
                                    AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                    Location = Location + 1
                                    If Trim(AttribVal) <> "" Then
                                        NewRow("AnsiNulls") = AttribVal
                                    End If

                                    'AnsiPadding
                                    Counter = Location
                                    Location = ImportLine.IndexOf(";", Location)
                                    AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                    Location = Location + 1
                                    If Trim(AttribVal) <> "" Then
                                        NewRow("AnsiPadding") = AttribVal
                                    End If

                                    'AnsiWarning
                                    Counter = Location
                                    Location = ImportLine.IndexOf(";", Location)
                                    AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                    Location = Location + 1
                                    If Trim(AttribVal) <> "" Then
                                        NewRow("AnsiWarning") = AttribVal
                                    End If

                                    'ArithAb
                                    Counter = Location
                                    Location = ImportLine.IndexOf(";", Location)
                                    AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                    Location = Location + 1
                                    If Trim(AttribVal) <> "" Then
                                        NewRow("ArithAb") = AttribVal
                                    End If

                                    'ConcatNull
                                    Counter = Location
                                    Location = ImportLine.IndexOf(";", Location)
                                    AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                    Location = Location + 1
                                    If Trim(AttribVal) <> "" Then
                                        NewRow("ConcatNull") = AttribVal
                                    End If

                                    'NumericRoundAbort
                                    Counter = Location
                                    Location = ImportLine.IndexOf(";", Location)
                                    AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                    Location = Location + 1
                                    If Trim(AttribVal) <> "" Then
                                        NewRow("NumericRoundAbort") = AttribVal
                                    End If

                                    'QuotedIdent
                                    Counter = Location
                                    Location = ImportLine.IndexOf(";", Location)
                                    AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                    Location = Location + 1
                                    If Trim(AttribVal) <> "" Then
                                        NewRow("QuotedIdent") = AttribVal
                                    End If

                                    'CursorClose
                                    Counter = Location
                                    Location = ImportLine.IndexOf(";", Location)
                                    AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                    Location = Location + 1
                                    If Trim(AttribVal) <> "" Then
                                        NewRow("CursorClose") = AttribVal
                                    End If

                                    'CursorDefault
                                    Counter = Location
                                    Location = ImportLine.IndexOf(";", Location)
                                    AttribVal = ImportLine.Substring(Counter, Location - Counter)
                                    Location = Location + 1
                                    If Trim(AttribVal) <> "" Then
                                        NewRow("CursorDefault") = AttribVal
                                    End If

                                    NewRow("RuleType") = RuleType
                                    NewRow("RuleName") = RuleName
                                    RuleTbl.Rows.Add(NewRow)

                            End Select
                        Catch ex2 As Exception
                            ' The caught error is replaced by a generic one, which the outer catch
                            ' logs; rows already added stay in RuleTbl.
                            Throw New Exception("Error reading file")
                        End Try
                    End If
                End If
            Loop

            objStreamReader.Close()
            objStreamReader = Nothing
        Catch ex As Exception
            ActivityLogger.Exception(ex, "", MethodBase.GetCurrentMethod.Name)
        Finally
            ' On the normal path the reader was already closed and set to Nothing, so this only
            ' closes it when an exception skipped those lines.
            If objStreamReader IsNot Nothing Then objStreamReader.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Parses a file written by ExportAttachToFile into DBTbl. It clears the rows, adds the eight
    ''' attachment columns, requires "[Database Rules Attachment]" as the first line, and turns each
    ''' non-blank line into a row. DBTbl must not already have these columns, since Columns.Add
    ''' throws on a duplicate name and the whole import is then only logged.
    ''' </summary>
    Public Sub ImportAttachTbl(ByVal FileName As String, ByRef DBTbl As DataTable)
        Dim AttachFirstLine As Boolean
        Dim Counter As Integer
        Dim ImportLine As String
        Dim objStreamReader As System.IO.StreamReader
        Dim Location As Integer
        Dim AttribVal As String
        Dim NewRow As DataRow

        Try

            objStreamReader = New System.IO.StreamReader(FileName)
            ImportLine = ""
            AttribVal = ""
            Location = 0
            Counter = 0
            AttachFirstLine = True
            DBTbl.Clear()
            DBTbl.Columns.Add("ServerName")
            DBTbl.Columns.Add("DBname")
            DBTbl.Columns.Add("RuleProp")
            DBTbl.Columns.Add("RuleBackupDB")
            DBTbl.Columns.Add("RuleBackupLog")
            DBTbl.Columns.Add("RuleIndex")
            DBTbl.Columns.Add("RuleShrink")
            DBTbl.Columns.Add("RuleBackupDB2")

            Do Until objStreamReader.Peek = -1
                Location = 0
                ImportLine = objStreamReader.ReadLine
                If AttachFirstLine Then
                    If Trim(ImportLine) = "[Database Rules Attachment]" Then
                        AttachFirstLine = False
                    Else
                        Throw New Exception("Failed to import database attachment file")
                    End If
                Else
                    If Trim(ImportLine) <> "" Then
                        Try
                            NewRow = DBTbl.NewRow
                            'Servername
                            Counter = Location
                            Location = ImportLine.IndexOf(";", Location)
                            AttribVal = ImportLine.Substring(Counter, Location - Counter)
                            Location = Location + 1
                            ' Both sides of And are evaluated. A value is stored only when it is
                            ' neither blank nor null after trimming, and the stored value is the
                            ' untrimmed text.
                            If Trim(AttribVal) <> "" And Trim(AttribVal) <> "null" Then
                                NewRow("ServerName") = AttribVal
                            End If

                            'DBname
                            Counter = Location
                            Location = ImportLine.IndexOf(";", Location)
                            AttribVal = ImportLine.Substring(Counter, Location - Counter)
                            Location = Location + 1
                            If Trim(AttribVal) <> "" And Trim(AttribVal) <> "null" Then
                                NewRow("DBname") = AttribVal
                            End If

                            'RuleProp
                            Counter = Location
                            Location = ImportLine.IndexOf(";", Location)
                            AttribVal = ImportLine.Substring(Counter, Location - Counter)
                            Location = Location + 1
                            If Trim(AttribVal) <> "" And Trim(AttribVal) <> "null" Then
                                NewRow("RuleProp") = AttribVal
                            End If

                            'RuleBackupDB
                            Counter = Location
                            Location = ImportLine.IndexOf(";", Location)
                            AttribVal = ImportLine.Substring(Counter, Location - Counter)
                            Location = Location + 1
                            If Trim(AttribVal) <> "" And Trim(AttribVal) <> "null" Then
                                NewRow("RuleBackupDB") = AttribVal
                            End If

                            'RuleBackupLog
                            Counter = Location
                            Location = ImportLine.IndexOf(";", Location)
                            AttribVal = ImportLine.Substring(Counter, Location - Counter)
                            Location = Location + 1
                            If Trim(AttribVal) <> "" And Trim(AttribVal) <> "null" Then
                                NewRow("RuleBackupLog") = AttribVal
                            End If

                            'RuleIndex
                            Counter = Location
                            Location = ImportLine.IndexOf(";", Location)
                            AttribVal = ImportLine.Substring(Counter, Location - Counter)
                            Location = Location + 1
                            If Trim(AttribVal) <> "" And Trim(AttribVal) <> "null" Then
                                NewRow("RuleIndex") = AttribVal
                            End If

                            'RuleShrink
                            Counter = Location
                            Location = ImportLine.IndexOf(";", Location)
                            AttribVal = ImportLine.Substring(Counter, Location - Counter)
                            Location = Location + 1
                            If Trim(AttribVal) <> "" And Trim(AttribVal) <> "null" Then
                                NewRow("RuleShrink") = AttribVal
                            End If

                            'RuleBackupDB2
                            Counter = Location
                            Location = ImportLine.IndexOf(";", Location)
                            AttribVal = ImportLine.Substring(Counter, Location - Counter)
                            Location = Location + 1
                            If Trim(AttribVal) <> "" And Trim(AttribVal) <> "null" Then
                                NewRow("RuleBackupDB2") = AttribVal
                            End If

                            ' A malformed line falls into the empty catch below and is dropped,
                            ' and reading goes on with the next line. No single bad row stops this
                            ' import.
                            DBTbl.Rows.Add(NewRow)
                        Catch ex As Exception
                        End Try
                    End If
                End If

            Loop

            objStreamReader.Close()

        Catch ex As Exception
            ActivityLogger.Exception(ex, "", MethodBase.GetCurrentMethod.Name)
        Finally
            ' After a normal finish the reader was already closed at the end of the Try, and
            ' closing a StreamReader a second time has no effect.
            If objStreamReader IsNot Nothing Then objStreamReader.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Recognizes size text in the form FormatBytes produces. The first unit marker found, checked
    ''' from " bytes" up to " YB", is removed, and the rest must be numeric. "1.50 KB" and "900
    ''' bytes" are True, "12 apples" is False, and text with no marker is also False, because the
    ''' function then ends without a Return and yields the Boolean default.
    ''' </summary>
    Public Function IsFormatBytes(ByVal strValue As String) As Boolean
        Const MARKER_BYTES As String = " bytes"
        Const MARKER_KB As String = " KB"
        Const MARKER_MB As String = " MB"
        Const MARKER_GB As String = " GB"
        Const MARKER_TB As String = " TB"
        Const MARKER_PB As String = " PB"
        Const MARKER_EB As String = " EB"
        Const MARKER_ZB As String = " ZB"
        Const MARKER_YB As String = " YB"

        If strValue.Contains(MARKER_BYTES) Then
            Return IsNumeric(strValue.Replace(MARKER_BYTES, ""))
        ElseIf strValue.Contains(MARKER_KB) Then
            Return IsNumeric(strValue.Replace(MARKER_KB, ""))
        ElseIf strValue.Contains(MARKER_MB) Then
            Return IsNumeric(strValue.Replace(MARKER_MB, ""))
        ElseIf strValue.Contains(MARKER_GB) Then
            Return IsNumeric(strValue.Replace(MARKER_GB, ""))
        ElseIf strValue.Contains(MARKER_TB) Then
            Return IsNumeric(strValue.Replace(MARKER_TB, ""))
        ElseIf strValue.Contains(MARKER_PB) Then
            Return IsNumeric(strValue.Replace(MARKER_PB, ""))
        ElseIf strValue.Contains(MARKER_EB) Then
            Return IsNumeric(strValue.Replace(MARKER_EB, ""))
        ElseIf strValue.Contains(MARKER_ZB) Then
            Return IsNumeric(strValue.Replace(MARKER_ZB, ""))
        ElseIf strValue.Contains(MARKER_YB) Then
            Return IsNumeric(strValue.Replace(MARKER_YB, ""))
        End If
    End Function
    ''' <summary>
    ''' Converts text made by FormatBytes back into a byte count. The number is scaled as read, so
    ''' "1.50 KB" becomes 1.5 * 1024 = 1536. Text without a known marker returns 0.
    ''' </summary>
    Public Function GetBytesFromString(ByVal strValue As String) As Long
        Const MARKER_BYTES As String = " bytes"
        Const MARKER_KB As String = " KB"
        Const CONST_KB As Double = 1024 'KByte = 1024 byte 
        Const MARKER_MB As String = " MB"
        Const CONST_MB As Double = 1048576
        Const MARKER_GB As String = " GB"
        Const CONST_GB As Double = 1073741824 'GByte = 1048576 kBytes 
        Const MARKER_TB As String = " TB"
        Const CONST_TB As Double = 1099511627776 'TByte = 1073741824 Kbytes 
        Const MARKER_PB As String = " PB"
        Const CONST_PB As Double = 1125899906842624 'PByte = 1099511627776 kbytes 
        Const MARKER_EB As String = " EB"
        Const CONST_EB As Double = 1152921504606846976 'EByte = 1125899906842624 kbytes 
        Const MARKER_ZB As String = " ZB"
        Const CONST_ZB As Double = 1.1805916207174113E+21
        Const MARKER_YB As String = " YB"
        Const CONST_YB As Double = 1.2089258196146292E+24 'YByte = 1180591620717411303424 kbytes 

        ' CLng rounds to the nearest whole number, sending halves to the even neighbor. A result
        ' beyond the Long range throws OverflowException, which is not caught here. Long ends just
        ' below 8 EB, so "8.00 EB", and any ZB or YB value from about 0.008 upward, overflow.
        If strValue.Contains(MARKER_BYTES) Then
            Return CLng(Trim(strValue.Replace(MARKER_BYTES, "")))
        ElseIf strValue.Contains(MARKER_KB) Then
            ' "195 KB" becomes 195 × 1024 = 199680. A figure that FormatBytes rounded for display
            ' therefore does not give back its exact byte count: 200000 bytes formats as "195 KB"
            ' and reads back as 199680.
            Return CLng(CDbl(Trim(strValue.Replace(MARKER_KB, ""))) * CONST_KB)
        ElseIf strValue.Contains(MARKER_MB) Then
            Return CLng(CDbl(Trim(strValue.Replace(MARKER_MB, ""))) * CONST_MB)
        ElseIf strValue.Contains(MARKER_GB) Then
            Return CLng(CDbl(Trim(strValue.Replace(MARKER_GB, ""))) * CONST_GB)
        ElseIf strValue.Contains(MARKER_TB) Then
            Return CLng(CDbl(Trim(strValue.Replace(MARKER_TB, ""))) * CONST_TB)
        ElseIf strValue.Contains(MARKER_PB) Then
            Return CLng(CDbl(Trim(strValue.Replace(MARKER_PB, ""))) * CONST_PB)
        ElseIf strValue.Contains(MARKER_EB) Then
            Return CLng(CDbl(Trim(strValue.Replace(MARKER_EB, ""))) * CONST_EB)
        ElseIf strValue.Contains(MARKER_ZB) Then
            Return CLng(CDbl(Trim(strValue.Replace(MARKER_ZB, ""))) * CONST_ZB)
        ElseIf strValue.Contains(MARKER_YB) Then
            Return CLng(CDbl(Trim(strValue.Replace(MARKER_YB, ""))) * CONST_YB)
        End If

        Return 0
    End Function
    ''' <summary>
    ''' Picks the largest unit in which the figure is at most 999 and formats it with
    ''' ThreeNonZeroDigits. 999 gives "999 bytes". 1000 passes the bytes test, so it becomes
    ''' 1000/1024 = 0.977, shown as "0.98 KB". 200000 gives 195.3, shown as "195 KB". Anything above
    ''' 999 ZB falls through to YB.
    ''' </summary>
    Public Function FormatBytes(ByVal num_bytes As Double, Optional ByVal AutoFormat As Boolean = True) As String

        Const CONST_KB As Integer = 1024 'KByte = 1024 byte 
        Const CONST_MB As Integer = 1048576
        Const CONST_GB As Integer = 1073741824 'GByte = 1048576 kBytes 
        Const CONST_TB As Long = 1099511627776 'TByte = 1073741824 Kbytes 
        Const CONST_PB As Long = 1125899906842624 'PByte = 1099511627776 kbytes 
        Const CONST_EB As Long = 1152921504606846976 'EByte = 1125899906842624 kbytes 
        Const CONST_ZB As Double = 1.1805916207174113E+21
        Const CONST_YB As Double = 1.2089258196146292E+24 'YByte = 1180591620717411303424 kbytes 

        Dim num As Double = 0
        Dim strBytes As String = ""

        If num_bytes <= 999 Then
            ' Byte counts are rounded to whole numbers and AutoFormat is ignored here; negative
            ' values also land in this branch.
            Return Format(num_bytes, "0") & " bytes"
        End If

        ' Each constant is multiplied by 999.0, so the product is a Double. The Integer constants
        ' multiplied by an Integer 999 could overflow: the GB constant times 999 is beyond the
        ' Integer range.
        If num_bytes <= CONST_KB * 999.0 Then
            Return ThreeNonZeroDigits(num_bytes / CONST_KB, AutoFormat) & " KB"
        End If

        If num_bytes <= CONST_MB * 999.0 Then
            Return ThreeNonZeroDigits(num_bytes / CONST_MB, AutoFormat) & " MB"
        End If
        If num_bytes <= CONST_GB * 999.0 Then
            Return ThreeNonZeroDigits(num_bytes / CONST_GB, AutoFormat) & " GB"
        End If
        If num_bytes <= CONST_TB * 999.0 Then
            Return ThreeNonZeroDigits(num_bytes / CONST_TB, AutoFormat) & " TB"
        End If
        If num_bytes <= CONST_PB * 999.0 Then
            Return ThreeNonZeroDigits(num_bytes / CONST_PB, AutoFormat) & " PB"
        End If
        If num_bytes <= CONST_EB * 999.0 Then
            Return ThreeNonZeroDigits(num_bytes / CONST_EB, AutoFormat) & " EB"
        End If
        If num_bytes <= CONST_ZB * 999.0 Then
            Return ThreeNonZeroDigits(num_bytes / CONST_ZB, AutoFormat) & " ZB"
        End If

        Return ThreeNonZeroDigits(num_bytes / CONST_YB, AutoFormat) & " YB"
    End Function
    ''' <summary>
    ''' With AutoFormat on, fewer decimals are shown as the number grows, keeping about three
    ''' significant digits. 195.3 gives "195" (CInt rounds, halves to even), 12.34 gives "12.3" and
    ''' 1.5 gives "1.50". With AutoFormat off every value gets three decimals, so 1.5 gives "1.500".
    ''' </summary>
    Private Function ThreeNonZeroDigits(ByVal value As Double, Optional ByVal AutoFormat As Boolean = True) As String
        ' Display the number with large numbers having more
        ' possible digits to the left of the decimal separator.
        If AutoFormat Then
            If value >= 100 Then
                ' An empty format pattern gives the plain general form of the rounded integer.
                Return Format(CInt(value), "")
            ElseIf value >= 10 Then
                Return Format(value, "0.0")
            Else
                Return Format(value, "0.00")
            End If
        Else
            Return Format(value, "0.000")
        End If
    End Function
    ''' <summary>
    ''' Returns the text after the last backslash: "C:\Backups\db.bak" gives "db.bak". With no
    ''' backslash, LastIndexOf returns -1, the start becomes 0 and the whole string comes back.
    ''' Forward slashes are not treated as separators.
    ''' </summary>
    Public Function GetFileName(ByVal FullPath As String) As String
        If Trim(FullPath) = "" Then Return ""
        Try
            Return FullPath.Substring(FullPath.LastIndexOf("\") + 1)
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Returns everything up to and including the last backslash, so "C:\Backups\db.bak" gives
    ''' "C:\Backups\". With no backslash, Substring(0, 0) gives an empty string.
    ''' </summary>
    Public Function GetFileDirectory(ByVal FullPath As String) As String
        If Trim(FullPath) = "" Then Return ""
        Try
            Return FullPath.Substring(0, FullPath.LastIndexOf("\") + 1)
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Replaces the text after the last dot with ExtVal, which is given without its own dot:
    ''' "db.bak" with "trn" gives "db.trn". For a name without a dot, nothing of the name is kept
    ''' and the result is just ExtVal.
    ''' </summary>
    Public Function ConvertFileExtention(ByVal FileName As String, ByVal ExtVal As String) As String
        If Trim(FileName) = "" Then Return ""
        Try
            Return FileName.Substring(0, FileName.LastIndexOf(".") + 1) & ExtVal
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Public Function VerifyEmailAddr(ByVal EmailAddr As String) As Boolean
        Try
            Dim pattern As String = _
        "^[a-zA-Z][\w\.-]*[a-zA-Z0-9]@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\." & _
        "]*[a-zA-Z]$"

            Dim objRegex As Regex = New Regex(pattern)

            Return objRegex.IsMatch(EmailAddr)

        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Removes apostrophes, question marks, semicolons, double quotes, percent signs and equals
    ''' signs outright, with no escaping: "x'y=z;" becomes "xyz". A Nothing argument throws
    ''' NullReferenceException to the caller, since nothing here catches it.
    ''' </summary>
    Public Function StringFix(ByVal StrVal As String) As String
        Dim tmpStr As String = ""

        tmpStr = StrVal.Replace("'", "")
        tmpStr = tmpStr.Replace("?", "")
        tmpStr = tmpStr.Replace(";", "")
        tmpStr = tmpStr.Replace("""", "")
        tmpStr = tmpStr.Replace("%", "")
        tmpStr = tmpStr.Replace("=", "")


        Return tmpStr
    End Function
    ''' <summary>
    ''' Display text for a list cell. DBNull, Nothing, empty and whitespace-only values become
    ''' NoText, "-" by default, and any other value is returned untrimmed. The blank test works
    ''' because VB compares a String with Nothing as if Nothing were an empty string. Values that
    ''' cannot convert to String also give NoText.
    ''' </summary>
    Public Function ListItemVal(ByRef InputVal As Object, Optional ByVal NoText As String = "-") As String
        Try
            If Not IsDBNull(InputVal) Then
                If Trim(CType(InputVal, String)) = Nothing Then
                    Return NoText
                Else
                    Return CStr(InputVal)
                End If
            Else
                Return NoText
            End If
        Catch ex As Exception
            Return NoText
        End Try
    End Function
    ''' <summary>
    ''' DBNull gives the fallback text, and any other value is cast to String. Both results are
    ''' trimmed unless bolAutomaticTrim is False. A value with no String conversion throws to the
    ''' caller.
    ''' </summary>
    Public Function IgnoreNullString(ByVal objValue As Object, Optional ByVal strNullReturnValue As String = "", Optional ByVal bolAutomaticTrim As Boolean = True) As String
        If IsDBNull(objValue) Then
            If bolAutomaticTrim Then
                Return Trim(strNullReturnValue)
            Else
                Return strNullReturnValue
            End If
        Else
            If bolAutomaticTrim Then
                Return Trim(CType(objValue, String))
            Else
                Return CType(objValue, String)
            End If
        End If
    End Function
    ''' <summary>
    ''' DBNull gives the fallback, and other values go through VB's conversion, so "12" gives 12 and
    ''' 12.6 rounds to 13. Non-numeric text throws InvalidCastException to the caller.
    ''' </summary>
    Public Function IgnoreNullInteger(ByVal objValue As Object, Optional ByVal intNullReturnValue As Integer = 0) As Integer
        If IsDBNull(objValue) Then
            Return intNullReturnValue
        Else
            Return CType(objValue, Integer)
        End If
    End Function
    ''' <summary>
    ''' Same rules as IgnoreNullInteger, but with the Long range, so values past the Integer range
    ''' still convert.
    ''' </summary>
    Public Function IgnoreNullLong(ByVal objValue As Object, Optional ByVal lngNullReturnValue As Long = 0) As Long
        If IsDBNull(objValue) Then
            Return lngNullReturnValue
        Else
            Return CType(objValue, Long)
        End If
    End Function
    ''' <summary>
    ''' The rule export uses this to turn stored flags into 0 or 1. VB's conversion accepts Boolean
    ''' values, numbers and numeric text (zero is False, anything else True), and the text True or
    ''' False; any other text throws.
    ''' </summary>
    Public Function IgnoreNullBoolean(ByVal objValue As Object, Optional ByVal bolNullReturnValue As Boolean = False) As Boolean
        If IsDBNull(objValue) Then
            Return bolNullReturnValue
        Else
            Return CType(objValue, Boolean)
        End If
    End Function
    ''' <summary>
    ''' A red background with white text marks the button as changed; IndicateNoChangeButton
    ''' restores the normal look.
    ''' </summary>
    Public Sub IndicateChangedButton(ByRef objButton As Button)
        With objButton
            .BackColor = System.Drawing.Color.Red
            .ForeColor = System.Drawing.Color.White
        End With
    End Sub
    Public Sub IndicateChangedButton(ByRef objButton As ToolStripButton)
        With objButton
            .BackColor = System.Drawing.Color.Red
            .ForeColor = System.Drawing.Color.White
        End With
    End Sub
    Public Sub IndicateNoChangeButton(ByRef objButton As Button)
        With objButton
            .BackColor = System.Drawing.SystemColors.Control
            .ForeColor = System.Drawing.Color.Black
        End With
    End Sub
    ''' <summary>
    ''' Tool-strip buttons go back to Transparent so the strip's own background shows through, while
    ''' ordinary buttons return to the system control color.
    ''' </summary>
    Public Sub IndicateNoChangeButton(ByRef objButton As ToolStripButton)
        With objButton
            .BackColor = System.Drawing.Color.Transparent
            .ForeColor = System.Drawing.Color.Black
        End With
    End Sub
    ''' <summary>
    ''' Converts a figure in kilobytes to bytes by multiplying by 1024 and rounding with Math.Round,
    ''' which sends halves to the even neighbor. SizeMB and SizeGB chain through here, multiplying
    ''' by 1024 once per step: SizeMB(1.5) is SizeKB(1536) = 1572864, and SizeGB(2) = 2147483648.
    ''' </summary>
    Public Function SizeKB(ByVal dblValue As Double) As Long
        Return CLng(Math.Round((dblValue * CDbl(1024)), 0))
    End Function
    Public Function SizeMB(ByVal dblValue As Double) As Long
        Return SizeKB(dblValue * CDbl(1024))
    End Function

    Public Function SizeGB(ByVal dblValue As Double) As Long
        Return SizeMB(dblValue * CDbl(1024))
    End Function
    ''' <summary>
    ''' Disposes a control tree depth first, children before their parent. Errors are swallowed, so
    ''' a failure partway leaves the rest of the tree undisposed and nothing is reported.
    ''' </summary>
    Public Sub DisposeControl(ByRef cntItem As Control)
        Dim ctlItem As Control
        Try
            If cntItem IsNot Nothing Then
                If cntItem.Controls.Count > 0 Then
                    For Each ctlItem In cntItem.Controls
                        If ctlItem IsNot Nothing Then
                            DisposeControl(ctlItem)
                        End If
                    Next
                End If
                cntItem.Dispose()
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Fetches a URL and returns its body decoded as UTF-8, read 256 characters at a time and
    ''' trimmed. Any failure returns an empty string, including an HTTP error status (which
    ''' GetResponse raises as a WebException) or an unreachable host, so a failed request looks the
    ''' same as an empty page.
    ''' </summary>
    Public Function ReadWebPage(ByVal strWebAddr As String) As String
        Try
            Dim BytesRead As Integer
            Dim objEncoding As Encoding
            Dim objWebReq As HttpWebRequest
            Dim objURIResponse As HttpWebResponse
            Dim ByteArr As Char()
            Dim objStreamReader As StreamReader
            Dim ResponseStream As IO.Stream
            Dim strReturnValue As String = ""

            objWebReq = WebRequest.Create(strWebAddr)
            objURIResponse = objWebReq.GetResponse()

            Try
                ResponseStream = objURIResponse.GetResponseStream

                objEncoding = Encoding.GetEncoding("utf-8")
                objStreamReader = New StreamReader(ResponseStream, objEncoding)

                ReDim ByteArr(256)

                ' Read the response
                BytesRead = objStreamReader.Read(ByteArr, 0, 256)
                Do Until BytesRead <= 0
                    ' The loop ends when Read returns 0 at the end of the stream; chunks are
                    ' joined by repeated string concatenation.
                    strReturnValue = strReturnValue & New String(ByteArr, 0, BytesRead)
                    BytesRead = objStreamReader.Read(ByteArr, 0, 256)
                Loop
            Finally
                ' Closes the reader and the response even when reading fails partway; the outer
                ' catch then turns that failure into an empty string.
                If objStreamReader IsNot Nothing Then objStreamReader.Close()
                objURIResponse.Close()
            End Try

            Return Trim(strReturnValue)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Adds a gray node using image 0 for a server that is not connected; the node carries only the
    ''' server name as its text.
    ''' </summary>
    Private Sub AddServerTreeDisconnected(ByRef treeObject As TreeView, ByVal strServerName As String)
        Try
            Dim objNode As TreeNode
            objNode = New TreeNode(strServerName)
            objNode.ImageIndex = 0
            objNode.SelectedImageIndex = 0
            objNode.ForeColor = System.Drawing.Color.Gray
            treeObject.Nodes.Add(objNode)
        Catch ex As Exception
            ActivityLogger.Exception(ex, "", MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    ''' <summary>
    ''' Reads an embedded text resource under the console's resource prefix and joins its trimmed
    ''' lines with "|": lines SELECT and FROM give "SELECT|FROM". The final Substring drops the
    ''' trailing separator. An empty resource leaves nothing to drop, Substring throws, and the
    ''' result is an empty string, as it is for a missing resource.
    ''' </summary>
    Public Function ReadSyntax(ByVal strFileName As String) As String
        Try
            strFileName = "BelvoNor.Pro.Console." & strFileName
            Dim objStream As IO.Stream
            Dim objStreamReader As IO.StreamReader
            Dim objBuilder As StringBuilder = New StringBuilder

            objStream = Assembly.GetExecutingAssembly.GetManifestResourceStream(strFileName)
            objStreamReader = New IO.StreamReader(objStream)

            Do Until objStreamReader.Peek = -1
                objBuilder.Append(Trim(objStreamReader.ReadLine) & "|")
            Loop

            objStream.Close()
            objStreamReader.Close()

            Return objBuilder.ToString.Substring(0, objBuilder.ToString.Length - 1)
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Private m_objActivityLogger As ConsoleActivityLogger
    ''' <summary>
    ''' Created on first use and reused afterwards, so callers share one instance and its log locks.
    ''' </summary>
    Public ReadOnly Property ActivityLogger() As ConsoleActivityLogger
        Get
            If m_objActivityLogger Is Nothing Then
                m_objActivityLogger = New ConsoleActivityLogger
            End If

            Return m_objActivityLogger
        End Get
    End Property

    Private m_objSetServerStipLock As New Object
    ''' <summary>
    ''' Updates the main form's server-count and repository-name labels, assigning each only when
    ''' its text differs. On any failure, such as the form or Servers not yet set, it falls back to
    ''' ClearServerStip, which logs its own failure.
    ''' </summary>
    Public Sub SetServerStrip(ByVal intServers As Integer)
        ' Each strip helper has its own lock, so SetServerStrip and ClearServerStip are serialized
        ' only against themselves. That is why the fallback call in the catch can take
        ' ClearServerStip's lock while this one is held.
        SyncLock m_objSetServerStipLock
            Try
                If GlobalMainPage.stripServers.Text <> intServers.ToString Then
                    GlobalMainPage.stripServers.Text = intServers.ToString
                End If
                If GlobalMainPage.stripRepositoryServer.Text <> Servers.SqlManageServer.Name Then
                    GlobalMainPage.stripRepositoryServer.Text = Servers.SqlManageServer.Name
                End If
            Catch ex As Exception
                ClearServerStip()
            End Try
        End SyncLock
    End Sub
    Private m_objClearServerStipLock As New Object
    ''' <summary>
    ''' Sets the server count to 0. With bolClearAll the repository label is blanked; otherwise it
    ''' is set to the repository server's name, which throws and is logged if Servers is not yet
    ''' available.
    ''' </summary>
    Public Sub ClearServerStip(Optional ByVal bolClearAll As Boolean = False)
        SyncLock m_objClearServerStipLock
            Try
                GlobalMainPage.stripServers.Text = "0"
                If bolClearAll Then
                    GlobalMainPage.stripRepositoryServer.Text = ""
                Else
                    GlobalMainPage.stripRepositoryServer.Text = Servers.SqlManageServer.Name
                End If
            Catch ex As Exception
                ActivityLogger.Exception(ex, "", MethodBase.GetCurrentMethod.Name)
            End Try
        End SyncLock
    End Sub
    ''' <summary>
    ''' Packs a date as yyyymmdd with the year padded to four digits, so year 5 still gives eight
    ''' characters beginning "0005". The IsDate guard cannot fail for a DateTime argument, so this
    ''' exception is never thrown.
    ''' </summary>
    Public Function DateToInteger(ByVal dtmValue As DateTime) As String
        If Not IsDate(dtmValue) Then
            Throw New Exception("Value is not a valid date")
        End If

        Return dtmValue.Year.ToString.PadLeft(4, CChar("0")) & dtmValue.Month.ToString.PadLeft(2, CChar("0")) & dtmValue.Day.ToString.PadLeft(2, CChar("0"))
    End Function

    ''' <summary>
    ''' Packs the time as hhmmss, so 9:05:03 gives "090503". Unlike TranslateTimeToInteger, it takes
    ''' a DateTime and has no error handling.
    ''' </summary>
    Public Function TimeToInteger(ByVal dtmValue As DateTime) As String
        If Not IsDate(dtmValue) Then
            Throw New Exception("Value is not a valid time")
        End If

        Return dtmValue.Hour.ToString.PadLeft(2, CChar("0")) & dtmValue.Minute.ToString.PadLeft(2, CChar("0")) & dtmValue.Second.ToString.PadLeft(2, CChar("0"))
    End Function

    ''' <summary>
    ''' Inverse of DateToInteger. Padding to eight characters first lets a short value still split
    ''' into year, month and day: "50307" becomes "00050307", which is year 5, month 3, day 7.
    ''' Invalid parts throw to the caller, whereas TranslateIntegerDBToDate returns the default
    ''' value.
    ''' </summary>
    Public Function IntegerToDate(ByVal strDateValue As String) As DateTime
        Dim newDate As DateTime

        strDateValue = strDateValue.PadLeft(8, CChar("0"))

        newDate = New DateTime(CType(strDateValue.Substring(0, 4), Integer), CType(strDateValue.Substring(4, 2), Integer), CType(strDateValue.Substring(6, 2), Integer))

        Return newDate
    End Function

    ''' <summary>
    ''' Inverse of TimeToInteger, placed on today's date: "93005" pads to "093005" and gives
    ''' 09:30:05 today. Hours of 24 or more, or minutes or seconds of 60 or more, throw to the
    ''' caller.
    ''' </summary>
    Public Function IntegerToTime(ByVal strTimeValue As String) As DateTime
        Dim newDate As DateTime

        strTimeValue = strTimeValue.PadLeft(6, CChar("0"))

        newDate = New DateTime(Now.Year, Now.Month, Now.Day, CType(strTimeValue.Substring(0, 2), Integer), CType(strTimeValue.Substring(2, 2), Integer), CType(strTimeValue.Substring(4, 2), Integer))

        Return newDate
    End Function

    ''' <summary>
    ''' Returns the text of the first DescriptionAttribute on the enum member, or an empty string
    ''' when it has none. Combined flag values, whose ToString lists several names, and values with
    ''' no name match no field. GetField then returns Nothing, and the catch also yields an empty
    ''' string.
    ''' </summary>
    Public Function EnumDescription(ByVal value As [Enum]) As String

        Try
            Dim objFieldInfo As FieldInfo = value.GetType().GetField(value.ToString())
            Dim attributes() As DescriptionAttribute = _
                        CType(objFieldInfo.GetCustomAttributes( _
                             GetType(DescriptionAttribute), False),  _
                                  DescriptionAttribute())
            If attributes.Length > 0 Then
                Return attributes(0).Description.ToString
            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Rewrites a local path on the source server as an administrative-share UNC path.
    ''' "D:\Backups\db.bak" loses its colon to become "D\Backups\db.bak", gains a dollar sign as
    ''' "D$\Backups\db.bak", and ends as "\\", the machine name, then "\D$\Backups\db.bak". Paths
    ''' containing TSMA: or TSMB:, restores to the same server, and paths already starting with "\\"
    ''' come back unchanged.
    ''' </summary>
    Public Function VerifyFileNamePath(ByVal strFileName As String, ByVal strRestoreFromServerName As String, ByVal strRestoreToServerName As String) As String
        'TSM backup already have the correct file path
        Try
            If strFileName.Contains("TSMA:") Or strFileName.Contains("TSMB:") Then
                Return strFileName
            Else
                'no need to change path if restoring from same server
                If strRestoreFromServerName = strRestoreToServerName Then
                    Return strFileName
                End If

                'strFileName will be in the form of \\Servername\C$\database.mdf i.e. a qualified UNC network path
                If strFileName.Substring(0, 2) = "\\" Then
                    Return strFileName
                End If

                strFileName = strFileName.Remove(1, 1)

                Return "\\" & Servers(strRestoreFromServerName).MachineName & "\" & strFileName.Insert(1, "$")
            End If
        Catch ex As Exception
            Return strFileName
        End Try
    End Function

    ''' <summary>
    ''' These delegate types have the same signatures as StartLoadingPic, StopLoadingPic and
    ''' AddListItems, so those methods can be wrapped for Control.Invoke or BeginInvoke.
    ''' </summary>
    Public Delegate Sub StartLoadingPicDelegate(ByRef pntSenderLocation As Point, ByRef picLoading As PictureBox, ByVal bolAdjustPicLocation As Boolean)
    Public Delegate Sub StopLoadingPicDelegate(ByRef picLoading As PictureBox)

    Public Delegate Sub AddListItemsDelegate(ByRef lstObject As ListView, ByRef colItemList As List(Of ListViewItem))
    ''' <summary>
    ''' Replaces every item in the list with the given ones in a single AddRange, between
    ''' SuspendLayout and ResumeLayout so the list lays out once. A disposed or disposing list is
    ''' skipped. Errors during the swap are swallowed with layout still resumed; a Nothing item list
    ''' therefore leaves the list empty.
    ''' </summary>
    Public Sub AddListItems(ByRef lstObject As ListView, ByRef colItemList As List(Of ListViewItem))
        If lstObject Is Nothing Then Exit Sub
        If lstObject.Disposing Then Exit Sub
        If lstObject.IsDisposed Then Exit Sub


        Try
            lstObject.SuspendLayout()
            lstObject.Items.Clear()

            lstObject.Items.AddRange(colItemList.ToArray)

        Catch ex As Exception
        Finally
            lstObject.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Shows the loading picture, first moving it 10 pixels right and 25 down from the sender's
    ''' location when bolAdjustPicLocation is True. Otherwise it appears where it last stood.
    ''' </summary>
    Public Sub StartLoadingPic(ByRef pntSenderLocation As Point, ByRef picLoading As PictureBox, ByVal bolAdjustPicLocation As Boolean)
        If picLoading Is Nothing Then Exit Sub
        If picLoading.Disposing Then Exit Sub
        If picLoading.IsDisposed Then Exit Sub

        Try
            If bolAdjustPicLocation Then
                picLoading.Location = New Drawing.Point(pntSenderLocation.X + 10, pntSenderLocation.Y + 25)
            End If
            picLoading.Visible = True
        Catch ex As Exception
            'swallow errors here...usually reported that picture is disposed)
        End Try
    End Sub

    ''' <summary>
    ''' Hides the loading picture; a Nothing, disposing or disposed picture is left alone.
    ''' </summary>
    Public Sub StopLoadingPic(ByRef picLoading As PictureBox)
        If picLoading Is Nothing Then Exit Sub
        If picLoading.Disposing Then Exit Sub
        If picLoading.IsDisposed Then Exit Sub

        Try
            picLoading.Visible = False
        Catch ex As Exception
            'swallow errors here...usually reported that picture is disposed)
        End Try
    End Sub

    Private m_objSyncAllCustomAlertsToServersLock As New Object
    ''' <summary>
    ''' Pushes custom alert definitions to each connected server other than the repository and
    ''' refreshes that server's alert configuration cache. It then refreshes the repository's cache
    ''' and the tree's notification suites. The Object parameter fits WaitCallback, so the method
    ''' can be queued on the thread pool. The lock makes overlapping runs wait their turn instead of
    ''' interleaving.
    ''' </summary>
    Public Sub SyncAllCustomAlertsToServers(ByVal state As Object)
        SyncLock m_objSyncAllCustomAlertsToServersLock
            Try
                Dim objServer As SQLServer

                For Each objServer In Servers.Servers.Values
                    If objServer.IsConnected Then
                        ' The repository server is skipped here and handled once after the loop,
                        ' where its cache is refreshed but no definitions are synchronized.
                        If objServer.SQLManage.IsSQLManageServer Then Continue For

                        ' Each step has its own Try, so a failure on one server or one step is
                        ' logged and the remaining steps and servers still run. Only a failed
                        ' server-level sync asks for a message box.
                        Try
                            objServer.SQLManage.AlertSettings.Synchronize(CustomAlertDefinition.AlertAppliesToEnum.SERVER)
                        Catch ex As Exception
                            ActivityLogger.Exception("Failed to sync server alerts definition to server " & objServer.Name & " (" & ex.Message & ")", "", MethodBase.GetCurrentMethod.Name, True)
                        End Try

                        Try
                            objServer.SQLManage.AlertSettings.Synchronize(CustomAlertDefinition.AlertAppliesToEnum.DATABASE)
                        Catch ex As Exception
                            ActivityLogger.Exception("Failed to sync database alerts definition to server " & objServer.Name & " (" & ex.Message & ")", "", MethodBase.GetCurrentMethod.Name)
                        End Try

                        Try
                            objServer.SQLManage.AlertCfgManager.RefreshAlertCfgValuesCache()
                        Catch ex As Exception
                            ActivityLogger.Exception("Failed to refresh alerts configuration on server " & objServer.Name & " (" & ex.Message & ")", "", MethodBase.GetCurrentMethod.Name)
                        End Try
                    End If
                Next

                Try
                    Servers.SqlManageServer.SQLManage.AlertCfgManager.RefreshAlertCfgValuesCache()
                Catch ex As Exception
                    ActivityLogger.Exception("Failed to refresh alerts configuration on repository " & Servers.SqlManageServer.Name & " (" & ex.Message & ")", "", MethodBase.GetCurrentMethod.Name)
                End Try

                ' The tree refresh runs after every server has been processed. If GlobalTreeServer
                ' is Nothing, the outer catch swallows the error and nothing is reported.
                GlobalTreeServer.RefreshDatabaseNotificationSuites()
                GlobalTreeServer.RefreshServerNotificationSuites()
            Catch ex As Exception
            End Try
        End SyncLock
    End Sub
End Module
