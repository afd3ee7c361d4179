' Shows a CustomAlertParam in the property grid prpParam for editing. The constructor binds the
' object, then clears m_bolInitializing to enable the change handler.
Imports BelvoNor.Engine.Pro

Public Class ezmsCustomAlertParamDefinition
    ''' <summary>
    ''' Stays True until the constructor has bound the grid, so the change handler ignores events
    ''' raised during setup.
    ''' </summary>
    Private m_bolInitializing As Boolean = True
    Private m_objCustomAlertParam As CustomAlertParam

    Public ReadOnly Property CustomAlertParam() As CustomAlertParam
        Get
            Return m_objCustomAlertParam
        End Get
    End Property

    Public Sub New(ByVal objCustomAlertParam As CustomAlertParam)
        InitializeComponent()
        m_objCustomAlertParam = objCustomAlertParam
        ' The grid edits this same instance, so edits show up on the object CustomAlertParam
        ' returns.
        prpParam.SelectedObject = CustomAlertParam
        m_bolInitializing = False
    End Sub

    Private Sub prpParam_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles prpParam.PropertyValueChanged
        If m_bolInitializing Then Exit Sub
        Try
            ' Only the ControlType row is checked, and its new value is compared by enum name.
            If e.ChangedItem.Label = "ControlType" Then
                Select Case e.ChangedItem.Value.ToString
                    Case CustomAlertParameter.AlertParamControlTypeEnum.LISTBOX.ToString()
                    Case CustomAlertParameter.AlertParamControlTypeEnum.LISTBOX.ToString()
                    Case CustomAlertParameter.AlertParamControlTypeEnum.TEXTUAL.ToString()
                    Case Else
                        Throw New Exception("Invalid control type")
                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
