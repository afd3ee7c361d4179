Option Explicit On 
Option Strict On

Imports System.Windows.Forms
Imports System.IO

''' <summary>
''' Downloads an XML definition of update actions and carries out each listed download or delete.
''' Each step is reported through the base form's progress calls.
''' </summary>
Public Class frmActionUpdate

#Region "Private Vars"

    ''' <summary>
    ''' These three values are set by the constructor or the properties and passed as they are to
    ''' clsFileDownload. Path and file name are joined by plain string concatenation, so the
    ''' download path needs its trailing separator: "C:\Upd\" &amp; "defs.xml" gives
    ''' "C:\Upd\defs.xml".
    ''' </summary>
    Private m_RemoteUri As String
    Private m_DownloadPath As String
    Private m_DownloadFileName As String

#End Region

#Region "CTor"

    Public Property DownloadPath() As String
        Get
            Return m_DownloadPath
        End Get
        Set(ByVal Value As String)
            m_DownloadPath = Value
        End Set
    End Property

    Public Property RemoteUri() As String
        Get
            Return m_RemoteUri
        End Get
        Set(ByVal Value As String)
            m_RemoteUri = Value
        End Set
    End Property

    Public Property DownloadFileName() As String
        Get
            Return m_DownloadFileName
        End Get
        Set(ByVal Value As String)
            m_DownloadFileName = Value
        End Set
    End Property

    Public Sub New(ByVal strRemoteUri As String, ByVal strDownloadPath As String, ByVal strDownloadFileName As String)
        MyBase.New(Nothing, "Updating", False, False, True)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        'Intialize parametric data
        m_RemoteUri = strRemoteUri
        m_DownloadPath = strDownloadPath
        m_DownloadFileName = strDownloadFileName

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = " Executing: " & Me.ActionTitle
        ' This is a Shared setting, so it turns off the cross-thread access check for every
        ' control in the process, not just this form.
        Control.CheckForIllegalCrossThreadCalls = False

    End Sub

#End Region

#Region "Member functions"

    ''' <summary>
    ''' StartAll and FinishAll bracket the whole run; FinishAll sits in Finally so that it runs on
    ''' every exit path.
    ''' </summary>
    Protected Overrides Sub StartExecution()

        Try
            'All the Process
            Me.StartAll()

            'Delete previous Xml Definition file.
            Try
                Me.Start("Deleteing old Defination file")
                ' Removing the old file first means that, when the delete succeeds, the Exists
                ' test after the download can only pass for a file written by this run. A failed
                ' delete is reported without a message, and the update carries on.
                If IO.File.Exists(Me.m_DownloadPath & Me.m_DownloadFileName) Then
                    IO.File.Delete(Me.m_DownloadPath & Me.m_DownloadFileName)
                End If
                Me.Finish(True)
            Catch ex As Exception
                Me.Finish(False)
            End Try

            'Start checking for internet connection.
            Me.Start("Checking available internet connection")
            Try
                Dim FileDownload As clsFileDownload
                FileDownload = New clsFileDownload(Me.m_RemoteUri, Me.m_DownloadPath, Me.m_DownloadFileName)
                Dim bCheckConnection As Boolean
                ' The connection result becomes the step's outcome. When it is False, no download
                ' is attempted and only FinishAll follows.
                bCheckConnection = FileDownload.CheckConnection
                Me.Finish(bCheckConnection)

                'Connected to internet
                If bCheckConnection Then
                    'Start with downloading the XML Defintion file & de-serilizing it.
                    Me.Start("Getting Xml defination file " & Me.m_DownloadFileName)
                    ' If this throws, the catch below closes the open step with the error text,
                    ' and the script loop is skipped.
                    FileDownload.GetXmlDefinationFile()
                    Me.Finish(True)

                    If System.IO.File.Exists(Me.m_DownloadPath & Me.m_DownloadFileName) Then

                        'The Xml Definition file would be used to issue the download procedures.
                        Dim Serialization As New xmlScriptSerialization
                        Dim Scripts As Script_Multiple
                        ' SerializeScript reads the file at that path into a Script_Multiple,
                        ' whose multiScript entries drive the loop below.
                        Scripts = Serialization.SerializeScript(Me.m_DownloadPath & Me.m_DownloadFileName)

                        For Each Script As Script In Scripts.multiScript
                            Dim key As String = Script.Action
                            ' Each entry is handled by its Action. Download fetches the named
                            ' file, Delete removes it, and Update or any other value does nothing.
                            ' For the entries Download a.sql, Delete b.sql and Update c.sql, two
                            ' steps are shown.
                            Select Case key
                                Case "Download"
                                    ' An entry whose file name is empty or Nothing is skipped
                                    ' without a progress step. The Delete case has no such check.
                                    If Script.FileName <> "" Then
                                        ' Each file gets its own Try, so one failed download or
                                        ' delete is reported and the loop moves on to the next
                                        ' entry.
                                        Try
                                            Me.Start("Getting script " & Script.FileName)
                                            FileDownload.DownloadFile(Script.FileName)
                                            Me.Finish(True)
                                        Catch ex1 As Exception
                                            Me.Finish(False, ex1.Message)
                                        End Try
                                    End If

                                Case "Delete"
                                    Try
                                        Me.Start("Updating script " & Script.FileName)
                                        FileDownload.DeleteFile(Script.FileName)
                                        Me.Finish(True)
                                    Catch ex1 As Exception
                                        Me.Finish(False, ex1.Message)
                                    End Try

                                Case "Update"

                            End Select
                        Next
                    End If
                End If
            Catch ex As Exception
                ' Reports errors raised by the connection check, the definition download or the
                ' reading of the definition file.
                Me.Finish(False, ex.Message)
            End Try

        Catch ex As Exception
            Me.Finish(False, ex.Message)
        Finally
            Me.FinishAll()
        End Try

    End Sub

#End Region

End Class
