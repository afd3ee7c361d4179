' Keeps database objects in a dictionary keyed by string, tied to one SQLServerBASE and two option
' flags. The constructor fills in all three fields before it calls VerifyCollection, which does
' nothing here.
Imports System.Collections.Generic

Public Class DatabaseCollectionBASE
    Inherits Dictionary(Of String, DatabaseBASE)

#Region "Variables"

    '** Set dynamicly according to version
    Protected m_objServer As SQLServerBASE
    Protected m_bolWithAdvanced As Boolean
    Protected m_bolWithAttachments As Boolean

#End Region

#Region "Init"

    Public Sub New( _
 ByRef objServer As SQLServerBASE, _
 Optional ByVal bolWithAdvanced As Boolean = False, _
 Optional ByVal bolWithAttachments As Boolean = False)

        m_objServer = objServer

        m_bolWithAdvanced = bolWithAdvanced
        m_bolWithAttachments = bolWithAttachments

        ' This runs last, so an override can read the server and both flags. Fields that a derived
        ' class sets in its own constructor are still unassigned at this point.
        VerifyCollection()

    End Sub

#End Region

#Region "Properties"

    Protected Overridable ReadOnly Property Server() As SQLServerBASE
        Get
            Return m_objServer
        End Get
    End Property

#End Region

#Region "Functions"

    ''' <summary>
    ''' This is empty here. Derived classes override it to fill or check the dictionary.
    ''' </summary>
    Public Overridable Sub VerifyCollection()

    End Sub

#End Region

End Class
