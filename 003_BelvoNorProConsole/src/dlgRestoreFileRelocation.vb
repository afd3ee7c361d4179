' Shows the original file name and collects a new backup file name, typed or picked through
' dlgBrowse; once it closes, the caller reads Aborted and the trimmed BackupFileName. OK is
' enabled only while the new name is non-blank, and the constructor runs that check on the empty
' starting box. Aborted becomes True only through a confirmed Abort; any other close leaves it
' False.
Option Explicit On
Option Strict On
Imports Microsoft.Win32
Imports System.ComponentModel

Public Class dlgRestoreFileRelocation

#Region "Private Member Variables"

    Private m_bolAborted As Boolean = False

#End Region

#Region "Properties"

    Public ReadOnly Property Aborted() As Boolean
        Get
            Return m_bolAborted
        End Get
    End Property

    Public ReadOnly Property BackupFileName() As String
        Get
            Return Trim(Me.txtNewLocation.Text)
        End Get
    End Property


#End Region

#Region "Constructor + Indtialization"

    Public Sub New(ByVal strOriginalFileName As String)

        MyBase.New()

        InitializeComponent()

        Me.txtOriginalLocation.Text = Trim(strOriginalFileName)
        Me.txtNewLocation.Text = ""

        ' Assigning blank to an already blank box may raise no TextChanged, so the handler is
        ' called directly so that OK starts disabled.
        Me.txtNewLocation_TextChanged(Me, Nothing)

    End Sub


#End Region

#Region "Events"

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Try
            Dim dlgBrowse As New dlgBrowse

            dlgBrowse.ShowFiles = True

            ' The browser opens at the first selected item of GlobalTreeServer when there is one.
            If GlobalTreeServer.SelectedItems.Count > 0 Then
                dlgBrowse.SelectedTreeItem = GlobalTreeServer.SelectedItems.Item(0)
            End If
            dlgBrowse.ShowDialog(Me)

            ' A cancelled browse leaves any typed name in place; a chosen path replaces it and,
            ' through TextChanged, updates OK.
            If dlgBrowse.Cancelled = False Then
                Me.txtNewLocation.Text = dlgBrowse.SelectedPath
            End If
            dlgBrowse.Dispose()

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try

    End Sub

    Private Sub txtNewLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNewLocation.TextChanged
        If Trim(Me.txtNewLocation.Text) = "" Then
            btnOk.Enabled = False
        Else
            btnOk.Enabled = True
        End If
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Try
            ' Repeats the OK-button guard; a blank name goes to the Catch, which logs it and
            ' leaves the dialog open with Aborted unchanged.
            If Trim(Me.txtNewLocation.Text) = "" Then
                Throw New Exception("Please supply a valid backup file name")
            End If

            m_bolAborted = False
            Me.Close()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        Try

            ' Answering No keeps the dialog open.
            Dim DlgResult As DialogResult = CType(MsgBox("Are you sure you wish to abort this restore operation?", MsgBoxStyle.YesNo), DialogResult)

            If DlgResult = DialogResult.Yes Then
                m_bolAborted = True
                Me.Close()
            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try

    End Sub

#End Region

End Class
