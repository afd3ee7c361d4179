Imports System.IO
Imports BelvoNor.Engine.Base

''' <summary>
''' What SQL Server and the product's server extension do for the program, through 001's own
''' classes against the stand-in: xp_cmdshell as sp_configure allows it, the extension's file
''' operations, index fragmentation and its repair, detach and attach, the MAC address activation
''' reads, and the drives.
''' </summary>
<Collection("StandIn")>
Public Class StandInServerOperationsTests
    Private ReadOnly m_objServer As SQLServerBASE

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objServer = New SQLServerBASE(objStandIn.ServerName(1), True, StandInFixture.Login, StandInFixture.Password, False, True, False, False, False, "")
    End Sub

    <Fact>
    Public Sub CommandShellRunsOnlyWhileSpConfigureAllowsIt()
        m_objServer.DisableCommandShell(True)
        Dim colRefused = m_objServer.CommandShell("echo ops")
        Assert.Equal(1, colRefused.Count)
        Assert.Contains("xp_cmdshell", CStr(colRefused(1)))

        ' turned on for the one command, and off again after it
        Dim tblOutput = CType(m_objServer.ExecuteCommandShellWithEnable("echo ops"), DataTable)
        Assert.Equal("ops", tblOutput.Rows(0)("output"))
        Assert.Contains("xp_cmdshell", CStr(m_objServer.CommandShell("echo ops")(1)))

        m_objServer.EnableCommandShell(True)
        Try
            ' each line is an item, an empty line and the closing NULL row are ""
            Assert.Equal(New Object() {"a", "", "b", ""}, m_objServer.CommandShell("printf 'a\n\nb\n'").Cast(Of Object)().ToArray())
        Finally
            m_objServer.DisableCommandShell(True)
        End Try
    End Sub

    <Fact>
    Public Sub ExtensionCopiesCompressesAndDecompressesFilesOnTheServer()
        Dim strFolder = Path.Combine(Path.GetTempPath(), "ops-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strFolder)
        Try
            Dim strSource = Path.Combine(strFolder, "db.bak")
            File.WriteAllText(strSource, String.Concat(Enumerable.Repeat("backup page ", 500)))
            ' the program writes Windows paths: a destination ending in \ is a folder
            m_objServer.Extended.VerifyDirectory(strFolder & "\copies")
            m_objServer.Extended.FileCopy(strSource, strFolder & "\copies\")
            Dim strCopy = Path.Combine(strFolder, "copies", "db.bak")
            Assert.True(m_objServer.FileExist(strCopy))

            Dim strCompressed = m_objServer.Extended.FileCompress(strCopy)
            Assert.Equal(strCopy & "c", strCompressed)
            Assert.False(File.Exists(strCopy))
            Assert.True(m_objServer.Extended.FileSize(strCompressed) < New FileInfo(strSource).Length)

            Assert.Equal(strCopy, m_objServer.Extended.FileDecompress(strCompressed))
            Assert.Equal(File.ReadAllText(strSource), File.ReadAllText(strCopy))
            Assert.False(File.Exists(strCompressed))
        Finally
            Directory.Delete(strFolder, True)
        End Try
    End Sub

    <Fact>
    Public Sub DetachedDatabaseLeavesAPrimaryFileThatAttachesAgain()
        m_objServer.Query.ExecuteNonQuery("IF DB_ID(N'ops_again') IS NOT NULL DROP DATABASE [ops_again] IF DB_ID(N'ops_detach') IS NOT NULL DROP DATABASE [ops_detach] CREATE DATABASE [ops_detach]")
        m_objServer.Query.ExecuteNonQuery("CREATE TABLE t (id int) INSERT INTO t VALUES (7)", 60, "ops_detach")
        Dim strFile = CStr(m_objServer.Query.ExecuteScalar("SELECT filename FROM master..sysdatabases WHERE name = N'ops_detach'"))
        Assert.Equal("ops_detach", m_objServer.MdfFileDatabase(strFile))

        Call New DatabaseBASE(m_objServer, "ops_detach").Detach()
        Assert.Equal(0, m_objServer.Query.ExecuteScalar("SELECT COUNT(*) FROM master..sysdatabases WHERE name = N'ops_detach'"))
        Assert.True(m_objServer.IsMdfFile(strFile))
        Assert.Equal("", m_objServer.MdfFileDatabase(strFile))

        ' as 002's SQLServer.AttachDatabase sends it
        m_objServer.Query.ExecuteNonQuery("EXEC master..sp_attach_single_file_db @dbname = N'ops_again', @physname = N'" & strFile & "'")
        Assert.Equal(7, m_objServer.Query.ExecuteScalar("SELECT id FROM ops_again..t"))
        m_objServer.Query.ExecuteNonQuery("DROP DATABASE [ops_again]")
    End Sub

    <Fact>
    Public Sub IndexFragmentationIsReadAndTheIndexDefragsAndRebuilds()
        m_objServer.Query.ExecuteNonQuery("IF DB_ID(N'ops_index') IS NOT NULL DROP DATABASE [ops_index] CREATE DATABASE [ops_index]")
        m_objServer.Query.ExecuteNonQuery("CREATE TABLE t (id int, v nvarchar(60)) CREATE INDEX ix_v ON t (v) DECLARE @i int SET @i = 0 " &
                                          "WHILE @i < 300 BEGIN INSERT INTO t VALUES (@i, REPLICATE(N'v', 50)) SET @i = @i + 1 END", 60, "ops_index")
        Dim colIndexes As New IndexCollection(m_objServer, "ops_index", 0)
        Dim objIndex = colIndexes("t", "ix_v")

        Assert.True(objIndex.Pages > 1)
        Assert.InRange(objIndex.ScanDensity, 1, 100)
        Assert.InRange(objIndex.LogicalFragmentation, 0, 100)
        objIndex.Defrag()
        objIndex.Rebuild(0)
        Assert.Equal(300, m_objServer.Query.ExecuteScalar("SELECT COUNT(*) FROM t WHERE v > N'u'", 60, True, "ops_index"))
        m_objServer.Query.ExecuteNonQuery("DROP DATABASE [ops_index]")
    End Sub

    <Fact>
    Public Sub MacAddressIsOneOfThisMachinesAddresses()
        Dim strAddress = CStr(m_objServer.Extended.MacAddress(1))

        Assert.Matches("^([0-9A-F]{2}-){5}[0-9A-F]{2}$", strAddress)
        Assert.Contains(strAddress, Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces().Select(Function(n) BitConverter.ToString(n.GetPhysicalAddress().GetAddressBytes())))
    End Sub

    <Fact>
    Public Sub LogicalDrivesListTheRootFileSystemAsC()
        Dim colDrives = m_objServer.Extended.LogicalDrives()

        Assert.Equal(1, colDrives.Count)
        Assert.Equal("C", colDrives(0).Drive)
        Assert.InRange(colDrives(0).FreeBytes, 1, colDrives(0).TotalBytes)
    End Sub
End Class
