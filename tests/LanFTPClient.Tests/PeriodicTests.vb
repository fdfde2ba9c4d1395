''' <summary>
''' Tests periodic reading by driving Timer1 by hand and watching each row's Col11Status. Start must
''' read at once and arm the timer. Each raised tick then counts toward a row's interval until the
''' row is read again, and Stop disarms the timer and re-enables the other buttons. A new read shows
''' up when the status turns back to "OK", because the test blanks the status and refills the device
''' in between.
''' </summary>
<Collection("device")>
Public Class PeriodicTests
    ''' <summary>
    ''' Ends with an empty line like the device's own CSV files.
    ''' </summary>
    Shared ReadOnly LOG As String = "Date;kWh" & vbCrLf & "01/12/26 10:00;1,5" & vbCrLf & vbCrLf

    Private ReadOnly device As DeviceFixture

    Public Sub New(ByVal device As DeviceFixture)
        Me.device = device
    End Sub

    ''' <summary>
    ''' Each raised OnTick counts as one minute of an interval. That is why 29 ticks come before the
    ''' 30th ends a 30 min interval.
    ''' </summary>
    Private Shared Sub Minutes(ByVal form As Global.LanFTPClient.MainForm, ByVal count As Integer)
        For i = 1 To count
            Raise(form.Timer1, "OnTick", EventArgs.Empty)
        Next
    End Sub

    Private Sub ReadAgain(ByVal form As Global.LanFTPClient.MainForm, ByVal row As Integer)
        ' A completed read deletes exp00ukc.csv from the device. Blanking the status and putting
        ' the file back let the next read turn the status "OK" again.
        WaitFor(Function() CStr(Cell(row, form.Col11Status)) = "OK")
        form.DataGridView1(form.Col11Status.Name, row).Value = Nothing
        device.Holds("exp00ukc.csv", LOG)
    End Sub

    <Fact>
    Public Sub PeriodicReading_ReadsAtOnceThenAtTheEndOfEachIntervalUntilStopped()
        RunProgram(Sub(folder)
                       ' GW2 is disabled, so its status must stay empty throughout.
                       WriteConfig(folder, Server("GW1", "LAN-Gateway", interval:="30 min"), Server("GW2", "LAN-Gateway", enabled:="False"))
                       device.Holds("exp00ukc.csv", LOG)
                       Dim form = StartMain()
                       form.btnStartStop.PerformClick()

                       Assert.Equal("Stop Periodic Reading", form.btnStartStop.Text)
                       Assert.False(form.btnFileDownload.Enabled)
                       Assert.False(form.btnDetail.Enabled)
                       Assert.True(form.Timer1.Enabled)
                       ReadAgain(form, 0)
                       Minutes(form, 29)
                       ' After 29 of 30 minutes there must be no read yet. The 30th tick then
                       ' reads.
                       Assert.Null(Cell(0, form.Col11Status))
                       Minutes(form, 1)
                       ReadAgain(form, 0)
                       Assert.Null(Cell(1, form.Col11Status))

                       form.btnStartStop.PerformClick()
                       Assert.Equal("Start Periodic Reading", form.btnStartStop.Text)
                       Assert.True(form.btnFileDownload.Enabled)
                       Assert.True(form.btnDetail.Enabled)
                       Assert.False(form.Timer1.Enabled)
                   End Sub)
    End Sub

    <Fact>
    Public Sub PeriodicReading_TickingARowsEnblBoxRearmsIt()
        RunProgram(Sub(folder)
                       WriteConfig(folder, Server("GW1", "LAN-Gateway", enabled:="False", interval:="1 hour"), Server("GW2", "LAN-Gateway", interval:="24 hour"))
                       device.Holds()
                       Dim form = StartMain()
                       form.btnStartStop.PerformClick()
                       ' Only GW2 is enabled, and the device is empty, so its first read fails.
                       ' Periodic reading then runs at GW2's 24 hour interval.
                       WaitFor(Function() CStr(Cell(1, form.Col11Status)) = "Reading error ...")
                       Assert.Equal(TimeSpan.FromHours(24), Common.tmsInterval)
                       Minutes(form, 20)
                       ' Ticking GW1's box after 20 minutes rearms it with its own 1 hour. The
                       ' counting starts at the click: 59 ticks bring no read and the 60th reads.
                       ClickCell(form.DataGridView1, form.Col1En.Index, 0)
                       device.Holds("exp00ukc.csv", LOG)
                       Minutes(form, 59)
                       Assert.Null(Cell(0, form.Col11Status))
                       Minutes(form, 1)
                       ReadAgain(form, 0)
                   End Sub)
    End Sub

End Class
