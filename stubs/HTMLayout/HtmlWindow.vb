' Stand-in: the HtmlWindow control of the HTMLayout .NET wrapper (an HTML renderer over a native
' Windows DLL that no registry serves), with only the members the console calls. Setting Text
' parses the HTML into the Element tree the console queries and changes; the window draws that
' tree plainly (text, links, pictures, checkboxes, radio buttons, selects, tables and backgrounds,
' see HtmlLayoutEngine.vb), asks for each picture through ResourceRequested, and raises LinkClicked,
' ButtonStateChanged and SelectSelectionChanged when they are clicked: once sinking, once bubbling,
' as the console expects. A popup element opens in a drop-down with ShowPopupAt.
Imports System.IO

Public Class HtmlWindow
    Inherits Panel

    Public Event LinkClicked As EventHandler(Of LinkClickedEventArgs)
    Public Event ResourceRequested As EventHandler(Of ResourceRequestedEventArgs)
    Public Event ButtonStateChanged As EventHandler(Of ElementEventArgs)
    Public Event SelectSelectionChanged As EventHandler(Of ElementEventArgs)

    ''' <summary>The document shown: the root of the parsed tree.</summary>
    Friend Document As Element
    Private m_strHtml As String = ""
    ''' <summary>Set for a popup's view: the window whose document the popup belongs to.</summary>
    Private ReadOnly m_objOwner As HtmlWindow
    Private ReadOnly m_objViewRoot As Element
    Private ReadOnly m_lstPopups As New List(Of HtmlWindow)
    Private ReadOnly m_lstPending As New List(Of Element)
    Private m_objLayout As Fragment
    Private m_bolRequesting As Boolean
    Private ReadOnly m_objToolTip As New ToolTip
    Private m_strToolTip As String = ""

    Public Sub New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        Me.BackColor = Color.White
        Me.AutoScroll = True
        Me.Text = ""
    End Sub

    ''' <summary>A view of one popup element of the owner's document.</summary>
    Private Sub New(ByVal objOwner As HtmlWindow, ByVal objPopup As Element)
        Me.New()
        m_objOwner = objOwner
        m_objViewRoot = objPopup
        Me.AutoScroll = False
        Me.Font = objOwner.Font
    End Sub

    ''' <summary>The HTML shown; setting it replaces the document (elements of the old one turn invalid).</summary>
    Public Overrides Property Text As String
        Get
            Return m_strHtml
        End Get
        Set(ByVal value As String)
            If m_objOwner IsNot Nothing Then Exit Property
            SyncLock Element.SyncRoot
                If Document IsNot Nothing Then Document.Window = Nothing
                m_strHtml = If(value, "")
                Document = HtmlParser.Parse(m_strHtml)
                Document.Window = Me
                m_lstPending.Clear()
            End SyncLock
            Me.AutoScrollPosition = Point.Empty
            Relayout()
        End Set
    End Property

    Public ReadOnly Property RootElement As Element
        Get
            Return Document
        End Get
    End Property

    Public Function GetElementById(ByVal strId As String) As Element
        SyncLock Element.SyncRoot
            Return Document.FindById(strId)
        End SyncLock
    End Function

    ''' <summary>Gives the picture asked for by ResourceRequested to every img waiting for that url.</summary>
    Public Function ProvideResource(ByVal strUrl As String, ByVal arrData As Byte()) As Boolean
        Dim imgPicture As Image
        Try
            Using stmData As New MemoryStream(arrData)
                Using imgRead As Image = Image.FromStream(stmData)
                    imgPicture = New Bitmap(imgRead)
                End Using
            End Using
        Catch ex As Exception
            Return False
        End Try
        SyncLock Element.SyncRoot
            For Each objImage As Element In m_lstPending.FindAll(Function(e) e.Attributes("src") = strUrl)
                objImage.Image = imgPicture
                m_lstPending.Remove(objImage)
            Next
        End SyncLock
        Relayout()
        Return True
    End Function

    Public Function ProvideResource(ByVal strUrl As String, ByVal stmData As Stream) As Boolean
        Using stmCopy As New MemoryStream
            stmData.CopyTo(stmCopy)
            Return ProvideResource(strUrl, stmCopy.ToArray)
        End Using
    End Function

    ''' <summary>Redraws from the tree, now or on the UI thread.</summary>
    Friend Sub Relayout()
        m_objLayout = Nothing
        For Each objPopup As HtmlWindow In m_lstPopups.ToArray
            objPopup.Relayout()
        Next
        If Not IsHandleCreated Then Exit Sub
        If InvokeRequired Then
            BeginInvoke(New MethodInvoker(AddressOf Invalidate))
        Else
            Invalidate()
        End If
    End Sub

    Private Function ComputeLayout() As Fragment
        If m_objLayout IsNot Nothing Then Return m_objLayout
        Dim objEngine As New HtmlLayoutEngine
        Dim objResult As Fragment
        SyncLock Element.SyncRoot
            objResult = objEngine.LayoutContent(If(m_objViewRoot, Document), If(m_objOwner Is Nothing, ClientSize.Width - 8, 400), Me.Font)
            For Each objBox As Box In objResult.Boxes
                If objBox.Kind = BoxKind.Mark Then objBox.Element.Bounds = objBox.Rect
            Next
        End SyncLock
        m_objLayout = objResult
        If m_objOwner Is Nothing Then
            Me.AutoScrollMinSize = New Size(objResult.Width + 8, objResult.Height + 8)
        Else
            Me.Size = New Size(objResult.Width + 8, objResult.Height + 8)
        End If
        If objEngine.PendingImages.Count > 0 Then
            Dim objHost As HtmlWindow = If(m_objOwner, Me)
            objHost.m_lstPending.AddRange(objEngine.PendingImages)
            For Each objImage As Element In objEngine.PendingImages
                objImage.ImageRequested = True
            Next
            objHost.BeginInvoke(New MethodInvoker(AddressOf objHost.RequestPending))
        End If
        Return objResult
    End Function

    ''' <summary>Raises ResourceRequested once for each url still waiting.</summary>
    Private Sub RequestPending()
        If m_bolRequesting Then Exit Sub
        m_bolRequesting = True
        Try
            Dim lstUrls As New List(Of String)
            Dim arrAsked As Element()
            SyncLock Element.SyncRoot
                arrAsked = m_lstPending.ToArray
                For Each objImage As Element In arrAsked
                    If Not lstUrls.Contains(objImage.Attributes("src")) Then lstUrls.Add(objImage.Attributes("src"))
                Next
            End SyncLock
            For Each strUrl As String In lstUrls
                RaiseEvent ResourceRequested(Me, New ResourceRequestedEventArgs(strUrl))
            Next
            ' Each picture is asked for once: one not provided stays empty.
            SyncLock Element.SyncRoot
                For Each objImage As Element In arrAsked
                    m_lstPending.Remove(objImage)
                Next
            End SyncLock
        Finally
            m_bolRequesting = False
        End Try
    End Sub

    Protected Overrides Sub OnResize(ByVal eventargs As EventArgs)
        MyBase.OnResize(eventargs)
        If m_objOwner Is Nothing Then Relayout()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        e.Graphics.Clear(BackColor)
        Dim objLayout As Fragment = ComputeLayout()
        e.Graphics.TranslateTransform(AutoScrollPosition.X + 4, AutoScrollPosition.Y + 4)
        For Each objBox As Box In objLayout.Boxes
            DrawBox(e.Graphics, objBox)
        Next
    End Sub

    Private Shared Sub DrawBox(ByVal g As Graphics, ByVal objBox As Box)
        Select Case objBox.Kind
            Case BoxKind.Fill
                Using objBrush As New SolidBrush(objBox.Color)
                    g.FillRectangle(objBrush, objBox.Rect)
                End Using
            Case BoxKind.Rule
                g.DrawLine(Pens.Gray, objBox.Rect.Left, objBox.Rect.Top, objBox.Rect.Right, objBox.Rect.Top)
            Case BoxKind.Frame
                Using objPen As New Pen(objBox.Color)
                    g.DrawRectangle(objPen, objBox.Rect)
                End Using
            Case BoxKind.Text
                TextRenderer.DrawText(g, objBox.Text, objBox.Font, objBox.Rect.Location, objBox.Color, TextFormatFlags.NoPadding Or TextFormatFlags.SingleLine)
            Case BoxKind.Picture
                If objBox.Element.Image IsNot Nothing Then g.DrawImage(objBox.Element.Image, objBox.Rect)
            Case BoxKind.Check
                ControlPaint.DrawCheckBox(g, objBox.Rect, If(objBox.Element.States.Checked, ButtonState.Checked, ButtonState.Normal) Or If(objBox.Element.States.Disabled, ButtonState.Inactive, ButtonState.Normal))
            Case BoxKind.Radio
                ControlPaint.DrawRadioButton(g, objBox.Rect, If(objBox.Element.States.Checked, ButtonState.Checked, ButtonState.Normal) Or If(objBox.Element.States.Disabled, ButtonState.Inactive, ButtonState.Normal))
            Case BoxKind.Select
                g.FillRectangle(SystemBrushes.Window, objBox.Rect)
                g.DrawRectangle(SystemPens.ControlDark, objBox.Rect)
                Dim rctText As New Rectangle(objBox.Rect.X + 3, objBox.Rect.Y, objBox.Rect.Width - 16, objBox.Rect.Height)
                TextRenderer.DrawText(g, objBox.Text, objBox.Font, rctText, If(objBox.Element.States.Disabled, SystemColors.GrayText, objBox.Color),
                                      TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis)
                Dim intMidX As Integer = objBox.Rect.Right - 7
                Dim intMidY As Integer = objBox.Rect.Y + objBox.Rect.Height \ 2
                g.FillPolygon(If(objBox.Element.States.Disabled, SystemBrushes.GrayText, SystemBrushes.ControlText),
                              New Point() {New Point(intMidX - 4, intMidY - 2), New Point(intMidX + 4, intMidY - 2), New Point(intMidX, intMidY + 2)})
        End Select
    End Sub

    ''' <summary>The topmost clickable box under a client point, or Nothing. The tree may have
    ''' changed since the last paint, so it is laid out first; a link's words take the spaces between them.</summary>
    Private Function BoxAt(ByVal ptClient As Point) As Box
        Dim objLayout As Fragment = ComputeLayout()
        Dim ptDocument As New Point(ptClient.X - AutoScrollPosition.X - 4, ptClient.Y - AutoScrollPosition.Y - 4)
        For i As Integer = objLayout.Boxes.Count - 1 To 0 Step -1
            Dim objBox As Box = objLayout.Boxes(i)
            Dim rctHit As Rectangle = objBox.Rect
            If objBox.Kind = BoxKind.Text AndAlso objBox.Link IsNot Nothing Then rctHit.Inflate(4, 0)
            If Not rctHit.Contains(ptDocument) Then Continue For
            Select Case objBox.Kind
                Case BoxKind.Check, BoxKind.Radio, BoxKind.Select
                    Return objBox
                Case BoxKind.Text, BoxKind.Picture
                    If objBox.Link IsNot Nothing OrElse TitleOf(objBox) <> "" Then Return objBox
            End Select
        Next
        Return Nothing
    End Function

    Private Shared Function TitleOf(ByVal objBox As Box) As String
        Dim objElement As Element = If(objBox.Element, objBox.Link)
        While objElement IsNot Nothing
            If objElement.Attributes("title") IsNot Nothing Then Return objElement.Attributes("title")
            objElement = objElement.Parent
        End While
        Return ""
    End Function

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim objBox As Box = BoxAt(e.Location)
        Dim bolActive As Boolean = objBox IsNot Nothing AndAlso objBox.Kind <> BoxKind.Text AndAlso objBox.Kind <> BoxKind.Picture
        If objBox IsNot Nothing AndAlso objBox.Link IsNot Nothing AndAlso Not objBox.Link.States.Disabled Then bolActive = True
        Me.Cursor = If(bolActive, Cursors.Hand, Cursors.Default)
        Dim strTip As String = If(objBox Is Nothing, "", TitleOf(objBox))
        If strTip <> m_strToolTip Then
            m_strToolTip = strTip
            m_objToolTip.SetToolTip(Me, strTip)
        End If
    End Sub

    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        If e.Button <> MouseButtons.Left Then Exit Sub
        Dim objBox As Box = BoxAt(e.Location)
        If objBox Is Nothing Then Exit Sub
        Dim objHost As HtmlWindow = If(m_objOwner, Me)
        Select Case objBox.Kind
            Case BoxKind.Check, BoxKind.Radio
                If objBox.Element.States.Disabled Then Exit Sub
                If objBox.Kind = BoxKind.Check Then
                    objBox.Element.States.Checked = Not objBox.Element.States.Checked
                ElseIf Not objBox.Element.States.Checked Then
                    ' A radio button clears the others of its name.
                    For Each objOther As Element In objHost.Document.FindAllByCSS("input")
                        If objOther.Attributes("name") = objBox.Element.Attributes("name") Then objOther.States.Checked = False
                    Next
                    objBox.Element.States.Checked = True
                Else
                    Exit Sub
                End If
                Relayout()
                objHost.RaiseButtonStateChanged(objBox.Element)
            Case BoxKind.Select
                If Not objBox.Element.States.Disabled Then ShowOptions(objBox)
            Case Else
                If objBox.Link IsNot Nothing AndAlso Not objBox.Link.States.Disabled Then
                    objHost.RaiseLinkClicked(objBox.Link)
                End If
        End Select
    End Sub

    Private Sub RaiseLinkClicked(ByVal objLink As Element)
        RaiseEvent LinkClicked(Me, New LinkClickedEventArgs(objLink, True))
        RaiseEvent LinkClicked(Me, New LinkClickedEventArgs(objLink, False))
    End Sub

    Private Sub RaiseButtonStateChanged(ByVal objElement As Element)
        RaiseEvent ButtonStateChanged(Me, New ElementEventArgs(objElement, True))
        RaiseEvent ButtonStateChanged(Me, New ElementEventArgs(objElement, False))
    End Sub

    Private Sub RaiseSelectSelectionChanged(ByVal objElement As Element)
        RaiseEvent SelectSelectionChanged(Me, New ElementEventArgs(objElement, True))
        RaiseEvent SelectSelectionChanged(Me, New ElementEventArgs(objElement, False))
    End Sub

    ''' <summary>Lists a select's options below it; the one picked becomes its caption and selection.</summary>
    Private Sub ShowOptions(ByVal objBox As Box)
        Dim objSelect As Element = objBox.Element
        Dim mnuOptions As New ContextMenuStrip
        For Each objOption As Element In objSelect.Children
            If objOption.Tag <> "option" Then Continue For
            Dim objChosen As Element = objOption
            mnuOptions.Items.Add(objOption.InnerText.Trim, Nothing,
                Sub()
                    SyncLock Element.SyncRoot
                        For Each objOther As Element In objSelect.Children
                            If objOther.Tag = "option" Then objOther.Attributes("selected") = Nothing
                        Next
                        objChosen.Attributes("selected") = ""
                        objSelect.Children(0).InnerText = objChosen.InnerText.Trim
                    End SyncLock
                    Relayout()
                    Dim objHost As HtmlWindow = If(m_objOwner, Me)
                    objHost.RaiseSelectSelectionChanged(objSelect)
                End Sub)
        Next
        mnuOptions.Show(Me, New Point(objBox.Rect.Left + AutoScrollPosition.X + 4, objBox.Rect.Bottom + AutoScrollPosition.Y + 4))
    End Sub

    ''' <summary>Opens a popup element's content in a small borderless window at a client point of
    ''' this window; it closes when it loses focus or this window is clicked.</summary>
    Friend Sub ShowPopup(ByVal objPopup As Element, ByVal ptWhere As Point)
        Dim objView As New HtmlWindow(Me, objPopup) With {.BorderStyle = BorderStyle.FixedSingle}
        Dim frmPopup As New Form With {.FormBorderStyle = FormBorderStyle.None, .ShowInTaskbar = False, .StartPosition = FormStartPosition.Manual,
                                       .TopMost = True, .Location = PointToScreen(ptWhere)}
        frmPopup.Controls.Add(objView)
        objView.ComputeLayout()
        frmPopup.ClientSize = objView.Size
        AddHandler objView.Resize, Sub() frmPopup.ClientSize = objView.Size
        AddHandler frmPopup.Deactivate, Sub() frmPopup.Close()
        AddHandler frmPopup.FormClosed,
            Sub()
                objPopup.PopupShown = False
                m_lstPopups.Remove(objView)
            End Sub
        objPopup.PopupShown = True
        m_lstPopups.Add(objView)
        frmPopup.Show(FindForm())
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        For Each objPopup As HtmlWindow In m_lstPopups.ToArray
            objPopup.FindForm().Close()
        Next
    End Sub

End Class
