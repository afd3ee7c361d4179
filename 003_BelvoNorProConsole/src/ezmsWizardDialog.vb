' Runs a step-by-step wizard whose steps are the pages of tabControl1, each mirrored by an item on
' ToolStrip1 that has the same Name as its page. A page is hidden by setting its Tag to the string
' "hidden". RefreshTabView then rebuilds the strip from the pages that are not hidden, and every
' navigation path ends in PageChanged, which sets Back/Next, the captions and the current-item
' highlight. Load builds the strip first and then hooks change handlers onto the input controls on
' the pages; the flag those handlers raise decides whether closing without Finish asks for
' confirmation. Firebrick item text set through ChangeToolStripColor survives navigation, which
' otherwise switches items between RoyalBlue for the current page and Black.
Imports System.Windows.Forms.Control

Public Class ezmsWizardDialog
    Private m_strTitle As String = ""
    ''' <summary>
    ''' Cleared only by BtnFinish_Click, so closing through Finish skips the cancel prompt in
    ''' FormClosing.
    ''' </summary>
    Private m_bCheckClose As Boolean = True
    Private m_bolWarnBeforeCancel As Boolean = True
    ''' <summary>
    ''' Goes from False to True on the first change event from a hooked control and is never reset
    ''' here.
    ''' </summary>
    Private m_bolControlsChanged As Boolean = False

