' Stand-in for the hhdspmcLib serial-port monitoring library, which is a Windows COM library with
' its own driver. It lists this machine's serial ports and reads the data that arrives on them.

''' <summary>
''' The events interface that a client of the library implements.
''' </summary>
Public Interface _ISerialMonitorEvents
    Sub OnChange()
End Interface

''' <summary>
''' Lists the serial ports and creates monitors for them.
''' </summary>
Public Class SerialMonitor
    ''' <summary>
    ''' The ports that the setting SPMC_PORTS names (paths separated by ':'), else the machine's
    ''' serial ports, in a stable order.
    ''' </summary>
    Public ReadOnly Property Devices As Device()
        Get
            Dim setting As String = Environment.GetEnvironmentVariable("SPMC_PORTS")
            Dim ports() As String
            If String.IsNullOrEmpty(setting) Then
                ports = System.IO.Ports.SerialPort.GetPortNames()
                Array.Sort(ports)
            Else
                ports = setting.Split(New Char() {":"c}, StringSplitOptions.RemoveEmptyEntries)
            End If
            Return Array.ConvertAll(ports, Function(p As String) New Device(p))
        End Get
    End Property

    Public Function CreateMonitor() As Monitoring
        Return New Monitoring
    End Function
End Class
