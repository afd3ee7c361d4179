''' <summary>
''' Prompts for one line of text: the constructor sets the title, description and starting text, and
''' the OK and Cancel buttons record which one closed the form. InputValue then returns either the
''' trimmed text or an empty string after Cancel.
''' </summary>
Public Class dlgTextInput
    ''' <summary>
    ''' Starts False, so closing the form by any route other than Cancel counts as not cancelled.
    ''' </summary>
    Private m_bolCancelled As Boolean = False

    Public ReadOnly Property Cancelled() As Boolean
        Get
            Return m_bolCancelled
        End Get
    End Property

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            m_bolCancelled = True
            Me.Close()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            m_bolCancelled = False
            Me.Close()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Public Sub New(ByVal strInputTitle As String, ByVal strInputDesc As String, ByVal strInputValue As String)
        InitializeComponent()
        Me.Text = " " & strInputTitle
        Me.lblDescription.Text = strInputDesc
        Me.txtInput.Text = strInputValue
    End Sub

    Public ReadOnly Property InputValue() As String
        Get
            ' A cancelled prompt and a blank entry both give "", so callers must check Cancelled
            ' to tell them apart.
            If m_bolCancelled Then Return ""
            ' Trim removes only leading and trailing spaces, so "  a b " becomes "a b".
            Return Trim(txtInput.Text)
        End Get
    End Property


End Class
