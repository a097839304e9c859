' Stand-ins for the station's signal devices and PLC port: each writes the signal it is sent to the console.
Namespace FFSystem
    Public Class HardwareManager
        Private Shared ReadOnly m_Instance As New HardwareManager

        Public Shared Function GetInstance() As HardwareManager
            Return m_Instance
        End Function

        Public Sub SendSignalToAll(ByVal signal As String)
            Console.WriteLine("HardwareManager: " & signal)
        End Sub
    End Class
End Namespace

Namespace PLCControl
    Public Class clsPLC
        Public Sub InitialPort()
        End Sub

        Public Sub SendSignal(ByVal signal As String)
            Console.WriteLine("clsPLC: " & signal)
        End Sub
    End Class
End Namespace
