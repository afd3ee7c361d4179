' Stand-in: the layout of the HTMLayout .NET wrapper's renderer (see HtmlWindow.vb), kept plain:
' words, pictures, checkboxes, radio buttons and selects flow in lines that wrap; divs, paragraphs,
' rules and tables stack as blocks; a div of fixed pixel width flows like a word; tables size their
' columns from their cells. Fonts, colours, backgrounds, alignment, display:none and nowrap are
' read from tags, attributes and style attributes. The result is a list of boxes to draw and to hit.

Friend Enum BoxKind
    Text
    Picture
    Check
    Radio
    [Select]
    Fill
    Rule
    Frame
    Mark
End Enum

''' <summary>One drawn thing, or (Mark) the place an element took, in its fragment's coordinates.</summary>
Friend Class Box
    Public Kind As BoxKind
    Public Rect As Rectangle
    Public Element As Element
    Public Link As Element
    Public Text As String
    Public Font As Font
    Public Color As Color
End Class

''' <summary>A laid-out piece: its size and boxes.</summary>
Friend Class Fragment
    Public Width As Integer
    Public Height As Integer
    Public ReadOnly Boxes As New List(Of Box)

    Public Sub Add(ByVal objPart As Fragment, ByVal intX As Integer, ByVal intY As Integer)
        For Each objBox As Box In objPart.Boxes
            objBox.Rect.Offset(intX, intY)
            Boxes.Add(objBox)
        Next
    End Sub
End Class

