Imports hhdspmcLib

Public Class Form1
    Implements _ISerialMonitorEvents

    Private sm As SerialMonitor = Nothing
    Private CurrentMonitors As ArrayList

    ''' <summary>
    ''' Pairs a monitor with its Listener so Button2 can find the entry through the tab's ListBox.
    ''' </summary>
    Structure Monitoring
        Public monitor As hhdspmcLib.Monitoring
        Public listener As Listener
    End Structure
    Public Sub OnChange() Implements hhdspmcLib._ISerialMonitorEvents.OnChange
        ' Nothing to do in this event
    End Sub
    Public Sub New()
        InitializeComponent()
        sm = New SerialMonitor
        CurrentMonitors = New ArrayList
        RefreshDevices()
    End Sub
    Private Sub OnRefresh() ' this just resets size of the ListView
        Dim ch As ColumnHeader
        For Each ch In ListView1.Columns
            ch.Width = -1
        Next
        ' -1 sizes each column to its longest entry; -2 on the last column stretches it to fill
        ' the remaining width.
        ListView1.Columns(ListView1.Columns.Count - 1).Width = -2
    End Sub
    Private Sub RefreshDevices()
        ListView1.Items.Clear()
        Dim d As Device
        Dim elist As ImageList = New System.Windows.Forms.ImageList
        Dim eitem As ListViewItem
        For Each d In sm.Devices
            Dim k() As String = {d.Name, d.Port, IIf(d.Present, "Yes", "No"), d.OpenedBy}
            ' The image list is empty, so the index is -1 and no icon is shown.
            eitem = New ListViewItem(k, elist.Images.Count - 1)
            ' Tag holds the monitoring state as a Boolean; Button1 reads it to refuse a second
            ' monitor on the same device.
            eitem.Tag = False
            If d.Present = False Then eitem.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.GrayText)
            ListView1.Items.Add(eitem)
        Next
        ListView1.SmallImageList = elist
        OnRefresh()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Start monitoring, by creating a new instance of a Monitoring class.
        ' In this sample, only one "default" event (RxData) is tracked. 
        ' In order to track a different event (or a selection of events), follow 
        ' the code examples in the library documentation.

        If ListView1.SelectedItems.Count <> 1 Then Exit Sub
        If CType(ListView1.SelectedItems(0).Tag, Boolean) = True Then
            MessageBox.Show("This device is already monitored")
            Exit Sub
        End If
        Dim mon As hhdspmcLib.Monitoring
        mon = sm.CreateMonitor
        ' The row index is used directly as an index into sm.Devices, so the list rows must stay
        ' in the same order RefreshDevices added them.
        Dim dev As Device = sm.Devices(ListView1.SelectedIndices(0))
        Dim page As System.Windows.Forms.TabPage
        Dim txt As String = dev.Port
        ' An empty port falls back to the device name for the tab caption.
        If txt.Length = 0 Then txt = dev.Name
        page = New System.Windows.Forms.TabPage(txt)
        TabControl1.Controls.Add(page)
        Dim ev As New Listener(page, mon)

        mon.Connect(dev)
        Dim entry As New Monitoring
        entry.listener = ev
        entry.monitor = mon
        CurrentMonitors.Add(entry)
        With ListView1.SelectedItems(0)
            .Tag = True
            .Font = New Font(.Font, .Font.Style Or FontStyle.Bold)
        End With
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim mon As Monitoring
        Dim o As TabPage = Me.TabControl1.SelectedTab
        If o Is Nothing Then Exit Sub
        ' make sure it is a log view
        If o.Controls.Count <> 1 Then Exit Sub
        Dim i As Integer
        Dim lb As ListBox
        For i = 0 To CurrentMonitors.Count - 1
            mon = CurrentMonitors(i)
            lb = o.Controls(0)
            If mon.listener.events.Equals(lb) Then
                ' this is the log view
                Exit For
            End If
        Next
        ' i reaches CurrentMonitors.Count only when no entry owns this tab's ListBox, including
        ' when the list is empty.
        If i = CurrentMonitors.Count Then Exit Sub

        mon = CurrentMonitors(i)
        ' get the device name
        Dim dev As Device = mon.monitor.ConnectedDevice
        Dim deviceName As String = dev.Name
        Dim l As ListViewItem
        ' set the monitoring state to false to indicate that this device is not monitored
        For Each l In Me.ListView1.Items
            ' Rows are matched by device name and port, as two devices can share a name.
            If l.SubItems(0).Text = deviceName AndAlso l.SubItems(1).Text = dev.Port Then
                l.Tag = False
                l.Font = Control.DefaultFont
                Exit For
            End If
        Next
        mon.monitor.Disconnect()
        CurrentMonitors.RemoveAt(i)
        TabControl1.Controls.Remove(o)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim x As TabPage = TabControl1.SelectedTab
        If x Is Nothing Then Exit Sub
        Dim lb As ListBox = x.Controls(0)
        lb.Items.Clear()

    End Sub

End Class
