' Shared helpers for the engine: audit category labels, backup suffix letters, and path and
' extension splitting on backslashes and dots. It also formats byte sizes for display and converts
' between Date values, HHMMSS and YYYYMMDD strings, weekday and monthly schedule codes, and SQL
' literal text. Each function works only on its arguments and there is no shared state; the only
' internal chains are FormatBytes calling ThreeNonZeroDigits and SizeGB calling SizeMB, which
' calls SizeKB. The translate functions come in pairs, so a value written by one must be read back
' by its partner, and SqlManageEncrypt and SqlManageDecrypt round-trip only with the same
' KeySuffix.
Imports System.ServiceProcess
Imports System.Net.Mail
Imports System.DirectoryServices
Imports EncryptionClassLibrary
Imports System.IO

'/*######################################################################### 
'###
'### Name:      SQLManageModule
'### Purpose:   SQL management information module
'### Created:   2008.02.11
'### Modified:  2008.09.02
'###
'#########################################################################*/
Public Module SQLManageModule

#Region " BACKUP_COMPRESSION_SUFFIX "

    ''' <summary>
    ''' Single-letter suffixes; any code that writes these letters and any code that matches on them
    ''' must see the same value, so a change here affects both sides.
    ''' </summary>
    Public Const BACKUP_COMPRESSION_SUFFIX As String = "c"

#End Region

#Region " BACKUP_ENCRYPTION_SUFFIX "

    Public Const BACKUP_ENCRYPTION_SUFFIX As String = "e"

#End Region

#Region " SQLMANAGE_AUDIT_CATEGORIES "

