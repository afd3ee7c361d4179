''' <summary>
''' Close-only popup frame: a title panel (icon, title, subtitle), pnlContent for the dialog's own
''' controls and a Close button. Derived dialogs override BtnClose_Click and call the base method
''' to close.
''' </summary>
Public Class ezmsPopupDialogClose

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

#End Region

#Region " EVENTS HANDLER "

    Protected Overridable Sub BtnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

#End Region

End Class
