Imports BelvoNor.Pro.Console.xmlScriptSerialization
Imports System.IO
Imports System.Net

Public Class clsFileDownload
    ''' <summary>
    ''' Default target folder: the application's directory plus a Scripts subfolder. DownloadFile
    ''' falls back to it when DownloadPath is empty, and GetScriptsUpdate always reads its script
    ''' list from here.
    ''' </summary>
    Dim DefualtDownlodPath As String = My.Application.Info.DirectoryPath.ToString & "\Scripts\"
    Dim m_WebClient As WebClient
    Dim m_RemoteUri As String
    Dim m_DownloadPath As String
    Dim m_DownloadFileName As String
    ''' <summary>
    ''' Size of each read from the download stream. Each chunk is appended to the target file before
    ''' the next one is read.
    ''' </summary>
    Private Const downloadBlockSize As Integer = 1024
    ''' <summary>
    ''' Cleared at the start of every Download and set by Cancel. The read loop checks it before
    ''' writing a chunk and again after reading the next one.
    ''' </summary>
    Private canceled As Boolean = False
    Private m_downloadingTo As String
    Public ReadOnly Property DownloadingTo() As String
        Get
            Return m_downloadingTo
        End Get
    End Property

    Public Sub Cancel()
        canceled = True
    End Sub

    Public Event ProgressChanged As DownloadProgressHandler

    Public Property Proxy() As IWebProxy
        Get
            Return m_proxy
        End Get
        Set(ByVal value As IWebProxy)
            m_proxy = value
        End Set
    End Property
    Private m_proxy As IWebProxy = Nothing

    Public Sub Download(ByVal url As String)
        Download(url, "")
    End Sub

    ''' <summary>
    ''' Streams the resource into destFolder, appending one chunk at a time. Only a
    ''' UriFormatException is turned into an ArgumentException. Other exceptions propagate, and
    ''' Finally still closes the download.
    ''' </summary>
    Public Sub Download(ByVal url As String, ByVal destFolder As String)
        Dim dd As DownloadData = Nothing
        canceled = False
        Try
            dd = DownloadData.Create(url, destFolder, m_proxy)

            Dim fileName As String = Path.GetFileName(dd.Response.ResponseUri.ToString())
            destFolder = destFolder.Replace("file:///", "").Replace("file://", "")
            m_downloadingTo = Path.Combine(destFolder, fileName)
            ' An existing file is kept, so new bytes go after its current content. Creating the
            ' file here means it exists even when the stream yields no bytes.
            If (Not File.Exists(m_downloadingTo)) Then
                Dim fs As FileStream = File.Create(m_downloadingTo)
                fs.Close()
            End If

            Dim block() As Byte = New Byte(downloadBlockSize - 1) {}
            ' Counting starts from dd.StartPoint rather than zero.
            Dim progress As Long = dd.StartPoint
            Dim downloadCanceled As Boolean = False

            Dim numBytesRead As Integer = dd.DownloadStream.Read(block, 0, downloadBlockSize)
            Do While (numBytesRead > 0)
                ' A cancel seen here stops the loop before the chunk already read is written.
                If (canceled) Then
                    downloadCanceled = True
                    dd.Close()
                    Exit Do
                End If

                progress += numBytesRead
                SaveToFile(block, numBytesRead, m_downloadingTo)

                numBytesRead = dd.DownloadStream.Read(block, 0, downloadBlockSize)

                If dd.IsProgressKnown Then
                End If

                If canceled Then
                    downloadCanceled = True
                    dd.Close()
                    Exit Do
                End If
            Loop
        Catch ex As UriFormatException
            Throw New ArgumentException(String.Format("Could not parse the URL ""{0}"" - it's either malformed or is an unknown protocol.", url), ex)
        Finally
            If (dd IsNot Nothing) Then
                dd.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Opens, writes and closes the file for every chunk. FileMode.Append creates the file if it is
    ''' missing and positions writes at its end.
    ''' </summary>
    Private Sub SaveToFile(ByVal buffer() As Byte, ByVal count As Integer, ByVal fileName As String)
        Dim fs As FileStream = Nothing
        Try
            fs = File.Open(fileName, IO.FileMode.Append, FileAccess.Write)
            fs.Write(buffer, 0, count)
        Catch ex As ArgumentException
            Throw New ArgumentException(String.Format("Error trying to save file ""{0}"": {1}", fileName, ex.Message), ex)
        Finally
            If (fs IsNot Nothing) Then
                fs.Close()
            End If
        End Try
    End Sub

    Public Property DownloadPath() As String
        Get
            Return m_DownloadPath
        End Get
        Set(ByVal value As String)
            m_DownloadPath = value
        End Set
    End Property

    Public Property RemoteUri() As String
        Get
            Return m_RemoteUri
        End Get
        Set(ByVal value As String)
            m_RemoteUri = value
        End Set
    End Property

    Public Property DownloadFileName() As String
        Get
            Return m_DownloadFileName
        End Get
        Set(ByVal value As String)
            m_DownloadFileName = value
        End Set
    End Property


    Public ReadOnly Property ConWebClient() As WebClient
        Get
            If m_WebClient Is Nothing Then
                m_WebClient = New WebClient
            End If

            Return m_WebClient

        End Get
    End Property

    Public Sub New()

    End Sub

    Public Sub New(ByVal strRemoteUri As String, ByVal strDownloadPath As String, ByVal strFileName As String)
        m_RemoteUri = strRemoteUri
        m_DownloadPath = strDownloadPath
        m_DownloadFileName = strFileName
    End Sub

    ''' <summary>
    ''' Returns True or throws. GetResponse raises a WebException for connection failures and
    ''' non-success HTTP statuses, so False is never returned. The probe always targets
    ''' DownloadFileName.
    ''' </summary>
    Public Function CheckConnection() As Boolean
        Dim request As Net.HttpWebRequest
        request = Net.WebRequest.Create(m_RemoteUri & "/" & m_DownloadFileName)
        request.KeepAlive = False
        Dim response As Net.HttpWebResponse
        response = request.GetResponse()
        response.Close()
        request = Nothing
        response = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Turns every outcome into a Boolean. An empty RemoteUri or a status other than OK reaches the
    ''' final Return Nothing, which converts to False.
    ''' </summary>
    Public Function CheckAvailableConnection() As Boolean
        Try
            If m_RemoteUri <> "" Then
                Try
                    Dim request As Net.HttpWebRequest
                    request = Net.WebRequest.Create(m_RemoteUri & "/" & m_DownloadFileName)
                    Dim response As Net.HttpWebResponse
                    response = request.GetResponse
                    request.Abort()
                    If (response.StatusCode = Net.HttpStatusCode.OK) Then
                        Return True
                    End If
                Catch ue As WebException
                    Return False
                Catch ex As Exception
                    Return False
                End Try
            End If
        Catch ex As Exception
            Return False
        End Try
        Return Nothing
    End Function

    Public Function CheckFileAvailableToDownload(ByVal FileName As String) As Boolean
        Try
            ' "And" evaluates both sides. If either field is Nothing, ToString throws and the
            ' Catch returns False.
            If Not m_RemoteUri.ToString = "" And Not m_DownloadFileName.ToString = "" Then
                ' CheckConnection probes DownloadFileName, but the stream below opens the FileName
                ' argument. A missing definition file therefore makes this return False even when
                ' FileName exists.
                If CheckConnection() Then
                    Using rs As Stream = ConWebClient.OpenRead(m_RemoteUri & "/" & FileName)
                        If rs.CanRead Then
                            Return True
                        End If
                    End Using
                End If
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Sub DeleteFile(ByVal FileName As String)
        If FileName <> "" Then
            ' The path joins DownloadPath and FileName with "/". It only matches files saved by
            ' DownloadFile once DownloadPath is set, including the default set there.
            If System.IO.File.Exists(m_DownloadPath & "/" & FileName) Then
                System.IO.File.Delete(m_DownloadPath & "/" & FileName)
            End If
        End If
    End Sub
    Public Sub DownloadFile(ByVal FileName As String)
        ' Requires RemoteUri and DownloadFileName to be non-empty even though FileName is what
        ' gets fetched. Otherwise it silently does nothing.
        If Not m_RemoteUri.ToString = "" And Not m_DownloadFileName.ToString = "" Then
            If String.IsNullOrEmpty(m_DownloadPath) Then
                ' The default is stored back into the field, so later DeleteFile calls use the
                ' same folder.
                m_DownloadPath = DefualtDownlodPath
            End If
            Download(m_RemoteUri & "/" & FileName, m_DownloadPath)
        End If
    End Sub
    Public Sub GetXmlDefinationFile()

        ' Downloads the file named by DownloadFileName into DownloadPath or the default folder.
        DownloadFile(m_DownloadFileName)

    End Sub

    ''' <summary>
    ''' Reads the script list from ScriptFile.xml in the default folder and downloads each named
    ''' script into DownloadPath. If that file is absent, nothing happens.
    ''' </summary>
    Public Sub GetScriptsUpdate()

        Try
            Dim ScriptCollect As Script_Multiple
            If System.IO.File.Exists(DefualtDownlodPath & "ScriptFile.xml") Then
                Dim objScripts As New xmlScriptSerialization
                ScriptCollect = objScripts.SerializeScript(DefualtDownlodPath & "ScriptFile.xml")
                For Each objScript As Script In ScriptCollect.multiScript
                    ' Entries with an empty FileName are skipped.
                    If objScript.FileName <> "" Then
                        DownloadFile(objScript.FileName)
                    End If
                Next
            End If
        Catch ex As Exception
            ' Rethrows the original exception unchanged, keeping its stack trace.
            Throw
        End Try

    End Sub

End Class

Public Class DownloadEventArgs : Inherits EventArgs

    Public Sub New(ByVal totalFileSize As Long, ByVal currentFileSize As Long)
        m_totalFileSize = totalFileSize
        m_currentFileSize = currentFileSize

        ' Derives the whole-number percentage. For example, 512 of 2048 bytes gives 25.
        ' totalFileSize must be nonzero: a zero gives a non-finite Double, which CInt cannot
        ' convert.
        m_percentDone = CInt(currentFileSize / totalFileSize * 100)
    End Sub

    ''' <summary>
    ''' Only the state is set, so PercentDone stays 0 and both sizes stay 0.
    ''' </summary>
    Public Sub New(ByVal state As String)
        m_downloadState = state
    End Sub

    ''' <summary>
    ''' The percentage is taken as given and not checked against any sizes.
    ''' </summary>
    Public Sub New(ByVal percentDone As Integer, ByVal state As String)
        m_percentDone = percentDone
        m_downloadState = state
    End Sub

    Public Property TotalFileSize() As Long
        Get
            Return m_totalFileSize
        End Get
        Set(ByVal value As Long)
            m_totalFileSize = value
        End Set
    End Property
    Private m_totalFileSize As Long

    Public Property CurrentFileSize() As Long
        Get
            Return m_currentFileSize
        End Get
        Set(ByVal value As Long)
            m_currentFileSize = value
        End Set
    End Property
    Private m_currentFileSize As Long

    Public ReadOnly Property PercentDone() As Integer
        Get
            Return m_percentDone
        End Get
    End Property
    Private m_percentDone As Integer

    Public ReadOnly Property DownloadState() As String
        Get
            Return m_downloadState
        End Get
    End Property
    Private m_downloadState As String
End Class
