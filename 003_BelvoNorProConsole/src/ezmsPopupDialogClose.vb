''' <summary>
''' Close-only popup frame: the OK/Cancel frame with OK hidden and Cancel shown as Close.
''' Derived dialogs override BtnClose_Click and call the base method to close.
''' </summary>
Public Class ezmsPopupDialogClose

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub BtnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.BtnClose_Click(sender, e)
    End Sub

    Protected Overridable Sub BtnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.BtnCancel_Click(sender, e)
    End Sub

End Class
