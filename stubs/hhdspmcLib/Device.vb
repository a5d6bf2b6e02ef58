' Stand-in for the hhdspmcLib serial-port monitoring library: one serial port of this machine.

Public Class Device
    Private Declare Ansi Function readlink Lib "libc" (ByVal path As String, ByVal buf As Byte(), ByVal size As IntPtr) As Integer

    Public ReadOnly Property Port As String

    Public Sub New(ByVal port As String)
        Me.Port = port
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return Path.GetFileName(Port)
        End Get
    End Property

    Public ReadOnly Property Present As Boolean
        Get
            Return File.Exists(Port)
        End Get
    End Property

    ''' <summary>
    ''' The names of the other processes that hold the port open, joined with ", ".
    ''' </summary>
    Public ReadOnly Property OpenedBy As String
        Get
            Dim target As String = Resolve(Port)
            Dim names As New List(Of String)
            Dim self As String = Process.GetCurrentProcess().Id.ToString()
            For Each proc As String In Directory.GetDirectories("/proc")
                If Path.GetFileName(proc) = self OrElse Not Char.IsDigit(Path.GetFileName(proc)(0)) Then Continue For
                Try
                    For Each fd As String In Directory.GetFiles(proc & "/fd")
                        If Link(fd) = target Then
                            Dim comm As String = File.ReadAllText(proc & "/comm").Trim()
                            If Not names.Contains(comm) Then names.Add(comm)
                            Exit For
                        End If
                    Next
                Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
                    ' the process has ended, or its descriptors can't be read
                End Try
            Next
            Return String.Join(", ", names)
        End Get
    End Property

    ''' <summary>
    ''' The target of a symbolic link, or Nothing when the path is no link.
    ''' </summary>
    Private Shared Function Link(ByVal linkPath As String) As String
        Dim buf(4095) As Byte
        Dim n As Integer = readlink(linkPath, buf, New IntPtr(buf.Length))
        If n < 0 Then Return Nothing
        Return Text.Encoding.UTF8.GetString(buf, 0, n)
    End Function

    ''' <summary>
    ''' Follows symbolic links until the path is no link.
    ''' </summary>
    Private Shared Function Resolve(ByVal linkPath As String) As String
        Dim target As String = Link(linkPath)
        While target IsNot Nothing
            linkPath = Path.Combine(Path.GetDirectoryName(linkPath), target)
            target = Link(linkPath)
        End While
        Return linkPath
    End Function
End Class
