''' <summary>
''' Walks a control tree and routes edits on common input controls into one parameterless
''' ControlsChanged event, so a form can learn that some field has changed. CreateChangeHandlers
''' recurses into each control's Controls, so one call on a form also covers nested panels and group
''' boxes.
''' </summary>
Public Class clsChangeHandler

    Public Delegate Sub ControlsChangedEventHandler()
    Public Event ControlsChanged As ControlsChangedEventHandler

    Public Sub CreateChangeHandlers(ByVal objItem As Control)
        Dim ctl As Control

        If (objItem IsNot Nothing) Then
            ' Only exact types match. A subclass of TextBox, for example, gets no handler, though
            ' its child controls are still visited.
            If (objItem.GetType Is GetType(TextBox)) Then
                AddHandler DirectCast(objItem, TextBox).TextChanged, AddressOf ChangeHandler
            ElseIf (objItem.GetType Is GetType(ComboBox)) Then
                AddHandler DirectCast(objItem, ComboBox).SelectedIndexChanged, AddressOf ChangeHandler
            ElseIf (objItem.GetType Is GetType(CheckBox)) Then
                AddHandler DirectCast(objItem, CheckBox).CheckedChanged, AddressOf ChangeHandler
            ElseIf (objItem.GetType Is GetType(RadioButton)) Then
                AddHandler DirectCast(objItem, RadioButton).CheckedChanged, AddressOf ChangeHandler
            ElseIf (objItem.GetType Is GetType(NumericUpDown)) Then
                ' Both events are hooked so that typing in the box is noticed. A single change may
                ' therefore raise ControlsChanged twice.
                AddHandler DirectCast(objItem, NumericUpDown).ValueChanged, AddressOf ChangeHandler
                AddHandler DirectCast(objItem, NumericUpDown).TextChanged, AddressOf ChangeHandler
            ElseIf (objItem.GetType Is GetType(DateTimePicker)) Then
                AddHandler DirectCast(objItem, DateTimePicker).ValueChanged, AddressOf ChangeHandler

            End If

            ' Calling this again on the same tree adds the handlers a second time, and after that
            ' each edit raises the event once per call.
            For Each ctl In objItem.Controls
                If (ctl IsNot Nothing) Then
                    CreateChangeHandlers(ctl)
                End If
            Next

        End If

    End Sub

    'Here we create a general event handler which will be triggered everytime change occurs in any monitored field
    Private Sub ChangeHandler(ByVal sender As Object, ByVal e As EventArgs)
        ' The sender is not passed on, so listeners cannot tell which control changed.
        RaiseEvent ControlsChanged()
    End Sub


End Class
