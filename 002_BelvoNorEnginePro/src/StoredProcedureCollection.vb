''' <summary>
''' Keeps the server's stored procedures as Pro StoredProcedure objects in the base list. Add builds
''' each one from its name, resource and required version, bound to the server cast to the Pro
''' SQLServer. Item scans the list in order for a matching name and throws instead of returning
''' Nothing when none matches.
''' </summary>
Public Class StoredProcedureCollection : Inherits BelvoNor.Engine.Base.StoredProcedureCollectionBASE

    Public Sub New(ByRef objServer As BelvoNor.Engine.Base.SQLServerBASE)
        MyBase.New(objServer)
    End Sub

    Protected Overloads ReadOnly Property Server() As BelvoNor.Engine.Pro.SQLServer
        Get
            Return DirectCast(MyBase.Server, SQLServer)
        End Get
    End Property
    Default Public Overloads ReadOnly Property Item(ByVal strSpName As String) As BelvoNor.Engine.Pro.StoredProcedure
        Get
            For Each objStoredProcedure As StoredProcedure In MyBase.List
                If objStoredProcedure.Name = strSpName Then
                    Return objStoredProcedure
                End If
            Next
            Throw New Exception("SP " & strSpName & " doesnt exist in the collection")
        End Get
    End Property
    Public Overrides Sub Add(ByVal strSpName As String, ByVal strSpResource As String, ByVal intRequiredVersion As Integer)
        MyBase.List.Add(New StoredProcedure(Server, strSpName, strSpResource, intRequiredVersion))
    End Sub

End Class
