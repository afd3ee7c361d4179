Partial Class ezmsBackupWizard
    Inherits ezmsWizardDialog

End Class
