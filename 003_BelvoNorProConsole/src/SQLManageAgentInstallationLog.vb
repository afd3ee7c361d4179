''' <summary>
''' Appends timestamped lines to a log file kept in the application's directory, tagging each line
''' with the server's machine name and server name. The constructor stores the server, creates the
''' file with a header line if it does not exist yet, and then writes a dashed separator, so each
''' new instance marks where its entries begin. Every write opens the file in append mode and closes
''' it again, and any failure is passed to ActivityLogger instead of being thrown to the caller.
''' </summary>
Public Class SQLManageAgentInstallationLog


#Region "Constants"

    Private Const c_strAgentInstallationLogFile As String = "SQLManageEnterpriseAgentInstallation.log"

#End Region

#Region "Class Variables"

    Private m_objServer As BelvoNor.Engine.Pro.SQLServer

#End Region

#Region "Constructor & Deconstructor"

    Public Sub New(ByVal objServer As BelvoNor.Engine.Pro.SQLServer)

        ' This must be set before the WriteLine call below, because WriteLine reads
        ' Server.MachineName and Server.Name for every line.
        m_objServer = objServer

        'verify log file exists...
        VerifyLogFile()

        WriteLine("------------------")

    End Sub

#End Region

#Region "Private Properties"

    Private ReadOnly Property Server() As BelvoNor.Engine.Pro.SQLServer
        Get
            Return m_objServer
        End Get
    End Property

#End Region

#Region "Public Subs"

    Private Sub VerifyLogFile()

        Try
            ' The path is built by joining the application directory and the file name with a
            ' backslash; the header line is written only when the file is first created.
            If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\" & c_strAgentInstallationLogFile) = False Then
                ' Create a stream to write to the destination file 
                Dim lStreamWriter As New System.IO.StreamWriter(My.Application.Info.DirectoryPath & "\" & c_strAgentInstallationLogFile, False)

                'write init values
                lStreamWriter.WriteLine(Now.ToString & " Agent installation log file created...")

                'Flush all output and close the destination data stream. 
                lStreamWriter.Close()
            End If
        Catch E As Exception
            ' The error is logged and swallowed, so construction goes on and the separator write
            ' is still attempted.
            ActivityLogger.Exception(E, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    Public Sub WriteLine(ByVal strMessage As String)

        Try
            ' Passing True opens in append mode, and the file is closed after each message, so no
            ' handle is held between writes.
            Dim lStreamWriter As New System.IO.StreamWriter(My.Application.Info.DirectoryPath & "\" & c_strAgentInstallationLogFile, True)

            lStreamWriter.WriteLine(Now.ToString & " [Machine: " & Server.MachineName & ", Server: " & Server.Name & "] " & _
                                    strMessage)

            'Flush all output and close the destination data stream. 
            lStreamWriter.Close()
        Catch E As Exception
            ActivityLogger.Exception(E, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub
#End Region

End Class
