''' <summary>
''' Dialog with title, subtitle and icon only; no controls or logic of its own.
''' </summary>
Public Class ezmsTagging

#Region "General"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

End Class
