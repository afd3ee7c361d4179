' Stand-in: the Chart control of dotnetCHARTING.WinForms (a commercial charting library that no
' registry serves). It draws the series it is given with System.Drawing, as a pie, a donut or
' horizontal bars, beside a legend box, on screen and into the bitmaps GetChartBitmap and
' GetLegendBitmap return. Application and ApplicationDNC (the vendor's licence strings) are kept
' and not read.
Imports System.Drawing.Drawing2D

Public Class Chart
    Inherits Control

    Private ReadOnly m_objToolTip As New ToolTip
    Private m_strToolTip As String = ""

    Public Sub New()
        SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.SupportsTransparentBackColor, True)
        Me.Size = New Size(300, 300)
    End Sub

    Public Property Type As ChartType = ChartType.Pie
    Public Property Use3D As Boolean
    Public Property Title As String = ""
    Public Property Application As String = ""
    Public Property ApplicationDNC As String = ""
    ''' <summary>Colours of the elements in drawing order; the console replaces the first four.</summary>
    Public ReadOnly Property Palette As Color() = {Color.FromArgb(49, 106, 197), Color.FromArgb(255, 153, 0), Color.FromArgb(102, 170, 0), Color.FromArgb(204, 51, 51),
                                                 Color.FromArgb(153, 102, 204), Color.FromArgb(0, 170, 170), Color.FromArgb(204, 204, 0), Color.FromArgb(128, 128, 128)}
    Public ReadOnly Property SeriesCollection As New SeriesCollection
    Public ReadOnly Property DefaultSeries As New Series
    Public ReadOnly Property LegendBox As New LegendBox
    Public ReadOnly Property ChartArea As New ChartArea
    Public ReadOnly Property Background As New Background

    ''' <summary>One legend line or drawn value: its name, value text, number, tooltip and colour.</summary>
    Private Class Entry
        Public Name As String
        Public ValueText As String
        Public YValue As Double
        Public ToolTip As String
        Public Color As Color
    End Class

    ''' <summary>
    ''' A series of one element gives one entry named after the series, with the series' legend
    ''' value; a series of several elements gives one entry per element, with the element's.
    ''' </summary>
    Private Function Entries() As List(Of Entry)
        Dim lstEntries As New List(Of Entry)
        Dim intAlpha As Integer = CInt(255 * (100 - Math.Max(0, Math.Min(100, DefaultSeries.DefaultElement.Transparency))) / 100)
        For Each objSeries As Series In SeriesCollection
            For Each objElement As Element In objSeries.Elements
                Dim objEntry As New Entry With {.YValue = objElement.YValue, .ToolTip = objElement.ToolTip,
                                                .Color = Color.FromArgb(intAlpha, Palette(lstEntries.Count Mod Palette.Length))}
                If objSeries.Elements.Count = 1 Then
                    objEntry.Name = If(objSeries.Name <> "", objSeries.Name, objElement.Name)
                    objEntry.ValueText = If(objSeries.LegendEntry.Value <> "", objSeries.LegendEntry.Value, objElement.LegendEntry.Value)
                Else
                    objEntry.Name = objElement.Name
                    objEntry.ValueText = objElement.LegendEntry.Value
                End If
                lstEntries.Add(objEntry)
            Next
        Next
        Return lstEntries
    End Function

    ''' <summary>The chart as a bitmap of the control's size, legend included when it is visible.</summary>
    Public Function GetChartBitmap() As Bitmap
        Dim bmpChart As New Bitmap(Math.Max(1, Me.Width), Math.Max(1, Me.Height))
        Using g As Graphics = Graphics.FromImage(bmpChart)
            DrawChart(g, New Rectangle(0, 0, bmpChart.Width, bmpChart.Height))
        End Using
        Return bmpChart
    End Function

    ''' <summary>The legend box alone as a bitmap of the control's size.</summary>
    Public Function GetLegendBitmap() As Bitmap
        Dim bmpLegend As New Bitmap(Math.Max(1, Me.Width), Math.Max(1, Me.Height))
        Using g As Graphics = Graphics.FromImage(bmpLegend)
            g.Clear(Background.Color)
            DrawLegend(g, New Rectangle(0, 0, bmpLegend.Width, bmpLegend.Height), Entries())
        End Using
        Return bmpLegend
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        DrawChart(e.Graphics, ClientRectangle)
    End Sub

    Private Sub DrawChart(ByVal g As Graphics, ByVal rctBounds As Rectangle)
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.Clear(If(Background.Color = Color.Transparent AndAlso Parent IsNot Nothing, Parent.BackColor, Background.Color))
        Dim lstEntries As List(Of Entry) = Entries()
        Dim rctRest As Rectangle = rctBounds
        If Title <> "" Then
            Dim intTitle As Integer = Me.Font.Height + 6
            Using objFont As New Font(Me.Font, FontStyle.Bold)
                TextRenderer.DrawText(g, Title, objFont, New Rectangle(rctRest.X, rctRest.Y, rctRest.Width, intTitle), ForeColor,
                                      TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            End Using
            rctRest = New Rectangle(rctRest.X, rctRest.Y + intTitle, rctRest.Width, rctRest.Height - intTitle)
        End If
        If LegendBox.Visible AndAlso lstEntries.Count > 0 Then
            Dim intLegend As Integer = LegendWidth(g, lstEntries)
            If LegendBox.Position = TitleBoxPosition.Right Then
                DrawLegend(g, New Rectangle(rctRest.Right - intLegend, rctRest.Y, intLegend, rctRest.Height), lstEntries)
                rctRest.Width -= intLegend
            Else
                DrawLegend(g, New Rectangle(rctRest.X, rctRest.Y, intLegend, rctRest.Height), lstEntries)
                rctRest = New Rectangle(rctRest.X + intLegend, rctRest.Y, rctRest.Width - intLegend, rctRest.Height)
            End If
        End If
        rctRest.Inflate(-ChartArea.Padding, -ChartArea.Padding)
        If rctRest.Width < 4 OrElse rctRest.Height < 4 Then Exit Sub
        If ChartArea.Background.Color <> Color.Transparent Then
            Using objBrush As New SolidBrush(ChartArea.Background.Color)
                g.FillRectangle(objBrush, rctRest)
            End Using
        End If
        If Type = ChartType.Pie OrElse Type = ChartType.Donut Then
            DrawPie(g, rctRest, lstEntries)
        Else
            DrawBars(g, rctRest, lstEntries)
        End If
    End Sub

    ''' <summary>The square the pie takes in the area, lowered by the 3D depth when Use3D is set.</summary>
    Private Function PieSquare(ByVal rctArea As Rectangle, ByRef intDepth As Integer) As Rectangle
        intDepth = If(Use3D, Math.Max(4, rctArea.Height \ 10), 0)
        Dim intSize As Integer = Math.Min(rctArea.Width, rctArea.Height - intDepth)
        Return New Rectangle(rctArea.X + (rctArea.Width - intSize) \ 2, rctArea.Y + (rctArea.Height - intDepth - intSize) \ 2, intSize, intSize)
    End Function

    Private Sub DrawPie(ByVal g As Graphics, ByVal rctArea As Rectangle, ByVal lstEntries As List(Of Entry))
        Dim intDepth As Integer
        Dim rctPie As Rectangle = PieSquare(rctArea, intDepth)
        If rctPie.Width < 2 Then Exit Sub
        Dim dblTotal As Double = 0
        For Each objEntry As Entry In lstEntries
            If objEntry.YValue > 0 Then dblTotal += objEntry.YValue
        Next
        If dblTotal <= 0 Then
            g.DrawEllipse(Pens.Gray, rctPie)
            Exit Sub
        End If
        ' The 3D rim: each slice drawn again, darker, stepping down to the depth.
        For intStep As Integer = intDepth To 1 Step -1
            DrawSlices(g, New Rectangle(rctPie.X, rctPie.Y + intStep, rctPie.Width, rctPie.Height), lstEntries, dblTotal, True)
        Next
        DrawSlices(g, rctPie, lstEntries, dblTotal, False)
        If Type = ChartType.Donut Then
            Dim rctHole As Rectangle = Rectangle.Inflate(rctPie, -rctPie.Width \ 4, -rctPie.Height \ 4)
            Using objBrush As New SolidBrush(If(Background.Color = Color.Transparent AndAlso Parent IsNot Nothing, Parent.BackColor, Background.Color))
                g.FillEllipse(objBrush, rctHole)
            End Using
        End If
    End Sub

    Private Sub DrawSlices(ByVal g As Graphics, ByVal rctPie As Rectangle, ByVal lstEntries As List(Of Entry), ByVal dblTotal As Double, ByVal bolDark As Boolean)
        Dim sngStart As Single = -90
        For Each objEntry As Entry In lstEntries
            If objEntry.YValue <= 0 Then Continue For
            Dim sngSweep As Single = CSng(360 * objEntry.YValue / dblTotal)
            Dim clrSlice As Color = objEntry.Color
            If bolDark Then clrSlice = Color.FromArgb(clrSlice.A, clrSlice.R * 3 \ 4, clrSlice.G * 3 \ 4, clrSlice.B * 3 \ 4)
            Using objBrush As New SolidBrush(clrSlice)
                If sngSweep >= 360 Then
                    g.FillEllipse(objBrush, rctPie)
                Else
                    g.FillPie(objBrush, rctPie, sngStart, sngSweep)
                End If
            End Using
            sngStart += sngSweep
        Next
    End Sub

    ''' <summary>One horizontal bar per entry, scaled to the largest value.</summary>
    Private Sub DrawBars(ByVal g As Graphics, ByVal rctArea As Rectangle, ByVal lstEntries As List(Of Entry))
        If lstEntries.Count = 0 Then Exit Sub
        Dim dblMax As Double = 0
        For Each objEntry As Entry In lstEntries
            dblMax = Math.Max(dblMax, objEntry.YValue)
        Next
        Dim intRow As Integer = rctArea.Height \ lstEntries.Count
        For i As Integer = 0 To lstEntries.Count - 1
            Dim intWidth As Integer = If(dblMax > 0, CInt(rctArea.Width * Math.Max(0, lstEntries(i).YValue) / dblMax), 0)
            Dim rctBar As New Rectangle(rctArea.X, rctArea.Y + i * intRow + intRow \ 6, intWidth, Math.Max(1, intRow * 2 \ 3))
            Using objBrush As New SolidBrush(lstEntries(i).Color)
                g.FillRectangle(objBrush, rctBar)
            End Using
            g.DrawRectangle(Pens.Gray, rctBar)
        Next
    End Sub

    Private Function EntryText(ByVal objEntry As Entry) As String()
        Dim strTemplate As String = If(LegendBox.Template <> "", LegendBox.Template, "%Icon %Name %Value")
        Dim arrParts As String() = strTemplate.Split(" "c)
        For i As Integer = 0 To arrParts.Length - 1
            arrParts(i) = arrParts(i).Replace("%Name", objEntry.Name).Replace("%Value", objEntry.ValueText)
        Next
        Return arrParts
    End Function

    Private Function LegendWidth(ByVal g As Graphics, ByVal lstEntries As List(Of Entry)) As Integer
        Dim intWidth As Integer = 0
        For Each objEntry As Entry In lstEntries
            Dim intLine As Integer = 0
            For Each strPart As String In EntryText(objEntry)
                intLine += If(strPart = "%Icon", Me.Font.Height, TextRenderer.MeasureText(g, strPart, Me.Font).Width) + 4
            Next
            intWidth = Math.Max(intWidth, intLine)
        Next
        Return Math.Min(intWidth + 2 * LegendBox.Padding, Me.Width \ 2)
    End Function

    ''' <summary>The legend entries one per line (side by side for Top/Bottom orientation).</summary>
    Private Sub DrawLegend(ByVal g As Graphics, ByVal rctBox As Rectangle, ByVal lstEntries As List(Of Entry))
        If LegendBox.Background.Color <> Color.Transparent Then
            Using objBrush As New SolidBrush(LegendBox.Background.Color)
                g.FillRectangle(objBrush, rctBox)
            End Using
        End If
        If LegendBox.Line.Color <> Color.Transparent Then
            Using objPen As New Pen(LegendBox.Line.Color)
                g.DrawRectangle(objPen, New Rectangle(rctBox.X, rctBox.Y, rctBox.Width - 1, rctBox.Height - 1))
            End Using
        End If
        Dim bolRow As Boolean = (LegendBox.Orientation = Orientation.Top OrElse LegendBox.Orientation = Orientation.Bottom)
        Dim intLine As Integer = Me.Font.Height + 4
        Dim intX As Integer = rctBox.X + LegendBox.Padding
        Dim intY As Integer = rctBox.Y + LegendBox.Padding
        For Each objEntry As Entry In lstEntries
            Dim intPartX As Integer = intX
            For Each strPart As String In EntryText(objEntry)
                If strPart = "%Icon" Then
                    Using objBrush As New SolidBrush(objEntry.Color)
                        g.FillRectangle(objBrush, intPartX, intY + 2, Me.Font.Height - 4, Me.Font.Height - 4)
                    End Using
                    intPartX += Me.Font.Height + 4
                ElseIf strPart <> "" Then
                    TextRenderer.DrawText(g, strPart, Me.Font, New Point(intPartX, intY), ForeColor)
                    intPartX += TextRenderer.MeasureText(g, strPart, Me.Font).Width + 4
                End If
            Next
            If bolRow Then intX = intPartX + 8 Else intY += intLine
        Next
    End Sub

    ''' <summary>Shows the tooltip of the pie slice under the mouse.</summary>
    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim strTip As String = ""
        If Type = ChartType.Pie OrElse Type = ChartType.Donut Then strTip = SliceTipAt(e.Location)
        If strTip <> m_strToolTip Then
            m_strToolTip = strTip
            m_objToolTip.SetToolTip(Me, strTip)
        End If
    End Sub

    Private Function SliceTipAt(ByVal ptMouse As Point) As String
        Dim lstEntries As List(Of Entry) = Entries()
        Dim rctArea As Rectangle = ClientRectangle
        If Title <> "" Then rctArea = New Rectangle(rctArea.X, rctArea.Y + Me.Font.Height + 6, rctArea.Width, rctArea.Height - Me.Font.Height - 6)
        If LegendBox.Visible AndAlso lstEntries.Count > 0 Then
            Dim intLegend As Integer
            Using g As Graphics = CreateGraphics()
                intLegend = LegendWidth(g, lstEntries)
            End Using
            rctArea.Width -= intLegend
            If LegendBox.Position <> TitleBoxPosition.Right Then rctArea.X += intLegend
        End If
        rctArea.Inflate(-ChartArea.Padding, -ChartArea.Padding)
        Dim intDepth As Integer
        Dim rctPie As Rectangle = PieSquare(rctArea, intDepth)
        Dim dblDX As Double = ptMouse.X - (rctPie.X + rctPie.Width / 2)
        Dim dblDY As Double = ptMouse.Y - (rctPie.Y + rctPie.Height / 2)
        If rctPie.Width < 2 OrElse (dblDX * dblDX + dblDY * dblDY) > (rctPie.Width / 2) ^ 2 Then Return ""
        Dim dblAngle As Double = (Math.Atan2(dblDY, dblDX) * 180 / Math.PI + 90 + 360) Mod 360
        Dim dblTotal As Double = 0
        For Each objEntry As Entry In lstEntries
            If objEntry.YValue > 0 Then dblTotal += objEntry.YValue
        Next
        Dim dblStart As Double = 0
        For Each objEntry As Entry In lstEntries
            If objEntry.YValue <= 0 Then Continue For
            dblStart += 360 * objEntry.YValue / dblTotal
            If dblAngle < dblStart Then Return objEntry.ToolTip
        Next
        Return ""
    End Function

End Class
