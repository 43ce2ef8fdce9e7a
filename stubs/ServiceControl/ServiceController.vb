' Stand-in for System.ServiceProcess.ServiceController, which Mono does not implement: the status of
' an installed service, read from the same records as the sc stand-in keeps.
Namespace System.ServiceProcess

    Public Enum ServiceControllerStatus
        Stopped = 1
        Running = 4
    End Enum

    Public Class ServiceController

        Private ReadOnly Name As String

        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        ''' <summary>Throws, as Windows does, when no service of that name is installed.</summary>
        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                Using Service As Microsoft.Win32.RegistryKey = Open_Service(Name)
                    If Service Is Nothing Then Throw New InvalidOperationException("Service " & Name & " was not found on computer '.'.")
                End Using
                If Running_Process_Id(Name) > 0 Then Return ServiceControllerStatus.Running
                Return ServiceControllerStatus.Stopped
            End Get
        End Property

        ''' <summary>Nothing to do: Status reads the records anew each time.</summary>
        Public Sub Refresh()
        End Sub

    End Class

End Namespace
