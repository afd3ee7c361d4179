' Declares plain data types with no logic of their own: three enums, the FileStruct record
' describing one listed file entry (flags, owner, group, size, creation time) and the
' DownloadProgressHandler delegate.
#Region "Enums"
Enum ButtonState
    Passive
    Hovering
    Selected
End Enum

Public Enum FileListStyle
    UnixStyle
    WindowsStyle
    Unknown
End Enum

Public Enum Renderer
    Outlook2003
    Outlook2007
    Custom
End Enum
#End Region

#Region "Public Structures"
Public Structure FileStruct
    Dim Flags As String
    Dim Owner As String
    Dim Group As String
    Dim IsDirectory As Boolean
    Dim CreateTime As DateTime
    Dim Name As String
    Dim Size As Integer
End Structure

#End Region

#Region "DelegateHandlers"
Public Delegate Sub DownloadProgressHandler(ByVal sender As Object, ByVal e As DownloadEventArgs)
#End Region
