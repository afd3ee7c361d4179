' Extends the base server summary with an activation status and the server's remarks, both read
' once when the object is built. GetInfo runs the base collection first, then classifies
' activation and reads remarks through the server's SQLManage details. The overridden properties
' pass through to the base, and ServerRemarks is the only added property whose setter stores
' anything.
Imports BelvoNor.Engine.Base.SQLServerBASE
Imports BelvoNor.Engine.Base

Public Class SQLServerSummary : Inherits SQLServerSummaryBASE

    Private m_strActivationStatus As String
    Private m_strServerRemarks As String

    Public Sub New(ByRef objServer As SQLServerBASE)
        MyBase.New(objServer)
        GetInfo()
    End Sub

    ''' <summary>
    ''' Hides the base Server with a cast to the Pro SQLServer; any other SQLServerBASE type makes
    ''' this cast throw InvalidCastException.
    ''' </summary>
    Protected Overloads ReadOnly Property Server() As SQLServer
        Get
            Return DirectCast(MyBase.Server, SQLServer)
        End Get
    End Property
    Protected Overrides Sub GetInfo()
        MyBase.GetInfo()
        ' Any error reading activation, including the throw for an invalid key, yields "DEMO
        ' VERSION". A valid key gives "EVALUATION VERSION" for the evaluation type and "REGISTERED
        ' VERSION" for every other type.
        Try
            If Not Server.SQLManage.Activation.Valid Then Throw New Exception("Invalid activation key")
            If Server.SQLManage.Activation.Type = SQLManageActivation.ActivationTypeEnum.EVALUATION Then
                m_strActivationStatus = "EVALUATION VERSION"
            Else
                m_strActivationStatus = "REGISTERED VERSION"
            End If
        Catch ex As Exception
            m_strActivationStatus = "DEMO VERSION"
        End Try
        ' Sits outside the Try, so a failure reading remarks propagates out of GetInfo and the
        ' constructor.
        m_strServerRemarks = Server.SQLManage.ServerDetails.Remarks
    End Sub

    ''' <summary>
    ''' The overrides in this class pass their values straight through to the base property.
    ''' </summary>
    Public Overrides Property Name() As String
        Get
            Return MyBase.Name
        End Get
        Set(ByVal value As String)
            MyBase.Name = value
        End Set
    End Property
    Public Overrides Property SqlVersion() As String
        Get
            Return MyBase.SqlVersion
        End Get
        Set(ByVal value As String)
            MyBase.SqlVersion = value
        End Set
    End Property
    Public Overrides Property Edition() As String
        Get
            Return MyBase.Edition
        End Get
        Set(ByVal value As String)
            MyBase.Edition = value
        End Set
    End Property
    Public Overrides Property EZMDllVersion() As String
        Get
            Return MyBase.EZMDllVersion
        End Get
        Set(ByVal value As String)
            MyBase.EZMDllVersion = value
        End Set
    End Property
    Public Overrides Property SQLServerStatus() As String
        Get
            Return MyBase.SQLServerStatus
        End Get
        Set(ByVal value As String)
            MyBase.SQLServerStatus = value
        End Set
    End Property
    Public Overrides Property ProcessId() As Integer
        Get
            Return MyBase.ProcessId
        End Get
        Set(ByVal value As Integer)
            MyBase.ProcessId = value
        End Set
    End Property
    Public Overrides Property ServerCurrentTime() As String
        Get
            Return MyBase.ServerCurrentTime
        End Get
        Set(ByVal value As String)
            MyBase.ServerCurrentTime = value
        End Set
    End Property
    Public Overrides Property ServerUpTime() As String
        Get
            Return MyBase.ServerUpTime
        End Get
        Set(ByVal value As String)
            MyBase.ServerUpTime = value
        End Set
    End Property
    Public Overrides Property ServerCollation() As String
        Get
            Return MyBase.ServerCollation
        End Get
        Set(ByVal value As String)
            MyBase.ServerCollation = value
        End Set
    End Property
    ''' <summary>
    ''' DisplayName and Description are System.ComponentModel attributes read by property-display
    ''' components such as a property grid. The setter discards its value, so the status changes
    ''' only through GetInfo.
    ''' </summary>
    <System.ComponentModel.DisplayName("Activation Status"), System.ComponentModel.Description("BelvoNor Pro activation status on selected server")> _
    Public Property ActivationStatus() As String
        Get
            Return m_strActivationStatus
        End Get
        Set(ByVal value As String)
            ' N/A
        End Set
    End Property
    <System.ComponentModel.DisplayName("Server Remarks"), System.ComponentModel.Description("Custom server remarks")> _
    Public Property ServerRemarks() As String
        Get
            Return m_strServerRemarks
        End Get
        Set(ByVal value As String)
            ' Goes through ServerDetails.Remarks, which issues the UPDATE before this copy is
            ' refreshed. If that throws, the cached value stays unchanged.
            Server.SQLManage.ServerDetails.Remarks = value
            m_strServerRemarks = value
        End Set
    End Property
    Public Overrides Property DefaultBackupLocation() As String
        Get
            Return MyBase.DefaultBackupLocation
        End Get
        Set(ByVal value As String)
            MyBase.DefaultBackupLocation = value
        End Set
    End Property
    Public Overrides Property DefaultDataLocation() As String
        Get
            Return MyBase.DefaultDataLocation
        End Get
        Set(ByVal value As String)
            MyBase.DefaultDataLocation = value
        End Set
    End Property
    Public Overrides Property DefaultLogLocation() As String
        Get
            Return MyBase.DefaultLogLocation
        End Get
        Set(ByVal value As String)
            MyBase.DefaultLogLocation = value
        End Set
    End Property
End Class
