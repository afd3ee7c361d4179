''' <summary>
''' Prompt prefilled with the current group name.
''' </summary>
Public Class ezmsRenameGroup
    Inherits BelvoNor.Pro.Console.ezmsInputBox

#Region "Member Variables"

    Private m_strGroupName As String

#End Region

#Region "Class Properties"

    ''' <summary>
    ''' Returns the edited text, not the name passed in. m_strGroupName keeps only the initial
    ''' value.
    ''' </summary>
    Public Property GroupName() As String
        Get
            Return Me.txtGroupName.Text
        End Get
        Set(ByVal value As String)
            m_strGroupName = value
            Me.txtGroupName.Text = m_strGroupName
        End Set
    End Property

#End Region

    Public Sub New(ByVal strGroupName As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.GroupName = strGroupName
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

    End Sub

End Class