#Region " CONSTRUCTOR "

    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region " PROPERTIES "

    ''' <summary>
    ''' Kept only in pictureBox1, so reading it returns whatever image that box currently holds.
    ''' </summary>
    <System.ComponentModel.CategoryAttribute("Dialog Properties")> _
    Public Property DialogIcon() As Image
        Get
            Return Me.pictureBox1.Image
        End Get
        Set(ByVal Value As Image)
            Me.pictureBox1.Image = Value
        End Set
    End Property

    ''' <summary>
    ''' Also used in the form caption and the cancel prompt, but the caption only picks up a new
    ''' value on the next PageChanged.
    ''' </summary>
    <System.ComponentModel.CategoryAttribute("Dialog Properties")> _
    Public Property Title() As String
        Get
            Return m_strTitle
        End Get
        Set(ByVal Value As String)
            m_strTitle = Value
            ' Set the label on-top of the form
            Me.lblTitle.Text = Value
        End Set
    End Property

    Public Property WarnBeforeCancel() As Boolean
        Get
            Return m_bolWarnBeforeCancel
        End Get
        Set(ByVal Value As Boolean)
            m_bolWarnBeforeCancel = Value
        End Set
    End Property

#End Region

#Region " EVENTS HANDLER "

    Private Sub ezsmWizardDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' All three must hold. The changed flag is only set by handlers that are attached during
        ' Load. Mono closes the form as Finish's DialogResult is set, before its Click handler runs.
        If m_bCheckClose AndAlso Me.DialogResult <> Windows.Forms.DialogResult.OK AndAlso m_bolControlsChanged AndAlso WarnBeforeCancel Then
            If MessageBox.Show("Are you sure you would like to cancel " & Me.Title & "?", "Cancel " & Me.Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The strip must exist before PageChanged looks up items by page name, so RefreshTabView runs
    ''' before handlers are attached. Values set on controls before Load therefore never mark the
    ''' dialog as changed.
    ''' </summary>
    Private Sub ezsmWizardDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.DesignMode = False Then
            Me.pnlTitle.Height = 80
        End If
        Me.RefreshTabView()

        ' Handle control changes in dialog
        Me.CreateControlChangesHandler()
    End Sub

    ''' <summary>
    ''' Walks every control on every tab page; controls placed directly on the form outside the
    ''' pages are not hooked.
    ''' </summary>
    Private Sub CreateControlChangesHandler()
        Try
            For Each tabPage As TabPage In Me.tabControl1.TabPages
                For Each ctrl As Control In tabPage.Controls
                    CreateControlChangesHandler(ctrl)
                Next
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Recurses into child controls first, so controls nested in panels or group boxes are hooked
    ''' too. The type test is an exact match, so a class derived from TextBox or another listed type
    ''' gets no handler.
    ''' </summary>
    Private Sub CreateControlChangesHandler(ByRef cntItem As Control)
        Try
            For Each ctrl As Control In cntItem.Controls
                CreateControlChangesHandler(ctrl)
            Next

            If cntItem.GetType Is GetType(TextBox) Then
                Dim txtItem As TextBox = DirectCast(cntItem, TextBox)
                AddHandler txtItem.TextChanged, AddressOf ControlChangesHandler
            ElseIf cntItem.GetType Is GetType(CheckBox) Then
                Dim chkBox As CheckBox = DirectCast(cntItem, CheckBox)
                AddHandler chkBox.CheckedChanged, AddressOf ControlChangesHandler
            ElseIf cntItem.GetType Is GetType(RadioButton) Then
                Dim radBtn As RadioButton = DirectCast(cntItem, RadioButton)
                AddHandler radBtn.CheckedChanged, AddressOf ControlChangesHandler
            ElseIf cntItem.GetType Is GetType(ComboBox) Then
                Dim cbxItem As ComboBox = DirectCast(cntItem, ComboBox)
                AddHandler cbxItem.SelectedIndexChanged, AddressOf ControlChangesHandler
            ElseIf cntItem.GetType Is GetType(System.Windows.Forms.Button) Then
                Dim btnItem As Button = DirectCast(cntItem, Button)
                ' Any button click on a page counts as a change, even one that edits nothing.
                AddHandler btnItem.Click, AddressOf ControlChangesHandler
            ElseIf cntItem.GetType Is GetType(NumericUpDown) Then
                Dim ndItem As NumericUpDown = DirectCast(cntItem, NumericUpDown)
                AddHandler ndItem.ValueChanged, AddressOf ControlChangesHandler
            ElseIf cntItem.GetType Is GetType(ListView) Then
                Dim lsvItem As ListView = DirectCast(cntItem, ListView)
                ' ItemChecked passes ItemCheckedEventArgs, so it binds to the second
                ' ControlChangesHandler overload.
                AddHandler lsvItem.ItemChecked, AddressOf ControlChangesHandler
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub ControlChangesHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        m_bolControlsChanged = True
    End Sub

    Private Sub ControlChangesHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs)
        m_bolControlsChanged = True
    End Sub

#End Region

#Region " PUBLIC METHODS "

    ''' <summary>
    ''' An index outside TabPages throws. The page stays in tabControl1 and only disappears from the
    ''' strip and from navigation.
    ''' </summary>
    Public Overloads Sub HideTab(ByVal TabIndex As Integer)
        Me.tabControl1.TabPages(TabIndex).Tag = "hidden"
        RefreshTabView()
    End Sub

    Public Overloads Sub HideTab(ByVal TabKey As String)
        Me.tabControl1.TabPages(TabKey).Tag = "hidden"
        RefreshTabView()
    End Sub

    Public Overloads Sub ShowTab(ByVal TabIndex As Integer)
        Me.tabControl1.TabPages(TabIndex).Tag = Nothing
        RefreshTabView()
    End Sub

    Public Overloads Sub ShowTab(ByVal TabKey As String)
        Me.tabControl1.TabPages(TabKey).Tag = Nothing
        RefreshTabView()
    End Sub

    ''' <summary>
    ''' Skips hidden pages because they have no strip item, and looking one up by name would fail.
    ''' </summary>
    Public Sub EnableAllTabs()
        For Each tabPage As TabPage In Me.tabControl1.TabPages
            If tabPage.Tag = "hidden" Then
                Continue For
            Else
                Me.ToolStrip1.Items(tabPage.Name).Enabled = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the strip from scratch, so strip order always matches page order and Firebrick
    ''' colouring on items is lost.
    ''' </summary>
    Private Sub RefreshTabView()
        Dim tsi As ToolStripItem

        Try
            Me.SuspendLayout()
            Me.ToolStrip1.Items.Clear()

            For Each tabPage As TabPage In Me.tabControl1.TabPages
                If tabPage.Tag = "hidden" Then
                    Continue For
                Else

                    tsi = Me.ToolStrip1.Items.Add(tabPage.Text, My.Resources.control_play)
                    tsi.Name = tabPage.Name

                    ' Each pass removes four characters and adds three, so the text shrinks by one
                    ' character per pass. For example, "Configuration" becomes "Configura..." and
                    ' then "Configur...". If the text drops below four characters, Substring
                    ' throws and the Catch ends the refresh before later pages and PageChanged are
                    ' handled.
                    While tsi.Width > Me.ToolStrip1.Width
                        tsi.Text = tsi.Text.Substring(0, tsi.Text.Length - 4) & "..."
                    End While

                    tsi.Dock = DockStyle.Top
                    tsi.ImageAlign = ContentAlignment.MiddleLeft
                    tsi.TextAlign = ContentAlignment.MiddleLeft
                    tsi.Enabled = True
                    tsi.AutoSize = False
                    tsi.ToolTipText = tabPage.Text
                End If
            Next

            ' A hidden page cannot stay selected, so the first visible page takes its place.
            If Me.tabControl1.SelectedTab IsNot Nothing AndAlso Me.tabControl1.SelectedTab.Tag = "hidden" AndAlso Me.ToolStrip1.Items.Count > 0 Then
                Me.tabControl1.SelectTab(Me.ToolStrip1.Items(0).Name)
            End If

            ' Runs even when the selection did not change, so the buttons and step label reflect
            ' the new set of visible pages.
            Me.PageChanged()
        Catch ex As Exception

        Finally
            Me.ResumeLayout()
        End Try


    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#End Region

