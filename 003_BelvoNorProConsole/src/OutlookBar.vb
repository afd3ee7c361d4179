Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' Raised by frmEntMainPage to run its bar's click handler on the form's thread.
''' </summary>
Public Delegate Sub mnuMainMenuBar_ButtonClicked_Delegate(ByVal sender As Object, ByVal e As OutlookBarButton)

''' <summary>
''' One button of the OutlookBar: its caption, its icon and whether it is shown.
''' </summary>
Public Class OutlookBarButton
    Private m_strText As String = ""
    Private m_icoImage As Icon
    Private m_bolVisible As Boolean = True

    Public Property Text() As String
        Get
            Return m_strText
        End Get
        Set(ByVal value As String)
            m_strText = value
        End Set
    End Property

    Public Property Image() As Icon
        Get
            Return m_icoImage
        End Get
        Set(ByVal value As Icon)
            m_icoImage = value
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return m_bolVisible
        End Get
        Set(ByVal value As Boolean)
            m_bolVisible = value
        End Set
    End Property
End Class

''' <summary>
''' The bar's buttons in display order, by index or by caption (Nothing when no caption matches).
''' </summary>
Public Class OutlookBarButtonCollection
    Inherits CollectionBase

    Public Sub Add(ByVal objButton As OutlookBarButton)
        List.Add(objButton)
    End Sub

    Default Public Overloads ReadOnly Property Item(ByVal intIndex As Integer) As OutlookBarButton
        Get
            Return CType(List.Item(intIndex), OutlookBarButton)
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal strText As String) As OutlookBarButton
        Get
            For Each objButton As OutlookBarButton In List
                If objButton.Text = strText Then Return objButton
            Next
            Return Nothing
        End Get
    End Property
End Class

''' <summary>
''' The main window's left menu bar: a stack of gradient buttons, ButtonHeight high each, of which
''' one is selected. A click selects the button and raises ButtonClicked. Colours left Empty take
''' the bar's own defaults.
''' </summary>
Public Class OutlookBar
    Inherits Control

    Public Event ButtonClicked(ByVal sender As Object, ByVal e As OutlookBarButton)

    Private m_colButtons As New OutlookBarButtonCollection
    Private m_objSelectedButton As OutlookBarButton
    Private m_objHoveringButton As OutlookBarButton
    Private m_intButtonHeight As Integer = 35

    Private m_clrHoveringTop As Color = Color.Empty
    Private m_clrHoveringBottom As Color = Color.Empty
    Private m_clrPassiveTop As Color = Color.Empty
    Private m_clrPassiveBottom As Color = Color.Empty
    Private m_clrSelectedTop As Color = Color.Empty
    Private m_clrSelectedBottom As Color = Color.Empty
    Private m_clrSelectedAndHoveringTop As Color = Color.Empty
    Private m_clrSelectedAndHoveringBottom As Color = Color.Empty
    Private m_clrForeColorSelected As Color = Color.Empty
    Private m_clrLineColor As Color = Color.Empty

    Public Sub New()
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        Me.Font = New Font("Tahoma", 8.25!, FontStyle.Bold)
    End Sub

    Public Sub New(ByVal container As IContainer)
        Me.New()
        container.Add(Me)
    End Sub

#Region " Properties "

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Buttons() As OutlookBarButtonCollection
        Get
            Return m_colButtons
        End Get
    End Property

    Public Property SelectedButton() As OutlookBarButton
        Get
            Return m_objSelectedButton
        End Get
        Set(ByVal value As OutlookBarButton)
            m_objSelectedButton = value
            Me.Invalidate()
        End Set
    End Property

    Public Property ButtonHeight() As Integer
        Get
            Return m_intButtonHeight
        End Get
        Set(ByVal value As Integer)
            m_intButtonHeight = value
            Me.Invalidate()
        End Set
    End Property

    Public Property ButtonColorHoveringTop() As Color
        Get
            Return m_clrHoveringTop
        End Get
        Set(ByVal value As Color)
            m_clrHoveringTop = value
        End Set
    End Property

    Public Property ButtonColorHoveringBottom() As Color
        Get
            Return m_clrHoveringBottom
        End Get
        Set(ByVal value As Color)
            m_clrHoveringBottom = value
        End Set
    End Property

    Public Property ButtonColorPassiveTop() As Color
        Get
            Return m_clrPassiveTop
        End Get
        Set(ByVal value As Color)
            m_clrPassiveTop = value
        End Set
    End Property

    Public Property ButtonColorPassiveBottom() As Color
        Get
            Return m_clrPassiveBottom
        End Get
        Set(ByVal value As Color)
            m_clrPassiveBottom = value
        End Set
    End Property

    Public Property ButtonColorSelectedTop() As Color
        Get
            Return m_clrSelectedTop
        End Get
        Set(ByVal value As Color)
            m_clrSelectedTop = value
        End Set
    End Property

    Public Property ButtonColorSelectedBottom() As Color
        Get
            Return m_clrSelectedBottom
        End Get
        Set(ByVal value As Color)
            m_clrSelectedBottom = value
        End Set
    End Property

    Public Property ButtonColorSelectedAndHoveringTop() As Color
        Get
            Return m_clrSelectedAndHoveringTop
        End Get
        Set(ByVal value As Color)
            m_clrSelectedAndHoveringTop = value
        End Set
    End Property

    Public Property ButtonColorSelectedAndHoveringBottom() As Color
        Get
            Return m_clrSelectedAndHoveringBottom
        End Get
        Set(ByVal value As Color)
            m_clrSelectedAndHoveringBottom = value
        End Set
    End Property

    Public Property ForeColorSelected() As Color
        Get
            Return m_clrForeColorSelected
        End Get
        Set(ByVal value As Color)
            m_clrForeColorSelected = value
        End Set
    End Property

    Public Property OutlookBarLineColor() As Color
        Get
            Return m_clrLineColor
        End Get
        Set(ByVal value As Color)
            m_clrLineColor = value
        End Set
    End Property

