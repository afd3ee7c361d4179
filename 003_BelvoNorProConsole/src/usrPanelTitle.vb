Imports System.Windows.Forms

''' <summary>
''' Panel that paints its own title bar: a colour gradient, the logo at the left, the caption after
''' it, and an optional image at the right.
''' </summary>
Public Class usrPanelTitle
    Inherits System.Windows.Forms.Panel

#Region "DataMembers"

    Private m_strTitleText As String        'Title display text
    Private m_bmpImage As Bitmap            'Title display image
    Private m_clrStartColor As Color = System.Drawing.Color.White 'Panel gradient start color
    Private m_clrEndColor As Color = System.Drawing.Color.FromArgb(CType(139, Byte), CType(178, Byte), CType(255, Byte)) 'Panel gradient end color
    Private m_clrTitleTextColor As Brush = Brushes.WhiteSmoke 'Title text color

#End Region

#Region "Component Developer generated code"
    <System.Diagnostics.DebuggerNonUserCode()> _
        Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' MyClass.New runs this class's own parameterless constructor, so InitializeComponent has
        ' run before the panel is added to the container.
        MyClass.New()
        ' The container may be Nothing, in which case the panel is simply not registered with one.
        If (Not container Is Nothing) Then
            container.Add(Me)
        End If
    End Sub
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub 'New

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            ' The Finally block makes the base Dispose run even if disposing the component list
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Developer
    'It can be modified using the Component Developer. Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub


#End Region

#Region "Public Properties"

    Public Property TitleText() As String
        Get
            Return (m_strTitleText)
        End Get
        Set(ByVal Value As String)
            m_strTitleText = Value
            ' Each setter invalidates the panel so the next paint picks up the new value.
            Me.Invalidate()
        End Set
    End Property

    Public Property TitleImage() As Bitmap
        Get
            Return (m_bmpImage)
        End Get
        Set(ByVal Value As Bitmap)
            m_bmpImage = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property StartColor() As Color
        Get
            Return (m_clrStartColor)
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_clrStartColor = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property EndColor() As Color
        Get
            Return (m_clrEndColor)
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_clrEndColor = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property TitleTextColor() As Brush
        Get
            Return (m_clrTitleTextColor)
        End Get
        Set(ByVal Value As Brush)
            m_clrTitleTextColor = Value
            Me.Invalidate()
        End Set
    End Property

#End Region

#Region "Overridden Events"

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)


        ' ResumeLayout sits in the Finally block, so suspend and resume stay paired even if
        ' drawing throws.
        Me.SuspendLayout()
        Try
            Dim g As Graphics
            Dim linGrBrush As System.Drawing.Drawing2D.LinearGradientBrush
            Dim rect As Rectangle

            Try
                'Draw vertical linear gradient
                g = e.Graphics
                rect = New Rectangle(0, 0, Me.Width, Me.Height) 'Config linear gradient rectangle
                ' An angle of 0 degrees runs the gradient left to right, from StartColor at the
                ' left edge to EndColor at the right edge.
                linGrBrush = New System.Drawing.Drawing2D.LinearGradientBrush(rect, Me.StartColor, Me.EndColor, 0.0F, False)
                g.FillRectangle(linGrBrush, 0, 0, Me.Width, Me.Height)
                linGrBrush.Dispose()

                'Get logo image (if any) and draw it 
                Dim intPos As Integer = 10

                Dim g_1 As Graphics = e.Graphics

                g_1.DrawImage(My.Resources.Resources.BelvoNorPro_SMALL, intPos, 4, My.Resources.Resources.BelvoNorPro_SMALL.Width, My.Resources.Resources.BelvoNorPro_SMALL.Height)
                ' The caption starts 10 px after the logo, which is drawn at x = 10. A 32 px logo
                ' puts the caption at 10 + 32 + 10 = 52.
                intPos += My.Resources.Resources.BelvoNorPro_SMALL.Width + 10

                'Write panel title
                If Not Me.TitleText = "" Then
                    Dim g2 As Graphics = e.Graphics
                    Using fntTitle As New System.Drawing.Font("Tahoma", 14.25#, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
                        g2.DrawString(Me.TitleText, fntTitle, Me.TitleTextColor, intPos, 12)
                    End Using
                End If


                'Get title image (if any) and draw it
                If Not Me.TitleImage Is Nothing Then
                    Dim g1 As Graphics = e.Graphics
                    ' The image is right-aligned with a 10 px margin. A 24 px image on a 200 px
                    ' panel lands at x = 200 - 24 - 10 = 166.
                    g1.DrawImage(Me.TitleImage, Me.Width - Me.TitleImage.Width - 10, 4, Me.TitleImage.Width, Me.TitleImage.Height)
                End If

            Catch myEx As System.Exception

            End Try
 
        Finally
            Me.ResumeLayout()
        End Try

        ' The base OnPaint runs last, so handlers of the Paint event draw on top of the title bar.
        MyBase.OnPaint(e) 'Call base class procedure
    End Sub

#End Region

End Class
