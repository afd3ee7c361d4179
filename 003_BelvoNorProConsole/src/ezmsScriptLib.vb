''' <summary>
''' A Windows Forms window that reads script definitions from the Scripts folder beside the
''' application, groups them by category in a tree, lists them in a list view, and shows the text of
''' a selected script. On load it reads the host name and the default script name from the
''' configuration form. Only when both are set does it run refreshValues, which calls GetScripts and
''' then LoadScriptTree. GetScripts fills m_ScriptSerialization, which the later handlers read: tree
''' selection and the show-all menu refilter the list through SerializeScript, and list selection
''' looks a script up by ID and reads its file. When ScriptFile.xml is absent, and from the update
''' menu, an update dialog opens with the host name, the Scripts folder and the default script name;
''' only the menu path reloads afterwards.
''' </summary>
Public Class ezmsScriptLib
    ''' <summary>
    ''' Deserialized collection shared by every handler; it stays Nothing until GetScripts reads the
    ''' file, and the Try blocks in the handlers absorb the resulting exceptions.
    ''' </summary>
    Private m_ScriptSerialization As Script_Multiple
    ''' <summary>
    ''' An empty string here or in m_DefScript means unconfigured, which blocks loading in the Load
    ''' handler.
    ''' </summary>
    Private m_HostName As String = ""
    Private m_DefScript As String = ""
    Private m_ObjScript As Script

    Public Property HostName() As String
        Get
            Return m_HostName
        End Get
        Set(ByVal value As String)
            m_HostName = value
        End Set
    End Property

    Public Property DefScript() As String
        Get
            Return m_DefScript
        End Get
        Set(ByVal value As String)
            m_DefScript = value
        End Set
    End Property

    Public Property Script() As Script
        Get
            Return m_ObjScript
        End Get
        Set(ByVal value As Script)
            m_ObjScript = value
        End Set
    End Property

    Public Property ScriptSerialization() As Script_Multiple
        Get
            Return m_ScriptSerialization
        End Get
        Set(ByVal value As Script_Multiple)
            m_ScriptSerialization = value
        End Set
    End Property


    Private Sub ezmsScriptLib_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'verify if eveything is properly config
            Dim fScriptConfig As New ezmsScriptConfig
            ' The host name and default script name are copied from the configuration form only
            ' here, so later changes are not picked up until the window loads again.
            fScriptConfig.LoadValues()
            Me.HostName = fScriptConfig.HostName
            Me.DefScript = fScriptConfig.ScriptDefName
            ' And is not short-circuiting, so both comparisons run; with strings that costs
            ' nothing, and both must be non-empty.
            If Me.HostName <> "" And Me.DefScript <> "" Then
                'verify if there are any scripts defined
                refreshValues()
            Else
                Dim msg_retval As New DialogResult
                msg_retval = MessageBox.Show("Failed to retrive Configuration file", "Configuration failed", MessageBoxButtons.YesNo)
                ' After the configuration dialog closes nothing is reloaded, so the tree and list
                ' stay empty until the update menu is used.
                If msg_retval = Windows.Forms.DialogResult.Yes Then
                    'launch the config form
                    fScriptConfig.ShowDialog()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' If ScriptFile.xml is missing, GetScripts leaves any earlier collection in place, so the tree
    ''' is rebuilt from the previous data.
    ''' </summary>
    Private Sub refreshValues()
        Me.GetScripts()
        If Not Me.ScriptSerialization Is Nothing Then
            Me.LoadScriptTree(Me.ScriptSerialization)
        End If
    End Sub


    ''' <summary>
    ''' Builds one root node with one child per distinct category. Find searches keys recursively
    ''' and each child is keyed by its category, so categories A, B, A give a root with the children
    ''' A and B.
    ''' </summary>
    Private Sub LoadScriptTree(ByVal ScriptSerialization As Script_Multiple)
        Try
            Me.TreeView1.Nodes.Clear()
            Dim treeparent As New TreeNode("Categories")
            Me.TreeView1.Nodes.Add(treeparent)
            Dim objScript As Script
            For Each objScript In ScriptSerialization.multiScript
                If Me.TreeView1.Nodes.Find(objScript.Category, True).Length <= 0 Then
                    treeparent.Nodes.Add(objScript.Category, objScript.Category)
                End If
            Next
            Me.TreeView1.ExpandAll()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads Scripts\ScriptFile.xml into m_ScriptSerialization and fills the list with every
    ''' script. Errors are shown in a message box rather than thrown.
    ''' </summary>
    Private Sub GetScripts()
        Try

            Dim objScpSerialize As New xmlScriptSerialization
            If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\Scripts\" & "ScriptFile.xml") Then
                Dim myfile As New System.IO.FileStream(My.Application.Info.DirectoryPath & "\Scripts\" & "ScriptFile.xml", System.IO.FileMode.Open)
                Me.m_ScriptSerialization = objScpSerialize.SerializeScript(myfile)
                ' The stream is closed only after deserialization returns; if SerializeScript
                ' throws, the Catch below runs instead.
                myfile.Close()
                If Not Me.ScriptSerialization Is Nothing Then
                    Me.SerializeScript(Me.ScriptSerialization)
                End If
            Else
                Dim msg_retval As DialogResult =
                    MsgBox("No script defintion found, would you like to update from web site?", MsgBoxStyle.YesNo)
                ' The update dialog runs modally, but the file is not re-read here; the caller's
                ' refreshValues then sees the unchanged collection.
                If msg_retval = Windows.Forms.DialogResult.Yes Then
                    'Update from Remote web site
                    Dim objfrmUpdate As New frmActionUpdate(Me.HostName, My.Application.Info.DirectoryPath & "\Scripts\", Me.DefScript)
                    objfrmUpdate.ShowDialog(Me)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Loads an XML document and copies it into the tree below a new first root node. SelectNodes
    ''' runs against the document, so it matches a document element named Scripts, and its
    ''' ParentNode is the document itself. With no match, Item(0) is Nothing and the error is shown.
    ''' </summary>
    Private Sub get_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try


            Dim xFilePath As System.String
            Dim strtree As String = "Scripts"
            Dim strName As String = "Tree Demo"
            xFilePath = "c:\\XMLFile1.xml"
            ' Declares the XmlDocument object. 
            Dim xmlDoc As New System.Xml.XmlDocument()
            xmlDoc.Load(xFilePath)
            Dim Node As System.Windows.Forms.TreeNode
            Me.TreeView1.Nodes.Add(New System.Windows.Forms.TreeNode(strName))
            Node = New System.Windows.Forms.TreeNode()
            Node = Me.TreeView1.Nodes(0)
            Dim xNodes As System.Xml.XmlNodeList
            xNodes = xmlDoc.SelectNodes(strtree)
            AddNode(xNodes.Item(0).ParentNode, Node)
            Me.TreeView1.CollapseAll()
            Me.TreeView1.Nodes(0).Expand()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")

        End Try
    End Sub

    ''' <summary>
    ''' Recursively mirrors the XML children as tree nodes, each named by its XML Name. For example,
    ''' &lt;Scripts&gt;&lt;S&gt;x&lt;/S&gt;&lt;/Scripts&gt; gives Scripts, then S, then a leaf that
    ''' first reads #text and is then renamed to x.
    ''' </summary>
    Private Sub AddNode(ByRef inXmlNode As Xml.XmlNode, ByRef inTreeNode As TreeNode)
        Dim xNodeDemo As Xml.XmlNode
        Dim tNodeDemo As TreeNode

        If inXmlNode.HasChildNodes Then
            Dim xNodeL As Xml.XmlNodeList = inXmlNode.ChildNodes
            For X As Integer = 0 To xNodeL.Count - 1
                xNodeDemo = inXmlNode.ChildNodes(X)
                inTreeNode.Nodes.Add(New TreeNode(xNodeDemo.Name))
                ' Fetching child X by index relies on inTreeNode having had no children before
                ' this loop.
                tNodeDemo = inTreeNode.Nodes(X)
                AddNode(xNodeDemo, tNodeDemo)
            Next X
        Else
            ' Leaves show their trimmed outer XML; for a text node that is just its text.
            inTreeNode.Text = inXmlNode.OuterXml.Trim()
        End If

    End Sub
    ''' <summary>
    ''' Downloads every file named in strFileName, separated by "?", into the Scripts folder;
    ''' "a.xml?b.sql" fetches two files. Names that resolve outside the folder are skipped.
    ''' Exceptions are rethrown with Throw, which keeps the original stack trace.
    ''' </summary>
    Public Sub GetUpdatesFromRemoteServer(ByVal strFileName As String, Optional ByVal FolderName As String = "")
        Try
            Dim docsToGet() As String
            Dim strWebRootPath As String = "http://www.scriptupdates.example/downloads/" & FolderName & "/"
            docsToGet = Split(strFileName, "?")
            Dim webClient As New System.Net.WebClient()
            For i As Integer = 0 To docsToGet.Length - 1
                If Not IsInScriptsFolder(docsToGet(i)) Then
                    Continue For
                End If
                Try
                    If Not System.IO.Directory.Exists(My.Application.Info.DirectoryPath & "\Scripts\") Then
                        System.IO.Directory.CreateDirectory(My.Application.Info.DirectoryPath & "\Scripts\")
                    End If
                    ' An existing copy is renamed to the time of day in milliseconds, for example
                    ' 45296123.4567.old. The Double may include a fraction. A missing file makes
                    ' Move throw, and the empty Catch lets first-time downloads go ahead.
                    System.IO.File.Move(My.Application.Info.DirectoryPath & "\Scripts\" & docsToGet(i), My.Application.Info.DirectoryPath & "\Scripts\" & Now.TimeOfDay.TotalMilliseconds & ".old")
                Catch ex As Exception

                End Try

                ' A failed download reaches the caller through the Catch below, so later files in
                ' the list are not fetched.
                webClient.DownloadFile((strWebRootPath & docsToGet(i)), My.Application.Info.DirectoryPath & "\Scripts\" & docsToGet(i))
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Refills the list with every script when Category is "ALL", otherwise only with exact
    ''' category matches.
    ''' </summary>
    Public Sub SerializeScript(ByVal ObjScriptMultiple As Script_Multiple, Optional ByVal Category As String = "ALL")
        Try
            Me.lstScripts.Items.Clear()
            Dim objScriptSerialization As New Script_Multiple
            objScriptSerialization = ObjScriptMultiple
            Dim mycolumn As ListViewItem = Nothing
            Dim objScript As Script
            For Each objScript In objScriptSerialization.multiScript
                If Category <> "ALL" Then
                    If objScript.Category = Category Then
                        ' A new ListViewItem already holds one empty sub-item, its text, so
                        ' ScriptId lands at SubItems(1), where the selection handler reads it.
                        mycolumn = New ListViewItem
                        mycolumn.SubItems.Add(objScript.ScriptId)
                        mycolumn.SubItems.Add(objScript.Category)
                        mycolumn.SubItems.Add(objScript.Description)
                        mycolumn.SubItems.Add(objScript.name)
                        mycolumn.SubItems.Add(objScript.FileVersion)
                        Me.lstScripts.Items.Add(mycolumn)
                    End If
                Else
                    mycolumn = New ListViewItem
                    mycolumn.SubItems.Add(objScript.ScriptId)
                    mycolumn.SubItems.Add(objScript.Category)
                    mycolumn.SubItems.Add(objScript.Description)
                    mycolumn.SubItems.Add(objScript.name)
                    mycolumn.SubItems.Add(objScript.FileVersion)
                    Me.lstScripts.Items.Add(mycolumn)
                End If

            Next

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns the first script in the category. Returns Nothing when none matches, or when the
    ''' collection is Nothing, through the Catch.
    ''' </summary>
    Private Function GetScriptsByCategory(ByVal strCategory As String) As Script
        Try
            Dim objScript As Script
            For Each objScriptA As Script In Me.ScriptSerialization.multiScript
                If objScriptA.Category = strCategory Then
                    objScript = objScriptA
                    Exit For
                End If
            Next
            Return objScript
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Sub mnuUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUpdate.Click
        Try
            Dim objfrmUpdate As New frmActionUpdate(Me.HostName, My.Application.Info.DirectoryPath & "\Scripts\", Me.DefScript)
            ' ShowDialog blocks until the update form closes, so refreshValues sees any files it
            ' downloaded.
            Call objfrmUpdate.ShowDialog(Me)
            'in order to have new script info loaded we need to reload the script definition
            Call refreshValues()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The event also fires when the selection is cleared. Then SelectedItems(0) throws and the
    ''' empty Catch leaves the previous description and text on screen.
    ''' </summary>
    Private Sub lstScripts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstScripts.SelectedIndexChanged
        Try
            If Not Me.lstScripts.SelectedItems(0).SubItems(1).Text = "" Then
                Dim objscript As Script = Me.SearchScriptObjbyID(Me.lstScripts.SelectedItems(0).SubItems(1).Text)
                ' Scripts in the Delete category, and IDs with no match (objscript is Nothing and
                ' the Catch absorbs it), leave the detail panes unchanged.
                If Not objscript.Category = "Delete" Then
                    Me.lblDescriptionStr.Text = objscript.Description
                    Me.RichTextScript.Text = Me.ReadScriptFromFile(objscript.FileName)
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Linear search for the first script with this ID; returns Nothing when none matches or the
    ''' collection is Nothing.
    ''' </summary>
    Private Function SearchScriptObjbyID(ByVal ScriptId As String) As Script
        Try
            Dim objScript As Script
            For Each objScriptA As Script In Me.m_ScriptSerialization.multiScript
                If objScriptA.ScriptId = ScriptId Then
                    objScript = objScriptA
                    Exit For
                End If
            Next
            Return objScript
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' GetFullPath resolves ".." segments before the prefix test, so "..\x.txt" resolves beside the
    ''' Scripts folder and returns False. baseDir ends with a backslash, so a sibling folder such as
    ''' ScriptsOld is not matched. Invalid paths throw and give False.
    ''' </summary>
    Private Function IsInScriptsFolder(ByVal FileName As String) As Boolean
        Try
            Dim baseDir As String = System.IO.Path.GetFullPath(My.Application.Info.DirectoryPath & "\Scripts\")
            Dim fullPath As String = System.IO.Path.GetFullPath(baseDir & FileName)
            Return fullPath.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the file contents, "Script not Found" when the name is outside the folder or the
    ''' file is absent, and "" when reading fails.
    ''' </summary>
    Private Function ReadScriptFromFile(ByVal ScriptName As String) As String
        Dim myString As String
        Try
            If IsInScriptsFolder(ScriptName) AndAlso System.IO.File.Exists(My.Application.Info.DirectoryPath & "\Scripts\" & ScriptName) Then
                Dim SR As New System.IO.StreamReader(My.Application.Info.DirectoryPath & "\Scripts\" & ScriptName)
                myString = SR.ReadToEnd
                SR.Close()
                Return myString
            Else
                Return "Script not Found"
            End If
        Catch ex As Exception
            Return ""
        End Try

    End Function

    Private Sub AlneTroQueryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Close raises the form's closing events before it is disposed.
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The node text is the category filter. Selecting the root passes "Categories", so only
    ''' scripts in a category literally named that are listed.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Try
            Dim objnode As TreeNode = e.Node
            SerializeScript(Me.ScriptSerialization, objnode.Text)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ShowAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowAllToolStripMenuItem.Click
        Try
            ' The omitted Category defaults to "ALL", so every script is listed again.
            SerializeScript(Me.ScriptSerialization)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CopyToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

        Catch ex As Exception

        End Try
    End Sub

    Private Sub CopyToClipboardToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToClipboardToolStripMenuItem.Click
        Try
            ' Clipboard.SetText throws on an empty string, so an empty pane is skipped silently.
            If Not Me.RichTextScript.Text = "" Then
                System.Windows.Forms.Clipboard.SetText(Me.RichTextScript.Text)
                MessageBox.Show("Script copy successfuly", "Copy to clipboard", MessageBoxButtons.OK)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuConfig.Click
        Try
            'verify if eveything is properly config
            Dim fScriptConfig As New ezmsScriptConfig
            ' This handler does not re-read the values afterwards, so HostName and DefScript keep
            ' what was read at load.
            fScriptConfig.ShowDialog()
        Catch ex As Exception

        End Try

    End Sub
End Class
