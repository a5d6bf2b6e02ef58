' Stand-in for the hhdspmcLib serial-port monitoring library: reads the data that arrives on a port.

Public Class Monitoring
    ' Mono's SerialPort can't open a pseudo-terminal (it sets DTR by an ioctl that a pty refuses),
    ' so the port is read through libc, without blocking, and its settings are left as they are.
    Private Declare Ansi Function open Lib "libc" (ByVal path As String, ByVal flags As Integer) As Integer
    Private Declare Function read Lib "libc" (ByVal fd As Integer, ByVal buf As Byte(), ByVal count As IntPtr) As IntPtr
    Private Declare Function close Lib "libc" (ByVal fd As Integer) As Integer
    Private Const O_NOCTTY As Integer = &H100
    Private Const O_NONBLOCK As Integer = &H800
    Private Const EAGAIN As Integer = 11

    ''' <summary>
    ''' Raised for each chunk of bytes that arrives, on the thread that called Connect.
    ''' </summary>
    Public Event RxData(ByVal data As Byte())

    Public ReadOnly Property ConnectedDevice As Device

    Private running As Boolean
    Private reader As Thread
    Private context As SynchronizationContext

    ''' <summary>
    ''' Starts reading dev's port in the background; an absent port is tried again until it opens.
    ''' </summary>
    Public Sub Connect(ByVal dev As Device)
        _ConnectedDevice = dev
        context = SynchronizationContext.Current
        running = True
        reader = New Thread(AddressOf Receive)
        reader.IsBackground = True
        reader.Start()
    End Sub

    Public Sub Disconnect()
        running = False
        reader.Join()
    End Sub

    Private Sub Receive()
        Dim fd As Integer = -1
        Dim buf(4095) As Byte
        While running
            If fd < 0 Then fd = open(ConnectedDevice.Port, O_NOCTTY Or O_NONBLOCK)
            Dim n As Integer = -1
            If fd >= 0 Then n = read(fd, buf, New IntPtr(buf.Length)).ToInt32()
            If n > 0 Then
                Dim data(n - 1) As Byte
                Array.Copy(buf, data, n)
                context.Post(AddressOf Deliver, data)
            Else
                If fd >= 0 AndAlso (n = 0 OrElse Marshal.GetLastWin32Error() <> EAGAIN) Then
                    ' the port has gone: open it again
                    close(fd)
                    fd = -1
                End If
                Thread.Sleep(50)
            End If
        End While
        If fd >= 0 Then close(fd)
    End Sub

    Private Sub Deliver(ByVal data As Object)
        If running Then RaiseEvent RxData(CType(data, Byte()))
    End Sub
End Class
