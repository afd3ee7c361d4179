''' <summary>
''' A dialog that shows a note and a checkbox for including system databases. The constructor fills
''' the label, the checkbox's checked and enabled states, the title, subtitle and group caption from
''' its arguments. Both properties read and write the controls directly, so after the dialog closes
''' they return whatever the user left on screen. Cancel sets DialogResult before handing off to the
''' base handler.
''' </summary>
Public Class ezmsNotifySystemDbChk

#Region "Member Variables"

    Private m_strMessage As String

#End Region

#Region "Class Properties"

    Public Property IncludeSystemDatabases() As Boolean
        Get
            Return Me.chkIncludeSystemDatabase.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.chkIncludeSystemDatabase.Checked = value
        End Set
    End Property

    Public Property NoteMessage() As String
        Get
            Return Me.lblMessage.Text
        End Get
        Set(ByVal value As String)
            Me.lblMessage.Text = value
        End Set
    End Property

#End Region

    Public Sub New(ByVal strMessageNote As String, ByVal strTitle As String, ByVal strSubTitle As String, _
                   ByVal bolIncludeSystemDatabases As Boolean, ByVal bolIncludeSystemDatabasesEnabled As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' This is a shared setting, so it switches off cross-thread call checks for every control
        ' in the process, not just this form.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        ' Add any initialization after the InitializeComponent() call.

        Me.NoteMessage = strMessageNote
        ' Enabled is set separately from Checked, so a caller can show a preset choice that the
        ' user cannot change.
        Me.chkIncludeSystemDatabase.Enabled = bolIncludeSystemDatabasesEnabled
        Me.IncludeSystemDatabases = bolIncludeSystemDatabases
        Me.Title = strTitle
        ' The same title string is used as the group box caption.
        Me.grpMessage.Text = strTitle
        Me.SubTitle = strSubTitle

    End Sub

    Protected Overrides Sub BtnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        MyBase.BtnCancel_Click(sender, e)
    End Sub

End Class
