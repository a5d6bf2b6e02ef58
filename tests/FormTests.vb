''' <summary>
''' One test per job of Form1, on a socat pty pair (A, B) and one port that does not exist.
''' </summary>
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own temporary directory, so the pty links and the missing Gone port never
    ''' clash between tests.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
    Private ReadOnly socat As Process
    Private ReadOnly form As SpmcVbSample.Form1
    Private ReadOnly list As ListView
    Private ReadOnly tabs As TabControl

    Public Sub New()
        Directory.CreateDirectory(dir)
        ' socat joins two raw pseudo-terminals with echo off and links them as A and B, so bytes
        ' written to B arrive unchanged on A.
        socat = Process.Start("socat", String.Format("pty,raw,echo=0,link={0}/A pty,raw,echo=0,link={0}/B", dir))
        Dim until As Date = Now.AddSeconds(5)
        ' Waits up to five seconds for the B link, because Send and the device list need it.
        While Not File.Exists(dir & "/B") AndAlso Now < until
            Threading.Thread.Sleep(20)
        End While
        ' Must be set before Form1 is built, since SerialMonitor.Devices reads it; the order makes
        ' A row 0 and the never-created Gone row 2.
        Environment.SetEnvironmentVariable("SPMC_PORTS", String.Format("{0}/A:{0}/B:{0}/Gone", dir))
        form = New SpmcVbSample.Form1
        form.Show()
        list = form.Controls("ListView1")
        tabs = form.Controls("TabControl1")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
        socat.Kill()
        Directory.Delete(dir, True)
    End Sub

    Private Sub Click(ByVal button As String)
        CType(form.Controls(button), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' Writes text into B, the other end of the pair from A.
    ''' </summary>
    Private Sub Send(ByVal data As String)
        Using s As New FileStream(dir & "/B", FileMode.Open, FileAccess.Write)
            ' data.Length serves as the byte count because ASCII gives one byte per character.
            s.Write(Text.Encoding.ASCII.GetBytes(data), 0, data.Length)
        End Using
    End Sub

    ''' <summary>
    ''' Pumps the form's messages until the log holds count lines, or three seconds pass.
    ''' </summary>
    Private Sub Pump(ByVal log As ListBox, ByVal count As Integer)
        Dim until As Date = Now.AddSeconds(3)
        ' RxData is posted to the SynchronizationContext captured in Connect, which is the form's
        ' thread, so the log only fills while DoEvents pumps messages.
        While log.Items.Count < count AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    Private Function StartOnA() As ListBox
        list.Items(0).Selected = True
        ' With row 0 (A) selected, Button1 starts monitoring and the new tab's only control is the
        ' log.
        Click("Button1")
        Return tabs.TabPages(0).Controls(0)
    End Function

    <Fact>
    Public Sub ListsDevices()
        Dim rows As New List(Of String())
        For Each item As ListViewItem In list.Items
            rows.Add(item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray())
        Next
        ' socat holds A open, so it shows as the opener, while OpenedBy skips this test process.
        Assert.Equal({"A", dir & "/A", "Yes", "socat"}, rows(0))
        Assert.Equal({"Gone", dir & "/Gone", "No", ""}, rows(2))
        Assert.Equal(3, rows.Count)
        Assert.Equal(Drawing.KnownColor.GrayText, list.Items(2).ForeColor.ToKnownColor())
        Assert.NotEqual(Drawing.KnownColor.GrayText, list.Items(0).ForeColor.ToKnownColor())
    End Sub

    <Fact>
    Public Sub StartMonitoringLogsData()
        Dim log As ListBox = StartOnA()
        Assert.Equal(dir & "/A", tabs.TabPages(0).Text)
        Assert.Single(tabs.TabPages(0).Controls)
        Assert.True(list.Items(0).Font.Bold)
        Send("hi")
        Pump(log, 1)
        ' "hi" is bytes 0x68 0x69, which BitConverter writes as "68 69" once the dashes are
        ' replaced.
        Assert.Equal({"RxData: 68 69"}, log.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub StopMonitoringEndsTheLog()
        Dim log As ListBox = StartOnA()
        tabs.SelectedIndex = 0
        Click("Button2")
        Assert.Equal(0, tabs.TabPages.Count)
        Assert.False(list.Items(0).Font.Bold)
        Send("hi")
        ' The log never reaches one line here, so this waits the full three seconds to show that
        ' nothing arrives after Stop.
        Pump(log, 1)
        Assert.Empty(log.Items)
    End Sub

    <Fact>
    Public Sub ClearLogKeepsMonitoring()
        Dim log As ListBox = StartOnA()
        Send("hi")
        Pump(log, 1)
        Click("Button3")
        Assert.Empty(log.Items)
        Send("ok")
        Pump(log, 1)
        Assert.Equal({"RxData: 6F 6B"}, log.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub MistakesChangeNothing()
        ' Start with no row selected; Stop and Clear with no tab.
        Click("Button1")
        Click("Button2")
        Click("Button3")
        Assert.Equal(0, tabs.TabPages.Count)
        Assert.False(list.Items(0).Font.Bold)
    End Sub
End Class
