Imports System.IO
Imports System.Net

''' <summary>
''' One download for clsFileDownload: the response and its stream, resumed where a partial local
''' copy of the file ends when the server honours a byte range. A server that answers with the
''' whole file instead makes the download start over, so the copy is not appended twice.
''' </summary>
Public Class DownloadData
    Private m_objResponse As WebResponse
    Private m_objStream As Stream
    Private m_lngStartPoint As Long = 0

    Private Sub New()
    End Sub

    Public Shared Function Create(ByVal url As String, ByVal destFolder As String, ByVal proxy As IWebProxy) As DownloadData
        Dim objData As New DownloadData()
        Dim strLocalFile As String = Path.Combine(destFolder.Replace("file:///", "").Replace("file://", ""), Path.GetFileName(New Uri(url).LocalPath))

        If File.Exists(strLocalFile) Then objData.m_lngStartPoint = New FileInfo(strLocalFile).Length

        Try
            objData.m_objResponse = GetResponse(url, proxy, objData.m_lngStartPoint)
        Catch ex As WebException
            ' 416: the local copy is already whole (or longer); fetch it again from the start.
            Dim objHttp As HttpWebResponse = TryCast(ex.Response, HttpWebResponse)
            If objData.m_lngStartPoint = 0 OrElse objHttp Is Nothing OrElse objHttp.StatusCode <> HttpStatusCode.RequestedRangeNotSatisfiable Then Throw
            objHttp.Close()
            objData.m_lngStartPoint = 0
            objData.m_objResponse = GetResponse(url, proxy, 0)
        End Try

        If objData.m_lngStartPoint > 0 Then
            Dim objHttp As HttpWebResponse = TryCast(objData.m_objResponse, HttpWebResponse)
            If objHttp Is Nothing OrElse objHttp.StatusCode <> HttpStatusCode.PartialContent Then
                objData.m_lngStartPoint = 0
            End If
        End If
        If objData.m_lngStartPoint = 0 AndAlso File.Exists(strLocalFile) Then File.Delete(strLocalFile)

        objData.m_objStream = objData.m_objResponse.GetResponseStream()
        Return objData
    End Function

    Private Shared Function GetResponse(ByVal url As String, ByVal proxy As IWebProxy, ByVal lngStartPoint As Long) As WebResponse
        Dim objRequest As WebRequest = WebRequest.Create(url)
        If proxy IsNot Nothing Then objRequest.Proxy = proxy
        If lngStartPoint > 0 AndAlso TypeOf objRequest Is HttpWebRequest Then
            DirectCast(objRequest, HttpWebRequest).AddRange(lngStartPoint)
        End If
        Return objRequest.GetResponse()
    End Function

    Public ReadOnly Property Response() As WebResponse
        Get
            Return m_objResponse
        End Get
    End Property

    Public ReadOnly Property DownloadStream() As Stream
        Get
            Return m_objStream
        End Get
    End Property

    ''' <summary>
    ''' The number of bytes already on disk that this download continues from.
    ''' </summary>
    Public ReadOnly Property StartPoint() As Long
        Get
            Return m_lngStartPoint
        End Get
    End Property

    Public ReadOnly Property IsProgressKnown() As Boolean
        Get
            Return m_objResponse.ContentLength > -1
        End Get
    End Property

    Public Sub Close()
        If m_objStream IsNot Nothing Then m_objStream.Close()
        If m_objResponse IsNot Nothing Then m_objResponse.Close()
    End Sub
End Class
