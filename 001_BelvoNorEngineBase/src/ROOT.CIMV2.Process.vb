Imports System.Management

Namespace ROOT.CIMV2

    ''' <summary>
    ''' Early-bound wrapper of the WMI class root\cimv2:Win32_Process, in the shape the WMI class
    ''' generator gives it, with only the members this library uses: the shared scope and the
    ''' static Create method.
    ''' </summary>
    Public Class Process

        Private Const CreatedClassName As String = "Win32_Process"

        Private Shared statMgmtScope As ManagementScope = Nothing

        ''' <summary>
        ''' Scope used by the static methods. Nothing means the local machine's root\cimv2.
        ''' </summary>
        Public Shared Property StaticScope() As ManagementScope
            Get
                Return statMgmtScope
            End Get
            Set(ByVal Value As ManagementScope)
                statMgmtScope = Value
            End Set
        End Property

        ''' <summary>
        ''' Starts a process on the scope's machine. Returns Win32_Process.Create's ReturnValue
        ''' (0 when started) and sets ProcessId to the new process id.
        ''' </summary>
        Public Shared Function Create(ByVal CommandLine As String, ByVal CurrentDirectory As String, ByVal ProcessStartupInformation As ManagementBaseObject, ByRef ProcessId As UInteger) As UInteger
            Dim mgmtScope As ManagementScope = statMgmtScope
            If mgmtScope Is Nothing Then mgmtScope = New ManagementScope("root\cimv2")
            Using classObj As New ManagementClass(mgmtScope, New ManagementPath(CreatedClassName), Nothing)
                Dim inParams As ManagementBaseObject = classObj.GetMethodParameters("Create")
                inParams("CommandLine") = CommandLine
                inParams("CurrentDirectory") = CurrentDirectory
                inParams("ProcessStartupInformation") = ProcessStartupInformation
                Dim outParams As ManagementBaseObject = classObj.InvokeMethod("Create", inParams, Nothing)
                ProcessId = Convert.ToUInt32(outParams.Properties("ProcessId").Value)
                Return Convert.ToUInt32(outParams.Properties("ReturnValue").Value)
            End Using
        End Function

    End Class

End Namespace
