' Holds one SqlConnection together with a list of EventHandler delegates.
Option Explicit On

Public Structure SqlConnectionPoolEntry

    Public connection As System.Data.SqlClient.SqlConnection
    Public events As System.Collections.Generic.List(Of EventHandler)

End Structure
