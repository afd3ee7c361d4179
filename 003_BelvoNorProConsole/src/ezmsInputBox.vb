''' <summary>
''' Base input dialog; subclasses such as ezmsNotificationRuleNew override its OK button handler.
''' </summary>
Public Class ezmsInputBox

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

End Class