''' <summary>What a node inherits from the nodes around it.</summary>
Friend Class TextStyle
    Public FontFamily As String
    Public FontSize As Single
    Public Bold As Boolean
    Public Italic As Boolean
    Public Underline As Boolean
    Public Color As Color = Color.Black
    Public NoWrap As Boolean
    Public Align As HorizontalAlignment = HorizontalAlignment.Left
    Public Link As Element
    Public Measuring As Boolean

    Public Function Copy() As TextStyle
        Return DirectCast(MemberwiseClone(), TextStyle)
    End Function
End Class

Friend Class HtmlLayoutEngine

    Private Const c_intUnbounded As Integer = 1000000
    Private Shared ReadOnly s_dicFonts As New Dictionary(Of String, Font)
    Private Shared ReadOnly s_dicSizes As New Dictionary(Of String, Size)
    Private Shared ReadOnly s_arrSkipped As String() = {"head", "style", "script", "title", "meta", "link", "popup", "option", "caption"}
    Private Shared ReadOnly s_arrBlocks As String() = {"#document", "html", "body", "div", "p", "center", "h1", "h2", "h3", "h4", "h5", "h6",
                                                        "ul", "ol", "li", "form", "blockquote", "pre", "thead", "tbody", "tfoot", "tr", "td", "th", "dl", "dt", "dd", "fieldset"}

    Private Shared ReadOnly s_arrHeadingScale As Single() = {2.0F, 1.5F, 1.17F, 1.0F, 0.83F, 0.75F}
    Private Shared ReadOnly s_arrFontSizes As Single() = {7.5F, 10, 12, 13.5F, 18, 24, 36}

    ''' <summary>img elements met without a picture and not yet asked for.</summary>
    Public ReadOnly PendingImages As New List(Of Element)

    ''' <summary>Lays out the content of objRoot (a document, or an open popup) at the given width.</summary>
    Public Function LayoutContent(ByVal objRoot As Element, ByVal intWidth As Integer, ByVal fntBase As Font) As Fragment
        Dim objStyle As New TextStyle With {.FontFamily = fntBase.FontFamily.Name, .FontSize = fntBase.SizeInPoints}
        Dim objLine As New LineBuilder(Me, Math.Max(20, intWidth), HorizontalAlignment.Left)
        FlowNodes(objRoot, objStyle, objLine)
        objLine.EndLine(False)
        objLine.Result.Width = objLine.MaxRight
        objLine.Result.Height = objLine.Y
        Return objLine.Result
    End Function

#Region " Lines "

    ''' <summary>Places inline pieces left to right, wrapping to new lines, and stacks blocks.</summary>
    Private Class LineBuilder
        Private ReadOnly m_objEngine As HtmlLayoutEngine
        Public ReadOnly Width As Integer
        Public ReadOnly Align As HorizontalAlignment
        Public ReadOnly Result As New Fragment
        Public Y As Integer
        Public MaxRight As Integer
        Public PendingSpace As Integer
        Public EmptyLineHeight As Integer = 13
        Private ReadOnly m_lstItems As New List(Of KeyValuePair(Of Fragment, Integer))
        Private m_intX As Integer
        Private m_intHeight As Integer

        Public Sub New(ByVal objEngine As HtmlLayoutEngine, ByVal intWidth As Integer, ByVal enuAlign As HorizontalAlignment)
            m_objEngine = objEngine
            Width = intWidth
            Align = enuAlign
        End Sub

        Public Sub AddInline(ByVal objPart As Fragment, ByVal bolBreakable As Boolean)
            Dim intSpace As Integer = If(m_lstItems.Count > 0, PendingSpace, 0)
            If bolBreakable AndAlso m_lstItems.Count > 0 AndAlso m_intX + intSpace + objPart.Width > Width Then
                EndLine(False)
                intSpace = 0
            End If
            m_intX += intSpace
            m_lstItems.Add(New KeyValuePair(Of Fragment, Integer)(objPart, m_intX))
            m_intX += objPart.Width
            m_intHeight = Math.Max(m_intHeight, objPart.Height)
            PendingSpace = 0
        End Sub

        ''' <summary>Closes the open line; bolForce gives an empty line its height (for br).</summary>
        Public Sub EndLine(ByVal bolForce As Boolean)
            PendingSpace = 0
            If m_lstItems.Count = 0 Then
                If bolForce Then Y += EmptyLineHeight
                Exit Sub
            End If
            Dim intShift As Integer = 0
            If Width < c_intUnbounded AndAlso m_intX < Width Then
                If Align = HorizontalAlignment.Center Then intShift = (Width - m_intX) \ 2
                If Align = HorizontalAlignment.Right Then intShift = Width - m_intX
            End If
            For Each objItem As KeyValuePair(Of Fragment, Integer) In m_lstItems
                Result.Add(objItem.Key, objItem.Value + intShift, Y + (m_intHeight - objItem.Key.Height) \ 2)
            Next
            MaxRight = Math.Max(MaxRight, m_intX + intShift)
            Y += m_intHeight
            m_lstItems.Clear()
            m_intX = 0
            m_intHeight = 0
        End Sub

        Public Sub AddBlock(ByVal objPart As Fragment, ByVal intX As Integer)
            EndLine(False)
            Result.Add(objPart, intX, Y)
            MaxRight = Math.Max(MaxRight, intX + objPart.Width)
            Y += objPart.Height
        End Sub
    End Class

#End Region

#Region " Flow "

    Private Sub FlowNodes(ByVal objParent As Element, ByVal objStyle As TextStyle, ByVal objLine As LineBuilder)
        For Each objNode As Element In objParent.Nodes
            If objNode.IsText Then
                FlowText(objNode.Text, objStyle, objLine)
            Else
                FlowElement(objNode, objStyle, objLine)
            End If
        Next
    End Sub

    Private Sub FlowText(ByVal strText As String, ByVal objStyle As TextStyle, ByVal objLine As LineBuilder)
        If strText = "" Then Exit Sub
        Dim fntText As Font = FontOf(objStyle)
        Dim intSpace As Integer = Math.Max(2, Measure("a a", fntText).Width - Measure("aa", fntText).Width)
        objLine.EmptyLineHeight = fntText.Height
        If Char.IsWhiteSpace(strText(0)) AndAlso strText(0) <> ChrW(160) Then objLine.PendingSpace = intSpace
        Dim arrWords As String() = strText.Split(New Char() {" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
        For i As Integer = 0 To arrWords.Length - 1
            Dim szWord As Size = Measure(arrWords(i), fntText)
            Dim objWord As New Fragment With {.Width = szWord.Width, .Height = szWord.Height}
            objWord.Boxes.Add(New Box With {.Kind = BoxKind.Text, .Rect = New Rectangle(Point.Empty, szWord), .Text = arrWords(i),
                                            .Font = fntText, .Color = objStyle.Color, .Link = objStyle.Link})
            objLine.AddInline(objWord, Not objStyle.NoWrap)
            If i < arrWords.Length - 1 Then objLine.PendingSpace = intSpace
        Next
        Dim chrLast As Char = strText(strText.Length - 1)
        If Char.IsWhiteSpace(chrLast) AndAlso chrLast <> ChrW(160) Then objLine.PendingSpace = intSpace
    End Sub

    Private Sub FlowElement(ByVal objElement As Element, ByVal objStyle As TextStyle, ByVal objLine As LineBuilder)
        If Array.IndexOf(s_arrSkipped, objElement.Tag) >= 0 Then Exit Sub
        If String.Equals(objElement.StyleAttributes("display"), "none", StringComparison.OrdinalIgnoreCase) Then Exit Sub
        Dim objInner As TextStyle = StyleOf(objElement, objStyle)
        Select Case objElement.Tag
            Case "br"
                objLine.EmptyLineHeight = FontOf(objStyle).Height
                objLine.EndLine(True)
            Case "img"
                objLine.AddInline(PictureOf(objElement, objInner), True)
            Case "input"
                Dim strType As String = If(objElement.Attributes("type"), "").ToLowerInvariant()
                If strType = "checkbox" OrElse strType = "radio" Then
                    Dim objPart As New Fragment With {.Width = 17, .Height = 17}
                    objPart.Boxes.Add(New Box With {.Kind = If(strType = "radio", BoxKind.Radio, BoxKind.Check), .Rect = New Rectangle(2, 2, 13, 13), .Element = objElement})
                    objLine.AddInline(objPart, True)
                End If
            Case "select"
                Dim fntText As Font = FontOf(objInner)
                Dim intWidth As Integer = If(PixelsOf(objElement.StyleAttributes("width")), 110)
                Dim objPart As New Fragment With {.Width = intWidth + 2, .Height = fntText.Height + 8}
                Dim objCaption As Element = objElement.Children(0)
                objPart.Boxes.Add(New Box With {.Kind = BoxKind.Select, .Rect = New Rectangle(1, 1, intWidth, fntText.Height + 6), .Element = objElement,
                                                .Text = If(objCaption Is Nothing, "", objCaption.InnerText), .Font = fntText, .Color = objInner.Color})
                objLine.AddInline(objPart, True)
            Case "hr"
                Dim objPart As New Fragment With {.Width = If(objStyle.Measuring, 1, objLine.Width), .Height = 10}
                objPart.Boxes.Add(New Box With {.Kind = BoxKind.Rule, .Rect = New Rectangle(0, 5, objPart.Width, 1)})
                objLine.AddBlock(objPart, 0)
            Case "table"
                Dim objPart As Fragment = LayoutTable(objElement, objInner, objLine.Width)
                objLine.AddBlock(objPart, AlignedX(objElement.Attributes("align"), objLine.Width, objPart.Width))
            Case Else
                If Array.IndexOf(s_arrBlocks, objElement.Tag) < 0 Then
                    FlowNodes(objElement, objInner, objLine)
                ElseIf WidthOf(objElement, objLine.Width, objStyle.Measuring).HasValue AndAlso Not If(objElement.StyleAttributes("width"), If(objElement.Attributes("width"), "")).Contains("%") Then
                    ' A block of fixed pixel width flows like a word (the dashboard's thumbnails).
                    objLine.AddInline(LayoutBlock(objElement, objInner, objLine.Width), True)
                Else
                    objLine.AddBlock(LayoutBlock(objElement, objInner, objLine.Width), 0)
                End If
        End Select
    End Sub

    Private Function PictureOf(ByVal objElement As Element, ByVal objStyle As TextStyle) As Fragment
        If objElement.Image Is Nothing AndAlso Not objElement.ImageRequested AndAlso objElement.Attributes("src") IsNot Nothing Then
            PendingImages.Add(objElement)
        End If
        Dim szImage As Size = If(objElement.Image Is Nothing, New Size(16, 16), objElement.Image.Size)
        szImage.Width = If(PixelsOf(objElement.Attributes("width")), szImage.Width)
        szImage.Height = If(PixelsOf(objElement.Attributes("height")), szImage.Height)
        Dim objPart As New Fragment With {.Width = szImage.Width, .Height = szImage.Height}
        objPart.Boxes.Add(New Box With {.Kind = BoxKind.Picture, .Rect = New Rectangle(Point.Empty, szImage), .Element = objElement, .Link = objStyle.Link})
        Return objPart
    End Function

    ''' <summary>A block: its margin, padding, background and content at its width (or the content's
    ''' own width while measuring), at least as high as its style height.</summary>
    Private Function LayoutBlock(ByVal objElement As Element, ByVal objStyle As TextStyle, ByVal intAvailable As Integer) As Fragment
        Dim intMargin As Integer = If(PixelsOf(objElement.StyleAttributes("margin")), 0)
        Dim intPadding As Integer = If(PixelsOf(objElement.StyleAttributes("padding")), 0)
        Dim intWidth? As Integer = WidthOf(objElement, intAvailable, objStyle.Measuring)
        Dim intOuter As Integer = If(intWidth, intAvailable - 2 * intMargin)
        Dim objLine As New LineBuilder(Me, If(objStyle.Measuring AndAlso Not intWidth.HasValue, c_intUnbounded, Math.Max(1, intOuter - 2 * intPadding)), objStyle.Align)
        FlowNodes(objElement, objStyle, objLine)
        objLine.EndLine(False)
        If objStyle.Measuring AndAlso Not intWidth.HasValue Then intOuter = objLine.MaxRight + 2 * intPadding
        Dim intHeight As Integer = Math.Max(objLine.Y + 2 * intPadding, If(PixelsOf(objElement.StyleAttributes("height")), 0))
        Dim objPart As New Fragment With {.Width = intOuter + 2 * intMargin, .Height = intHeight + 2 * intMargin}
        AddBackground(objPart, objElement, New Rectangle(intMargin, intMargin, intOuter, intHeight))
        objPart.Add(objLine.Result, intMargin + intPadding, intMargin + intPadding)
        Return objPart
    End Function

    Private Sub AddBackground(ByVal objPart As Fragment, ByVal objElement As Element, ByVal rctArea As Rectangle)
        objPart.Boxes.Add(New Box With {.Kind = BoxKind.Mark, .Rect = rctArea, .Element = objElement})
        Dim clrBack As Color = ColorOf(If(objElement.StyleAttributes("background-color"), If(objElement.StyleAttributes("background"), objElement.Attributes("bgcolor"))))
        If clrBack <> Color.Empty AndAlso clrBack.A > 0 Then
            objPart.Boxes.Add(New Box With {.Kind = BoxKind.Fill, .Rect = rctArea, .Color = clrBack, .Element = objElement})
        End If
    End Sub

#End Region

#Region " Tables "

    Private Function LayoutTable(ByVal objTable As Element, ByVal objStyle As TextStyle, ByVal intAvailable As Integer) As Fragment
        Dim lstRows As New List(Of Element)
        For Each objChild As Element In objTable.Children
            If objChild.Tag = "tr" Then
                lstRows.Add(objChild)
            ElseIf objChild.Tag = "thead" OrElse objChild.Tag = "tbody" OrElse objChild.Tag = "tfoot" Then
                For Each objRow As Element In objChild.Children
                    If objRow.Tag = "tr" Then lstRows.Add(objRow)
                Next
            End If
        Next
        Dim intSpacing As Integer = If(PixelsOf(objTable.Attributes("cellspacing")), 2)
        Dim intPadding As Integer = If(PixelsOf(objTable.Attributes("cellpadding")), 1)
        Dim intBorder As Integer = If(PixelsOf(objTable.Attributes("border")), 0)
        Dim intTableWidth? As Integer = WidthOf(objTable, intAvailable, objStyle.Measuring)

        ' Cells of each row with their first column, and the columns' widths.
        Dim lstCells As New List(Of List(Of KeyValuePair(Of Element, Integer)))
        Dim intColumns As Integer = 0
        For Each objRow As Element In lstRows
            Dim lstRow As New List(Of KeyValuePair(Of Element, Integer))
            Dim intColumn As Integer = 0
            For Each objCell As Element In objRow.Children
                If objCell.Tag <> "td" AndAlso objCell.Tag <> "th" Then Continue For
                lstRow.Add(New KeyValuePair(Of Element, Integer)(objCell, intColumn))
                intColumn += SpanOf(objCell)
            Next
            intColumns = Math.Max(intColumns, intColumn)
            lstCells.Add(lstRow)
        Next
        Dim arrWidths(Math.Max(0, intColumns - 1)) As Integer
        Dim arrFixed(Math.Max(0, intColumns - 1)) As Boolean
        Dim intBasis As Integer = If(intTableWidth, intAvailable)
        For Each bolSpanned As Boolean In {False, True}
            For Each lstRow As List(Of KeyValuePair(Of Element, Integer)) In lstCells
                For Each objCell As KeyValuePair(Of Element, Integer) In lstRow
                    Dim intSpan As Integer = SpanOf(objCell.Key)
                    If (intSpan > 1) <> bolSpanned Then Continue For
                    Dim intWant? As Integer = WidthOf(objCell.Key, intBasis, objStyle.Measuring)
                    If intWant.HasValue AndAlso intSpan = 1 Then arrFixed(objCell.Value) = True
                    ' A set width is a least width: content wider than it widens the column.
                    intWant = Math.Max(If(intWant, 0), LayoutCell(objCell.Key, objStyle, 0, intPadding, True).Width)
                    Dim intHave As Integer = intSpacing * (intSpan - 1)
                    For c As Integer = objCell.Value To objCell.Value + intSpan - 1
                        intHave += arrWidths(c)
                    Next
                    If intWant.Value > intHave Then
                        For c As Integer = objCell.Value To objCell.Value + intSpan - 1
                            arrWidths(c) += (intWant.Value - intHave) \ intSpan + If(c = objCell.Value, (intWant.Value - intHave) Mod intSpan, 0)
                        Next
                    End If
                Next
            Next
        Next
        FitColumns(arrWidths, arrFixed, intSpacing, If(intTableWidth, If(objStyle.Measuring, -1, intAvailable)), intTableWidth.HasValue)

        Dim objPart As New Fragment
        Dim intY As Integer = intSpacing
        Dim intRight As Integer = intSpacing
        For r As Integer = 0 To lstRows.Count - 1
            Dim lstParts As New List(Of Fragment)
            Dim intRowHeight As Integer = If(PixelsOf(lstRows(r).Attributes("height")), 0)
            For Each objCell As KeyValuePair(Of Element, Integer) In lstCells(r)
                Dim intWidth As Integer = intSpacing * (SpanOf(objCell.Key) - 1)
                For c As Integer = objCell.Value To objCell.Value + SpanOf(objCell.Key) - 1
                    intWidth += arrWidths(c)
                Next
                Dim objCellPart As Fragment = LayoutCell(objCell.Key, StyleOf(lstRows(r), objStyle), intWidth, intPadding, False)
                lstParts.Add(objCellPart)
                intRowHeight = Math.Max(intRowHeight, Math.Max(objCellPart.Height, If(PixelsOf(objCell.Key.Attributes("height")), 0)))
            Next
            For i As Integer = 0 To lstParts.Count - 1
                Dim objCell As Element = lstCells(r)(i).Key
                Dim intX As Integer = intSpacing
                For c As Integer = 0 To lstCells(r)(i).Value - 1
                    intX += arrWidths(c) + intSpacing
                Next
                Dim rctCell As New Rectangle(intX, intY, lstParts(i).Width, intRowHeight)
                AddBackground(objPart, objCell, rctCell)
                If intBorder > 0 Then objPart.Boxes.Add(New Box With {.Kind = BoxKind.Frame, .Rect = rctCell, .Color = Color.Gray})
                Dim strVAlign As String = If(objCell.Attributes("valign"), If(lstRows(r).Attributes("valign"), "middle")).ToLowerInvariant()
                Dim intTop As Integer = If(strVAlign = "top", 0, If(strVAlign = "bottom", intRowHeight - lstParts(i).Height, (intRowHeight - lstParts(i).Height) \ 2))
                objPart.Add(lstParts(i), intX, intY + intTop)
                intRight = Math.Max(intRight, intX + lstParts(i).Width + intSpacing)
            Next
            intY += intRowHeight + intSpacing
        Next
        objPart.Width = Math.Max(intRight, If(intTableWidth, 0))
        objPart.Height = intY
        AddBackground(objPart, objTable, New Rectangle(0, 0, objPart.Width, objPart.Height))
        ' The table's own background goes under its cells.
        Dim objTableFill As Box = objPart.Boxes.FindLast(Function(b) b.Kind = BoxKind.Fill AndAlso b.Element Is objTable)
        If objTableFill IsNot Nothing Then
            objPart.Boxes.Remove(objTableFill)
            objPart.Boxes.Insert(0, objTableFill)
        End If
        If intBorder > 0 Then objPart.Boxes.Add(New Box With {.Kind = BoxKind.Frame, .Rect = New Rectangle(0, 0, objPart.Width - 1, objPart.Height - 1), .Color = Color.Gray})
        Return objPart
    End Function

    ''' <summary>Shrinks the columns that have no set width to fit the table's width, or widens them
    ''' to fill a set table width. intTarget is -1 while only measuring.</summary>
    Private Shared Sub FitColumns(ByVal arrWidths As Integer(), ByVal arrFixed As Boolean(), ByVal intSpacing As Integer, ByVal intTarget As Integer, ByVal bolTargetSet As Boolean)
        If intTarget < 0 Then Exit Sub
        Dim intTotal As Integer = intSpacing * (arrWidths.Length + 1)
        Dim intFree As Integer = 0
        Dim intFreeCount As Integer = 0
        For c As Integer = 0 To arrWidths.Length - 1
            intTotal += arrWidths(c)
            If Not arrFixed(c) Then intFree += arrWidths(c) : intFreeCount += 1
        Next
        If intTotal > intTarget AndAlso intFree > 0 Then
            Dim intExcess As Integer = Math.Min(intTotal - intTarget, intFree - 8 * intFreeCount)
            If intExcess <= 0 Then Exit Sub
            Dim intFreeBefore As Integer = intFree
            For c As Integer = 0 To arrWidths.Length - 1
                If Not arrFixed(c) Then arrWidths(c) -= CInt(CLng(intExcess) * arrWidths(c) \ intFreeBefore)
            Next
        ElseIf intTotal < intTarget AndAlso bolTargetSet Then
            Dim intCount As Integer = If(intFreeCount > 0, intFreeCount, arrWidths.Length)
            For c As Integer = 0 To arrWidths.Length - 1
                If intFreeCount = 0 OrElse Not arrFixed(c) Then arrWidths(c) += (intTarget - intTotal) \ intCount
            Next
        End If
    End Sub

    Private Function LayoutCell(ByVal objCell As Element, ByVal objStyle As TextStyle, ByVal intWidth As Integer, ByVal intPadding As Integer, ByVal bolMeasure As Boolean) As Fragment
        Dim objInner As TextStyle = StyleOf(objCell, objStyle)
        If bolMeasure Then objInner.Measuring = True
        Dim objLine As New LineBuilder(Me, If(bolMeasure, c_intUnbounded, Math.Max(1, intWidth - 2 * intPadding)), objInner.Align)
        FlowNodes(objCell, objInner, objLine)
        objLine.EndLine(False)
        Dim objPart As New Fragment With {.Width = If(bolMeasure, objLine.MaxRight + 2 * intPadding, intWidth), .Height = objLine.Y + 2 * intPadding}
        objPart.Add(objLine.Result, intPadding, intPadding)
        Return objPart
    End Function

    Private Shared Function SpanOf(ByVal objCell As Element) As Integer
        Return Math.Max(1, If(PixelsOf(objCell.Attributes("colspan")), 1))
    End Function

#End Region

#Region " Styles "

    ''' <summary>What the element passes to its content: its tag's, attributes' and style's effects.</summary>
    Private Function StyleOf(ByVal objElement As Element, ByVal objOuter As TextStyle) As TextStyle
        Dim objStyle As TextStyle = objOuter.Copy()
        Select Case objElement.Tag
            Case "b", "strong", "th" : objStyle.Bold = True
            Case "i", "em" : objStyle.Italic = True
            Case "u" : objStyle.Underline = True
            Case "center" : objStyle.Align = HorizontalAlignment.Center
            Case "small" : objStyle.FontSize *= 0.85F
            Case "big" : objStyle.FontSize *= 1.2F
            Case "h1", "h2", "h3", "h4", "h5", "h6"
                objStyle.Bold = True
                objStyle.FontSize = objOuter.FontSize * s_arrHeadingScale(AscW(objElement.Tag(1)) - AscW("1"c))
            Case "a"
                If objElement.Attributes("href") IsNot Nothing Then
                    objStyle.Link = objElement
                    objStyle.Underline = True
                    objStyle.Color = Color.Blue
                End If
            Case "font"
                If objElement.Attributes("color") IsNot Nothing Then objStyle.Color = ColorOr(objElement.Attributes("color"), objStyle.Color)
                If objElement.Attributes("face") IsNot Nothing Then objStyle.FontFamily = objElement.Attributes("face").Split(","c)(0).Trim
                Dim intSize As Integer
                If Integer.TryParse(objElement.Attributes("size"), intSize) Then objStyle.FontSize = s_arrFontSizes(Math.Max(1, Math.Min(7, intSize)) - 1)
        End Select
        Select Case If(objElement.Attributes("align"), "").ToLowerInvariant()
            Case "center" : If objElement.Tag <> "table" Then objStyle.Align = HorizontalAlignment.Center
            Case "right" : If objElement.Tag <> "table" Then objStyle.Align = HorizontalAlignment.Right
            Case "left" : objStyle.Align = HorizontalAlignment.Left
        End Select
        If objElement.Attributes("nowrap") IsNot Nothing Then objStyle.NoWrap = True
        With objElement.StyleAttributes
            If .Item("color") IsNot Nothing Then objStyle.Color = ColorOr(.Item("color"), objStyle.Color)
            If .Item("font-family") IsNot Nothing Then objStyle.FontFamily = .Item("font-family").Split(","c)(0).Trim(" "c, "'"c, """"c)
            If .Item("font-size") IsNot Nothing Then objStyle.FontSize = PointsOf(.Item("font-size"), objStyle.FontSize)
            If .Item("font-weight") IsNot Nothing Then objStyle.Bold = (.Item("font-weight") = "bold" OrElse Val(.Item("font-weight")) >= 600)
            If .Item("font-style") IsNot Nothing Then objStyle.Italic = (.Item("font-style") = "italic")
            If .Item("text-decoration") IsNot Nothing Then objStyle.Underline = .Item("text-decoration").Contains("underline")
            If .Item("white-space") = "nowrap" Then objStyle.NoWrap = True
            Select Case .Item("text-align")
                Case "center" : objStyle.Align = HorizontalAlignment.Center
                Case "right" : objStyle.Align = HorizontalAlignment.Right
                Case "left" : objStyle.Align = HorizontalAlignment.Left
            End Select
        End With
        Return objStyle
    End Function

    ''' <summary>The element's set width in pixels (a percentage of the space it has), or Nothing.
    ''' While measuring, percentages count as not set.</summary>
    Private Shared Function WidthOf(ByVal objElement As Element, ByVal intAvailable As Integer, ByVal bolMeasuring As Boolean) As Integer?
        Dim strWidth As String = If(objElement.StyleAttributes("width"), objElement.Attributes("width"))
        If strWidth Is Nothing Then Return Nothing
        strWidth = strWidth.Trim
        If strWidth.EndsWith("%") Then
            If bolMeasuring OrElse intAvailable >= c_intUnbounded Then Return Nothing
            Return CInt(intAvailable * Val(strWidth.TrimEnd("%"c)) / 100)
        End If
        Return PixelsOf(strWidth)
    End Function

    ''' <summary>"12px", "12" or "9pt" (the first value of a list) as pixels, or Nothing.</summary>
    Private Shared Function PixelsOf(ByVal strValue As String) As Integer?
        If strValue Is Nothing Then Return Nothing
        Dim strFirst As String = strValue.Trim.Split(" "c)(0)
        If strFirst = "" OrElse Not (Char.IsDigit(strFirst(0)) OrElse strFirst(0) = "."c) Then Return Nothing
        Dim dblValue As Double = Val(strFirst)
        If strFirst.EndsWith("pt") Then dblValue = dblValue * 96 / 72
        If strFirst.EndsWith("%") Then Return Nothing
        Return CInt(dblValue)
    End Function

    Private Shared Function PointsOf(ByVal strValue As String, ByVal sngDefault As Single) As Single
        Dim dblValue As Double = Val(strValue)
        If dblValue <= 0 Then Return sngDefault
        If strValue.EndsWith("px") Then Return CSng(dblValue * 72 / 96)
        If strValue.EndsWith("em") Then Return CSng(dblValue * sngDefault)
        If strValue.EndsWith("%") Then Return CSng(dblValue * sngDefault / 100)
        Return CSng(dblValue)
    End Function

    Private Shared Function ColorOr(ByVal strValue As String, ByVal clrDefault As Color) As Color
        Dim clrValue As Color = ColorOf(strValue)
        Return If(clrValue = Color.Empty, clrDefault, clrValue)
    End Function

    ''' <summary>A colour name, #rgb, #rrggbb or rgb(r,g,b) (the first of a list), else Color.Empty.</summary>
    Friend Shared Function ColorOf(ByVal strValue As String) As Color
        If strValue Is Nothing Then Return Color.Empty
        Dim strFirst As String = strValue.Trim.Split(" "c)(0).Trim
        Try
            If strFirst.StartsWith("#") Then
                If strFirst.Length = 4 Then strFirst = "#" & strFirst(1) & strFirst(1) & strFirst(2) & strFirst(2) & strFirst(3) & strFirst(3)
                If strFirst.Length = 7 Then Return Color.FromArgb(Convert.ToInt32(strFirst.Substring(1), 16) Or &HFF000000)
            ElseIf strFirst.StartsWith("rgb(", StringComparison.OrdinalIgnoreCase) Then
                Dim arrParts As String() = strValue.Substring(strValue.IndexOf("("c) + 1).TrimEnd(")"c, " "c).Split(","c)
                Return Color.FromArgb(CInt(Val(arrParts(0))), CInt(Val(arrParts(1))), CInt(Val(arrParts(2))))
            Else
                Dim clrNamed As Color = Color.FromName(strFirst)
                If clrNamed.IsKnownColor Then Return clrNamed
            End If
        Catch ex As Exception
        End Try
        Return Color.Empty
    End Function

    Private Shared Function AlignedX(ByVal strAlign As String, ByVal intAvailable As Integer, ByVal intWidth As Integer) As Integer
        If intAvailable >= c_intUnbounded OrElse intWidth >= intAvailable Then Return 0
        Select Case If(strAlign, "").ToLowerInvariant()
            Case "center" : Return (intAvailable - intWidth) \ 2
            Case "right" : Return intAvailable - intWidth
        End Select
        Return 0
    End Function

    Friend Shared Function FontOf(ByVal objStyle As TextStyle) As Font
        Dim enuStyle As FontStyle = If(objStyle.Bold, FontStyle.Bold, FontStyle.Regular) Or If(objStyle.Italic, FontStyle.Italic, FontStyle.Regular) Or If(objStyle.Underline, FontStyle.Underline, FontStyle.Regular)
        Dim sngSize As Single = Math.Max(4, Math.Min(72, objStyle.FontSize))
        Dim strKey As String = objStyle.FontFamily & "|" & sngSize.ToString & "|" & CInt(enuStyle).ToString
        SyncLock s_dicFonts
            Dim fntResult As Font = Nothing
            If Not s_dicFonts.TryGetValue(strKey, fntResult) Then
                fntResult = New Font(objStyle.FontFamily, sngSize, enuStyle, GraphicsUnit.Point)
                s_dicFonts.Add(strKey, fntResult)
            End If
            Return fntResult
        End SyncLock
    End Function

    Private Shared Function Measure(ByVal strText As String, ByVal fntText As Font) As Size
        Dim strKey As String = fntText.GetHashCode.ToString & "|" & strText
        SyncLock s_dicSizes
            Dim szText As Size
            If s_dicSizes.TryGetValue(strKey, szText) Then Return szText
            If s_dicSizes.Count > 20000 Then s_dicSizes.Clear()
            szText = TextRenderer.MeasureText(strText, fntText, Size.Empty, TextFormatFlags.NoPadding Or TextFormatFlags.SingleLine)
            s_dicSizes.Add(strKey, szText)
            Return szText
        End SyncLock
    End Function

#End Region

End Class
