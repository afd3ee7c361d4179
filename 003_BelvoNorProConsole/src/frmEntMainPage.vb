' Main window of the console, declared in a partial class: WithEvents menu items and a status
' label, disposal of the designer component container, and private state. That state holds two
' Thread references, a clsActionLogin object, repository connection settings (SQL authentication
' flag, user name, password, OLE DB flag) and a table of open child forms keyed by type.
Imports System.Threading
Imports BelvoNorPro.Base
Imports BelvoNorPro.Base.SharedFunctions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmEntMainPage
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose (disposing True), never during
        ' finalization, and only if the container was created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base disposal runs in both paths so the form's own handle is always released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses receive these items' events.
    ''' </summary>
    Friend WithEvents mnuDisasterRecovery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoCloseSuccessfullActions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewStatusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenHelpFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSecuritySettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents stripSecurityEnabled As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuADSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlertDefinitionSettings As System.Windows.Forms.ToolStripMenuItem

#Region "Declares"
    Private m_trdSilentLogin As Thread
    Private m_objSilentLogin As clsActionLogin
    Private m_bolRepositorySqlAuthentication As Boolean
    Private m_strRepositoryUserName As String
    Private m_strRepositoryPassword As String
    Private m_bolRepositoryUseOleDb As Boolean
    ''' <summary>
    ''' Keyed by Type, so it holds at most one frmMdiBaseForm per form type.
    ''' </summary>
    Private m_dicOpenForms As Generic.Dictionary(Of Type, frmMdiBaseForm)
    Private m_trdAutoCheckConnections As Thread
#End Region

End Class
