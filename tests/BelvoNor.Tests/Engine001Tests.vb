Imports BelvoNor.Engine.Base

''' <summary>
''' 001's own rules that need no server: the stored-secret encryption, job schedules and run
''' times, backup history types and files, and the directory with no LDAP path.
''' </summary>
Public Class Engine001Tests

    <Fact>
    Public Sub EncryptedTextReadsBackOnlyWithItsKey()
        Dim strEncrypted As String = SqlManageEncrypt("sa-password", "<server-key>")

        Assert.NotEqual("sa-password", strEncrypted)
        Assert.Equal("sa-password", SqlManageDecrypt(strEncrypted, "<server-key>"))
        Assert.Equal("", SqlManageDecrypt(strEncrypted, "<other-key>"))
        Assert.Equal("", SqlManageEncrypt("  ", "<server-key>"))
    End Sub

    <Fact>
    Public Sub WizardDefaultScheduleRunsWeeklyOnTheNamedDay()
        Dim objSchedule As New SqlJobSchedule(SqlJobSchedule.WeekDaysEnum.Sun, SqlJobSchedule.RecurrrencyTypeEnum.Weekly, 1, 0, 0, 0, 20261214, 99991231, 210000, 235959)

        Assert.Equal("Occurs every week on Sunday at 21:00:00. Schedule starts on " & New Date(2026, 12, 14).ToShortDateString & ".", objSchedule.Description)
    End Sub

    <Fact>
    Public Sub ScheduleFromTheFormTakesUpdateScheduleArgumentOrder()
        ' frmSchedule: type, subday type, subday interval, interval, recurrence, relative, end date, end time, start date, start time.
        Dim objSchedule As New SqlJobSchedule()
        objSchedule.UpdateSchedule(8, 8, 2, 42, 2, 0, 20270131, 180000, 20260101, 80000)

        Assert.Equal("Occurs every 2 weeks on Monday, Wednesday, Friday every 2 hours between 08:00:00 and 18:00:00. Schedule starts on " & _
                     New Date(2026, 1, 1).ToShortDateString & " and ends on " & New Date(2027, 1, 31).ToShortDateString & ".", objSchedule.Description)
        Assert.Equal(20260101, objSchedule.ActiveStartDate)
    End Sub

    <Fact>
    Public Sub MonthlyRelativeScheduleNamesTheWeekOfTheMonth()
        Dim objSchedule As New SqlJobSchedule(32, 2, 1, 0, 16, 1, 20260101, 99991231, 30000, 235959)

        Assert.StartsWith("Occurs every month on the Last Monday at 03:00:00.", objSchedule.Description)
    End Sub

    <Theory>
    <InlineData("D", "DATA", DatabaseBASE.BackupTypeEnum.D)>
    <InlineData("I", "DIFFERENTIAL", DatabaseBASE.BackupTypeEnum.I)>
    <InlineData("L", "LOG", DatabaseBASE.BackupTypeEnum.L)>
    <InlineData("F", "FILE/FILEGROUP", DatabaseBASE.BackupTypeEnum.D)>
    Public Sub BackupHistoryTypeFollowsTheMsdbCode(ByVal strCode As String, ByVal strType As String, ByVal enuBackupType As DatabaseBASE.BackupTypeEnum)
        Dim objHistory As New BackupHistory(Nothing, "Sales", "C:\Backup\Sales.bak", 7, 12, strCode, New Date(2026, 12, 1), 1)

        Assert.Equal(strType, objHistory.Type)
        Assert.Equal(enuBackupType, objHistory.BackupType)
    End Sub

    <Fact>
    Public Sub RunAtMidnightShowsItsDateAndNoDateShowsNothing()
        Dim strMidnight As String = New Date(2026, 12, 14).ToShortDateString & " " & New Date(2026, 12, 14).ToShortTimeString
        Dim objJob As New SqlJob(Nothing, Guid.Empty, "nightly", True, "", 1, "", "", Now, Now, 20261214, 0, SqlJob.SqlJobLastRunOutcomeEnum.Succeeded, 20261214, 0, SqlJob.SqlJobRunStatusEnum.Unknown, 1, 1, "", "", "")
        Dim objStep As New SqlJobStep(Nothing, objJob, 1, "step", SqlJobStep.StepSubSystemEnum.TSQL, "", 0, SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess, 0,
                                      SqlJobStep.OnStepActionEnum.QuitJobReportingFailure, 0, "", "", 0, 0, SqlJob.SqlJobLastRunOutcomeEnum.Succeeded, 0, 0, 20261214, 0)
        Dim objHistory As New SqlJobHistory(Nothing, objJob, 0, "nightly", "", SqlJob.SqlJobLastRunOutcomeEnum.Succeeded, 20261214, 0, 1)

        Assert.Equal({strMidnight, strMidnight, strMidnight, strMidnight}, {objJob.LastRun, objJob.NextRun, objStep.LastRun, objHistory.HistoryRunDate})
        Dim objNever As New SqlJob(Nothing, Guid.Empty, "never", True, "", 1, "", "", Now, Now, 0, 0, SqlJob.SqlJobLastRunOutcomeEnum.Unknown, 0, 0, SqlJob.SqlJobRunStatusEnum.Unknown, 1, 0, "", "", "")
        Assert.Equal({"", ""}, {objNever.LastRun, objNever.NextRun})
    End Sub

    <Fact>
    Public Sub SqlLiteralOfAFractionUsesAPointAndNullStaysNull()
        Dim objCulture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Assert.Equal({"1.5", "NULL"}, {SQLManageModule.EmptyToNull(1.5), SQLManageModule.EmptyToNull(DBNull.Value)})
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = objCulture
        End Try
    End Sub

    <Fact>
    Public Sub EncryptedBackupFileIsKnownByItsExtension()
        Assert.True(New BackupFile(Nothing, "C:\Backup\Sales.bake").IsEncrypted)
        Assert.False(New BackupFile(Nothing, "C:\Backup\Sales.bakc").IsEncrypted)
    End Sub

    <Fact>
    Public Sub WithoutDirectoryTheCurrentUserIsTheProcessLoginWithNoGroups()
        Dim objAD As New ADirectory("", "", "")

        Assert.Equal(Environment.UserName, objAD.CurrentUser.UserLoginName)
        Assert.Empty(objAD.CurrentUser.GroupsMembership)
        Assert.Equal({Environment.UserName}, objAD.GetAllADUsers().Keys.ToArray())
    End Sub

    <Fact>
    Public Sub DomainNameComesFromTheRootPath()
        Assert.Equal("example.com", New ADirectory("LDAP://127.0.0.1/OU=Staff,DC=example,DC=com", "", "").DomainName)
    End Sub

End Class
