''' <summary>
''' OK/Cancel popup frame: a title panel (icon, title, subtitle), pnlContent for the dialog's own
''' controls and the OK and Cancel buttons. Derived dialogs override BtnOk_Click to validate and
''' save, and call the base method to close with OK; not calling it keeps the dialog open.
''' </summary>
Public Class ezmsPopupDialogOkCancel

#Region " CONSTRUCTOR "

    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region " PROPERTIES "

    <System.ComponentModel.CategoryAttribute("Dialog Properties")> _
    Public Property DialogIcon() As Image
        Get
            Return Me.pictureBox1.Image
        End Get
        Set(ByVal Value As Image)
            Me.pictureBox1.Image = Value
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Dialog Properties")> _
    Public Property Title() As String
        Get
            Return Me.lblTitle.Text
        End Get
        Set(ByVal Value As String)
            Me.lblTitle.Text = Value
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Dialog Properties")> _
    Public Property SubTitle() As String
        Get
            Return Me.lblSubTitle.Text
        End Get
        Set(ByVal Value As String)
            Me.lblSubTitle.Text = Value
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Dialog Properties")> _
    Public Property ButtonOkEnabled() As Boolean
        Get
            Return Me.btnOk.Enabled
        End Get
        Set(ByVal Value As Boolean)
            Me.btnOk.Enabled = Value
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Dialog Properties")> _
    Public Property ButtonCancelEnabled() As Boolean
        Get
            Return Me.btnCancel.Enabled
        End Get
        Set(ByVal Value As Boolean)
            Me.btnCancel.Enabled = Value
        End Set
    End Property

#End Region

#Region " EVENTS HANDLER "

    Protected Overridable Sub BtnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Protected Overridable Sub BtnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

#End Region

End Class
