Imports LanFTPClient

<Collection("device")>
Public Class MonitorTests
    ''' <summary>
    ''' xUnit hands in the fixture shared by the whole collection, so every class sees the same
    ''' server and folder.
    ''' </summary>
    Private ReadOnly device As DeviceFixture

    Public Sub New(ByVal device As DeviceFixture)
        Me.device = device
    End Sub

    ''' <summary>Clicks LAN Monitor, then ticks or unticks Active in the row of the list.</summary>
    Private Shared Sub ClickActive(ByVal form As MainForm, ByVal row As Integer)
        ' LAN Monitor is clicked only while the list is hidden. A second call for the same row
        ' therefore just toggles the box again.
        If Not LanList.Visible Then form.btnMonitor.PerformClick()
        ClickCell(LanList.DataGridView1, LanList.Col02Enabled.Index, row)
    End Sub

    Private Shared Function Rows(ByVal grid As DataGridView) As String()
        Return grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) CStr(c.Value)))).ToArray()
    End Function

    <Fact>
    Public Sub LanMonitor_ListsTheGatewaysAndServers2010Only()
        RunProgram(Sub(folder)
                       WriteConfig(folder, Server("GW1", "LAN-Gateway"), Server("S09", "Lan Server 2009"), Server("S10", "Lan Server 2010"))
                       Dim form = StartMain()
                       form.btnMonitor.PerformClick()

                       Assert.True(LanList.Visible)
                       ' The 2009 server is left out: only the gateway and the 2010 server appear,
                       ' in config order, both unticked.
                       Assert.Equal({"GW1|127.0.0.1|False", "S10|127.0.0.1|False"}, Rows(LanList.DataGridView1))
                   End Sub)
    End Sub

    <Fact>
    Public Sub Monitor_ShowsTheRowsOfTheGatewaysRtmFile_AndUntickingClosesIt()
        RunProgram(Sub(folder)
                       WriteConfig(folder, Server("GW1", "LAN-Gateway", language:="Italiano", separator:="Comma"))
                       ' With Italiano and Comma configured, the grid must come from rtm00itc.csv
                       ' and not from rtm00ukc.csv. The line without separators must be dropped,
                       ' leaving two rows.
                       device.Holds("rtm00itc.csv", "Potenza;kW;1,25" & vbCrLf & "no value here" & vbCrLf & "Tensione;V;230,1" & vbCrLf,
                                    "rtm00ukc.csv", "Power;kW;9,99" & vbCrLf)
                       Dim form = StartMain()
                       ClickActive(form, 0)

                       Dim window = Application.OpenForms.OfType(Of Monitor)().Single()
                       Assert.Equal("GW1 - 127.0.0.1", window.Text)
                       Assert.Equal({"Potenza|kW|1,25", "Tensione|V|230,1"}, Rows(window.DataGridView1))
                       ' Waits until the device has stored the window's handle, so the untick
                       ' below finds the open monitor.
                       WaitFor(Function() Common.Devices(0).Monitor = window.Handle)
                       ' Unticking must close the window and clear blnReadingIsActive.
                       ClickActive(form, 0)
                       Assert.Empty(Application.OpenForms.OfType(Of Monitor)())
                       Assert.False(Common.Devices(0).blnReadingIsActive)
                   End Sub)
    End Sub

    <Fact>
    Public Sub ServerMonitor_ShowsLabelsInTheServersLanguageAndAColumnPerRtslvFile_AndClosingItClearsActive()
        RunProgram(Sub(folder)
                       WriteConfig(folder, Server("GW1", "LAN-Gateway"), Server("S10", "Lan Server 2010", language:="Deutsch", separator:="Dot"))
                       ' values(n) builds 18 lines: a header "Datum;15/12/26;10:0n", then
                       ' "Wert;u;n.j" for j from 1 to 17. For example, the last line of values(2)
                       ' is "Wert;u;2.17".
                       Dim values = Function(n As Integer) String.Join(vbCrLf, Enumerable.Range(0, 18).Select(Function(j) If(j = 0, "Datum;15/12/26;10:0" & n, "Wert;u;" & n & "." & j))) & vbCrLf
                       ' Two files carry the German name pattern (001 and 002) and a third does
                       ' not. Only the first two may become columns, which is why the grid has 4
                       ' columns.
                       device.Holds("rtslv001ded.csv", values(1), "rtslv002ded.csv", values(2), "rtslv003ukd.csv", values(3))
                       Dim form = StartMain()
                       ClickActive(form, 1)

                       Dim window = Application.OpenForms.OfType(Of ServerMonitor)().Single()
                       Dim grid = window.DataGridView1
                       Assert.Equal(63, grid.RowCount)
                       Assert.Equal(DELabel, grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value)))
                       Assert.Equal({"001", "002"}, {grid.Columns(2).HeaderText, grid.Columns(3).HeaderText})
                       Assert.Equal(4, grid.ColumnCount)
                       ' Row 0 holds the date in column 1, and each file column holds that file's
                       ' time, e.g. "10:01" for file 001.
                       Assert.Equal({"15/12/26", "10:01", "10:02"}, {CStr(grid(1, 0).Value), CStr(grid(2, 0).Value), CStr(grid(3, 0).Value)})
                       ' Row 39 must carry each file's first value line (1.1 and 2.1), and row 60
                       ' its seventeenth (1.17 and 2.17).
                       Assert.Equal({"1.1", "2.1"}, {CStr(grid(2, 39).Value), CStr(grid(3, 39).Value)})
                       Assert.Equal({"1.17", "2.17"}, {CStr(grid(2, 60).Value), CStr(grid(3, 60).Value)})
                       WaitFor(Function() Common.Devices(1).Monitor = window.Handle)
                       ' Closing the window itself, not unticking, must still clear the device's
                       ' flag and leave every Active box in the list unticked.
                       window.Close()
                       Assert.False(Common.Devices(1).blnReadingIsActive)
                       Assert.Equal({"GW1|127.0.0.1|False", "S10|127.0.0.1|False"}, Rows(LanList.DataGridView1))
                   End Sub)
    End Sub

End Class
