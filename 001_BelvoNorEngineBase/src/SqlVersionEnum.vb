''' <summary>
''' SQL Server releases, valued as SQLServerBASE.Version gives them (the release year).
''' </summary>
Public Enum SqlVersionEnum
    SQL2000 = 2000
    SQL2005 = 2005
End Enum
