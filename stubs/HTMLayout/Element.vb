' Stand-in: the DOM side of the HTMLayout .NET wrapper (an HTML renderer over a native Windows DLL
' that no registry serves), with only the members the console calls. An Element is one tag of the
' tree HtmlWindow parses from the HTML it is given: its attributes, its style attributes, its
' checked/disabled states, its children and text, CSS look-ups, and Update to redraw it.

''' <summary>How SetHtml places the new markup; the console only replaces an element's content.</summary>
Public Enum SetTextType
    ReplaceContent = 0
End Enum

''' <summary>Thrown when an element that has left its window's document is changed.</summary>
Public Class ElementException
    Inherits Exception

    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub
End Class

''' <summary>Attribute or style values by name (case-insensitive); a missing name reads as Nothing.</summary>
Public Class AttributeCollection
    Implements IEnumerable

    Private ReadOnly m_dicValues As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Default Public Property Item(ByVal strName As String) As String
        Get
            SyncLock Element.SyncRoot
                Dim strValue As String = Nothing
                m_dicValues.TryGetValue(strName, strValue)
                Return strValue
            End SyncLock
        End Get
        Set(ByVal value As String)
            SyncLock Element.SyncRoot
                If value Is Nothing Then
                    m_dicValues.Remove(strName)
                Else
                    m_dicValues(strName) = value
                End If
            End SyncLock
        End Set
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return m_dicValues.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        SyncLock Element.SyncRoot
            Return New List(Of KeyValuePair(Of String, String))(m_dicValues).GetEnumerator()
        End SyncLock
    End Function
End Class

''' <summary>The states the console reads and sets: checked (radio, checkbox) and disabled.</summary>
Public Class ElementStates
    Public Property Checked As Boolean
    Public Property Disabled As Boolean
End Class

