''' <summary>
''' A small popup that shows a user control under a caption, titled with strTitle, with
''' intPadding pixels around the control. It closes as soon as it loses focus.
''' </summary>
Public Class frmTooltip

    Public Sub New(ByVal strTitle As String, ByVal ctlContent As UserControl, ByVal strCaption As String, ByVal intPadding As Integer)
        InitializeComponent()

        Me.Text = " " & strTitle
        Me.lblCaption.Text = strCaption
        Me.pnlContent.Padding = New Padding(intPadding)
        ctlContent.Dock = DockStyle.Fill
        Me.pnlContent.Controls.Add(ctlContent)
        Me.ClientSize = New Size(ctlContent.Width + 2 * intPadding, ctlContent.Height + 2 * intPadding + Me.lblCaption.Height)
    End Sub

    Private Sub frmTooltip_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        Me.Close()
    End Sub

End Class
