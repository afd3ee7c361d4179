Imports System.Windows.Forms
Public Class TestUsrDbList

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The designer only declares this field, so it is created here.
        m_objDbSelection = New usrDbSelection()
        Me.SuspendLayout()
        Me.Controls.Add(m_objDbSelection)
        Me.ResumeLayout()
    End Sub

End Class
