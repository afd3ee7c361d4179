''' <summary>
''' Runs the actions of a shared action collection, in order, on a background thread, logging each
''' action's title before calling its delegate with its stored parameter. StartExecution aborts any
''' thread left from an earlier call before it starts a new one, so each instance has at most one
''' active run. A failing action is logged and the loop goes on to the next; StopExecutionOnFailure
''' is not checked here.
''' </summary>
Public Class DynamicActionExecution
    Private m_colDynamicAction As DynamicActionMethodCollection
    Private m_trdDynamicAction As Threading.Thread

    Public Sub New(ByRef colDynamicAction As DynamicActionMethodCollection)
        m_colDynamicAction = colDynamicAction
    End Sub

    Private ReadOnly Property DynamicActions() As DynamicActionMethodCollection
        Get
            Return m_colDynamicAction
        End Get
    End Property

    Public Sub StartExecution()
        Try
            ' Aborting stops an earlier run partway through, and the new thread starts again from
            ' the first action in the collection.
            If Not m_trdDynamicAction Is Nothing Then
                m_trdDynamicAction.Abort()
                m_trdDynamicAction = Nothing
            End If
            m_trdDynamicAction = New Threading.Thread(AddressOf Me.StartExecutionAsync)
            m_trdDynamicAction.Start()
        Catch exp As Exception

        End Try
    End Sub

    Private Sub StartExecutionAsync()
        Dim objActionMethod As DynamicActionMethod
        Try
            If Not Me.DynamicActions Is Nothing Then
                For Each objActionMethod In Me.DynamicActions
                    Try
                        ActivityLogger.Information(objActionMethod.ActionTitle)
                        objActionMethod.Method.Invoke(objActionMethod.Params)
                    Catch exp As Exception
                        ActivityLogger.Exception(exp)
                    End Try
                Next
            End If
        Catch exp As Exception

        End Try
    End Sub
End Class
