' Releases the dialog's component container on disposal and declares the controls and instance
' fields of a wizard dialog derived from ezmsWizardDialog. The controls are declared WithEvents so
' that handler methods can bind to their events. The fields hold values that last for the dialog's
' lifetime.
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ezmsDbBackupRuleWizard
    Inherits BelvoNor.Pro.Console.ezmsWizardDialog

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit Dispose call, where disposing is True, and
        ' not from the finalizer. It is also skipped if the container was never assigned, because
        ' it stays Nothing until then.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Dispose runs in every case, so the inherited wizard dialog frees its own
        ' resources even when no container exists.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents, handlers attach through Handles clauses. Assigning a new control to one of
    ''' these fields moves those handlers to that control.
    ''' </summary>
    Friend WithEvents txtEncryptionKey As System.Windows.Forms.TextBox
    Friend WithEvents txtEncryptionKeyConfirm As System.Windows.Forms.TextBox
    Friend WithEvents lblEncryptionKeyConfirmTitle As System.Windows.Forms.Label
    Friend WithEvents grpSchedule As System.Windows.Forms.GroupBox
    Friend WithEvents txtSchedule As System.Windows.Forms.TextBox
    Friend WithEvents btnScheduleChange As System.Windows.Forms.Button
    Friend WithEvents lblCompressionLevelHighest As System.Windows.Forms.Label
    Friend WithEvents lblCompressionLevelFastest As System.Windows.Forms.Label
    Friend WithEvents trcCompressionLevel As System.Windows.Forms.TrackBar
    Friend WithEvents lblCompressionLevelTitle As System.Windows.Forms.Label
    Friend WithEvents btnAdvancedOptions As System.Windows.Forms.Button
    Friend WithEvents chkSequential As System.Windows.Forms.CheckBox
    Friend WithEvents grpPrimaryBackupLocation As System.Windows.Forms.GroupBox
    Friend WithEvents radBackupLocationDefault As System.Windows.Forms.RadioButton
    Friend WithEvents txtBackupLocation As System.Windows.Forms.TextBox
    Friend WithEvents radBackupLocationManual As System.Windows.Forms.RadioButton
    Friend WithEvents btnBackupLocationBrowse As System.Windows.Forms.Button
    Friend WithEvents radBackupToTsm As System.Windows.Forms.RadioButton
    Friend WithEvents lblBackupThreads As System.Windows.Forms.Label
    Friend WithEvents numBackupThreads As System.Windows.Forms.NumericUpDown
    Friend WithEvents grpTsmOptions As System.Windows.Forms.GroupBox
    Friend WithEvents cmbTsmManagementClass As System.Windows.Forms.ComboBox
    Friend WithEvents radTsmArchive As System.Windows.Forms.RadioButton
    Friend WithEvents radTsmBackup As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkIncludeDateAndTime As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
    Friend WithEvents lnkEditDefaultLocation As System.Windows.Forms.LinkLabel

#Region "Declarations"
    Private m_enuBackupType As DatabaseBASE.BackupTypeEnum
    Private m_objRule As BelvoNor.Engine.Pro.MaintenanceRule
    Private m_objSchedule As frmSchedule
    ''' <summary>
    ''' This field is Protected, so classes deriving from this dialog can read and replace the
    ''' server as well as this class.
    ''' </summary>
    Protected m_objServer As SQLServer
    Private m_bolEditMode As Boolean
    Private m_strBaseName As String
    Private m_strBaseSuffix As String
    Private m_strBaseDescription As String

    Private m_objDatabaseProperties As BelvoNor.Engine.Pro.DatabaseProperties
    ''' <summary>
    ''' These Protected Boolean flags start as False until something assigns them, and derived
    ''' classes may set them too.
    ''' </summary>
    Protected m_bolAllowFinish As Boolean
    Protected m_bolCancel As Boolean
    Protected m_bolNext As Boolean
    Protected m_bolFinish As Boolean
    Protected m_bolPrevious As Boolean
    Protected m_bolIsFirst As Boolean
    Protected m_bolIsLast As Boolean
    Private m_objAdvancedBackupOptions As ezmsAdvancedBackupOptions

#End Region

End Class