#End Region

#Region " Painting and mouse "

    Private Shared Function ColorOrDefault(ByVal clrValue As Color, ByVal clrDefault As Color) As Color
        If clrValue.IsEmpty Then Return clrDefault
        Return clrValue
    End Function

    ''' <summary>
    ''' The visible buttons in order; the i-th of them fills row i.
    ''' </summary>
    Private Function VisibleButtons() As List(Of OutlookBarButton)
        Dim lstVisible As New List(Of OutlookBarButton)
        For Each objButton As OutlookBarButton In m_colButtons
            If objButton.Visible Then lstVisible.Add(objButton)
        Next
        Return lstVisible
    End Function

    Private Function ButtonAt(ByVal intY As Integer) As OutlookBarButton
        Dim lstVisible As List(Of OutlookBarButton) = VisibleButtons()
        Dim intRow As Integer = intY \ Math.Max(1, m_intButtonHeight)
        If intY < 0 OrElse intRow >= lstVisible.Count Then Return Nothing
        Return lstVisible(intRow)
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim lstVisible As List(Of OutlookBarButton) = VisibleButtons()
        Dim clrLine As Color = ColorOrDefault(m_clrLineColor, SystemColors.ControlDark)
        e.Graphics.Clear(ColorOrDefault(m_clrPassiveBottom, SystemColors.Control))

        For intRow As Integer = 0 To lstVisible.Count - 1
            Dim objButton As OutlookBarButton = lstVisible(intRow)
            Dim rctButton As New Rectangle(0, intRow * m_intButtonHeight, Me.Width, m_intButtonHeight)
            Dim enuState As ButtonState = ButtonState.Passive
            If objButton Is m_objSelectedButton Then
                enuState = ButtonState.Selected
            ElseIf objButton Is m_objHoveringButton Then
                enuState = ButtonState.Hovering
            End If

            Dim clrTop As Color
            Dim clrBottom As Color
            Select Case enuState
                Case ButtonState.Selected
                    If objButton Is m_objHoveringButton Then
                        clrTop = ColorOrDefault(m_clrSelectedAndHoveringTop, Color.FromArgb(255, 189, 105))
                        clrBottom = ColorOrDefault(m_clrSelectedAndHoveringBottom, Color.FromArgb(255, 172, 66))
                    Else
                        clrTop = ColorOrDefault(m_clrSelectedTop, Color.FromArgb(255, 217, 170))
                        clrBottom = ColorOrDefault(m_clrSelectedBottom, Color.FromArgb(255, 187, 110))
                    End If
                Case ButtonState.Hovering
                    clrTop = ColorOrDefault(m_clrHoveringTop, Color.FromArgb(255, 244, 204))
                    clrBottom = ColorOrDefault(m_clrHoveringBottom, Color.FromArgb(255, 214, 154))
                Case Else
                    clrTop = ColorOrDefault(m_clrPassiveTop, Color.FromArgb(227, 239, 255))
                    clrBottom = ColorOrDefault(m_clrPassiveBottom, Color.FromArgb(175, 210, 255))
            End Select

            Using brsButton As New LinearGradientBrush(rctButton, clrTop, clrBottom, LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(brsButton, rctButton)
            End Using
            Using penLine As New Pen(clrLine)
                e.Graphics.DrawLine(penLine, 0, rctButton.Bottom - 1, Me.Width, rctButton.Bottom - 1)
            End Using

            Dim intTextLeft As Integer = 8
            If objButton.Image IsNot Nothing Then
                Dim intIconSize As Integer = Math.Min(24, m_intButtonHeight - 4)
                e.Graphics.DrawIcon(objButton.Image, New Rectangle(8, rctButton.Top + (m_intButtonHeight - intIconSize) \ 2, intIconSize, intIconSize))
                intTextLeft = 16 + intIconSize
            End If

            Dim clrText As Color = Me.ForeColor
            If enuState = ButtonState.Selected Then clrText = ColorOrDefault(m_clrForeColorSelected, Me.ForeColor)
            TextRenderer.DrawText(e.Graphics, objButton.Text, Me.Font, New Rectangle(intTextLeft, rctButton.Top, Math.Max(0, Me.Width - intTextLeft), m_intButtonHeight), clrText, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.EndEllipsis)
        Next

        Using penLine As New Pen(clrLine)
            e.Graphics.DrawRectangle(penLine, 0, 0, Me.Width - 1, Me.Height - 1)
        End Using
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim objButton As OutlookBarButton = ButtonAt(e.Y)
        If objButton IsNot m_objHoveringButton Then
            m_objHoveringButton = objButton
            Me.Cursor = If(objButton Is Nothing, Cursors.Default, Cursors.Hand)
            Me.Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        m_objHoveringButton = Nothing
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        Dim objButton As OutlookBarButton = ButtonAt(e.Y)
        If e.Button = MouseButtons.Left AndAlso objButton IsNot Nothing Then
            Me.SelectedButton = objButton
            RaiseEvent ButtonClicked(Me, objButton)
        End If
    End Sub

#End Region

End Class
