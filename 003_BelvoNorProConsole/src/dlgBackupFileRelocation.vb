''' <summary>
''' Collects a destination folder from the user for copying or moving backup files on a named
''' server, or for redirecting their history there. The constructor sets the caption, label and
''' button text from the transfer type. For HISTORY it also fills in the current location when
''' exactly one list item was selected. Browse opens dlgBrowse for that server, OK insists on a
''' non-blank location, and Cancel marks the dialog cancelled. After the dialog closes, the caller
''' reads Cancelled and FinalLocation.
''' </summary>
Public Class dlgBackupFileRelocation

#Region "Enumerators"

    Public Enum TransferTypeEnum
        COPY
        MOVE
        HISTORY
    End Enum

#End Region

#Region "Class Variables"

    ''' <summary>
    ''' Only the Cancel button sets this to True, and a successful OK resets it to False.
    ''' </summary>
    Private m_bolCancelled As Boolean = False
    Private m_strServerName As String
    Private m_enuTransferType As TransferTypeEnum
    Private m_strCurrentLocation As String
    ''' <summary>
    ''' Set to True only when exactly one item was selected; for HISTORY it is handed to dlgBrowse
    ''' as ShowFiles.
    ''' </summary>
    Private m_bolShowFiles As Boolean = False


#End Region

#Region "Public Properties"

    Public ReadOnly Property Cancelled() As Boolean
        Get
            Return m_bolCancelled
        End Get
    End Property

#End Region

#Region "Private Properties"
    Private ReadOnly Property ServerName() As String
        Get
            Return m_strServerName
        End Get
    End Property
#End Region

#Region "Construction / Deconstruction"
    Public Sub New(ByVal strServerName As String, ByVal enuTransferType As TransferTypeEnum, Optional ByVal colSelectedItems As ListView.SelectedListViewItemCollection = Nothing)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        m_strServerName = strServerName
        m_enuTransferType = enuTransferType

        Try
            If Not colSelectedItems Is Nothing Then
                'get Single selected item
                If colSelectedItems.Count = 1 Then
                    'set current location var
                    m_strCurrentLocation = colSelectedItems(0).SubItems(4).Text.ToString
                    m_bolShowFiles = True
                Else
                    ' With zero or several items selected there is no single current location.
                    ' When no collection is passed, the location is left unset.
                    m_strCurrentLocation = ""
                End If
            End If
        Catch Exp As Exception
            ActivityLogger.Exception(Exp, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

        'set controls based on transfer type
        Select Case enuTransferType
            Case TransferTypeEnum.COPY

                Me.Text = " Copy Backup Files: " & strServerName
                lblLocation.Text = "Copy backup file(s) to:"
                btnOK.Text = "COPY"
            Case TransferTypeEnum.MOVE

                Me.Text = " Move Backup Files: " & strServerName
                lblLocation.Text = "Move backup file(s) to:"
                btnOK.Text = "MOVE"
            Case TransferTypeEnum.HISTORY

                Me.Text = " Redirect Backup File History: " & strServerName
                lblLocation.Text = "Redirect backup file history to:"
                btnOK.Text = "REDIRECT"
                ' Only HISTORY pre-fills the text box; COPY and MOVE start with an empty location.
                txtLocation.Text = m_strCurrentLocation
        End Select


    End Sub
#End Region
    Public ReadOnly Property FinalLocation() As String
        Get
            ' The text is trimmed, so leading and trailing spaces never reach the caller.
            Return Trim(txtLocation.Text)
        End Get
    End Property

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Try
            'open browse dialog
            Using objDialog As New dlgBrowse

            objDialog.SelectedServerName = Me.ServerName

            'if history set file view
            If m_enuTransferType = TransferTypeEnum.HISTORY Then
                'list files
                objDialog.ShowFiles = m_bolShowFiles
                ' The browse dialog opens at whatever is currently typed, which may differ from
                ' the pre-filled location.
                objDialog.StartLocation = Trim(txtLocation.Text)
            Else
                objDialog.ShowFiles = False
            End If

            objDialog.ShowDialog(Me)

            ' The text box is overwritten only when the user confirmed a choice in the browse
            ' dialog.
            If objDialog.Cancelled = False Then
                'set selected path
                Me.txtLocation.Text = objDialog.SelectedPath
            End If
            End Using

        Catch Exp As Exception
            ' A ThreadAbortException is not logged; any other error goes to ActivityLogger.
            If Not Exp.GetType Is GetType(System.Threading.ThreadAbortException) Then ActivityLogger.Exception(Exp, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_bolCancelled = True
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            'validate dir
            If Trim(Me.txtLocation.Text) = "" Then
                ' Throwing sends a blank entry to the catch below, where it is logged. Close is
                ' skipped, so the dialog stays open for another try.
                Throw New Exception("Please supply a valid location for the backup files")
            Else
                m_bolCancelled = False
                Me.Close()
            End If
        Catch Exp As Exception
            If Not Exp.GetType Is GetType(System.Threading.ThreadAbortException) Then ActivityLogger.Exception(Exp, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
End Class
