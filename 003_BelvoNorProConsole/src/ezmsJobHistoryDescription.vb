' Shows a header as the window title and a block of text in the content box, with a close button.
' KeyDown events track Ctrl across presses: a Ctrl key event sets a flag. The next key then
' decides what happens: A selects all the text and keeps the flag, C copies the selection and
' clears the flag, and any other key clears it.
Imports System.Windows.Forms
Public Class ezmsJobHistoryDescription

    ''' <summary>
    ''' Set by a key event with Ctrl held, and read by the following KeyDown.
    ''' </summary>
    Dim m_bolCtrlClicked As Boolean = False

    Public Sub New(ByVal strHeaderText As String, ByVal strContentText As String)
        MyBase.New()
        InitializeComponent()

        Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        Me.Text = strHeaderText
        Me.txtContent.Text = strContentText

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()

    End Sub


    Private Sub txtContent_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtContent.KeyDown
        Try

            If (m_bolCtrlClicked = True) Then

                Select Case e.KeyCode
                    Case Keys.A
                        Me.txtContent.SelectAll()
                    Case Keys.C
                        ' Only the selected text is copied; with nothing selected, an empty string
                        ' goes to the clipboard.
                        Clipboard.SetDataObject(Me.txtContent.SelectedText)
                        m_bolCtrlClicked = False
                    Case Keys.B
                        m_bolCtrlClicked = False
                    Case Else
                        m_bolCtrlClicked = False

                End Select

            ElseIf (e.Control = True) Then
                m_bolCtrlClicked = True

            End If
        Catch ex As System.Exception

        End Try
    End Sub


    Private Sub ezmsJobHistoryDescription_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Show()
        ' After showing the form, the caret is moved to the start and nothing is left highlighted.
        Me.txtContent.SelectionStart = 0
        Me.txtContent.SelectionLength = 0

    End Sub
End Class
