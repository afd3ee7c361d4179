' Shows, in a small dialog, the last command text that the engine reports for one connection of a
' server, picked by its connection id. The constructor stores the server and the id. The Load
' handler and the Refresh button both read the text through the same lookup: cast the server to
' SQLServerBASE, index Connections by that id, and read LastCommand. If the lookup fails on load,
' the error is logged and the form closes. If it fails on refresh, the error is only logged and
' the earlier text stays.
Imports BelvoNor.Engine
Imports BelvoNor.Engine.Base

Partial Public Class frmUserLastCommand
    Inherits Form

#Region " Class Variables "
    Private m_objServer As BelvoNor.Engine.Pro.SQLServer
    Private m_intSpid As Integer
    Private m_strUserName As String
    Private m_strHost As String
#End Region

#Region " Constructors/Destructors "

    Public Sub New(ByRef objServer As BelvoNor.Engine.Pro.SQLServer, ByVal intSpid As Integer)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Form.CheckForIllegalCrossThreadCalls = False
        m_objServer = objServer
        ' This has to run after InitializeComponent, because the Spid setter also writes the id
        ' into lblSpid.
        Me.Spid = intSpid
    End Sub

#End Region

#Region " Class Properties "
    Private Property Spid() As Integer
        Get
            Return m_intSpid
        End Get
        Set(ByVal value As Integer)
            m_intSpid = value
            ' The Integer is converted to text implicitly for display.
            lblSpid.Text = value
        End Set
    End Property
#End Region

#Region " Private Properties "
    Private ReadOnly Property Server() As BelvoNor.Engine.Pro.SQLServer
        Get
            Return m_objServer
        End Get
    End Property
#End Region

#Region " Methods "
    Private Sub frmUserLastCommand_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            txtCommand.Text = CType(Me.Server, SQLServerBASE).Connections(Me.Spid).LastCommand
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
            Me.Close()
        End Try
    End Sub
#End Region

#Region " Control Event Handlers "
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
#End Region

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Try
            txtCommand.Text = CType(Me.Server, SQLServerBASE).Connections(Me.Spid).LastCommand
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
End Class
