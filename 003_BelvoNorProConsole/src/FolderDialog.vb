''' <summary>
''' Wraps the design-time FolderBrowser from FolderNameEditor so callers can set the public
''' Description, StartLocation and Style fields, call ShowDialog, then read the results. ShowDialog
''' first passes those fields through InitializeDialog onto a single browser instance that is reused
''' on every call. It then shows the browser and copies its chosen path and description into the
''' read-only DirectoryPath and StrDescription properties, which stay Nothing until then. The local
''' enums are cast to the framework's enums by integer value, so each member lands on whichever
''' framework member has the same number.
''' </summary>
Public Class FolderDialog : Inherits System.Windows.Forms.Design.FolderNameEditor
    Private mfb As New System.Windows.Forms.Design.FolderNameEditor.FolderBrowser
    Private mstrDirectoryPath As String
    Private mstrDescription As String

    Public Description As String
    Public StartLocation As FolderBrowserFolder
    Public Style As FolderBrowserStyles
    ReadOnly Property DirectoryPath() As String
        Get
            Return mstrDirectoryPath
        End Get
    End Property
    ReadOnly Property StrDescription() As String
        Get
            Return mstrDescription
        End Get
    End Property
    Enum FolderBrowserStyles As Integer
        BrowseForComputer = 4096
        BrowseForEverything = 16384
        BrowseForPrinter = 8192
        RestrictToDomain = 2
        RestrictToFilesystem = 1
        RestrictToSubfolders = 8
        ShowTextBox = 16
    End Enum
    Enum FolderBrowserFolder As Integer
        Desktop = 0
        Favorites = 6
        MyComputer = 17
        MyDocuments = 5
        MyPictures = 39
        NetAndDialUpConnections = 49
        NetworkNeighborhood = 18
        Printers = 4
        Recent = 8
        SendTo = 9
        StartMenu = 11
        Templates = 21
    End Enum
    Public Function ShowDialog() As System.Windows.Forms.DialogResult
        InitializeDialog(mfb)
        ShowDialog = mfb.ShowDialog
        mstrDirectoryPath = mfb.DirectoryPath
        mstrDescription = mfb.Description
    End Function
    Protected Sub InitializeDialog(ByVal fb As System.Windows.Forms.Design.FolderNameEditor.FolderBrowser)
        fb.StartLocation = CType(Me.StartLocation, System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder)
        fb.Style = CType(Me.Style, System.Windows.Forms.Design.FolderNameEditor.FolderBrowserStyles)
        fb.Description = Me.Description
    End Sub
End Class