#Region " PRIVATE METHODS "

    ''' <summary>
    ''' With no pages there is no SelectedTab to describe, so it returns before touching anything.
    ''' </summary>
    Private Sub PageChanged()
        If Me.tabControl1.TabPages.Count <= 0 Then Exit Sub

        btnBack.Enabled = False
        btnNext.Enabled = False
        ' Back is enabled when any visible page lies before the selection, and Next when any lies
        ' after it. For pages A, B (hidden) and C with C selected, A enables Back and nothing
        ' enables Next.
        For i As Integer = 0 To Me.tabControl1.TabCount - 1
            If Me.tabControl1.TabPages(i).Tag <> "hidden" Then
                If i < Me.tabControl1.SelectedIndex Then btnBack.Enabled = True
                If i > Me.tabControl1.SelectedIndex Then btnNext.Enabled = True
            End If
        Next

        ' determine the visible tab count
        Dim cntVisibleTabs As Integer = 0
        For Each tabPage As TabPage In Me.tabControl1.TabPages
            If tabPage.Tag <> "hidden" Then
                cntVisibleTabs += 1
            End If
        Next

        ' refresh the title
        Me.Text = " " & Me.Title & ": " & Me.tabControl1.SelectedTab.Text.ToString.Replace("&&", "&")
        ' The strip holds only visible pages in page order, so the item position plus one is the
        ' step number. With A, B (hidden) and C and C selected, the strip is [A, C], which gives
        ' "step 2 of 2".
        lblStepTitle.Text = Me.tabControl1.SelectedTab.Text & " (step " & Me.ToolStrip1.Items.IndexOf(Me.ToolStrip1.Items(tabControl1.SelectedTab.Name)) + 1 & " of " & cntVisibleTabs & ")"

        Me.ToolStrip1.Items(Me.tabControl1.SelectedTab.Name).Enabled = True
        Me.ToolStrip1.Items(Me.tabControl1.SelectedTab.Name).Image = My.Resources.control_play_blue
        ' Firebrick marks a page flagged through ChangeToolStripColor and is kept so the flag
        ' stays visible.
        If Me.ToolStrip1.Items(Me.tabControl1.SelectedTab.Name).ForeColor <> Color.Firebrick Then
            Me.ToolStrip1.Items(Me.tabControl1.SelectedTab.Name).ForeColor = Color.RoyalBlue
        End If
    End Sub

    Private Sub BtnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Try
            ' Freezes repainting while SelectedIndex may change several times; the Finally always
            ' releases it by passing IntPtr.Zero.
            EnterpriseModule.LockWindowUpdate(Me.Handle)

            Me.ToolStrip1.Items(Me.tabControl1.SelectedTab.Name).Image = My.Resources.control_play
            If Me.ToolStrip1.Items(Me.tabControl1.SelectedTab.Name).ForeColor <> Color.Firebrick Then
                Me.ToolStrip1.Items(Me.tabControl1.SelectedTab.Name).ForeColor = Color.Black
            End If

            ' Kept so the selection can snap back when only hidden pages lie before it. With pages
            ' 0 and 1 hidden and 2 selected, the loop reaches 0, finds it hidden and restores 2.
            Dim intStart As Integer = Me.tabControl1.SelectedIndex
            If Me.tabControl1.SelectedIndex > 0 Then
                Me.tabControl1.SelectedIndex -= 1

                ' if page is hidden
                While Me.tabControl1.SelectedIndex > 0 And Me.tabControl1.SelectedTab.Tag = "hidden"
                    Me.tabControl1.SelectedIndex -= 1
                End While
                If Me.tabControl1.SelectedTab.Tag = "hidden" Then Me.tabControl1.SelectedIndex = intStart
            End If

            Me.PageChanged()
        Catch ex As Exception
            Me.ResumeLayout()
        Finally
            EnterpriseModule.LockWindowUpdate(IntPtr.Zero)
        End Try
    End Sub

    Private Sub BtnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Try
            EnterpriseModule.LockWindowUpdate(Me.Handle)

            Me.ToolStrip1.Items(Me.tabControl1.SelectedTab.Name).Image = My.Resources.control_play
            If Me.ToolStrip1.Items(Me.tabControl1.SelectedTab.Name).ForeColor <> Color.Firebrick Then
                Me.ToolStrip1.Items(Me.tabControl1.SelectedTab.Name).ForeColor = Color.Black
            End If

            ' Same walk as Back in the other direction. If every page after the start is hidden,
            ' the selection returns to intStart.
            Dim intStart As Integer = Me.tabControl1.SelectedIndex
            If Me.tabControl1.SelectedIndex < Me.tabControl1.TabCount - 1 Then
                Me.tabControl1.SelectedIndex += 1

                ' if page is hidden
                While Me.tabControl1.SelectedIndex < (Me.tabControl1.TabCount - 1) And Me.tabControl1.SelectedTab.Tag = "hidden"
                    Me.tabControl1.SelectedIndex += 1
                End While
                If Me.tabControl1.SelectedTab.Tag = "hidden" Then Me.tabControl1.SelectedIndex = intStart
            End If

            Me.PageChanged()
        Catch ex As Exception
            Me.ResumeLayout()
        Finally
            EnterpriseModule.LockWindowUpdate(IntPtr.Zero)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the outgoing item before the switch, because PageChanged only colours the newly
    ''' selected item.
    ''' </summary>
    Private Sub ToolStrip1_ItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles ToolStrip1.ItemClicked
        Me.ToolStrip1.Items(Me.tabControl1.SelectedTab.Name).Image = My.Resources.control_play
        If Me.ToolStrip1.Items(Me.tabControl1.SelectedTab.Name).ForeColor <> Color.Firebrick Then
            Me.ToolStrip1.Items(Me.tabControl1.SelectedTab.Name).ForeColor = Color.Black
        End If

        Me.tabControl1.SelectTab(e.ClickedItem.Name)
        Me.PageChanged()
    End Sub

    Public Sub ChangeToolStripColor(ByVal strTabKey As String)
        Try
            If Me.ToolStrip1 IsNot Nothing AndAlso Me.ToolStrip1.Items IsNot Nothing AndAlso Me.ToolStrip1.Items(strTabKey) IsNot Nothing Then
                Me.ToolStrip1.Items(strTabKey).ForeColor = Color.Firebrick
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sets Black even on the current page, which stays Black instead of RoyalBlue until that item
    ''' is highlighted again.
    ''' </summary>
    Public Sub ChangeToolStripColorToDefualt(ByVal strTabKey As String)
        Try
            If Me.ToolStrip1 IsNot Nothing AndAlso Me.ToolStrip1.Items IsNot Nothing AndAlso Me.ToolStrip1.Items(strTabKey) IsNot Nothing Then
                Me.ToolStrip1.Items(strTabKey).ForeColor = Color.Black
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Overridable so derived wizards can run their own finish logic; the cancel check is skipped
    ''' only when this base body runs.
    ''' </summary>
    Protected Overridable Sub BtnFinish_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFinish.Click
        Me.m_bCheckClose = False
        Me.Close()
    End Sub

#End Region


End Class
