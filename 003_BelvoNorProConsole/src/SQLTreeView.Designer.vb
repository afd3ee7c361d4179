Partial Class SQLTreeView

    Friend WithEvents _text As Aga.Controls.Tree.NodeControls.NodeTextBox
    Friend WithEvents _state As Aga.Controls.Tree.NodeControls.NodeStateIcon

    Private Sub InitializeComponent()

        Me._state = New Aga.Controls.Tree.NodeControls.NodeStateIcon
        Me._text = New Aga.Controls.Tree.NodeControls.NodeTextBox
        Me._model = New SQLTreeViewModel
        Me.SuspendLayout()
        Me._state.DataPropertyName = "Icon"
        Me._text.DataPropertyName = "Name"
        Me.LoadOnDemand = True
        Me.NodeControls.Add(Me._state)
        Me.NodeControls.Add(Me._text)
        Me.Model = Me._model
        Me.ResumeLayout(False)

    End Sub

End Class
