' Modal prompt for the key needed to decrypt a restore; once it closes, the caller reads Aborted
' and the trimmed EncryptionKey. OK is enabled only while the trimmed key is non-blank, and the
' constructor runs the same check on the prefilled text. Abort asks for confirmation before
' setting the flag, and FormClosing forces it for a blank key, so any exit without a usable key
' reports Aborted as True.
Option Explicit On
Option Strict On


Public Class dlgRestoreDecrypt

#Region "Private Member Variables"

    ''' <summary>
    ''' Abort sets this True. Closing from the title bar sets it True only when the key box is blank.
    ''' </summary>
    Private m_bolAborted As Boolean = False

#End Region

#Region "Properties"

    Public ReadOnly Property EncryptionKey() As String
        Get
            Return Trim(txtEncryptionKey.Text)
        End Get
    End Property

    Public ReadOnly Property Aborted() As Boolean
        Get
            Return m_bolAborted
        End Get
    End Property


#End Region

#Region "Constructor + Initialization"

    Public Sub New(Optional ByVal strEncryptionFile As String = "")

        MyBase.New()

        InitializeComponent()

        ' The optional argument, trimmed, prefills the key box; left at its default, the box
        ' starts blank.
        Me.txtEncryptionKey.Text = Trim(strEncryptionFile)

        ' Called directly so OK's enabled state matches the starting text even when no TextChanged
        ' fires for it, e.g. a blank start leaves OK disabled.
        Me.txt_TextChanged(Me, Nothing)

    End Sub

#End Region

#Region "Events"


    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        Try

            ' Answering No leaves the dialog open and the flag unchanged.
            Dim DlgResult As DialogResult = CType(MsgBox("Are you sure you wish to abort this restore operation?", MsgBoxStyle.YesNo), DialogResult)

            If DlgResult = DialogResult.Yes Then
                m_bolAborted = True
                Me.Close()
            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Try
            ' FormClosing runs after this but keeps the flag False, since OK can only be clicked
            ' with a non-blank key.
            m_bolAborted = False
            Me.Close()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    Private Sub txtEncryptionFile_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEncryptionKey.Enter
        Me.txtEncryptionKey.SelectAll()
    End Sub

    Private Sub txt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEncryptionKey.TextChanged
        Me.btnOk.Enabled = Not (Trim(Me.txtEncryptionKey.Text) = "")
    End Sub

    Private Sub dlgRestoreDecrypt_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A blank key cannot be used, so closing without one counts as an abort.
        If Trim(Me.txtEncryptionKey.Text) = "" Then m_bolAborted = True
    End Sub

#End Region

End Class
