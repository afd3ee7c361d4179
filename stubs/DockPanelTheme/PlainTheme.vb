' Stand-in: a plain theme for DockPanelSuite 3.1.1 (WeifenLuo.WinFormsUI.Docking). The package ships
' only the abstract ThemeBase and no theme package is served, so DockPanel.Theme gets this one:
' simple painted tabs, captions and auto-hide strips, the library's own dock windows and splitters,
' and a translucent outline with edge indicators while a panel is dragged.
Imports System.Drawing.Drawing2D
Imports WeifenLuo.WinFormsUI.Docking

Public Class PlainTheme
    Inherits ThemeBase

    Public Sub New()
        Me.Skin = New DockPanelSkin()
        Me.ColorPalette = New DockPanelColorPalette(New Palette())
        Me.ShowAutoHideContentOnHover = True
        Dim objFactory As New Factory(Me)
        With Me.Extender
            .DockPaneStripFactory = objFactory
            .DockPaneCaptionFactory = objFactory
            .AutoHideStripFactory = objFactory
            .DockWindowFactory = objFactory
            .DockPaneSplitterControlFactory = objFactory
            .WindowSplitterControlFactory = objFactory
            .AutoHideWindowFactory = objFactory
            .DockOutlineFactory = objFactory
            .DockIndicatorFactory = objFactory
            .PaneIndicatorFactory = objFactory
            .PanelIndicatorFactory = objFactory
        End With
    End Sub

    Friend Shared ReadOnly ActiveBack As Color = SystemColors.Window
    Friend Shared ReadOnly InactiveBack As Color = SystemColors.Control
    Friend Shared ReadOnly CaptionBack As Color = SystemColors.InactiveCaption
    Friend Shared ReadOnly LineColor As Color = SystemColors.ControlDark

    ''' <summary>Text shown on a tab: the content's TabText, else its form's Text.</summary>
    Friend Shared Function TabTextOf(ByVal content As IDockContent) As String
        If content Is Nothing Then Return ""
        If content.DockHandler.TabText <> "" Then Return content.DockHandler.TabText
        If content.DockHandler.Form IsNot Nothing Then Return content.DockHandler.Form.Text
        Return ""
    End Function

    ''' <summary>The few colours the library itself paints with: system colours.</summary>
    Private Class Palette
        Implements IPaletteFactory

        Public Sub Initialize(ByVal palette As DockPanelColorPalette) Implements IPaletteFactory.Initialize
            palette.MainWindowActive.Background = SystemColors.Control
            palette.ToolWindowBorder = SystemColors.ControlDark
            palette.ToolWindowSeparator = SystemColors.ControlDark
        End Sub
    End Class

    ''' <summary>The library's dock window as it is; its constructor is only open to subclasses.</summary>
    Private Class PlainDockWindow
        Inherits DockWindow

        Public Sub New(ByVal dockPanel As DockPanel, ByVal dockState As DockState)
            MyBase.New(dockPanel, dockState)
        End Sub
    End Class

    Private Class Factory
        Implements DockPanelExtender.IDockPaneStripFactory, DockPanelExtender.IDockPaneCaptionFactory,
            DockPanelExtender.IAutoHideStripFactory, DockPanelExtender.IDockWindowFactory,
            DockPanelExtender.IDockPaneSplitterControlFactory, DockPanelExtender.IWindowSplitterControlFactory,
            DockPanelExtender.IAutoHideWindowFactory, DockPanelExtender.IDockOutlineFactory,
            DockPanelExtender.IDockIndicatorFactory, DockPanelExtender.IPaneIndicatorFactory,
            DockPanelExtender.IPanelIndicatorFactory

        Private ReadOnly m_objTheme As ThemeBase

        Public Sub New(ByVal objTheme As ThemeBase)
            m_objTheme = objTheme
        End Sub

        Public Function CreateDockPaneStrip(ByVal pane As DockPane) As DockPaneStripBase Implements DockPanelExtender.IDockPaneStripFactory.CreateDockPaneStrip
            Return New PlainPaneStrip(pane)
        End Function

        Public Function CreateDockPaneCaption(ByVal pane As DockPane) As DockPaneCaptionBase Implements DockPanelExtender.IDockPaneCaptionFactory.CreateDockPaneCaption
            Return New PlainPaneCaption(pane)
        End Function

        Public Function CreateAutoHideStrip(ByVal panel As DockPanel) As AutoHideStripBase Implements DockPanelExtender.IAutoHideStripFactory.CreateAutoHideStrip
            Return New PlainAutoHideStrip(panel)
        End Function

        Public Function CreateDockWindow(ByVal dockPanel As DockPanel, ByVal dockState As DockState) As DockWindow Implements DockPanelExtender.IDockWindowFactory.CreateDockWindow
            Return New PlainDockWindow(dockPanel, dockState)
        End Function

        Public Function CreateSplitterControl(ByVal pane As DockPane) As DockPane.SplitterControlBase Implements DockPanelExtender.IDockPaneSplitterControlFactory.CreateSplitterControl
            Return New DockPane.SplitterControlBase(pane)
        End Function

        Public Function CreateSplitterControl(ByVal host As ISplitterHost) As SplitterBase Implements DockPanelExtender.IWindowSplitterControlFactory.CreateSplitterControl
            Return New SplitterBase()
        End Function

        Public Function CreateAutoHideWindow(ByVal panel As DockPanel) As DockPanel.AutoHideWindowControl Implements DockPanelExtender.IAutoHideWindowFactory.CreateAutoHideWindow
            Return New DockPanel.AutoHideWindowControl(panel)
        End Function

        Public Function CreateDockOutline() As DockOutlineBase Implements DockPanelExtender.IDockOutlineFactory.CreateDockOutline
            Return New PlainDockOutline()
        End Function

        Public Function CreateDockIndicator(ByVal dockDragHandler As DockPanel.DockDragHandler) As DockPanel.DockDragHandler.DockIndicator Implements DockPanelExtender.IDockIndicatorFactory.CreateDockIndicator
            Return New DockPanel.DockDragHandler.DockIndicator(dockDragHandler)
        End Function

        Public Function CreatePaneIndicator(ByVal theme As ThemeBase) As DockPanel.IPaneIndicator Implements DockPanelExtender.IPaneIndicatorFactory.CreatePaneIndicator
            Return New PlainIndicator()
        End Function

        Public Function CreatePanelIndicator(ByVal style As DockStyle, ByVal theme As ThemeBase) As DockPanel.IPanelIndicator Implements DockPanelExtender.IPanelIndicatorFactory.CreatePanelIndicator
            Return New PlainIndicator(style)
        End Function
    End Class

End Class
