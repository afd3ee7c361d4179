' Stands in for Microsoft SQL Server: the shapes that pass between the interpreter and the protocol.

''' <summary>Where a request's results and messages go: the client, or a capture for INSERT ... EXEC.</summary>
Public Interface IResults
    Sub Rows(ByVal rs As ResultTable)
    Sub Message(ByVal intNumber As Integer, ByVal intClass As Integer, ByVal strText As String, ByVal strProc As String, ByVal intLine As Integer)
    ''' <summary>The end of a statement; intCommand is its token (SELECT C1, INSERT C3, DELETE C4, UPDATE C5).</summary>
    Sub Done(ByVal lngCount As Long, ByVal bolCount As Boolean, ByVal bolInProc As Boolean, ByVal bolError As Boolean, Optional ByVal intCommand As Integer = &HC1)
    Sub DatabaseChanged(ByVal strNew As String, ByVal strOld As String)
End Interface

Public Enum TdsType
    NVarChar
    Int
    Bit
    DateTime
    Float
    Guid
    VarBinary
End Enum

Public Class ResultColumn
    Public Name As String
    Public Type As TdsType
    Public Size As Integer = 4
    Public Plp As Boolean

    Public Shared Function ForValue(ByVal strName As String, ByVal v As Object) As ResultColumn
        Dim c As New ResultColumn With {.Name = strName, .Type = TdsType.NVarChar}
        If TypeOf v Is Long OrElse TypeOf v Is Integer OrElse TypeOf v Is Short OrElse TypeOf v Is Byte Then c.Type = TdsType.Int : c.Size = 8
        If TypeOf v Is Double OrElse TypeOf v Is Decimal OrElse TypeOf v Is Single Then c.Type = TdsType.Float : c.Size = 8
        If TypeOf v Is DateTime Then c.Type = TdsType.DateTime : c.Size = 8
        If TypeOf v Is Boolean Then c.Type = TdsType.Bit : c.Size = 1
        If TypeOf v Is Byte() Then c.Type = TdsType.VarBinary : c.Plp = CType(v, Byte()).Length > 8000
        If TypeOf v Is String Then c.Plp = CStr(v).Length > 4000
        Return c
    End Function
End Class

Public Class ResultTable
    Public ReadOnly Columns As New List(Of ResultColumn)
    Public ReadOnly Rows As New List(Of Object())
End Class

Public Class ProcArgument
    Public Name As String
    Public Value As Object
    Public IsOutput As Boolean
End Class

''' <summary>An error the server reports to the client with its number and class.</summary>
Public Class TSqlError
    Inherits Exception
    Public ReadOnly Number As Integer, Severity As Integer
    Public AbortsBatch As Boolean

    Public Sub New(ByVal intNumber As Integer, ByVal intClass As Integer, ByVal strMessage As String, Optional ByVal bolAbortsBatch As Boolean = False)
        MyBase.New(strMessage)
        Number = intNumber : Severity = intClass : AbortsBatch = bolAbortsBatch
    End Sub
End Class
