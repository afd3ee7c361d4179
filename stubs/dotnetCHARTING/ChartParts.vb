' Stand-in: the data and settings classes of dotnetCHARTING.WinForms (a commercial charting library
' that no registry serves), with only the members the console calls: series of named elements, a
' legend entry each, and the legend, area, background, line and shadow settings the Chart reads.
Imports System.Collections.ObjectModel

''' <summary>How the Chart draws its series. The console sets Pie by name and 3, 4 and 5 by number.</summary>
Public Enum ChartType
    Pie = 3
    Bar = 4
    Donut = 5
End Enum

''' <summary>Where the legend box stands beside the chart area.</summary>
Public Enum TitleBoxPosition
    Full = 0
    Left = 1
    Right = 2
End Enum

''' <summary>Which way the legend box lists its entries.</summary>
Public Enum Orientation
    Top = 0
    Bottom = 1
    Left = 2
    Right = 3
End Enum

Public Class LegendEntry
    ''' <summary>Text shown for %Value in the legend template.</summary>
    Public Property Value As String = ""
End Class

Public Class Background
    Public Property Color As Color = Color.White
End Class

Public Class Line
    Public Property Color As Color = Color.Gray
End Class

Public Class Shadow
    Public Property Depth As Integer = 0
End Class

''' <summary>One value of a series: a slice of a pie or one bar.</summary>
Public Class Element
    Public Property Name As String = ""
    Public Property YValue As Double
    Public Property ToolTip As String = ""
    Public Property Height As Double
    ''' <summary>Percent of transparency, 0 to 100.</summary>
    Public Property Transparency As Integer
    Public ReadOnly Property LegendEntry As New LegendEntry

    Public Sub New()
    End Sub

    Public Sub New(ByVal strName As String, ByVal dblYValue As Double)
        Me.Name = strName
        Me.YValue = dblYValue
    End Sub
End Class

Public Class Series
    Public Property Name As String = ""
    Public ReadOnly Property Elements As New Collection(Of Element)
    Public ReadOnly Property LegendEntry As New LegendEntry
    ''' <summary>Settings every element of the chart starts from (the Chart's DefaultSeries).</summary>
    Public ReadOnly Property DefaultElement As New Element

    Public Sub New()
    End Sub

    Public Sub New(ByVal strName As String)
        Me.Name = strName
    End Sub
End Class

Public Class SeriesCollection
    Inherits Collection(Of Series)
End Class

Public Class ChartArea
    Public Property Padding As Integer = 4
    Public ReadOnly Property Shadow As New Shadow
    Public ReadOnly Property Background As New Background With {.Color = Color.Transparent}
    Public ReadOnly Property Line As New Line
End Class

Public Class LegendBox
    Public Property Position As TitleBoxPosition = TitleBoxPosition.Left
    Public Property Orientation As Orientation = Orientation.Right
    Public Property Visible As Boolean = True
    Public Property Padding As Integer = 4
    ''' <summary>Entry layout: %Name, %Icon (the colour box) and %Value, in the order given.</summary>
    Public Property Template As String = "%Icon %Name %Value"
    Public ReadOnly Property Shadow As New Shadow
    Public ReadOnly Property Background As New Background
    Public ReadOnly Property Line As New Line
End Class
