' Edits the script host settings kept in ScriptConenction.xml in the application folder, stored as
' an XML-serialized clsScriptDefinition that wraps one ScriptDef. On load the form reads that file
' into its text boxes and check box, or writes a default file when none exists. OK either just
' closes the active form when default settings are ticked, or serializes the typed host name and
' definition name over the file. Ticking default settings disables the text boxes and rewrites the
' file with built-in defaults at once, before OK is pressed.
#Region " Imports "
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Text

#End Region

Public Class ezmsScriptConfig

#Region " Fields "
    Private m_strHostName As String = ""
    Private m_StrScriptDef As String = ""
    Private m_BolChkDef As Boolean
    ''' <summary>
    ''' Holds the definition last read by LoadValues; it is Nothing when the file failed to
    ''' deserialize.
    ''' </summary>
    Private m_ScriptSerialization As clsScriptDefinition
#End Region

#Region " Method"

#Region " Properties "
    Public Property ScriptSerialization() As clsScriptDefinition
        Get
            Return Me.m_ScriptSerialization
        End Get
        Set(ByVal Value As clsScriptDefinition)
            Me.m_ScriptSerialization = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads prefer non-empty text box content and fall back to the field. Writes do not use the
    ''' given value; they only copy a non-empty text box into the field.
    ''' </summary>
    Public Property HostName() As String
        Get
            If Me.txtHostName.Text <> "" Then
                Return Me.txtHostName.Text
            End If
            Return Me.m_strHostName
        End Get
        Set(ByVal Value As String)
            If Me.txtHostName.Text <> "" Then
                Me.m_strHostName = Me.txtHostName.Text
            End If
        End Set
    End Property
    ''' <summary>
    ''' Follows the same text-box-first rule as HostName, for the script definition name.
    ''' </summary>
    Public Property ScriptDefName() As String
        Get
            If Me.TxtScriptDef.Text <> "" Then
                Return Me.TxtScriptDef.Text
            End If
            Return Me.m_StrScriptDef
        End Get
        Set(ByVal Value As String)
            If Me.TxtScriptDef.Text <> "" Then
                Me.m_StrScriptDef = Me.TxtScriptDef.Text
            End If
        End Set
    End Property
    ''' <summary>
    ''' Reads come straight from the check box; the setter stores into a field the getter does not
    ''' read.
    ''' </summary>
    Public Property BolDefSettings() As Boolean
        Get
            Return Me.ChkDefSettings.Checked
        End Get
        Set(ByVal Value As Boolean)
            Me.m_BolChkDef = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Exceptions are swallowed, so a failed save gives no message to the user.
    ''' </summary>
    Protected Overrides Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            If Me.ChkDefSettings.Checked = True Then
                Form.ActiveForm.Close()
            Else
                Me.CreateXmlSettingsFile()
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Deserializes a clsScriptDefinition from the stream and closes the stream in every case
    ''' through Finally. Any read error returns Nothing instead of throwing.
    ''' </summary>
    Public Function SerializeScript(ByVal XmlFileName As System.IO.FileStream) As clsScriptDefinition
        Try

            Dim objStreamReader As XmlSerializer
            Dim objScript As clsScriptDefinition
            objStreamReader = New XmlSerializer(GetType(clsScriptDefinition))
            objScript = New clsScriptDefinition()
            objScript = CType(objStreamReader.Deserialize(XmlFileName), clsScriptDefinition)
            Return objScript
        Catch ex As Exception
            Return Nothing
        Finally
            XmlFileName.Close()
            XmlFileName.Dispose()
        End Try
    End Function
    Private Sub ezmsScriptConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.LoadValues()
        Catch ex As Exception
        End Try
    End Sub
    Public Sub LoadValues()
        Try
            ' A missing file is handled by writing the defaults rather than reading anything.
            If System.IO.File.Exists(My.Application.Info.DirectoryPath + "\ScriptConenction.xml") Then
                Dim objStreamReader As New FileStream(My.Application.Info.DirectoryPath + "\ScriptConenction.xml", FileMode.Open)
                m_ScriptSerialization = SerializeScript(objStreamReader)
                ' A file that fails to deserialize leaves the controls at their designer values.
                If Not Me.m_ScriptSerialization Is Nothing Then
                    Me.txtHostName.Text = m_ScriptSerialization.objScript.HostName
                    Me.TxtScriptDef.Text = m_ScriptSerialization.objScript.ScriptDefinitionName
                    ' If this changes the check box, ChkDefSettings_CheckedChanged fires; when it
                    ' becomes true, the text boxes are disabled and the file is rewritten with
                    ' defaults.
                    If m_ScriptSerialization.objScript.DefaultSettings = True Then
                        Me.ChkDefSettings.Checked = True
                    Else
                        Me.ChkDefSettings.Checked = False
                    End If
                End If
            Else
                ' Only the file is written here; the controls are not filled, so they keep their
                ' designer values.
                Me.CreateXmlSettingsFileDefult()
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub CreateXmlSettingsFile()
        Try
            Dim ObjStream As System.IO.FileStream
            Dim ObjXMLSerialization As XmlSerializer
            Dim ObjXmlClassDefinition As clsScriptDefinition
            ObjXMLSerialization = New XmlSerializer(GetType(clsScriptDefinition))
            ' DefaultSettings is stored as False because this path runs only when the default
            ' check box is clear.
            ObjXmlClassDefinition = New clsScriptDefinition(New ScriptDef(Me.HostName.ToString, Me.ScriptDefName.ToString, False))
            ' FileMode.Create creates or truncates the file, so the previous settings are fully
            ' replaced.
            ObjStream = New FileStream(My.Application.Info.DirectoryPath + "\ScriptConenction.xml", FileMode.Create)
            Dim objXmlStream As XmlTextWriter
            objXmlStream = New XmlTextWriter(ObjStream, Encoding.Unicode)
            ObjXMLSerialization.Serialize(objXmlStream, ObjXmlClassDefinition)
            ' Closing the writer flushes the UTF-16 XML and closes the underlying file stream.
            objXmlStream.Close()
            MessageBox.Show("Settings saved successfully", "Seetings Saved", MessageBoxButtons.OK)
            ' Closes the application's currently active form rather than referring to Me.
            Form.ActiveForm.Close()
        Catch ex As Exception
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Writes a fixed host name and file name with DefaultSettings True, replacing any existing
    ''' file. Failures are ignored silently.
    ''' </summary>
    Private Sub CreateXmlSettingsFileDefult()
        Try
            Dim ObjStream As System.IO.FileStream
            Dim ObjXMLSerialization As XmlSerializer
            Dim ObjXmlClassDefinition As clsScriptDefinition
            ObjXMLSerialization = New XmlSerializer(GetType(clsScriptDefinition))
            ObjXmlClassDefinition = New clsScriptDefinition(New ScriptDef("http://www.vendor.example/downloads/Scripts", "ScriptFile.xml", True))
            ObjStream = New FileStream(My.Application.Info.DirectoryPath + "\ScriptConenction.xml", FileMode.Create)
            Dim objXmlStream As XmlTextWriter
            objXmlStream = New XmlTextWriter(ObjStream, Encoding.Unicode)
            ObjXMLSerialization.Serialize(objXmlStream, ObjXmlClassDefinition)
            objXmlStream.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ChkDefSettings_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkDefSettings.CheckedChanged
        If Me.ChkDefSettings.Checked Then
            Me.txtHostName.Enabled = False
            Me.TxtScriptDef.Enabled = False
            ' The file is rewritten as soon as the box becomes ticked. Unticking it later does not
            ' restore the earlier values on disk until OK saves them.
            Me.CreateXmlSettingsFileDefult()
        Else
            Me.txtHostName.Enabled = True
            Me.TxtScriptDef.Enabled = True
        End If

    End Sub
#End Region

    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Try

        Catch ex As Exception
        End Try
    End Sub


    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

End Class

#Region " ClassDefinition"
''' <summary>
''' This form fills only objScript; multiScript is never set by the code shown.
''' </summary>
Public Class clsScriptDefinition
    Public multiScript() As ScriptDef
    Public objScript As ScriptDef
    Public Sub New()
    End Sub
    Public Sub New(ByVal objScript As ScriptDef)
        Me.objScript = objScript
    End Sub
    Public Sub New(ByVal multiScript As ScriptDef())
        Me.multiScript = multiScript
    End Sub
End Class
''' <summary>
''' Public fields and a parameterless constructor let XmlSerializer write and read these values.
''' </summary>
Public Class ScriptDef
    Public HostName As String
    Public ScriptDefinitionName As String
    Public DefaultSettings As Boolean
    Public Sub New()
    End Sub
    Public Sub New(ByVal HostName As String, ByVal ScriptDefinitionName As String, ByVal DefaultSettings As Boolean)
        Me.HostName = HostName
        Me.ScriptDefinitionName = ScriptDefinitionName
        Me.DefaultSettings = DefaultSettings
    End Sub
End Class

#End Region
