''' <summary>
''' Base of the product's dialogs (the popups and ezmsWizardDialog): a fixed dialog frame that
''' opens over its owner. The frames that derive from it add the title, content and buttons.
''' </summary>
Public Class ezmsDialog

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
