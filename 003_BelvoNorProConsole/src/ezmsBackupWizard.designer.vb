<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsBackupWizard
    Inherits BelvoNor.Pro.Console.ezmsWizardDialog

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tabBackupLocation As System.Windows.Forms.TabPage
    Friend WithEvents tabSecondaryLocation As System.Windows.Forms.TabPage
    Friend WithEvents tabBackupOptions As System.Windows.Forms.TabPage
    Friend WithEvents tabAdvancedOptions As System.Windows.Forms.TabPage
    Friend WithEvents tabSummary As System.Windows.Forms.TabPage
    Friend WithEvents grpBackupTo As System.Windows.Forms.GroupBox
    Friend WithEvents btnBackupToManualLocationBrowse As System.Windows.Forms.Button
    Friend WithEvents txtBackupToManualLocation As System.Windows.Forms.TextBox
    Friend WithEvents radBackupToTsm As System.Windows.Forms.RadioButton
    Friend WithEvents radBackupToManualLocation As System.Windows.Forms.RadioButton
    Friend WithEvents radBackupToDefaultLocation As System.Windows.Forms.RadioButton
    Friend WithEvents lnkDefaultLocationModify As System.Windows.Forms.LinkLabel
    Friend WithEvents grpBackupToFolderSettings As System.Windows.Forms.GroupBox
    Friend WithEvents chkBackupToFolderBackupDate As System.Windows.Forms.CheckBox
    Friend WithEvents chkBackupToFolderBackupType As System.Windows.Forms.CheckBox
    Friend WithEvents chkBackupToFolderDatabaseName As System.Windows.Forms.CheckBox
    Friend WithEvents chkBackupToFolderServerName As System.Windows.Forms.CheckBox
    Friend WithEvents pnlBackupToSettings As System.Windows.Forms.Panel
    Friend WithEvents tabTsmSettings As System.Windows.Forms.TabPage
    Friend WithEvents grpTsmSettingsObject As System.Windows.Forms.GroupBox
    Friend WithEvents btnTsmSettingsObjectManualBrowse As System.Windows.Forms.Button
    Friend WithEvents txtTsmSettingsObjectManual As System.Windows.Forms.TextBox
    Friend WithEvents lblTsmSettingsObjectDescription As System.Windows.Forms.Label
    Friend WithEvents radTsmSettingsObjectManual As System.Windows.Forms.RadioButton
    Friend WithEvents radTsmSettingsObjectGenerate As System.Windows.Forms.RadioButton
    Friend WithEvents grpTsmSettings As System.Windows.Forms.GroupBox
    Friend WithEvents cmbTsmManagementClass As System.Windows.Forms.ComboBox
    Friend WithEvents lblTsmManagementClassTitle As System.Windows.Forms.Label
    Friend WithEvents chkTsmPasswordGenerate As System.Windows.Forms.CheckBox
    Friend WithEvents btnTsmConfigurationFileBrowse As System.Windows.Forms.Button
    Friend WithEvents txtTsmConfigurationFile As System.Windows.Forms.TextBox
    Friend WithEvents txtTsmClientPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtTsmClientNode As System.Windows.Forms.TextBox
    Friend WithEvents lblTsmConfigurationFileTitle As System.Windows.Forms.Label
    Friend WithEvents lblTsmClientPasswordTitle As System.Windows.Forms.Label
    Friend WithEvents lblTsmClientNodeTitle As System.Windows.Forms.Label
    Friend WithEvents grpBackupToFileName As System.Windows.Forms.GroupBox
    Friend WithEvents lblBackupToFileNameFinalTitle As System.Windows.Forms.Label
    Friend WithEvents lblBackupToFileNameFinal As System.Windows.Forms.Label
    Friend WithEvents chkBackupToFileNameType As System.Windows.Forms.CheckBox
    Friend WithEvents chkBackupToFileNameTime As System.Windows.Forms.CheckBox
    Friend WithEvents chkBackupToFileNameDate As System.Windows.Forms.CheckBox
    Friend WithEvents chkBackupToFileNameDatabaseName As System.Windows.Forms.CheckBox
    Friend WithEvents chkBackupToFileNameServerName As System.Windows.Forms.CheckBox
    Friend WithEvents txtBackupToFileNamePrefix As System.Windows.Forms.TextBox
    Friend WithEvents chkBackupToFileNamePrefix As System.Windows.Forms.CheckBox
    Friend WithEvents lblBackupToFileNameSeperator As System.Windows.Forms.Label
    Friend WithEvents grpBackupOptionsVdi As System.Windows.Forms.GroupBox
    Friend WithEvents lblCompressionLevelHighestTitle As System.Windows.Forms.Label
    Friend WithEvents lblCompressionLevelFastestTitle As System.Windows.Forms.Label
    Friend WithEvents lblEncryptionKeyConfirmIndication As System.Windows.Forms.Label
    Friend WithEvents trcCompressionLevel As System.Windows.Forms.TrackBar
    Friend WithEvents lblEncryptionKeyStrenghtTitle As System.Windows.Forms.Label
    Friend WithEvents lblEncryptionKeyStrenght As System.Windows.Forms.Label
    Friend WithEvents chkBackupOptionsCompression As System.Windows.Forms.CheckBox
    Friend WithEvents prgEncryptionKeyStrength As System.Windows.Forms.ProgressBar
    Friend WithEvents chkBackupOptionsEncryption As System.Windows.Forms.CheckBox
    Friend WithEvents lblEncryptionKeyTitle As System.Windows.Forms.Label
    Friend WithEvents txtEncryptionKey As System.Windows.Forms.TextBox
    Friend WithEvents txtEncryptionKeyConfirm As System.Windows.Forms.TextBox
    Friend WithEvents lblEncryptionKeyConfirmTitle As System.Windows.Forms.Label
    Friend WithEvents grpBackupDevice As System.Windows.Forms.GroupBox
    Friend WithEvents radBackupDeviceVdi As System.Windows.Forms.RadioButton
    Friend WithEvents radBackupDeviceNativeSql As System.Windows.Forms.RadioButton
    Friend WithEvents grpBackupOptions As System.Windows.Forms.GroupBox
    Friend WithEvents chkExpiration As System.Windows.Forms.CheckBox
    Friend WithEvents numExpirationDays As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblExpirationDaysTitle As System.Windows.Forms.Label
    Friend WithEvents chkBackupOptionsDescription As System.Windows.Forms.CheckBox
    Friend WithEvents txtBackupOptionsDescription As System.Windows.Forms.TextBox
    Friend WithEvents tabRuleSettings As System.Windows.Forms.TabPage
    Friend WithEvents lblExpirationSettings As System.Windows.Forms.LinkLabel
    Friend WithEvents tabRuleSucceeded As System.Windows.Forms.TabPage
    Friend WithEvents tabRuleFailed As System.Windows.Forms.TabPage
    Friend WithEvents grpAdvancedOptionsBackup As System.Windows.Forms.GroupBox
    Friend WithEvents grpAdvancedOptionsVdi As System.Windows.Forms.GroupBox
    Friend WithEvents lblAdvancedOptionsThreadsTitle As System.Windows.Forms.Label
    Friend WithEvents numAdvancedOptionsThreads As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAdvancedOptionsProfile As System.Windows.Forms.Label
    Friend WithEvents cmbAdvancedOptionsProfile As System.Windows.Forms.ComboBox
    Friend WithEvents lblAdvancedOptionsBlockSizeTitle As System.Windows.Forms.Label
    Friend WithEvents lblAdvancedOptionsTransferSizeTitle As System.Windows.Forms.Label
    Friend WithEvents numAdvancedOptionsBlockSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents numAdvancedOptionsBufferCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAdvancedOptionsBufferCountTitle As System.Windows.Forms.Label
    Friend WithEvents numAdvancedOptionsTransferSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents grpBackupRuleType As System.Windows.Forms.GroupBox
    Friend WithEvents radBackupRuleTypeData As System.Windows.Forms.RadioButton
    Friend WithEvents radBackupRuleTypeDiff As System.Windows.Forms.RadioButton
    Friend WithEvents radBackupRuleTypeLog As System.Windows.Forms.RadioButton
    Friend WithEvents grpBackupRuleSettings As System.Windows.Forms.GroupBox
    Friend WithEvents grpRuleSchedule As System.Windows.Forms.GroupBox
    Friend WithEvents txtSchedule As System.Windows.Forms.TextBox
    Friend WithEvents lblBackupRuleSettingsNameTitle As System.Windows.Forms.Label
    Friend WithEvents txtBackupRuleTypeSuffix As System.Windows.Forms.TextBox
    Friend WithEvents txtBackupRuleSettingsName As System.Windows.Forms.TextBox
    Friend WithEvents lblBackupRuleTypeSuffixTitle As System.Windows.Forms.Label
    Friend WithEvents radBackupRuleTypeParallel As System.Windows.Forms.RadioButton
    Friend WithEvents radBackupRuleSettingsSequential As System.Windows.Forms.RadioButton
    Friend WithEvents btnEditSchedule As System.Windows.Forms.Button
    Friend WithEvents grpRuleFailure As System.Windows.Forms.GroupBox
    Friend WithEvents btnRuleFailureCommandBrowse As System.Windows.Forms.Button
    Friend WithEvents radRuleFailureTsql As System.Windows.Forms.RadioButton
    Friend WithEvents tx As System.Windows.Forms.RadioButton
    Friend WithEvents txtRuleFailureCommand As System.Windows.Forms.TextBox
    Friend WithEvents lblRuleFailureDescription As System.Windows.Forms.Label
    Friend WithEvents radRuleFailureDoNothing As System.Windows.Forms.RadioButton
    Friend WithEvents grpRuleSuccess As System.Windows.Forms.GroupBox
    Friend WithEvents lblRuleSuccessDescription As System.Windows.Forms.Label
    Friend WithEvents radRuleSuccessDoNothing As System.Windows.Forms.RadioButton
    Friend WithEvents btnRuleSuccessBrowse As System.Windows.Forms.Button
    Friend WithEvents radRuleSuccessTsql As System.Windows.Forms.RadioButton
    Friend WithEvents radRuleSuccessCommandLine As System.Windows.Forms.RadioButton
    Friend WithEvents txtRuleSuccessCommand As System.Windows.Forms.TextBox
    Friend WithEvents btnGenerateBatchFile As System.Windows.Forms.Button
    Friend WithEvents btnShowBackupTsql As System.Windows.Forms.Button
    Friend WithEvents grpCopyBackupFile As System.Windows.Forms.GroupBox
    Friend WithEvents chkCopyBackupFileFolderBackupDate As System.Windows.Forms.CheckBox
    Friend WithEvents chkCopyBackupFileFolderBackupType As System.Windows.Forms.CheckBox
    Friend WithEvents chkCopyBackupFileFolderDatabaseName As System.Windows.Forms.CheckBox
    Friend WithEvents chkCopyBackupFileFolderServerName As System.Windows.Forms.CheckBox
    Friend WithEvents chkCopyBackupFile As System.Windows.Forms.CheckBox
    Friend WithEvents txtCopyBackupFileLocation As System.Windows.Forms.TextBox
    Friend WithEvents btnCopyBackupFileLocationBrowse As System.Windows.Forms.Button
    Friend WithEvents grpFtpTransfer As System.Windows.Forms.GroupBox
    Friend WithEvents chkFtpTransfer As System.Windows.Forms.CheckBox
    Friend WithEvents lblFtpUploadFolderTitle As System.Windows.Forms.Label
    Friend WithEvents lblFtpPasswordTitle As System.Windows.Forms.Label
    Friend WithEvents txtFtpUploadFolder As System.Windows.Forms.TextBox
    Friend WithEvents txtFtpPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtFtpUserName As System.Windows.Forms.TextBox
    Friend WithEvents lblFtpUserNameTitle As System.Windows.Forms.Label
    Friend WithEvents txtFtpServer As System.Windows.Forms.TextBox
    Friend WithEvents lblFtpServerTitle As System.Windows.Forms.Label
    Friend WithEvents HtmlWindow1 As HTMLayout.HtmlWindow
End Class
