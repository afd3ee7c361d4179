''' <summary>
''' Keeps an ordered list of DynamicActionMethod steps, along with the title, subtitle and icon that
''' DynamicActionForm shows while they run. Items are stored in CollectionBase's inner list, so
''' enumeration follows the order in which they were added.
''' </summary>
Public Class DynamicActionMethodCollection
    Inherits CollectionBase

    Private m_strMainTitle As String
    Private m_strSubTitle As String
    Private m_bmpDialogIcon As Bitmap

    ''' <summary>
    ''' Empty strings instead of Nothing, so callers that join MainTitle into text get valid
    ''' strings.
    ''' </summary>
    Public Sub New()
        m_strMainTitle = ""
        m_strSubTitle = ""
        m_bmpDialogIcon = Nothing
    End Sub

    Public Sub New(ByVal strMainTitle As String, ByVal strSubTitle As String, Optional ByVal bmpDialogIcon As Bitmap = Nothing)
        m_strMainTitle = strMainTitle
        m_strSubTitle = strSubTitle
        m_bmpDialogIcon = bmpDialogIcon
    End Sub

    Public ReadOnly Property MainTitle() As String
        Get
            Return m_strMainTitle
        End Get
    End Property

    Public ReadOnly Property SubTitle() As String
        Get
            Return m_strSubTitle
        End Get
    End Property

    Public ReadOnly Property DialogIcon() As Bitmap
        Get
            ' When no icon was given, the stopwatch resource is returned instead.
            If m_bmpDialogIcon Is Nothing Then
                Return My.Resources.stopwatch
            End If
            Return m_bmpDialogIcon
        End Get
    End Property


    Public Sub AddAction(ByVal strActionTitle As String, ByRef objMethod As DynamicActionMethod.ActionMethod, Optional ByVal bolStopExecutionOnFailure As Boolean = False, Optional ByVal objParam As Object = Nothing)
        List.Add(New DynamicActionMethod(strActionTitle, objMethod, bolStopExecutionOnFailure, objParam))
    End Sub

    Public Sub AddAction(ByVal objAction As DynamicActionMethod)
        List.Add(objAction)
    End Sub
    Public Sub AddAction(ByVal colActions As DynamicActionMethodCollection)
        Dim objAction As DynamicActionMethod

        ' Only references are copied, so both collections share the same action objects.
        ' colActions must not be Nothing or this same collection, because adding items while
        ' enumerating makes the enumerator throw.
        For Each objAction In colActions
            List.Add(objAction)
        Next
    End Sub

End Class
