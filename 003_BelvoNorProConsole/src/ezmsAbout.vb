' Shows the About dialog: on load it fills version labels and the license text, and it watches
' keystrokes in the license box for a hidden letter sequence. The key handler advances a shared
' progress string one letter at a time through C, R, E, D, I, T. When S arrives after that prefix,
' it opens a credits popup built in code. Any other key, or a letter out of order, resets the
' progress to empty, so the letters must be typed one after another.
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Engine.Base

Public Class ezmsAbout
    Inherits ezmsPopupDialogClose

    ''' <summary>
    ''' Letters of the hidden sequence matched so far, kept between KeyDown events; empty means no
    ''' progress yet.
    ''' </summary>
    Private m_strPopupWindow As String = ""

    ''' <summary>
    ''' Works as a small state machine keyed on the current prefix. Example: typing C, R, E, D, I, T
    ''' builds CREDIT, and a following S opens the popup. Typing C, R, X resets to empty at X.
    ''' </summary>
    Private Sub ShowPopupWindow_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtLicense.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.C
                    ' A second C while progress exists clears the state rather than restarting it,
                    ' so C, C, R fails and one more fresh C is needed.
                    If m_strPopupWindow = "" Then
                        ' For a letter key, KeyCode.ToString gives the single uppercase letter,
                        ' which matches the prefixes compared in the later cases.
                        m_strPopupWindow = e.KeyCode.ToString
                    Else
                        m_strPopupWindow = ""
                    End If
                Case Keys.R
                    If m_strPopupWindow = "C" Then
                        m_strPopupWindow = m_strPopupWindow & e.KeyCode.ToString
                    Else
                        m_strPopupWindow = ""
                    End If
                Case Keys.E
                    If m_strPopupWindow = "CR" Then
                        m_strPopupWindow = m_strPopupWindow & e.KeyCode.ToString
                    Else
                        m_strPopupWindow = ""
                    End If
                Case Keys.D
                    If m_strPopupWindow = "CRE" Then
                        m_strPopupWindow = m_strPopupWindow & e.KeyCode.ToString
                    Else
                        m_strPopupWindow = ""
                    End If
                Case Keys.I
                    If m_strPopupWindow = "CRED" Then
                        m_strPopupWindow = m_strPopupWindow & e.KeyCode.ToString
                    Else
                        m_strPopupWindow = ""
                    End If
                Case Keys.T
                    If m_strPopupWindow = "CREDI" Then
                        m_strPopupWindow = m_strPopupWindow & e.KeyCode.ToString
                    Else
                        m_strPopupWindow = ""
                    End If
                Case Keys.S
                    If m_strPopupWindow = "CREDIT" Then
                        ShowPopupWindow()
                    End If
                    ' The reset happens whether or not the popup was shown, so the whole sequence
                    ' must be typed again to reopen it.
                    m_strPopupWindow = ""
                Case Else
                    m_strPopupWindow = ""
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds the credits content: a borderless, read-only RichTextBox filling the popup, holding
    ''' three pairs of bold black heading and gray regular body lines. Each text comes from
    ''' SqlManageDecrypt with the same key.
    ''' </summary>
    Private Sub ShowPopupWindow()
        Try
            Dim strKey As String = "Cr.dtS"

            Dim txtCredit As New RichTextBox
            txtCredit.BorderStyle = BorderStyle.None
            txtCredit.BackColor = System.Drawing.SystemColors.Control
            txtCredit.ReadOnly = True
            txtCredit.Dock = DockStyle.Fill

            ' SelectionColor and SelectionFont set at the end of the text apply to what AppendText
            ' adds next, which is how each heading and body line gets its own style.
            txtCredit.SelectionColor = Color.Black
            txtCredit.SelectionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, (CType(177, Byte)))
            txtCredit.AppendText(SqlManageDecrypt("", strKey))
            txtCredit.AppendText(vbNewLine)
            txtCredit.SelectionColor = Color.Gray
            txtCredit.SelectionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (CType(177, Byte)))
            txtCredit.AppendText(SqlManageDecrypt("", strKey))
            txtCredit.AppendText(vbNewLine & vbNewLine)

            txtCredit.SelectionColor = Color.Black
            txtCredit.SelectionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, (CType(177, Byte)))
            txtCredit.AppendText(SqlManageDecrypt("", strKey))
            txtCredit.AppendText(vbNewLine)
            txtCredit.SelectionColor = Color.Gray
            txtCredit.SelectionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (CType(177, Byte)))
            txtCredit.AppendText(SqlManageDecrypt("", strKey))
            txtCredit.AppendText(vbNewLine & vbNewLine)

            txtCredit.SelectionColor = Color.Black
            txtCredit.SelectionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, (CType(177, Byte)))
            txtCredit.AppendText(SqlManageDecrypt("", strKey))
            txtCredit.AppendText(vbNewLine)
            txtCredit.SelectionColor = Color.Gray
            txtCredit.SelectionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (CType(177, Byte)))
            txtCredit.AppendText(SqlManageDecrypt("", strKey))

            ' The popup is a new instance of the same base dialog this form inherits;
            ' ShowDialog(Me) makes it modal and owned by the About form.
            Dim dig As ezmsPopupDialogClose = New ezmsPopupDialogClose()
            dig.DialogIcon = My.Resources.masks
            dig.Height = 280
            dig.Width = 340
            dig.Title = SqlManageDecrypt("", strKey)
            dig.SubTitle = SqlManageDecrypt("", strKey)
            dig.pnlContent.Padding = New System.Windows.Forms.Padding(10)
            dig.pnlContent.Controls.Add(txtCredit)
            dig.ShowDialog(Me)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The two lookups are wrapped separately, so a failure reading version data still lets the
    ''' license text load. Each failure is logged with the form and method name.
    ''' </summary>
    Private Sub ezmsAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            lblVersion.Text = SQLManageModulePro.Version & " " & SQLManageModulePro.VersionSuffix
            lblDllVersion.Text = SQLManageModulePro.DllVersion.ToString()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
        Try
            ' Fills the license box from the resource file license.txt, passing a namespace prefix
            ' to the lookup.
            txtLicense.Text = SQLServer.ReadResourceFile("license.txt", "BelvoNor.Engine.Pro.")
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the web address through the system's default handler; a failure is logged instead of
    ''' being raised.
    ''' </summary>
    Private Sub lnkDalroVo_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDalroVo.LinkClicked
        Try
            Process.Start("http://www.garsanix.example")
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
End Class
