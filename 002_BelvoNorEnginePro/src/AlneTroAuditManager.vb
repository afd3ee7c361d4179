' Holds the SQLServer reference given to its constructor in a private field, read through a
' private read-only Server property. It exposes AddEntry with the same five descriptive parameters
' that the AlneTroAuditEntry constructor takes besides the server.
Option Explicit On 




Imports BelvoNor.Engine.Base


Public Class AlneTroAuditManager

#Region "Class Level Variable Declarations"

    Private m_objServer As SQLServer

#End Region

#Region "Class Level Property Declarations"

    Private ReadOnly Property Server() As SQLServer

        Get

            Return (m_objServer)

        End Get

    End Property

#End Region

#Region "Constructors"

    Public Sub New(ByRef objServer As SQLServer)

        MyBase.New()

        m_objServer = objServer

    End Sub

#End Region

#Region "Public Methods"

    Public Sub AddEntry(ByVal strAuditCategory As String, ByVal strExecutedAction As String, ByVal strExecutedActionDescription As String, ByVal strRelatedDatabaseName As String, ByVal strRelatedObjectName As String)

    End Sub

#End Region

End Class
