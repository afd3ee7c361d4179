''' <summary>
''' Close dialog holding a single button labelled to open a sample wizard.
''' </summary>
Public Class ezmsTestDialog

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click

    End Sub
End Class
