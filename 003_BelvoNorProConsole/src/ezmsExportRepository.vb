''' <summary>
''' Exports maintenance rules and a notification suite from the managed repository server to XML
''' files the user picks. Each checkbox enables its own path box and browse button, and a non-empty
''' path, typed or chosen in the save dialog, enables OK. On OK, each checked section with a path
''' adds an export step and a save step to the shared action collection, which a DynamicActionForm
''' then runs. Each export step stores its XmlDocument in a field that the paired save step writes
''' to that section's path field, so the save relies on the export having run first.
''' </summary>
Public Class ezmsExportRepository

#Region "Declaration"
    ''' <summary>
    ''' Help texts written to lblRemarks while the pointer is over the matching help icon, and
    ''' cleared when it leaves.
    ''' </summary>
    Const c_ExportNotification As String = "Distribute your policies to all your MS SQL Servers. Export the notifications to a file and import it to the target repository"
    Const c_ExportMaintans As String = "Distribute your policies to all your MS SQL Servers. Export the rules to a file and import it to the target repository"

    ''' <summary>
    ''' Named steps handed to DynamicActionForm; created once in the constructor and added to on
    ''' each OK click.
    ''' </summary>
    Dim m_colActions As DynamicActionMethodCollection
    ''' <summary>
    ''' Paths the save steps write to; the TextChanged handlers, the browse dialogs and the location
    ''' properties keep them in step with the text boxes.
    ''' </summary>
    Dim m_txtMaintenanceLocation As String
    Dim m_txtNotifactionLocation As String
    Dim m_SmtpLocation As String
    ''' <summary>
    ''' Documents produced by the export steps and read back by the save steps through the XmlDoc
    ''' properties.
    ''' </summary>
    Dim m_objXmlDocMaintenance As Xml.XmlDocument
    Dim m_objXmlDocNotification As Xml.XmlDocument
#End Region

