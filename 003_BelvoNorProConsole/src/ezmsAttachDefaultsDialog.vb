''' <summary>
''' Lets the user choose which groups of default maintenance rules to attach to the databases in the
''' tree selection given to the constructor. Each choice is exposed as a read-only Boolean taken
''' straight from its check box. Hovering over a rule check box shows that group's description
''' constant in the remarks label, and leaving it clears the label. ValidAll runs once during
''' construction and again whenever a rule check box changes, so OK and Preview are enabled only
''' while at least one rule group is checked. Preview opens a modal preview form built from the
''' selection and the current choices, and any error it raises is logged rather than rethrown.
''' </summary>
Public Class ezmsAttachDefaultsDialog
    ''' <summary>
    ''' Set once in the constructor and only read afterwards, when it is passed to the preview form.
    ''' </summary>
    Private m_colSelectedItems As TreeSelectionCollection

    Private ReadOnly Property SelectedItems() As TreeSelectionCollection
        Get
            Return m_colSelectedItems
        End Get
    End Property

    ''' <summary>
    ''' These properties read the check boxes each time they are called, so a caller gets the state
    ''' at the moment of the call, including after the dialog closes.
    ''' </summary>
    Public ReadOnly Property AutoProperties() As Boolean
        Get
            Return chkRulesProperties.Checked
        End Get
    End Property

    Public ReadOnly Property AutoBackup() As Boolean
        Get
            Return chkRulesBackup.Checked
        End Get
    End Property

    Public ReadOnly Property AutoOptimization() As Boolean
        Get
            Return chkRulesOptimization.Checked
        End Get
    End Property

    Public ReadOnly Property AutoUser() As Boolean
        Get
            Return chkRulesUser.Checked
        End Get
    End Property

    ''' <summary>
    ''' This option is not part of ValidChkOpt, so it never affects whether OK or Preview is
    ''' enabled.
    ''' </summary>
    Public ReadOnly Property IncludeSystemDatabases() As Boolean
        Get
            Return chkIncludeSystemDatabases.Checked
        End Get
    End Property

    ''' <summary>
    ''' These texts appear only in lblRemarks on hover; the size thresholds they describe are not
    ''' applied anywhere in this class.
    ''' </summary>
    Private Const c_strDatabasePropertiesDesc As String = "BelvoNor Pro will attach the default BelvoNor Pro properties rule to verify that all administrative properties of the selected databases are optimized correctly, according to the current recovery model and user access settings (Application properties will not be modified)."
    Private Const c_strDatabaseBackupDesc As String = "BelvoNor Pro will attach a set of default backup rules according to the database's size and settings (Backup files will be compressed)." & vbCrLf & "* DB's under 15GB: FULL data daily, DIFF/LOG during the day." & vbCrLf & "* DB's 15GB to 30GB: FULL data weekly, DIFF daily and DIFF/LOG during the day." & vbCrLf & "* DB's above 30GB: No automatic backup rules attachments."
    Private Const c_strDatabaseOptimizationDesc As String = "BelvoNor Pro will analyze and attach a set of default optimization rules according to the database's size and settings." & vbCrLf & "* DB's under 15GB: Weekly shrink, index optimization (defrag only) and integrity check." & vbCrLf & "* DB's 15GB to 30GB: Weekly shrink, index optimization (defrag only) and integrity check." & vbCrLf & "* DB's above 30GB: Weekly shrink and integrity check."
    Private Const c_strUserDefinedDesc As String = "BelvoNor Pro will analyze each database and attach program-specific default maintenance rules (e.g. databases identified as SAP Business One databases will be automatically attached with the additional files backup rule)"

    Public Sub New(ByVal colSelectedItems As TreeSelectionCollection)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Control.CheckForIllegalCrossThreadCalls = False

        m_colSelectedItems = colSelectedItems

        ' Passing Me and Nothing runs the check once before the dialog is shown; if no rule box
        ' starts checked, OK and Preview start disabled.
        ValidAll(Me, Nothing)
    End Sub


    ''' <summary>
    ''' Each MouseEnter/MouseLeave pair writes its group's text and then blanks it, so the label is
    ''' empty whenever the pointer is not over a rule box.
    ''' </summary>
    Private Sub chkRulesProperties_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRulesProperties.MouseEnter
        lblRemarks.Text = c_strDatabasePropertiesDesc
    End Sub

    Private Sub chkRulesProperties_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRulesProperties.MouseLeave
        lblRemarks.Text = ""
    End Sub

    Private Sub chkRulesBackup_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRulesBackup.MouseEnter
        lblRemarks.Text = c_strDatabaseBackupDesc
    End Sub

    Private Sub chkRulesBackup_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRulesBackup.MouseLeave
        lblRemarks.Text = ""
    End Sub

    Private Sub chkRulesOptimization_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRulesOptimization.MouseEnter
        lblRemarks.Text = c_strDatabaseOptimizationDesc
    End Sub

    Private Sub chkRulesOptimization_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRulesOptimization.MouseLeave
        lblRemarks.Text = ""
    End Sub

    Private Sub chkRulesUser_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRulesUser.MouseEnter
        lblRemarks.Text = c_strUserDefinedDesc
    End Sub

    Private Sub chkRulesUser_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRulesUser.MouseLeave
        lblRemarks.Text = ""
    End Sub

    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        Try
            ' The current choices are read at the moment of the click, and Using disposes the
            ' preview form once its modal display ends.
            Using formAttachments As New ezmsAttachmentPreview(SelectedItems, AutoProperties, AutoBackup, AutoOptimization, AutoUser, IncludeSystemDatabases)
                formAttachments.ShowDialog(Me)
            End Using
        Catch Exc As Exception
            ' The exception is logged with this class's name and the method's name, and the dialog
            ' stays open.
            ActivityLogger.Exception(Exc, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)

        End Try
    End Sub

    Private Sub ValidAll(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRulesProperties.CheckedChanged, chkRulesProperties.CheckedChanged, chkRulesBackup.CheckedChanged, chkRulesOptimization.CheckedChanged, chkRulesUser.CheckedChanged
        ButtonOkEnabled = True
        btnPreview.Enabled = True
        ' SuspendLayout and ResumeLayout wrap the two enable changes so layout is redone once
        ' instead of after each one.
        Me.SuspendLayout()
        If (ValidChkOpt()) Then
            ButtonOkEnabled = True
            btnPreview.Enabled = True
        Else
            ButtonOkEnabled = False
            btnPreview.Enabled = False
        End If
        Me.ResumeLayout()
    End Sub

    Private Function ValidChkOpt() As Boolean
        ' With Or, every operand is evaluated, and the result is True if any rule box is checked;
        ' for example, only backup checked gives True, and none checked gives False.
        Return chkRulesProperties.Checked Or chkRulesOptimization.Checked Or chkRulesBackup.Checked Or chkRulesProperties.Checked Or chkRulesUser.Checked
    End Function


End Class
