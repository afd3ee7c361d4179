Imports BelvoNor.Engine
Imports BelvoNor.Engine.Pro

Public Class ezmsNotificationSettingsParamDialog

    Inherits BelvoNor.Pro.Console.ezmsPopupDialogOkCancel

#Region " Private Declarations "

    Private m_objAlertDefinition As CustomAlertDefinition

    Private m_dicParamValues As Dictionary(Of Integer, ParamValue)
    Private m_intTimeInterval As Integer

#End Region

#Region " Public Classes "
    Public Class ParamValue
        Private m_intParamId As Integer
        Private m_strParamValue As String

        Sub New(ByVal intParamId As Integer, strParamValue As String)
            m_intParamId = intParamId
            m_strParamValue = strParamValue
        End Sub

        ReadOnly Property Id() As Integer
            Get
                Return m_intParamId
            End Get
        End Property

        Public Property Value() As String
            Get
                Return m_strParamValue
            End Get
            Set(ByVal value As String)
                m_strParamValue = value
            End Set
        End Property

    End Class
#End Region

#Region " Private Properties "

    Private ReadOnly Property AlertDefinition() As CustomAlertDefinition
        Get
            Return m_objAlertDefinition
        End Get
    End Property

#End Region

#Region " Public Properties "

    Public ReadOnly Property ParamValues() As Dictionary(Of Integer, ParamValue)
        Get
            If m_dicParamValues Is Nothing Then
                m_dicParamValues = New Dictionary(Of Integer, ParamValue)
            End If
            Return m_dicParamValues
        End Get
    End Property

    Public Property TimeInterval() As Integer
        Get
            Return m_intTimeInterval
        End Get
        Set(ByVal value As Integer)
            m_intTimeInterval = value
        End Set
    End Property

#End Region

#Region " Constructors "

    Public Sub New(ByVal objAlertDefinition As CustomAlertDefinition)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_objAlertDefinition = objAlertDefinition
        Me.SubTitle = "Alert: " & AlertDefinition.Name.ToString

    End Sub

#End Region

