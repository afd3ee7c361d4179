''' <summary>
''' Lets the user choose a preset for backup block size, buffer count and maximum transfer size, or
''' enter custom values. Picking a preset fills the three numeric boxes with fixed numbers and locks
''' them and their labels, while any other entry reloads the last saved values and unlocks them. On
''' close, the selection and matching numbers are written to application settings and saved, and the
''' constructor restores that selection. Callers read the three properties, and SetCustomSettings
''' can force custom mode with given values.
''' </summary>
Public Class ezmsAdvancedBackupOptions
    Private Sub cmbSettings_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSettings.SelectedIndexChanged
        Try
            ' The preset names are matched as exact strings here and again in FormClosing, so a
            ' renamed combo item must be changed in both places or it falls into Case Else.
            Select Case cmbSettings.SelectedItem.ToString
                Case "Recommended values for standard hardware"
                    numBlockSize.Value = 4096
                    numBufferCount.Value = 20
                    numMaxTransferSize.Value = 65536

                    numBlockSize.Enabled = False
                    numBufferCount.Enabled = False
                    numMaxTransferSize.Enabled = False

                    lblBlockSizeTitle.Enabled = False
                    lblBufferCountTitle.Enabled = False
                    lblMaxTransferSizeTitle.Enabled = False
                Case "Recommended values for storage/custom hardware"
                    numBlockSize.Value = 65536
                    numBufferCount.Value = 20
                    numMaxTransferSize.Value = 1048576

                    numBlockSize.Enabled = False
                    numBufferCount.Enabled = False
                    numMaxTransferSize.Enabled = False

                    lblBlockSizeTitle.Enabled = False
                    lblBufferCountTitle.Enabled = False
                    lblMaxTransferSizeTitle.Enabled = False
                Case "Default SQL Server settings (don't use advanced settings)"
                    ' This preset stores zeros in all three boxes, and FormClosing writes the same
                    ' zeros to settings.
                    numBlockSize.Value = 0
                    numBufferCount.Value = 0
                    numMaxTransferSize.Value = 0

                    numBlockSize.Enabled = False
                    numBufferCount.Enabled = False
                    numMaxTransferSize.Enabled = False

                    lblBlockSizeTitle.Enabled = False
                    lblBufferCountTitle.Enabled = False
                    lblMaxTransferSizeTitle.Enabled = False
                Case Else
                    ' Any entry that is not one of the three presets shows the saved values, which
                    ' must lie within each box's Minimum and Maximum or the assignment throws and
                    ' the catch only logs it.
                    numBlockSize.Value = My.Settings.BackupAdvancedOptionsBlockSize
                    numBufferCount.Value = My.Settings.BackupAdvancedOptionsBufferCount
                    numMaxTransferSize.Value = My.Settings.BackupAdvancedOptionsMaxTransferSize

                    numBlockSize.Enabled = True
                    numBufferCount.Enabled = True
                    numMaxTransferSize.Enabled = True

                    lblBlockSizeTitle.Enabled = True
                    lblBufferCountTitle.Enabled = True
                    lblMaxTransferSizeTitle.Enabled = True
            End Select
        Catch ex As System.Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub ezmsAdvancedBackupOptions_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' The selected item is stored as given, so the next constructor can reselect it by
            ' equality.
            My.Settings.BackupAdvancedOptions = cmbSettings.SelectedItem
            Select Case My.Settings.BackupAdvancedOptions
                Case "Recommended values for standard hardware"
                    My.Settings.BackupAdvancedOptionsBlockSize = 4096
                    My.Settings.BackupAdvancedOptionsBufferCount = 20
                    My.Settings.BackupAdvancedOptionsMaxTransferSize = 65536


                Case "Recommended values for storage/custom hardware"
                    My.Settings.BackupAdvancedOptionsBlockSize = 65536
                    My.Settings.BackupAdvancedOptionsBufferCount = 20
                    My.Settings.BackupAdvancedOptionsMaxTransferSize = 1048576


                Case "Default SQL Server settings (don't use advanced settings)"
                    My.Settings.BackupAdvancedOptionsBlockSize = 0
                    My.Settings.BackupAdvancedOptionsBufferCount = 0
                    My.Settings.BackupAdvancedOptionsMaxTransferSize = 0


                Case Else
                    ' The Decimal box values are narrowed to the setting types here, so custom
                    ' values survive only in this branch.
                    My.Settings.BackupAdvancedOptionsBlockSize = numBlockSize.Value
                    My.Settings.BackupAdvancedOptionsBufferCount = numBufferCount.Value
                    My.Settings.BackupAdvancedOptionsMaxTransferSize = numMaxTransferSize.Value


            End Select
            ' Without Save, the values changed above would be lost when the application exits.
            My.Settings.Save()
        Catch ex As System.Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub

    Public ReadOnly Property BlockSize() As Integer
        Get
            ' Value is Decimal and is converted to Integer on return.
            Return numBlockSize.Value
        End Get
    End Property
    Public ReadOnly Property BufferCount() As Integer
        Get
            Return numBufferCount.Value
        End Get
    End Property
    Public ReadOnly Property MaxTransferSize() As Integer
        Get
            Return numMaxTransferSize.Value
        End Get
    End Property

    Public Sub SetCustomSettings(ByVal intBlockSize As Integer, ByVal intBufferCount As Integer, ByVal intMaxTransferSize As Integer)
        ' Setting the item first can raise SelectedIndexChanged, which loads the saved values, and
        ' the next three lines then overwrite them. Swapping the order would let the saved values
        ' replace the arguments.
        Me.cmbSettings.SelectedItem = "Custom settings..."
        Me.numBlockSize.Value = intBlockSize
        Me.numBufferCount.Value = intBufferCount
        Me.numMaxTransferSize.Value = intMaxTransferSize
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        Try
            ' Selecting the stored item raises SelectedIndexChanged, which fills the boxes. A
            ' failure is logged instead of stopping construction.
            Me.cmbSettings.SelectedItem = My.Settings.BackupAdvancedOptions
        Catch ex As System.Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

End Class
