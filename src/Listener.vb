''' <summary>
''' The log view of one monitored port: owns the tab's ListBox and writes each RxData event into it.
''' </summary>
Public Class Listener
    Public events As ListBox
    Private WithEvents mon As hhdspmcLib.Monitoring

    Public Sub New(ByVal page As TabPage, ByVal monitor As hhdspmcLib.Monitoring)
        events = New ListBox
        events.Dock = DockStyle.Fill
        page.Controls.Add(events)
        mon = monitor
    End Sub

    Private Sub mon_RxData(ByVal data As Byte()) Handles mon.RxData
        events.Items.Add("RxData: " & BitConverter.ToString(data).Replace("-", " "))
    End Sub
End Class
