' Reads the status of one service on a background thread that the constructor starts, and lets the
' caller poll for the result within a time limit. The worker thread stores either the status and a
' done flag or an error message, then disposes of the controller. WaitForStatus checks those
' fields every 30 ms until one of them is set or the timeout passes.
Imports System.ServiceProcess
Imports System.Threading

Public Class ServiceControllerCache

  Private m_trdServiceStatus As Thread
  Private m_srvServiceController As ServiceController
  Private m_strException As String
  Private m_intTimeout As Integer
  Private m_bolStatusChecked As Boolean = False
  Private m_enuStatus As ServiceControllerStatus

  ''' <summary>
  ''' The thread starts at once, so WaitForStatus can be called right after construction. intTimeout
  ''' is in seconds.
  ''' </summary>
  Public Sub New(ByVal strServiceName As String, ByVal strMachineName As String, Optional ByVal intTimeout As Integer = 5)

    m_intTimeout = intTimeout
    m_srvServiceController = New ServiceController(strServiceName, strMachineName)
    m_trdServiceStatus = New Thread(AddressOf StartAsyncStatusCheck)
    m_trdServiceStatus.Start()

  End Sub

  ''' <summary>
  ''' The value is meaningful only after WaitForStatus has returned an empty string; before that, it
  ''' holds the enum's default of 0.
  ''' </summary>
  Public ReadOnly Property Status() As ServiceControllerStatus
    Get

      Return m_enuStatus

    End Get

  End Property

  Private Sub StartAsyncStatusCheck()

    Try

      m_enuStatus = m_srvServiceController.Status
      m_bolStatusChecked = True

    Catch ex As Exception

      m_bolStatusChecked = False
      m_strException = ex.Message

    Finally

      m_srvServiceController.Dispose()

    End Try

  End Sub

  Public Function WaitForStatus() As String

    ' Starts as the timeout message, which is returned unless the loop sees a success or an error
    ' first.
    WaitForStatus = "Connection timeout has reached, unable to read service status"

    Dim dtStartTime As Date = Now

    If Not m_trdServiceStatus Is Nothing Then
      Do While DateDiff(DateInterval.Second, dtStartTime, Now) < m_intTimeout

        If m_bolStatusChecked = True Then
          WaitForStatus = ""
          Exit Do
        End If

        If m_strException <> "" Then
          WaitForStatus = m_strException
          Exit Do
        End If

        Thread.Sleep(30)

      Loop
    End If

  End Function


End Class