#Region " AUDIT_CATEGORY_BACKUP_RESTORE "

    ''' <summary>
    ''' These labels are passed as the first argument of Server.Audit, as SQLServerAgent does with
    ''' AUDIT_CATEGORY_SCHEDULED_OPERATIONS, so editing the text changes the category string Audit
    ''' receives.
    ''' </summary>
    Public Const AUDIT_CATEGORY_BACKUP_RESTORE As String = "Backup & Restore"

#End Region

#Region " AUDIT_CATEGORY_DATABASE_PROPERTIES "

    Public Const AUDIT_CATEGORY_DATABASE_PROPERTIES As String = "Database Properties"

#End Region

#Region " AUDIT_CATEGORY_OPTIMIZATION "

    Public Const AUDIT_CATEGORY_OPTIMIZATION As String = "Database Optimization"

#End Region

#Region " AUDIT_CATEGORY_SERVER_DATABASES "

    Public Const AUDIT_CATEGORY_SERVER_DATABASES As String = "Server Databases"

#End Region

#Region " AUDIT_CATEGORY_SERVER_CONNECTIONS "

    Public Const AUDIT_CATEGORY_SERVER_CONNECTIONS As String = "Server Connections"

#End Region

#Region " AUDIT_CATEGORY_SERVER_SERVICES "

    Public Const AUDIT_CATEGORY_SERVER_SERVICES As String = "Server Services"

#End Region

#Region " AUDIT_CATEGORY_SCHEDULED_OPERATIONS "

    Public Const AUDIT_CATEGORY_SCHEDULED_OPERATIONS As String = "Scheduled Operations"

#End Region

#Region " AUDIT_CATEGORY_FILESYSTEM "

    Public Const AUDIT_CATEGORY_FILESYSTEM As String = "File System"

#End Region

#Region " AUDIT_CATEGORY_SERVER_PROPERTIES "

    Public Const AUDIT_CATEGORY_SERVER_PROPERTIES As String = "Server Properties"

#End Region

#End Region

#Region " GetFileName "

    ''' <summary>
    ''' Returns the text after the last backslash, so "C:\Backup\db.bak" gives "db.bak". With no
    ''' backslash, LastIndexOf is -1 and Substring(0) returns the whole string; a trailing backslash
    ''' gives "". Blank or Nothing input returns "" because VB Trim turns Nothing into "".
    ''' </summary>
    Public Function GetFileName(ByVal FullPath As String) As String
        If Trim(FullPath) = "" Then Return ""
        Try
            Return FullPath.Substring(FullPath.LastIndexOf("\") + 1)
        Catch ex As Exception
            Return ""
        End Try
    End Function

#End Region

#Region " GetFileDirectory"

    ''' <summary>
    ''' Keeps everything up to and including the last backslash, so "C:\Backup\db.bak" gives
    ''' "C:\Backup\" and joining it with GetFileName rebuilds the input. A name with no backslash
    ''' gives Substring(0, 0), which is "".
    ''' </summary>
    Public Function GetFileDirectory(ByVal FullPath As String) As String
        If Trim(FullPath) = "" Then Return ""
        Try
            Return FullPath.Substring(0, FullPath.LastIndexOf("\") + 1)
        Catch ex As Exception
            Return ""
        End Try
    End Function

#End Region

#Region " ConvertFileExtention "

    ''' <summary>
    ''' Keeps the text up to and including the last dot and appends ExtVal, so ExtVal is passed
    ''' without a dot: ("db.bak", "zip") gives "db.zip". With no dot anywhere, only ExtVal is
    ''' returned; a dot in a folder name is found when the file has none, so "C:\a.b\file" becomes
    ''' "C:\a." plus ExtVal.
    ''' </summary>
    Public Function ConvertFileExtention(ByVal FileName As String, ByVal ExtVal As String) As String
        If Trim(FileName) = "" Then Return ""
        Try
            Return FileName.Substring(0, FileName.LastIndexOf(".") + 1) & ExtVal
        Catch ex As Exception
            Return ""
        End Try
    End Function

#End Region

#Region " GetFileExtention "

    ''' <summary>
    ''' Returns the text after the last dot, without the dot: "archive.tar.gz" gives "gz" and a
    ''' trailing dot gives "". Contains runs on the untrimmed argument, so Nothing raises inside the
    ''' Try and the Catch returns "".
    ''' </summary>
    Public Function GetFileExtention(ByVal strFileName As String) As String
        Try
            If strFileName.Contains(".") Then
                Return Trim(strFileName).Substring(Trim(strFileName).LastIndexOf(".") + 1)
            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

#End Region

#Region " FormatBytes "

    ''' <summary>
    ''' Each limit is 999 × 1024^n, so a scaled value above 999 moves up one unit; 1000 to 1023
    ''' bytes therefore shows as 0.98 to 1.00 KB. Example: 1,500,000 passes 1022976 but not
    ''' 1047527424, divides by 1048576 to 1.4305 and prints "1.43 MB". Zero and negative values fall
    ''' into the bytes branch.
    ''' </summary>
    Public Function FormatBytes(ByVal num_bytes As Double, Optional ByVal AutoFormat As Boolean = True) As String
        Dim bytes As Double = 0
        Dim result As String = ""
        ' Get the number of bytes.
        If num_bytes <= 999 Then
            ' 0 format for bytes.
            result = Format(num_bytes, "0") & " bytes"
        ElseIf num_bytes <= 1022976 Then
            ' 1022976 = 999 * 1024
            ' Kilobytes.
            result = ThreeNonZeroDigits(num_bytes / 1024, AutoFormat) & " KB"
        ElseIf num_bytes <= 1047527424 Then
            ' 1047527424 = 999 * 1024 * 1024
            ' Megabytes.
            result = ThreeNonZeroDigits(num_bytes / 1048576, AutoFormat) & " MB"
        ElseIf num_bytes <= 1072668082176 Then
            ' 1072668082176 = 999 * 1024 * 1024 * 1024
            ' Gigabytes.
            result = ThreeNonZeroDigits(num_bytes / 1073741824, AutoFormat) & " GB"
        ElseIf num_bytes <= 1098412116148224 Then
            ' 1098412116148224 = 999 * 1024 * 1024 * 1024 * 1024
            ' Terabytes.
            result = ThreeNonZeroDigits(num_bytes / 1099511627776, AutoFormat) & " TB"
        ElseIf num_bytes <= 1.1247740069357814E+18 Then
            ' The same pattern continues in Double literals: 999 × 1024^5 with divisor 1024^5 for
            ' PB, then 1024^6, 1024^7 and 1024^8 for EB, ZB and YB. Anything past the ZB limit is
            ' shown in YB with no cap, so that number can exceed 999.
            result = ThreeNonZeroDigits(num_bytes / 1125899906842624, AutoFormat) & " PB"
        ElseIf num_bytes <= 1.1517685831022401E+21 Then
            result = ThreeNonZeroDigits(num_bytes / 1.152921504606847E+18, AutoFormat) & " EB"
        ElseIf num_bytes <= 1.1794110290966939E+24 Then
            result = ThreeNonZeroDigits(num_bytes / 1.1805916207174113E+21, AutoFormat) & " ZB"
        Else
            result = ThreeNonZeroDigits(num_bytes / 1.2089258196146292E+24, AutoFormat) & " YB"
        End If
        Return result
    End Function

    ' Display a value with up to 3 digits
    ' after the decimal point.
    Private Function ThreeNonZeroDigits(ByVal Value As Double, Optional ByVal AutoFormat As Boolean = True) As String
        ' Fewer decimals as the value grows keeps about three significant digits: 523.6 gives
        ' "524", 12.34 gives "12.3" and 1.4305 gives "1.43". CInt rounds half to even, so 150.5
        ' gives "150". Format uses the current culture's decimal separator.
        If AutoFormat Then
            If Value >= 100 Then
                ' No digits after the decimal.
                Return Format(CInt(Value), "")
            ElseIf Value >= 10 Then
                ' One digit after the decimal.
                Return Format(Value, "0.0")
            Else
                ' Two digits after the decimal.
                Return Format(Value, "0.00")
            End If
        Else
            ' With AutoFormat False, every unit above bytes gets exactly three decimals, so 1.4305
            ' gives "1.431".
            Return Format(Value, "0.000")
        End If
    End Function

#End Region

#Region " SizeKB "

    ''' <summary>
    ''' Multiplies by 1024 and rounds half to even to a whole Long, so SizeKB(2) is 2048; CLng
    ''' raises OverflowException beyond the Long range.
    ''' </summary>
    Public Function SizeKB(ByVal dblValue As Double) As Long
        Return CLng(Math.Round(dblValue * 1024, 0))
    End Function

#End Region

#Region " SizeMB "

    Public Function SizeMB(ByVal dblValue As Double) As Long
        ' Adds one factor of 1024 before SizeKB, so SizeMB(1.5) goes through SizeKB(1536) to
        ' 1572864; rounding happens only once, at the end.
        Return SizeKB(dblValue * 1024)
    End Function

#End Region

#Region " SizeGB "

    Public Function SizeGB(ByVal dblValue As Double) As Long
        Return SizeMB(dblValue * 1024)
    End Function

#End Region

#Region " TranslateTimeToInteger "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' TranslateTimeToInteger: Translates the time datetime value to Integer for stored in the database
    ''' </summary>
    ''' <param name="TimeVar">timeVar: Time value to translate</param>
    ''' <returns>Integare value of [HHMMSS]</returns>
    ''' -----------------------------------------------------------------------------
    Public Function TranslateTimeToInteger(ByVal TimeVar As Date) As String
        ' Pads hour, minute and second to two digits each and returns a String, so 9:05:03 gives
        ' "090503" and the length is always six. If the value is stored as a number, the leading
        ' zero is lost (90503); TranslateIntegerDBToTime pads back to six for that reason. The
        ' date part is ignored.
        Dim strReturn As String
        If Len(TimeVar.Hour.ToString) = 1 Then
            strReturn = TimeVar.Hour.ToString.PadLeft(2, "0")
        Else
            strReturn = TimeVar.Hour.ToString
        End If
        If Len(TimeVar.Minute.ToString) = 1 Then
            strReturn = strReturn & TimeVar.Minute.ToString.PadLeft(2, "0")
        Else
            strReturn = strReturn & TimeVar.Minute.ToString
        End If
        If Len(TimeVar.Second.ToString) = 1 Then
            strReturn = strReturn & TimeVar.Second.ToString.PadLeft(2, "0")
        Else
            strReturn = strReturn & TimeVar.Second.ToString
        End If
        Return strReturn
    End Function

#End Region

#Region " TranslateDateToInteger "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' TranslateDateToInteger: Translates the Date datetime value to Integer for stored in the database
    ''' </summary>
    ''' <param name="TimeVar">timeVar: Date value to translate</param>
    ''' <returns>Integer value of [YYYYMMDD]</returns>
    ''' -----------------------------------------------------------------------------
    Public Function TranslateDateToInteger(ByVal TimeVar As Date) As String
        ' The year is written unpadded, followed by a two-digit month and day, so the
        ' eight-character layout that TranslateIntegerDBToDate reads at fixed positions holds only
        ' for years 1000 to 9999.
        Dim strReturn As String = ""
        strReturn = TimeVar.Year.ToString
        If Len(TimeVar.Month.ToString) = 1 Then
            strReturn = strReturn & TimeVar.Month.ToString.PadLeft(2, "0")
        Else
            strReturn = strReturn & TimeVar.Month.ToString
        End If
        If Len(TimeVar.Day.ToString) = 1 Then
            strReturn = strReturn & TimeVar.Day.ToString.PadLeft(2, "0")
        Else
            strReturn = strReturn & TimeVar.Day.ToString
        End If
        Return strReturn
    End Function

#End Region

#Region " TranslateIntegerDBToTime "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' TranslateIntegerDBToTime: Translates the integer value [HHMMSS] to Time value
    ''' </summary>
    ''' <param name="TimeVar">timeVar: Time value to translate</param>
    ''' <returns>DateTime whit appropriate time value</returns>
    ''' -----------------------------------------------------------------------------
    Public Function TranslateIntegerDBToTime(ByVal TimeVar As String) As Date
        ' Restores zeros lost in numeric storage: "90503" becomes "090503" and "0" becomes
        ' midnight. Only the first six characters are read.
        TimeVar = TimeVar.PadLeft(6, "0")
        Dim dtmReturn As Date = Now
        ' The result carries today's date from Now. An hour above 23, or minutes or seconds above
        ' 59, make the Date constructor throw, and non-digit text makes CInt throw.
        dtmReturn = New Date(Now.Year, Now.Month, Now.Day, _
                            CInt(TimeVar.Substring(0, 2)), _
                            CInt(TimeVar.Substring(2, 2)), _
                            CInt(TimeVar.Substring(4, 2)))
        Return dtmReturn
    End Function

#End Region

#Region " TranslateIntegerDBToDate "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' TranslateIntegerDBToDate: Translates the integer value [YYYYMMDD] to Date value
    ''' </summary>
    ''' <param name="TimeVar">timeVar: Date value to translate</param>
    ''' <returns>DateTime whit appropriate Date value</returns>
    ''' -----------------------------------------------------------------------------
    Public Function TranslateIntegerDBToDate(ByVal TimeVar As String) As Date
        ' Reads the year, month and day at positions 0-3, 4-5 and 6-7, so fewer than eight
        ' characters raises ArgumentOutOfRangeException and extra characters are ignored. The time
        ' is midnight.
        Dim dtmReturn As Date = New Date(CInt(TimeVar.Substring(0, 4)), _
                            CInt(TimeVar.Substring(4, 2)), _
                            CInt(TimeVar.Substring(6, 2)))
        Return dtmReturn
    End Function

#End Region

#Region " TranslateDaysToDBValues "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' TranslateDaysToDBValues: Translates the day name to appropriate DB value
    ''' </summary>
    ''' <param name="DayStr">DayStr: Day name</param>
    ''' <returns>Integer value of appropriate weekday</returns>
    ''' -----------------------------------------------------------------------------
    Public Function TranslateDaysToDBValues(ByVal DayStr As String) As Integer
        ' Each day is its own power of two, from Sunday 1 to Saturday 64, so days can be added
        ' together: Monday plus Friday is 2 + 32 = 34. Matching is exact and case-sensitive;
        ' unknown text falls out of the Select and returns the Integer default, 0.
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
        End Select
    End Function

#End Region

#Region " TranslateDaysDBValuesToInt "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' TranslateDaysDBValuesToInt: Translates the weekday DB value to day name
    ''' </summary>
    ''' <param name="DayInt">DayInt: weekday DB value</param>
    ''' <returns>String</returns>
    ''' -----------------------------------------------------------------------------
    Public Function TranslateDaysDBValuesToInt(ByVal DayInt As Integer) As String
        ' Reverses the mapping above for a single flag only; a sum such as 34, or 0, throws,
        ' whereas the other reverse translators here return "".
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
    End Function

#End Region

#Region " TranslateMonthDayToDBFreqInterval "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' TranslateMonthDayToDBFreqInterval: Translates the month day value to appropriate DB value
    ''' </summary>
    ''' <param name="DayVal">DayVal: Day value</param>
    ''' <returns>Integer value of appropriate Day</returns>
    ''' -----------------------------------------------------------------------------
    Public Function TranslateMonthDayToDBFreqInterval(ByVal DayVal As String) As Integer
        ' These codes are sequential, not flags: 1 for Sunday through 7 for Saturday, then 8, 9
        ' and 10 for "Day", "Weekday" and "Weekend day". Unknown text returns 0, which
        ' TranslateDBMonthDateToString turns into "".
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
    End Function

#End Region

#Region " TranslateDBMonthDateToString "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' TranslateDBMonthDateToString: Translate the DB Day Value to appropriate day name
    ''' </summary>
    ''' <param name="DBDay">DBDay: DB day value</param>
    ''' <returns>String</returns>
    ''' -----------------------------------------------------------------------------
    Public Function TranslateDBMonthDateToString(ByVal DBDay As Integer) As String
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
    End Function

#End Region

#Region " TranslateMonthRelativeToDBFreqRelativeInterval "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' TranslateMonthRelativeToDBFreqRelativeInterval: Translates the relative name to appropriate DB value
    ''' </summary>
    ''' <param name="RelativeVal">RelativeVal: relative name</param>
    ''' <returns>Integer</returns>
    ''' -----------------------------------------------------------------------------
    Public Function TranslateMonthRelativeToDBFreqRelativeInterval(ByVal RelativeVal As String) As Integer
        ' Relative positions are powers of two, so "3rd" is 4 and "Last" is 16, not 3 and 5.
        ' Unknown text returns 0.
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
    End Function

#End Region

#Region " TranslateDBMonthRelativeToString "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' TranslateDBMonthRelativeToString: Translates the relative value to appropriate string
    ''' </summary>
    ''' <param name="DBRel">DBRel: the relative DB value</param>
    ''' <returns>String whit appropriate relative value name</returns>
    ''' -----------------------------------------------------------------------------
    Public Function TranslateDBMonthRelativeToString(ByVal DBRel As Integer) As String
        ' Any value other than a single flag, for example 3 or 0, returns "".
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
    End Function

#End Region

#Region " TranslateIntSecondsToTime "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' TranslateIntSecondsToTime: Translate seconds value to time (opposite for DateDiff)
    ''' </summary>
    ''' <param name="IntVal">IntVal: seconds value</param>
    ''' <returns>string in 00:00:00 format</returns>
    ''' -----------------------------------------------------------------------------
    Public Function TranslateIntSecondsToTime(ByVal IntVal As Integer) As String
        ' Whole hours are taken first, then whole minutes from the remainder, and what is left is
        ' seconds: 3725 gives 1 hour and 125 left, which is 2 minutes and 5 seconds, so
        ' "01:02:05". Hours do not wrap at 24, so 90000 gives "25:00:00".
        If IntVal = 0 Then Return "00:00:00"
        Try
            Dim IntHours As Integer = 0
            Dim IntMinutes As Integer = 0
            Dim IntSeconds As Integer = 0
            ' Get Hours
            IntHours = Math.Floor(IntVal / 3600)
            ' Get Minutes
            IntMinutes = Math.Floor((IntVal - (IntHours * 3600)) / 60)
            ' Get Seconds
            IntSeconds = IntVal - (IntHours * 3600) - (IntMinutes * 60)
            Return IntHours.ToString.PadLeft(2, "0") & ":" & _
                   IntMinutes.ToString.PadLeft(2, "0") & ":" & _
                   IntSeconds.ToString.PadLeft(2, "0")
        Catch ex As Exception
            Return "00:00:00"
        End Try
    End Function

#End Region

#Region " BooleanToBit "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' BooleanToBit: Translates Boolean value to bit
    ''' </summary>
    ''' <param name="bolValue">bolvalue: value to translate to bit</param>
    ''' <returns>Bit value of boolean value</returns>
    ''' -----------------------------------------------------------------------------
    Public Function BooleanToBit(ByVal bolValue As Boolean) As Integer
        ' Gives 1 for True and 0 for False, the numeric form of a bit value in SQL text.
        If bolValue = True Then
            Return 1
        End If
        Return 0
    End Function

#End Region

#Region " DateTimeToDbDate "

    ''' <summary>
    ''' Builds "yyyy-MM-dd HH:mm:ss" by hand on a 24-hour clock, so the result does not depend on
    ''' the culture; milliseconds are dropped.
    ''' </summary>
    Public Function DateTimeToDbDate(ByVal dtmValue As Date) As String
        Return dtmValue.Year.ToString.PadLeft(4, "0") & "-" & _
                dtmValue.Month.ToString.PadLeft(2, "0") & "-" & _
                dtmValue.Day.ToString.PadLeft(2, "0") & " " & _
                dtmValue.Hour.ToString.PadLeft(2, "0") & ":" & _
                dtmValue.Minute.ToString.PadLeft(2, "0") & ":" & _
                dtmValue.Second.ToString.PadLeft(2, "0")
    End Function

#End Region

#Region " SQLManageEncrypt "

    ''' <summary>
    ''' Blank input returns "" without encrypting. Otherwise the text is encrypted with the
    ''' library's Rijndael provider, using KeySuffix as the key data, and returned as Base64.
    ''' </summary>
    Public Function SqlManageEncrypt(ByVal DataToEncrypt As String, ByVal KeySuffix As String) As String
        If Trim(DataToEncrypt) = "" Then Return ""
        Dim crpEncryption As New Encryption.Symmetric(Encryption.Symmetric.Provider.Rijndael, True)
        Dim dataKeySuffix As New Encryption.Data(KeySuffix)
        Dim dtaEncrypted As Encryption.Data = crpEncryption.Encrypt( _
                                New Encryption.Data(DataToEncrypt), dataKeySuffix)
        Return dtaEncrypted.ToBase64()
    End Function

#End Region

#Region " SQLManageDecrypt "

    ''' <summary>
    ''' Any exception during decoding or decryption returns "", so callers cannot tell a failure
    ''' apart from an empty original.
    ''' </summary>
    Public Function SqlManageDecrypt(ByVal DataToDecrypt As String, ByVal KeySuffix As String) As String
        If Trim(DataToDecrypt) = "" Then Return ""
        Dim crpEncryption As New Encryption.Symmetric(Encryption.Symmetric.Provider.Rijndael, True)
        Dim dataKeySuffix As New Encryption.Data(KeySuffix)
        Dim dtaEncrypted As New Encryption.Data(DataToDecrypt)
        Dim dtaDecrypted As Encryption.Data
        Try
            ' The Base64 text is loaded inside the Try, so malformed input ends in the Catch
            ' instead of reaching the caller.
            dtaEncrypted.Base64 = DataToDecrypt
            dtaDecrypted = _
                crpEncryption.Decrypt(dtaEncrypted, dataKeySuffix)
            Return dtaDecrypted.ToString()
        Catch ex As Exception
            Return ""
        End Try
    End Function

#End Region

#Region " IgnoreNullBoolean "

    ''' <summary>
    ''' DBNull gives the fallback; any other value is converted implicitly, so a value of the wrong
    ''' type raises InvalidCastException and Nothing becomes False.
    ''' </summary>
    Public Function IgnoreNullBoolean(ByVal objValue As Object, _
                                      Optional ByVal bolReturnValue As Boolean = False) As Boolean
        If IsDBNull(objValue) Then Return bolReturnValue
        Return objValue
    End Function

#End Region

#Region " IgnoreNullString "

    ''' <summary>
    ''' A Nothing argument is not DBNull, so it comes back as Nothing, not as strReturnValue.
    ''' </summary>
    Public Function IgnoreNullString(ByVal objValue As Object, _
                                     Optional ByVal strReturnValue As String = "") As String
        If IsDBNull(objValue) Then Return strReturnValue
        Return objValue
    End Function

#End Region

#Region " IgnoreNullDate "

    ''' <summary>
    ''' The default fallback, Nothing, is DateTime.MinValue for a Date.
    ''' </summary>
    Public Function IgnoreNullDate(ByVal objValue As Object, _
                                   Optional ByVal dtmReturnValue As DateTime = Nothing) As Date
        If IsDBNull(objValue) Then Return dtmReturnValue
        Return objValue
    End Function

#End Region

#Region " IgnoreNullInteger "

    ''' <summary>
    ''' The default fallback is -1, so callers for whom -1 is a real value pass their own;
    ''' IsJobRunning passes 0.
    ''' </summary>
    Public Function IgnoreNullInteger(ByVal objValue As Object, _
                                      Optional ByVal intReturnValue As Integer = -1) As Integer
        If IsDBNull(objValue) Then Return intReturnValue
        Return objValue
    End Function

#End Region

#Region " IgnoreNullLong "

    Public Function IgnoreNullLong(ByVal objValue As Object, _
                                      Optional ByVal lngReturnValue As Long = -1) As Long
        If IsDBNull(objValue) Then Return lngReturnValue
        Return objValue
    End Function

#End Region

#Region " IgnoreNullSingle "

    ''' <summary>
    ''' A Double value is narrowed to Single on return.
    ''' </summary>
    Public Function IgnoreNullSingle(ByVal objValue As Object, _
                                     Optional ByVal sngReturnValue As Single = -1) As Single
        If IsDBNull(objValue) Then Return sngReturnValue
        Return objValue
    End Function

#End Region

#Region " EmptyToNull "

    ''' <summary>
    ''' Numbers and numeric strings such as "12" go out unquoted in invariant culture, so 3.5 is
    ''' "3.5" whatever the local separator. Zero becomes NULL, so a 0 cannot be written through this
    ''' function.
    ''' </summary>
    Public Function EmptyToNull(ByVal objValue As Object) As String
        If IsNumeric(objValue) Then
            If objValue = 0 Then
                Return "NULL"
            End If
            Return Convert.ToString(objValue, Globalization.CultureInfo.InvariantCulture)
        End If
        ' OrElse keeps DBNull away from Trim. Nothing and whitespace become NULL; other text
        ' becomes a Unicode literal with single quotes doubled, so it's becomes N'it''s'.
        If IsDBNull(objValue) OrElse (objValue = Nothing Or Trim(objValue) = "") Then
            Return "NULL"
        Else
            Return "N'" & CStr(objValue).Replace("'", "''") & "'"
        End If
    End Function

#End Region

End Module
