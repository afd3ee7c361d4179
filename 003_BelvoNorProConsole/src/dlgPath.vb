' A dialog for editing one path definition: a description plus either a manually entered directory
' or a query whose result selects the path. Two radio buttons choose the mode, and
' radioButtons_Click enables only the controls of the chosen mode; because setting Checked in code
' raises no Click, every constructor and the PathType setter call it themselves. OK validates the
' fields and clears the Cancelled flag. Callers should read Cancelled after ShowDialog and then
' read PathDesc, PathType and PathValue.
Imports BelvoNor.Engine.Pro

Public Class dlgPath

#Region "Properties"
    Public Property PathDescEnabled() As Boolean
        Get
            Return txtDescription.Enabled
        End Get
        Set(ByVal Value As Boolean)
            txtDescription.Enabled = Value
        End Set
    End Property
    ''' <summary>
    ''' Text is trimmed on both get and set, so a description of only spaces reads as "" and is
    ''' refused by OK.
    ''' </summary>
    Public Property PathDesc() As String
        Get
            Return Trim(txtDescription.Text)
        End Get
        Set(ByVal Value As String)
            txtDescription.Text = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' Only the active mode's text is returned. For example, with Manual checked this returns the
    ''' trimmed manual box even if the query box still holds text.
    ''' </summary>
    Public ReadOnly Property PathValue() As String
        Get
            If Me.PathType = RulePath.PathTypeEnum.Manual Then
                Return PathManual
            Else
                Return PathSelected
            End If
        End Get
    End Property
    Public Property PathType() As RulePath.PathTypeEnum
        Get
            If radManual.Checked Then
                Return RulePath.PathTypeEnum.Manual
            Else
                Return RulePath.PathTypeEnum.SELECTED
            End If
        End Get
        Set(ByVal Value As RulePath.PathTypeEnum)
            If Value = RulePath.PathTypeEnum.Manual Then
                radManual.Checked = True
            Else
                radSelected.Checked = True
            End If
            ' Setting Checked in code does not raise Click, so the enabled controls are synced here.
            radioButtons_Click(Me, Nothing)
        End Set
    End Property
    Public Property PathManual() As String
        Get
            Return Trim(txtManual.Text)
        End Get
        Set(ByVal Value As String)
            txtManual.Text = Trim(Value)
        End Set
    End Property
    Public Property PathSelected() As String
        Get
            Return Trim(txtSelectedQuery.Text)
        End Get
        Set(ByVal Value As String)
            txtSelectedQuery.Text = Trim(Value)
        End Set
    End Property
#End Region

#Region "Interface"
    ''' <summary>
    ''' Shared by both radios. When neither radio is checked, both groups of controls are disabled.
    ''' </summary>
    Private Sub radioButtons_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radManual.Click, radSelected.Click
        txtManual.Enabled = radManual.Checked
        btnBrowse.Enabled = radManual.Checked

        lblDesc1.Enabled = radSelected.Checked
        lblDesc2.Enabled = radSelected.Checked
        txtSelectedQuery.Enabled = radSelected.Checked
        btnTestQuery.Enabled = radSelected.Checked
    End Sub
    ''' <summary>
    ''' The directory browser hides files, and the manual box is overwritten only when the browser
    ''' was not cancelled.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Try
            ' show a directory browser
            Dim dlgX As New dlgBrowse
            dlgX.ShowFiles = False
            dlgX.ShowDialog(Me)
            If Not dlgX.Cancelled Then
                txtManual.Text = dlgX.SelectedPath
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
#End Region

#Region "Form stuff"
    Public Sub New()
        InitializeComponent()
        CheckForIllegalCrossThreadCalls = False
        ' Syncs the enabled controls with whichever radio the designer left checked.
        radioButtons_Click(Me, Nothing)
    End Sub
    ''' <summary>
    ''' strQuerytype is matched case-sensitively against "MANUAL" and "SELECTED". strQueryText fills
    ''' the input of the matched mode. Any other value leaves the radios and text boxes as designed.
    ''' </summary>
    Public Sub New(ByVal strPathDesc As String, ByVal strPathManual As String, ByVal strQuerytype As String, ByVal strQueryText As String)
        InitializeComponent()
        Select Case strQuerytype
            Case "MANUAL"
                PathDescEnabled = False
                PathDesc = strPathDesc
                PathManual = strQueryText
                radManual.Checked = True
                radSelected.Checked = False
                PathDescEnabled = False
            Case "SELECTED"
                radManual.Checked = False
                radSelected.Checked = True
                PathDescEnabled = True
                PathDesc = strPathDesc
                PathSelected = strQueryText
        End Select
        ' Checked was set directly above, so the enabled state has to be synced here.
        radioButtons_Click(Me, Nothing)
    End Sub


    ''' <summary>
    ''' Starts True, so closing the window any way other than a successful OK reports a cancel.
    ''' </summary>
    Dim m_bolCancelled As Boolean = True
    Public ReadOnly Property Cancelled() As Boolean
        Get
            Return m_bolCancelled
        End Get
    End Property
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Checks run in order: description first, then only the active mode's input. Each failure
        ' shows a message and keeps the dialog open.
        If PathDesc = "" Then
            MsgBox("Specify a description", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Select Case PathType
            Case RulePath.PathTypeEnum.Manual
                If PathManual = "" Then
                    MsgBox("Please supply a manual path", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            Case RulePath.PathTypeEnum.SELECTED
                If PathSelected = "" Then
                    MsgBox("Please supply a query for path selection", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
        End Select

        ' Set before Close so the caller sees it once ShowDialog returns.
        m_bolCancelled = False
        Close()
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_bolCancelled = True
        Close()
    End Sub
    ''' <summary>
    ''' Asks for a server and database, then runs the trimmed query text as a scalar query and shows
    ''' the result. Query failures get a message, while other failures are logged.
    ''' </summary>
    Private Sub btnTestQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestQuery.Click
        Try
            Dim dlgX As New dlgBrowseSQL(True)
            dlgX.ShowDialog(Me)
            If Not dlgX.Cancelled Then
                Try
                    ' The server is looked up by the chosen name, and its result is joined into
                    ' the message text. A failed lookup, cast or query falls to the inner Catch.
                    MsgBox("Results of the query on server: " & dlgX.SelectedServer & ", database: " & dlgX.SelectedDatabase & "," & vbCrLf & CType(EnterpriseModule.Servers.Item(dlgX.SelectedServer), BelvoNor.Engine.Base.SQLServerBASE).Query.ExecuteScalar(Trim(txtSelectedQuery.Text), 60, True, dlgX.SelectedDatabase, True, Nothing), MsgBoxStyle.Information)
                Catch ex As Exception
                    MsgBox("The query is either invalid or returned an invalid result" & vbCrLf & "(" & ex.Message & ")", MsgBoxStyle.Exclamation)
                End Try
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
#End Region

End Class
