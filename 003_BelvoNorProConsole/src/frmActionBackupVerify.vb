' Reads the header of one external backup file on a named server and keeps the result for the
' caller. The constructor stores the server name, file name, compression flag and encryption key.
' StartExecution looks up the server in EnterpriseModule.Servers, passes those values to
' BackupFileHeader, and stores the returned collection, which ServerFileHeaderCollection exposes.
Option Strict On
Option Explicit On

Imports BelvoNor.Engine.Pro
Imports System.IO
Imports BelvoNor.Engine.Base

Imports LoggerNet

Imports EnterpriseModule = BelvoNor.Pro.Console.EnterpriseModule

Public Class frmActionBackupVerify
#Region " Class Level Declarations "

    Private m_strServerName As String
    Private m_strExternalFileName As String

    Private m_bolCompressed As Boolean
    Private m_strEncryptionKey As String
    ''' <summary>
    ''' Filled by StartExecution. If BackupFileHeader throws, the field keeps its earlier value,
    ''' which is Nothing unless it was set through the property.
    ''' </summary>
    Private m_objBackUpFileHeaderCollection As BackupFileHeaderCollection

#End Region

#Region " Public Property Declaration "

    Public Property ServerFileHeaderCollection() As BackupFileHeaderCollection
        Get
            Return m_objBackUpFileHeaderCollection
        End Get
        Set(ByVal Value As BackupFileHeaderCollection)
            m_objBackUpFileHeaderCollection = Value
        End Set
    End Property

    Public Property ServerName() As String
        Get
            Return m_strServerName
        End Get
        Set(ByVal Value As String)
            m_strServerName = Value
        End Set
    End Property
    Public Property ExternalFileName() As String
        Get
            Return m_strExternalFileName
        End Get
        Set(ByVal Value As String)
            m_strExternalFileName = Value
        End Set
    End Property
    Public Property Compressed() As Boolean
        Get
            Return m_bolCompressed
        End Get
        Set(ByVal Value As Boolean)
            m_bolCompressed = Value
        End Set
    End Property
    Public Property EncryptionKey() As String
        Get
            Return m_strEncryptionKey
        End Get
        Set(ByVal Value As String)
            m_strEncryptionKey = Value
        End Set
    End Property

#End Region

#Region " Class New and Finalize "

    Public Sub New(ByVal ServerName As String, ByVal ExternalFileName As String, ByVal Compressed As Boolean, ByVal EncryptionKey As String)
        ' No tree selection is involved, so Nothing is passed to the base constructor.
        MyBase.New(Nothing, "Verify Backup File")

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        m_strServerName = ServerName
        m_strExternalFileName = ExternalFileName
        m_bolCompressed = Compressed
        m_strEncryptionKey = EncryptionKey

        ' CheckForIllegalCrossThreadCalls is shared across all controls, so this turns off
        ' cross-thread checks application-wide.
        Control.CheckForIllegalCrossThreadCalls = False

    End Sub

#End Region

#Region " Class Methods "

    Protected Overrides Sub StartExecution()
        Try
            'Start updating the server
            StartAll()

            Start("Verifing Backup File")
            ' The server entry is cast to SQLServerBASE, so a server object of another type makes
            ' CType throw and the step is reported as failed. The file name is trimmed of
            ' surrounding spaces before use.
            m_objBackUpFileHeaderCollection = CType(EnterpriseModule.Servers.Item(m_strServerName), BelvoNor.Engine.Base.SQLServerBASE).BackupFileHeader(Trim(m_strExternalFileName), Me.m_bolCompressed, Me.m_strEncryptionKey, 1)
            Finish(True)

        Catch ex As Exception
            Finish(False, ex.Message)
        Finally
            ' FinishAll runs whether or not the header read succeeded.
            FinishAll()
        End Try
    End Sub

#End Region

End Class