#Region "Description"
    ''' <summary>
    ''' The setter stores a value only while no document is held, so once an export has filled it,
    ''' later assignments leave the first document in place for the life of the form.
    ''' </summary>
    Public Property XmlDocNotification() As Xml.XmlDocument
        Get
            Return m_objXmlDocNotification
        End Get
        Set(ByVal Value As Xml.XmlDocument)
            If m_objXmlDocNotification Is Nothing Then
                m_objXmlDocNotification = New Xml.XmlDocument
                m_objXmlDocNotification = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same store-once rule as XmlDocNotification, applied to the maintenance document.
    ''' </summary>
    Public Property XmlDocMaintenance() As Xml.XmlDocument
        Get
            Return m_objXmlDocMaintenance
        End Get
        Set(ByVal Value As Xml.XmlDocument)
            If m_objXmlDocMaintenance Is Nothing Then
                m_objXmlDocMaintenance = New Xml.XmlDocument
                m_objXmlDocMaintenance = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes the same field the maintenance TextChanged handler and browse dialog set,
    ''' so the last writer decides the save path.
    ''' </summary>
    Public Property MaintenanceLocation() As String
        Get
            Return m_txtMaintenanceLocation
        End Get
        Set(ByVal Value As String)
            m_txtMaintenanceLocation = Value
        End Set
    End Property
    Public Property NotifactionLocation() As String
        Get
            Return m_txtNotifactionLocation
        End Get
        Set(ByVal Value As String)
            m_txtNotifactionLocation = Value
        End Set
    End Property
#End Region

#Region "Events"

    Private Sub ezmsExportRepository_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' OK stays disabled until a location box receives a non-empty path.
        ButtonOkEnabled = False
    End Sub

#End Region

#Region "Sub procedure"

    ''' <summary>
    ''' After the base handler runs, steps are added only for sections that are checked and have a
    ''' non-empty box. For example, with only maintenance checked and a path typed, two steps are
    ''' added, export then save; with both sections ready, four are added. The condition uses And,
    ''' so both sides are always evaluated.
    ''' </summary>
    Protected Overrides Sub BtnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.BtnOk_Click(sender, e)
        Try
            Dim blnMaintanance As Boolean = True
            Dim blnNotifaction As Boolean = True
            Dim objExport As New Engine.Pro.Export(EnterpriseModule.Servers.SqlManageServer)

            Dim objXmlDocMaintenance As New Xml.XmlDocument
            Dim objXmlDocNotification As New Xml.XmlDocument
            Dim objXmlDocSmtp As New Xml.XmlDocument

            'ADD maintenance action
            If chkmaintenance.Checked = True And txtMaintenanceLocation.Text <> "" Then
                ' The export is added before the save so that XmlDocMaintenance is filled when
                ' SaveMaintenanceFile runs; every step is added with False and a Nothing
                ' parameter.
                m_colActions.AddAction("Exporting Maintenance", New DynamicActionMethod.ActionMethod(AddressOf ExportMaintenance), False, Nothing)
                m_colActions.AddAction("Saving Maintenance To File", New DynamicActionMethod.ActionMethod(AddressOf SaveMaintenanceFile), False, Nothing)

            End If
            'ADD notification action
            If chkNotification.Checked = True And txtNotificationLocation.Text <> "" Then
                m_colActions.AddAction("Exporting Noticiation Suite", New DynamicActionMethod.ActionMethod(AddressOf ExportNotifaction), False, Nothing)
                m_colActions.AddAction("Saving Noticiation To File", New DynamicActionMethod.ActionMethod(AddressOf SaveNoticationFile), False, Nothing)
            End If

            ' The collection, with all steps added so far, is passed to the dialog, which is shown
            ' modally with this form as owner and disposed once it closes.
            Dim Form As New DynamicActionForm(m_colActions)

            Form.ShowDialog(Me)
            Form.Dispose()

        Catch ex As Exception
            ' A failure while adding steps or showing the dialog is logged with the class and
            ' method names and does not propagate.
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)

        End Try
    End Sub

    Public Sub SaveMaintenanceFile(ByVal objParam As Object)
        ' The path is m_txtMaintenanceLocation, which is set by txtMaintenanceLocation_TextChanged,
        ' btnMaintenanceBrowse_Click or the MaintenanceLocation property.
        XmlDocMaintenance.Save(m_txtMaintenanceLocation)
    End Sub
    Public Sub SaveNoticationFile(ByVal objParam As Object)
        ' The path is m_txtNotifactionLocation, which is set by txtNotificationLocation_TextChanged,
        ' btnNotificationBrowse_Click or the NotifactionLocation property.
        XmlDocNotification.Save(m_txtNotifactionLocation)

    End Sub
    ''' <summary>
    ''' Creates a new Export bound to the managed server on each call and assigns the result through
    ''' the property, whose setter keeps it only if no document is stored yet.
    ''' </summary>
    Public Sub ExportNotifaction(ByVal objParam As Object)
        Dim objExport As Engine.Pro.Export = New Engine.Pro.Export(EnterpriseModule.Servers.SqlManageServer)
        XmlDocNotification = objExport.ExportNoticiationSuite

    End Sub
    ''' <summary>
    ''' Maintenance counterpart of ExportNotifaction, with the same store-once behaviour through
    ''' XmlDocMaintenance.
    ''' </summary>
    Public Sub ExportMaintenance(ByVal objParam As Object)
        Dim objExport As Engine.Pro.Export = New Engine.Pro.Export(EnterpriseModule.Servers.SqlManageServer)
        XmlDocMaintenance = objExport.ExportMaintenance
    End Sub

#End Region

#Region "Create Methods"

#Region "MAINTANCE"
    ''' <summary>
    ''' Enables or disables the path box and browse button together; it leaves the path text, the
    ''' path field and the OK button as they are.
    ''' </summary>
    Private Sub chkmaintenance_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkmaintenance.CheckedChanged
        Try
            If chkmaintenance.Checked = True Then
                txtMaintenanceLocation.Enabled = True
                btnMaintenanceBrowse.Enabled = True
            Else
                txtMaintenanceLocation.Enabled = False
                btnMaintenanceBrowse.Enabled = False
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)

        End Try

    End Sub

    Private Sub chkNotification_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNotification.CheckedChanged
        Try
            If chkNotification.Checked = True Then
                txtNotificationLocation.Enabled = True
                btnNotificationBrowse.Enabled = True
            Else
                txtNotificationLocation.Enabled = False
                btnNotificationBrowse.Enabled = False
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)

        End Try

    End Sub

    ''' <summary>
    ''' Suggests a file name made of a fixed prefix, the repository's company name, an underscore
    ''' and the current date converted to an integer, with a default xml extension. Setting the
    ''' box's text also fires txtMaintenanceLocation_TextChanged, which writes the same path to the
    ''' field and enables OK.
    ''' </summary>
    Private Sub btnMaintenanceBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMaintenanceBrowse.Click
        Try
            Dim ofdExcel As New SaveFileDialog
            ofdExcel.FileName = "MaintenanceExport" & EnterpriseModule.Servers.SqlManageServer.SQLManage.RepositoryDetails.CompanyName & "_" & EnterpriseModule.TranslateDateToInteger(Now).ToString()
            ofdExcel.DefaultExt = "xml"
            ofdExcel.Filter = "XML Files (*.xml)|*.xml"
            Dim result As DialogResult = ofdExcel.ShowDialog(Me)
            ' Cancelling the dialog or returning an empty name leaves the existing path and OK
            ' state unchanged.
            If result = DialogResult.OK AndAlso ofdExcel.FileName <> "" Then
                txtMaintenanceLocation.Text = ofdExcel.FileName
                m_txtMaintenanceLocation = ofdExcel.FileName
                ButtonOkEnabled = True

            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)

        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the maintenance browse button, writing to the notification box and field.
    ''' </summary>
    Private Sub btnNotificationBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNotificationBrowse.Click
        Try
            Dim ofdExcel As New SaveFileDialog
            ofdExcel.FileName = "NotifactionExport" & EnterpriseModule.Servers.SqlManageServer.SQLManage.RepositoryDetails.CompanyName & "_" & EnterpriseModule.TranslateDateToInteger(Now).ToString()
            ofdExcel.DefaultExt = "xml"
            ofdExcel.Filter = "XML Files (*.xml)|*.xml"
            Dim result As DialogResult = ofdExcel.ShowDialog(Me)
            If result = DialogResult.OK AndAlso ofdExcel.FileName <> "" Then
                txtNotificationLocation.Text = ofdExcel.FileName
                m_txtNotifactionLocation = ofdExcel.FileName
                ButtonOkEnabled = True

            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)

        End Try

    End Sub