#Region " Private Methods "
    Private Sub LoadParamValues()

        Try
            Me.SuspendLayout()
            pnlContent.Controls.Clear()

            If AlertDefinition Is Nothing Then
                Throw New Exception("Unable to read alert definition")
            End If

            If AlertDefinition.Params.Count = 0 Then
                Throw New Exception("Alert '" & AlertDefinition.Name & "' has no parameters")
            End If

            Dim pnlAlertLine As New System.Windows.Forms.Panel
            pnlAlertLine.Name = "pnlAlertLine"
            pnlAlertLine.Dock = DockStyle.Top
            pnlAlertLine.Height = 23

            Dim lblAlertLine As New Label
            lblAlertLine.Name = "lblAlertLine"
            lblAlertLine.AutoSize = True
            lblAlertLine.Dock = DockStyle.Left
            lblAlertLine.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
            lblAlertLine.Text = AlertDefinition.LineText

            pnlAlertLine.Controls.Add(lblAlertLine)
            pnlContent.Controls.Add(pnlAlertLine)
            pnlAlertLine.BringToFront()

            For Each objParam As Engine.Pro.CustomAlertParameter In AlertDefinition.Params.Values
                Dim pnlParam As New System.Windows.Forms.Panel
                pnlParam.Name = "pnlParam" & objParam.ParamId.ToString
                pnlParam.Dock = DockStyle.Top
                pnlParam.Height = 23

                Dim lblTextBefore As New Label
                lblTextBefore.Name = "lblTextBefore" & objParam.ParamId.ToString
                lblTextBefore.AutoSize = True
                lblTextBefore.Dock = DockStyle.Left
                lblTextBefore.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
                lblTextBefore.Text = objParam.TextBefore

                Dim lblTextAfter As New Label
                lblTextAfter.Name = "lblTextAfter" & objParam.ParamId.ToString
                lblTextAfter.AutoSize = True
                lblTextAfter.Dock = DockStyle.Fill
                lblTextAfter.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
                lblTextAfter.Text = objParam.TextAfter

                Dim cmbInput As ComboBox = Nothing
                Dim numInput As NumericUpDown = Nothing
                Dim txtInput As TextBox = Nothing


                Select Case objParam.ControlType

                    Case CustomAlertParameter.AlertParamControlTypeEnum.LISTBOX
                        cmbInput = New ComboBox
                        cmbInput.Name = "cmbInput" & objParam.ParamId.ToString
                        cmbInput.Dock = System.Windows.Forms.DockStyle.Left
                        cmbInput.DropDownStyle = ComboBoxStyle.DropDownList
                        cmbInput.Width = objParam.ControlWidth

                        'populate combo box
                        Dim strListData As String = ""
                        Select Case objParam.ListSource
                            Case CustomAlertParameter.AlertParamListSourceEnum.Manual
                                strListData = objParam.ListData
                            Case CustomAlertParameter.AlertParamListSourceEnum.SELECT
                                strListData = objParam.GetListDataSelected
                        End Select

                        If strListData <> "" Then

                            For Each strListItem As String In strListData.Split(";"c)
                                cmbInput.Items.Add(strListItem)
                            Next

                            'try to keep existing value
                            If cmbInput.Items.Count > 0 Then
                                If ParamValues.ContainsKey(objParam.ParamId) Then

                                    If cmbInput.Items.Contains(ParamValues.Item(objParam.ParamId).Value) Then
                                        cmbInput.SelectedItem = ParamValues.Item(objParam.ParamId).Value
                                    Else

                                        If cmbInput.Items.Contains(objParam.ListDefaultValue) Then
                                            cmbInput.SelectedItem = objParam.ListDefaultValue
                                        Else
                                            cmbInput.SelectedIndex = 0
                                        End If
                                        ParamValues.Item(objParam.ParamId).Value = cmbInput.SelectedItem.ToString

                                    End If

                                Else

                                    If cmbInput.Items.Contains(objParam.ListDefaultValue) Then
                                        cmbInput.SelectedItem = objParam.ListDefaultValue
                                    Else
                                        cmbInput.SelectedIndex = 0
                                    End If

                                End If
                            End If
                        End If


                        AddHandler cmbInput.SelectedValueChanged, AddressOf ParamValueChangedHandler

                    Case CustomAlertParameter.AlertParamControlTypeEnum.NUMERIC
                        numInput = New NumericUpDown
                        numInput.Name = "numInput" & objParam.ParamId.ToString
                        numInput.Dock = System.Windows.Forms.DockStyle.Left
                        numInput.Width = objParam.ControlWidth
                        numInput.Minimum = objParam.NumericMin
                        numInput.Maximum = objParam.NumericMax

                        If ParamValues.ContainsKey(objParam.ParamId) Then
                            numInput.Value = CDec(ParamValues.Item(objParam.ParamId).Value)
                        Else
                            numInput.Value = objParam.NumericDefaultValue
                        End If

                        AddHandler numInput.ValueChanged, AddressOf ParamValueChangedHandler

                    Case CustomAlertParameter.AlertParamControlTypeEnum.TEXTUAL
                        txtInput = New TextBox
                        txtInput.Name = "txtInput" & objParam.ParamId.ToString
                        txtInput.Dock = System.Windows.Forms.DockStyle.Left
                        txtInput.Width = objParam.ControlWidth

                        If ParamValues.ContainsKey(objParam.ParamId) Then
                            txtInput.Text = ParamValues.Item(objParam.ParamId).Value
                        Else
                            txtInput.Text = objParam.TextDefaultValue
                        End If

                        AddHandler txtInput.TextChanged, AddressOf ParamValueChangedHandler

                    Case Else

                End Select


                pnlParam.Controls.Add(lblTextAfter)
                If Not cmbInput Is Nothing Then pnlParam.Controls.Add(cmbInput)
                If Not numInput Is Nothing Then pnlParam.Controls.Add(numInput)
                If Not txtInput Is Nothing Then pnlParam.Controls.Add(txtInput)
                pnlParam.Controls.Add(lblTextBefore)
                pnlContent.Controls.Add(pnlParam)
                pnlParam.BringToFront()
                Me.Height += pnlParam.Height

            Next


            If AlertDefinition.MonitorTimeBased AndAlso TimeInterval > 0 Then

                Dim pnlTimeInterval As New System.Windows.Forms.Panel
                pnlTimeInterval.Name = "pnlTimeInterval"
                pnlTimeInterval.Dock = DockStyle.Top
                pnlTimeInterval.Height = 23

                Dim lblTimeIntervalBefore As New Label
                lblTimeIntervalBefore.Name = "lblTimeIntervalBefore"
                lblTimeIntervalBefore.AutoSize = True
                lblTimeIntervalBefore.Dock = DockStyle.Left
                lblTimeIntervalBefore.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
                lblTimeIntervalBefore.Text = "for over"

                Dim numTimeInterval As New NumericUpDown
                numTimeInterval.Name = "numTimeInterval"
                numTimeInterval.Dock = System.Windows.Forms.DockStyle.Left
                numTimeInterval.Width = 80
                numTimeInterval.Minimum = 5
                numTimeInterval.Maximum = 99999
                numTimeInterval.Value = TimeInterval
                AddHandler numTimeInterval.ValueChanged, AddressOf TimeIntervalChangeHandler

                Dim lblTimeIntervalAfter As New Label
                lblTimeIntervalAfter.Name = "lblTimeIntervalAfter"
                lblTimeIntervalAfter.AutoSize = True
                lblTimeIntervalAfter.Dock = DockStyle.Fill
                lblTimeIntervalAfter.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
                lblTimeIntervalAfter.Text = "seconds"

                pnlTimeInterval.Controls.Add(lblTimeIntervalAfter)
                pnlTimeInterval.Controls.Add(numTimeInterval)
                pnlTimeInterval.Controls.Add(lblTimeIntervalBefore)
                pnlContent.Controls.Add(pnlTimeInterval)
                pnlTimeInterval.BringToFront()
                Me.Height += pnlTimeInterval.Height

            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        Finally
            Me.ResumeLayout()
        End Try

    End Sub

    Private Sub TimeIntervalChangeHandler(sender As Object, e As EventArgs)
        Try
            If sender.GetType Is GetType(NumericUpDown) Then
                TimeInterval = Convert.ToInt32(CType(sender, NumericUpDown).Value)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub ParamValueChangedHandler(sender As Object, e As EventArgs)
        Try
            Dim intParamId As Integer = 0
            If sender.GetType Is GetType(ComboBox) Then
                intParamId = CInt(CType(sender, ComboBox).Name.Replace("cmbInput", ""))
                If Not ParamValues.ContainsKey(intParamId) Then
                    ParamValues.Add(intParamId, New ParamValue(intParamId, ""))
                End If
                ParamValues.Item(intParamId).Value = CType(sender, ComboBox).SelectedItem.ToString

            ElseIf sender.GetType Is GetType(NumericUpDown) Then
                intParamId = CInt(CType(sender, NumericUpDown).Name.Replace("numInput", ""))
                If Not ParamValues.ContainsKey(intParamId) Then
                    ParamValues.Add(intParamId, New ParamValue(intParamId, ""))
                End If
                ParamValues.Item(intParamId).Value = CStr(CType(sender, NumericUpDown).Value)

            ElseIf sender.GetType Is GetType(TextBox) Then
                intParamId = CInt(CType(sender, TextBox).Name.Replace("txtInput", ""))
                If Not ParamValues.ContainsKey(intParamId) Then
                    ParamValues.Add(intParamId, New ParamValue(intParamId, ""))
                End If
                ParamValues.Item(intParamId).Value = CType(sender, TextBox).Text.ToString

            Else
                Throw New Exception("Invalid param type")
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub ezmsNotificationSettingsParamDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            LoadParamValues()
        Catch ex As Exception

        End Try

    End Sub

#End Region

End Class
