''' <summary>
''' Shows progress while it runs a list of actions, one step per action, through Start/Finish calls
''' wrapped in StartAll and FinishAll. The actions come from a collection given to the constructor
''' or from a preparation delegate. That delegate is called at the start of StartExecution with the
''' stored parameter, and its result becomes the collection to run. Any failed step sets
''' ExecutionHadErrors, which callers can read after the run.
''' </summary>
Public Class DynamicActionForm
    Public Delegate Function ActionPreperationMethod(ByVal objParam As Object) As DynamicActionMethodCollection

    Private m_colDynamicAction As DynamicActionMethodCollection
    Private m_objActionPreperationMethod As ActionPreperationMethod
    Private m_objActionPreperationParam As Object
    Private m_bolExecutionHadErrors As Boolean = False

    Private ReadOnly Property DynamicActions() As DynamicActionMethodCollection
        Get
            Return m_colDynamicAction
        End Get
    End Property

    Public Sub New(ByVal strMainTitle As String, ByVal strSubTitle As String, ByVal bmpDialogIcon As Bitmap, ByRef objActionPreperationMethod As ActionPreperationMethod, ByVal objActionPreperationParams As Object)
        MyBase.New(Nothing, "")

        ' This call is required by the designer.
        InitializeComponent()
        ' This is a shared setting, so it turns off the cross-thread check for every control in
        ' the process, not only this form.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        m_objActionPreperationMethod = objActionPreperationMethod
        m_objActionPreperationParam = objActionPreperationParams

        ' Add any initialization after the InitializeComponent() call.
        Me.Title = strMainTitle
        Me.SubTitle = strSubTitle
        Me.DialogIcon = bmpDialogIcon

        Me.Text = " Executing: " & strMainTitle
    End Sub

    Public Sub New(ByRef colDynamicAction As DynamicActionMethodCollection)
        ' colDynamicAction must not be Nothing, because MainTitle is read from it before anything
        ' else.
        MyBase.New(Nothing, colDynamicAction.MainTitle)

        ' This call is required by the designer.
        InitializeComponent()
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        m_colDynamicAction = colDynamicAction

        ' Add any initialization after the InitializeComponent() call.
        Me.Title = DynamicActions.MainTitle
        Me.SubTitle = DynamicActions.SubTitle
        Me.DialogIcon = DynamicActions.DialogIcon

        Me.Text = " Executing: " & DynamicActions.MainTitle
    End Sub

    Private ReadOnly Property PreperationMethod() As ActionPreperationMethod
        Get
            Return m_objActionPreperationMethod
        End Get
    End Property

    Private ReadOnly Property PreperationParams() As Object
        Get
            Return m_objActionPreperationParam
        End Get
    End Property

    Public ReadOnly Property ExecutionHadErrors() As Boolean
        Get
            Return m_bolExecutionHadErrors
        End Get
    End Property

    Protected Overrides Sub StartExecution()
        Dim objActionMethod As DynamicActionMethod

        Try
            Me.StartAll()

            If (Not Me.PreperationMethod Is Nothing) Then
                Me.Start("Preparing for action execution...")
                Try
                    ' Whatever the delegate returns replaces the collection. If it returns Nothing
                    ' or throws, the loop below is skipped and only the preparation step appears.
                    m_colDynamicAction = Me.PreperationMethod.Invoke(Me.PreperationParams)
                    Me.Finish(True, "")
                Catch exp As Exception
                    m_bolExecutionHadErrors = True
                    Me.Finish(False, exp.Message)
                End Try
            End If

            If Not Me.DynamicActions Is Nothing Then
                For Each objActionMethod In Me.DynamicActions

                    Me.Start(objActionMethod.ActionTitle)
                    Try
                        objActionMethod.Method.Invoke(objActionMethod.Params)
                        Me.Finish(True, "")
                    Catch exp As Exception
                        Me.Finish(False, exp.Message)
                        m_bolExecutionHadErrors = True
                        ' With the stop flag set, the throw reaches the outer catch. That catch
                        ' reports one more failed step with the message "Execution failed" and
                        ' skips the remaining actions. Without the flag, the loop goes on to the
                        ' next action.
                        If objActionMethod.StopExecutionOnFailure Then
                            Throw New Exception("Execution failed")
                        End If
                    End Try
                Next
            End If

        Catch exp As Exception
            Me.Finish(False, exp.Message)
            m_bolExecutionHadErrors = True
        Finally
            ' Placed in Finally so the overall progress is closed even after a stop or an
            ' unexpected exception.
            Me.FinishAll()
        End Try

    End Sub
End Class