Public Class Element

    ''' <summary>Guards every document, as the console's worker thread reads elements while the UI
    ''' thread replaces their content.</summary>
    Friend Shared ReadOnly SyncRoot As New Object

    Friend ReadOnly Tag As String
    Friend ReadOnly Nodes As New List(Of Element)
    Friend Parent As Element
    ''' <summary>Set on a document's root only: the window showing it.</summary>
    Friend Window As HtmlWindow
    ''' <summary>Text of a text node (Tag "#text").</summary>
    Friend Text As String
    ''' <summary>The picture of an img, once provided; Requested once it has been asked for.</summary>
    Friend Image As Image
    Friend ImageRequested As Boolean
    ''' <summary>Where the element was last drawn, in document coordinates, and whether its popup is open.</summary>
    Friend Bounds As Rectangle
    Friend PopupShown As Boolean

    Public ReadOnly Property Attributes As New AttributeCollection
    Public ReadOnly Property StyleAttributes As New AttributeCollection
    Public ReadOnly Property States As New ElementStates

    Friend Sub New(ByVal strTag As String)
        Me.Tag = strTag.ToLowerInvariant()
    End Sub

    Friend Shared Function NewText(ByVal strText As String) As Element
        Return New Element("#text") With {.Text = strText}
    End Function

    Friend ReadOnly Property IsText As Boolean
        Get
            Return Tag = "#text"
        End Get
    End Property

    Friend Sub Append(ByVal objChild As Element)
        objChild.Parent = Me
        Nodes.Add(objChild)
    End Sub

    Public ReadOnly Property Id As String
        Get
            Return Attributes("id")
        End Get
    End Property

    ''' <summary>The child elements, text left out; an index past the end reads as Nothing.</summary>
    Public ReadOnly Property Children As ElementCollection
        Get
            SyncLock SyncRoot
                Return New ElementCollection(Nodes.FindAll(Function(n) Not n.IsText))
            End SyncLock
        End Get
    End Property

    ''' <summary>All text inside the element; setting it replaces the content with that text.</summary>
    Public Property InnerText As String
        Get
            SyncLock SyncRoot
                If IsText Then Return Text
                Dim sbText As New Text.StringBuilder
                For Each objNode As Element In Nodes
                    sbText.Append(objNode.InnerText)
                Next
                Return sbText.ToString
            End SyncLock
        End Get
        Set(ByVal value As String)
            SyncLock SyncRoot
                Nodes.Clear()
                Append(NewText(value))
            End SyncLock
        End Set
    End Property

    ''' <summary>Replaces the element's content with the elements parsed from strHtml.</summary>
    Public Sub SetHtml(ByVal enuWhere As SetTextType, ByVal strHtml As String, ByVal objTag As Object)
        If Not IsValid Then Throw New ElementException("The element is no longer in its document")
        SyncLock SyncRoot
            For Each objNode As Element In Nodes
                objNode.Parent = Nothing
            Next
            Nodes.Clear()
            HtmlParser.ParseInto(Me, strHtml)
        End SyncLock
        Update()
    End Sub

    ''' <summary>The document's root, or the top of a detached part.</summary>
    Private Function Root() As Element
        Dim objElement As Element = Me
        While objElement.Parent IsNot Nothing
            objElement = objElement.Parent
        End While
        Return objElement
    End Function

    Friend ReadOnly Property OwnerWindow As HtmlWindow
        Get
            Return Root().Window
        End Get
    End Property

    ''' <summary>True while the element belongs to the document its window shows.</summary>
    Public ReadOnly Property IsValid As Boolean
        Get
            SyncLock SyncRoot
                Dim objRoot As Element = Root()
                Return objRoot.Window IsNot Nothing AndAlso objRoot.Window.Document Is objRoot
            End SyncLock
        End Get
    End Property

    ''' <summary>Hidden by display:none here or above, a closed popup, or not in a shown document.</summary>
    Public ReadOnly Property IsVisible As Boolean
        Get
            If Not IsValid Then Return False
            Dim objElement As Element = Me
            While objElement IsNot Nothing
                If String.Equals(objElement.StyleAttributes("display"), "none", StringComparison.OrdinalIgnoreCase) Then Return False
                If objElement.Tag = "popup" AndAlso Not objElement.PopupShown Then Return False
                objElement = objElement.Parent
            End While
            Return True
        End Get
    End Property

    ''' <summary>Height in pixels as last drawn.</summary>
    Public ReadOnly Property Height As Integer
        Get
            Return Bounds.Height
        End Get
    End Property

    ''' <summary>Redraws the window with the element's current content, attributes and states.</summary>
    Public Sub Update()
        Dim objWindow As HtmlWindow = OwnerWindow
        If objWindow IsNot Nothing Then objWindow.Relayout()
    End Sub

    ''' <summary>Opens this popup element at a point in the window's client coordinates.</summary>
    Public Sub ShowPopupAt(ByVal ptWhere As Point, ByVal bolAnimate As Boolean)
        Dim objWindow As HtmlWindow = OwnerWindow
        If objWindow Is Nothing Then Throw New ElementException("The element is no longer in its document")
        objWindow.ShowPopup(Me, ptWhere)
    End Sub

    ''' <summary>The descendants matching a selector list such as "DIV[name=server]" or "POPUP".</summary>
    Public Function FindAllByCSS(ByVal strSelector As String) As ElementCollection
        SyncLock SyncRoot
            Dim lstFound As New List(Of Element)
            Dim arrSelectors As String() = strSelector.Split(","c)
            CollectMatches(Me, arrSelectors, lstFound)
            Return New ElementCollection(lstFound)
        End SyncLock
    End Function

    Private Shared Sub CollectMatches(ByVal objParent As Element, ByVal arrSelectors As String(), ByVal lstFound As List(Of Element))
        For Each objNode As Element In objParent.Nodes
            If objNode.IsText Then Continue For
            For Each strSelector As String In arrSelectors
                If objNode.Matches(strSelector.Trim) Then
                    lstFound.Add(objNode)
                    Exit For
                End If
            Next
            CollectMatches(objNode, arrSelectors, lstFound)
        Next
    End Sub

    ''' <summary>Whether the element fits a selector of descendant steps, each a tag or *, then any
    ''' #id, .class, [attr] and [attr=value] parts.</summary>
    Friend Function Matches(ByVal strSelector As String) As Boolean
        Dim arrSteps As String() = strSelector.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        If arrSteps.Length = 0 OrElse Not MatchesStep(arrSteps(arrSteps.Length - 1)) Then Return False
        Dim objAncestor As Element = Parent
        For i As Integer = arrSteps.Length - 2 To 0 Step -1
            While objAncestor IsNot Nothing AndAlso Not objAncestor.MatchesStep(arrSteps(i))
                objAncestor = objAncestor.Parent
            End While
            If objAncestor Is Nothing Then Return False
            objAncestor = objAncestor.Parent
        Next
        Return True
    End Function

    Private Function MatchesStep(ByVal strStep As String) As Boolean
        Dim intPos As Integer = 0
        Dim strTag As String = HtmlParser.ReadName(strStep, intPos, "-_*|$")
        If strTag <> "" AndAlso strTag <> "*" AndAlso Not String.Equals(strTag, Tag, StringComparison.OrdinalIgnoreCase) Then Return False
        While intPos < strStep.Length
            Dim chrKind As Char = strStep(intPos)
            intPos += 1
            Select Case chrKind
                Case "#"c
                    If HtmlParser.ReadName(strStep, intPos, "-_*|$") <> Id Then Return False
                Case "."c
                    Dim strClass As String = HtmlParser.ReadName(strStep, intPos, "-_*|$")
                    If Array.IndexOf((If(Attributes("class"), "")).Split(" "c), strClass) < 0 Then Return False
                Case "["c
                    Dim intEnd As Integer = strStep.IndexOf("]"c, intPos)
                    If intEnd < 0 Then intEnd = strStep.Length
                    Dim strTest As String = strStep.Substring(intPos, intEnd - intPos)
                    intPos = intEnd + 1
                    Dim intEquals As Integer = strTest.IndexOf("="c)
                    If intEquals < 0 Then
                        If Attributes(strTest.Trim) Is Nothing Then Return False
                    ElseIf Attributes(strTest.Substring(0, intEquals).Trim) <> strTest.Substring(intEquals + 1).Trim.Trim("'"c, """"c) Then
                        Return False
                    End If
                Case Else
                    Return False
            End Select
        End While
        Return True
    End Function

    ''' <summary>The first element with the given id here or below, or Nothing.</summary>
    Friend Function FindById(ByVal strId As String) As Element
        For Each objNode As Element In Nodes
            If objNode.IsText Then Continue For
            If objNode.Id = strId Then Return objNode
            Dim objFound As Element = objNode.FindById(strId)
            If objFound IsNot Nothing Then Return objFound
        Next
        Return Nothing
    End Function

End Class

''' <summary>A list of elements, read by index or with For Each; an index past the end reads as Nothing.</summary>
Public Class ElementCollection
    Implements IEnumerable(Of Element)

    Private ReadOnly m_lstElements As List(Of Element)

    Friend Sub New(ByVal lstElements As List(Of Element))
        m_lstElements = lstElements
    End Sub

    Default Public ReadOnly Property Item(ByVal intIndex As Integer) As Element
        Get
            If intIndex < 0 OrElse intIndex >= m_lstElements.Count Then Return Nothing
            Return m_lstElements(intIndex)
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return m_lstElements.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator(Of Element) Implements IEnumerable(Of Element).GetEnumerator
        Return m_lstElements.GetEnumerator()
    End Function

    Private Function GetEnumeratorUntyped() As IEnumerator Implements IEnumerable.GetEnumerator
        Return m_lstElements.GetEnumerator()
    End Function
End Class

Public Class LinkClickedEventArgs
    Inherits EventArgs

    Friend Sub New(ByVal objLink As Element, ByVal bolSinking As Boolean)
        Me.Element = objLink
        Me.Url = objLink.Attributes("href")
        Me.Id = objLink.Id
        Me.Sinking = bolSinking
    End Sub

    ''' <summary>The link's href.</summary>
    Public ReadOnly Property Url As String
    ''' <summary>The link's id attribute, or Nothing.</summary>
    Public ReadOnly Property Id As String
    ''' <summary>True for the first (sinking) delivery of a click, False for the second (bubbling).</summary>
    Public ReadOnly Property Sinking As Boolean
    Public ReadOnly Property Element As Element
End Class

Public Class ElementEventArgs
    Inherits EventArgs

    Friend Sub New(ByVal objElement As Element, ByVal bolSinking As Boolean)
        Me.Element = objElement
        Me.Id = objElement.Id
        Me.Sinking = bolSinking
    End Sub

    Public ReadOnly Property Id As String
    Public ReadOnly Property Sinking As Boolean
    Public ReadOnly Property Element As Element
End Class

''' <summary>Asks for the picture of an img src; the handler answers with ProvideResource.</summary>
Public Class ResourceRequestedEventArgs
    Inherits EventArgs

    Friend Sub New(ByVal strUrl As String)
        Me.Url = strUrl
    End Sub

    Public ReadOnly Property Url As String
    Public Property Handled As Boolean
End Class
