' Stand-in: the HTML reading of the HTMLayout .NET wrapper (see Element.vb). A small tolerant
' parser of tags, attributes, text and entities into the Element tree: void tags need no end tag,
' a new option, row or cell ends the open one, a stray end tag is dropped, style and script text is
' kept out of view, and a select gets a caption child showing its selected option.

Friend NotInheritable Class HtmlParser

    Private Shared ReadOnly s_arrVoid As String() = {"br", "hr", "img", "input", "meta", "link", "col", "area", "base", "param"}
    Private Shared ReadOnly s_arrRaw As String() = {"style", "script", "title"}

    ''' <summary>Parses a whole document into a new root element.</summary>
    Friend Shared Function Parse(ByVal strHtml As String) As Element
        Dim objRoot As New Element("#document")
        ParseInto(objRoot, strHtml)
        Return objRoot
    End Function

    ''' <summary>Appends the elements and text of strHtml to objParent.</summary>
    Friend Shared Sub ParseInto(ByVal objParent As Element, ByVal strHtml As String)
        If strHtml Is Nothing Then Exit Sub
        Dim stkOpen As New List(Of Element) From {objParent}
        Dim intPos As Integer = 0
        While intPos < strHtml.Length
            Dim intTag As Integer = strHtml.IndexOf("<"c, intPos)
            If intTag < 0 Then intTag = strHtml.Length
            If intTag > intPos Then AddText(stkOpen, strHtml.Substring(intPos, intTag - intPos))
            If intTag >= strHtml.Length Then Exit While
            intPos = intTag
            If String.CompareOrdinal(strHtml, intPos, "<!--", 0, 4) = 0 Then
                Dim intEnd As Integer = strHtml.IndexOf("-->", intPos + 4, StringComparison.Ordinal)
                intPos = If(intEnd < 0, strHtml.Length, intEnd + 3)
            ElseIf intPos + 1 < strHtml.Length AndAlso strHtml(intPos + 1) = "/"c Then
                intPos += 2
                Dim strName As String = ReadName(strHtml, intPos).ToLowerInvariant()
                intPos = SkipPast(strHtml, intPos, ">"c)
                CloseTag(stkOpen, strName)
            ElseIf intPos + 1 < strHtml.Length AndAlso (Char.IsLetter(strHtml(intPos + 1)) OrElse strHtml(intPos + 1) = "!"c) Then
                intPos += 1
                If strHtml(intPos) = "!"c Then
                    intPos = SkipPast(strHtml, intPos, ">"c)
                    Continue While
                End If
                Dim objElement As New Element(ReadName(strHtml, intPos))
                Dim bolSelfClosed As Boolean = ReadAttributes(strHtml, intPos, objElement)
                OpenTag(stkOpen, objElement)
                If bolSelfClosed OrElse Array.IndexOf(s_arrVoid, objElement.Tag) >= 0 Then
                    stkOpen.RemoveAt(stkOpen.Count - 1)
                ElseIf Array.IndexOf(s_arrRaw, objElement.Tag) >= 0 Then
                    ' Kept whole and never drawn.
                    Dim intEnd As Integer = strHtml.IndexOf("</" & objElement.Tag, intPos, StringComparison.OrdinalIgnoreCase)
                    If intEnd < 0 Then intEnd = strHtml.Length
                    objElement.Append(Element.NewText(strHtml.Substring(intPos, intEnd - intPos)))
                    intPos = intEnd
                End If
            Else
                AddText(stkOpen, "<")
                intPos += 1
            End If
        End While
        FinishSelects(objParent)
    End Sub

    Private Shared Sub AddText(ByVal stkOpen As List(Of Element), ByVal strText As String)
        stkOpen(stkOpen.Count - 1).Append(Element.NewText(System.Net.WebUtility.HtmlDecode(strText)))
    End Sub

    ''' <summary>Adds the element under the innermost open one, first closing what it implicitly ends.</summary>
    Private Shared Sub OpenTag(ByVal stkOpen As List(Of Element), ByVal objElement As Element)
        Dim arrEnds As String() = Nothing
        Select Case objElement.Tag
            Case "option" : arrEnds = {"option"}
            Case "td", "th" : arrEnds = {"td", "th"}
            Case "tr" : arrEnds = {"tr", "td", "th"}
            Case "li" : arrEnds = {"li"}
            Case "p" : arrEnds = {"p"}
        End Select
        If arrEnds IsNot Nothing Then
            ' Only within the nearest table (or list, select) that is open.
            While stkOpen.Count > 1 AndAlso Array.IndexOf(arrEnds, stkOpen(stkOpen.Count - 1).Tag) >= 0
                stkOpen.RemoveAt(stkOpen.Count - 1)
            End While
        End If
        stkOpen(stkOpen.Count - 1).Append(objElement)
        stkOpen.Add(objElement)
        If objElement.Attributes("checked") IsNot Nothing Then objElement.States.Checked = True
        If objElement.Attributes("disabled") IsNot Nothing Then objElement.States.Disabled = True
        Dim strStyle As String = objElement.Attributes("style")
        If strStyle IsNot Nothing Then
            For Each strDeclaration As String In strStyle.Split(";"c)
                Dim intColon As Integer = strDeclaration.IndexOf(":"c)
                If intColon > 0 Then objElement.StyleAttributes(strDeclaration.Substring(0, intColon).Trim) = strDeclaration.Substring(intColon + 1).Trim
            Next
        End If
    End Sub

    ''' <summary>Closes the innermost open element of that name and all inside it; else nothing.</summary>
    Private Shared Sub CloseTag(ByVal stkOpen As List(Of Element), ByVal strName As String)
        For i As Integer = stkOpen.Count - 1 To 1 Step -1
            If stkOpen(i).Tag = strName Then
                stkOpen.RemoveRange(i, stkOpen.Count - i)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>Letters, digits and the extra characters given, from intPos on.</summary>
    Friend Shared Function ReadName(ByVal strHtml As String, ByRef intPos As Integer, Optional ByVal strExtra As String = "-_:") As String
        Dim intStart As Integer = intPos
        While intPos < strHtml.Length AndAlso (Char.IsLetterOrDigit(strHtml(intPos)) OrElse strExtra.IndexOf(strHtml(intPos)) >= 0)
            intPos += 1
        End While
        Return strHtml.Substring(intStart, intPos - intStart)
    End Function

    Private Shared Function SkipPast(ByVal strHtml As String, ByVal intPos As Integer, ByVal chrEnd As Char) As Integer
        Dim intEnd As Integer = strHtml.IndexOf(chrEnd, intPos)
        Return If(intEnd < 0, strHtml.Length, intEnd + 1)
    End Function

    ''' <summary>Reads name=value, name='value', name="value" and bare names up to the tag's end.
    ''' Returns True for a tag closed with "/>".</summary>
    Private Shared Function ReadAttributes(ByVal strHtml As String, ByRef intPos As Integer, ByVal objElement As Element) As Boolean
        While intPos < strHtml.Length
            Dim chrNext As Char = strHtml(intPos)
            If chrNext = ">"c Then
                intPos += 1
                Return False
            ElseIf chrNext = "/"c AndAlso intPos + 1 < strHtml.Length AndAlso strHtml(intPos + 1) = ">"c Then
                intPos += 2
                Return True
            ElseIf Char.IsWhiteSpace(chrNext) OrElse chrNext = "/"c Then
                intPos += 1
            Else
                Dim intStart As Integer = intPos
                While intPos < strHtml.Length AndAlso Not Char.IsWhiteSpace(strHtml(intPos)) AndAlso "=>/".IndexOf(strHtml(intPos)) < 0
                    intPos += 1
                End While
                Dim strName As String = strHtml.Substring(intStart, intPos - intStart)
                Dim strValue As String = ""
                While intPos < strHtml.Length AndAlso Char.IsWhiteSpace(strHtml(intPos))
                    intPos += 1
                End While
                If intPos < strHtml.Length AndAlso strHtml(intPos) = "="c Then
                    intPos += 1
                    While intPos < strHtml.Length AndAlso Char.IsWhiteSpace(strHtml(intPos))
                        intPos += 1
                    End While
                    If intPos < strHtml.Length AndAlso (strHtml(intPos) = "'"c OrElse strHtml(intPos) = """"c) Then
                        Dim chrQuote As Char = strHtml(intPos)
                        Dim intEnd As Integer = strHtml.IndexOf(chrQuote, intPos + 1)
                        If intEnd < 0 Then intEnd = strHtml.Length
                        strValue = strHtml.Substring(intPos + 1, intEnd - intPos - 1)
                        intPos = Math.Min(strHtml.Length, intEnd + 1)
                    Else
                        Dim intValueStart As Integer = intPos
                        While intPos < strHtml.Length AndAlso Not Char.IsWhiteSpace(strHtml(intPos)) AndAlso strHtml(intPos) <> ">"c
                            intPos += 1
                        End While
                        strValue = strHtml.Substring(intValueStart, intPos - intValueStart)
                    End If
                End If
                If strName <> "" Then objElement.Attributes(strName) = System.Net.WebUtility.HtmlDecode(strValue)
            End If
        End While
        Return False
    End Function

    ''' <summary>Gives each select a first child "caption" holding the selected option's text.</summary>
    Private Shared Sub FinishSelects(ByVal objParent As Element)
        For Each objSelect As Element In objParent.FindAllByCSS("select")
            If objSelect.Nodes.Count > 0 AndAlso objSelect.Nodes(0).Tag = "caption" Then Continue For
            Dim objSelected As Element = Nothing
            For Each objOption As Element In objSelect.Children
                If objOption.Tag <> "option" Then Continue For
                If objSelected Is Nothing OrElse objOption.Attributes("selected") IsNot Nothing Then objSelected = objOption
                If objOption.Attributes("selected") IsNot Nothing Then Exit For
            Next
            Dim objCaption As New Element("caption")
            objCaption.Parent = objSelect
            objSelect.Nodes.Insert(0, objCaption)
            objCaption.Append(Element.NewText(If(objSelected Is Nothing, "", objSelected.InnerText.Trim)))
        Next
    End Sub

End Class