#End Region

    ''' <summary>
    ''' The MouseEnter and MouseLeave pairs swap the matching help text in and out of the shared
    ''' lblRemarks label.
    ''' </summary>
    Private Sub picHelpMainta_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picHelpMainta.MouseEnter
        lblRemarks.Text = c_ExportMaintans
    End Sub
    Private Sub picHelpMainta_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picHelpMainta.MouseLeave
        lblRemarks.Text = ""
    End Sub
    Private Sub picHelpNotifi_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picHelpNotifi.MouseEnter
        lblRemarks.Text = c_ExportNotification
    End Sub
    Private Sub picHelpNotifi_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picHelpNotifi.MouseLeave
        lblRemarks.Text = ""
    End Sub

    Private Sub txtMaintenanceLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaintenanceLocation.TextChanged
        Try
            ' Each location box looks only at its own text, so the most recently edited box
            ' decides whether OK is enabled. A typed path is the one saved to.
            m_txtMaintenanceLocation = txtMaintenanceLocation.Text
            If txtMaintenanceLocation.Text <> "" Then
                ButtonOkEnabled = True
            Else
                ButtonOkEnabled = False
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)

        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the maintenance handler for the notification path, but has no exception logging of
    ''' its own.
    ''' </summary>
    Private Sub txtNotificationLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNotificationLocation.TextChanged
        m_txtNotifactionLocation = txtNotificationLocation.Text
        If txtNotificationLocation.Text <> "" Then
            ButtonOkEnabled = True
        Else
            ButtonOkEnabled = False

        End If
    End Sub

    ''' <summary>
    ''' InitializeComponent runs before the collection is created. If creating the collection
    ''' throws, the exception is ignored and m_colActions stays Nothing; the next AddAction call in
    ''' BtnOk_Click then fails and is logged there.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Try
            m_colActions = New DynamicActionMethodCollection("Starting Repository Export ", "Repository Export", My.Resources.table_sql_run)
        Catch ex As Exception

        End Try

    End Sub
#End Region


End Class
