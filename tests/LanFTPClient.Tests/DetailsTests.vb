Imports System.Xml.Linq
Imports LanFTPClient

<Collection("device")>
Public Class DetailsTests

    Private Shared Sub Fill(ByVal d As Details, ByVal id As String, ByVal type As String, ByVal interval As String, ByVal language As String, ByVal separator As String)
        d.txtID.Text = id
        d.txtIP.Text = "127.0.0.1"
        d.txtDescription.Text = id & " desc"
        d.cmbType.Text = type
        d.txtUser.Text = "lan"
        d.txtPW.Text = "lanpw"
        d.cmbInterval.Text = interval
        d.cmbLanguage.Text = language
        d.cmbDecSep.Text = separator
    End Sub

    ''' <summary>Clicks Server Details and runs steps in the dialog once it shows.</summary>
    Private Shared Sub InDetails(ByVal form As MainForm, ByVal steps As Action(Of Details))
        ' The watch is armed before the click because PerformClick shows Details modally and
        ' returns only after the dialog closes. The poll timer therefore fires from inside that
        ' modal loop.
        WhenShown(steps)
        form.btnDetails.PerformClick()
    End Sub

    <Fact>
    Public Sub Details_AddsStepsEditsAndDeletesServers_AndLansCfgKeepsThem()
        RunProgram(Sub(folder)
                       Dim form = StartMain()
                       Dim shown As New List(Of String)
                       ' The list starts empty, so Save in the first dialog adds GW1 as row 0.
                       InDetails(form, Sub(d)
                                           Fill(d, "GW1", "LAN-Gateway", "2 hour", "Italiano", "Dot")
                                           d.btnSave.PerformClick()
                                       End Sub)
                       ' The dialog opens on GW1, which becomes shown(0). New clears the fields so
                       ' that Save adds S10 as a second row instead of overwriting GW1, giving the
                       ' two rows checked below.
                       InDetails(form, Sub(d)
                                           shown.Add(d.txtID.Text)
                                           d.btnNew.PerformClick()
                                           Fill(d, "S10", "Lan Server 2010", "24 hour", "Deutsch", "Comma")
                                           d.btnSave.PerformClick()
                                       End Sub)
                       Assert.Equal(2, form.DataGridView1.RowCount)
                       InDetails(form, Sub(d)
                                           d.btnDown.PerformClick()
                                           ' The first Down must move from GW1 to S10 and load its
                                           ' interval, language and separator exactly as they were
                                           ' saved.
                                           shown.Add(d.txtID.Text & " " & d.cmbInterval.Text & " " & d.cmbLanguage.Text & " " & d.cmbDecSep.Text)
                                           ' A second Down from S10, the last of two rows, must
                                           ' show GW1 again (shown(2)), so Down wraps round. Up
                                           ' then lands on S10, as the saved file proves: only S10
                                           ' ends up with the "edited" description.
                                           d.btnDown.PerformClick()
                                           shown.Add(d.txtID.Text)
                                           d.btnUp.PerformClick()
                                           d.txtDescription.Text = "edited"
                                           d.btnSave.PerformClick()
                                       End Sub)
                       InDetails(form, Sub(d)
                                           ' Cancel must throw away the typed "cancelled" text,
                                           ' since the description saved below stays "edited".
                                           d.txtDescription.Text = "cancelled"
                                           d.btnCancel.PerformClick()
                                       End Sub)
                       InDetails(form, Sub(d)
                                           ' Each dialog opens on the first row, GW1 (shown(3)),
                                           ' so Delete removes GW1 and leaves S10.
                                           shown.Add(d.txtID.Text)
                                           d.btnDelete.PerformClick()
                                       End Sub)

                       Assert.Equal({"GW1", "S10 24 hour Deutsch Comma", "GW1", "GW1"}, shown)
                       Assert.Equal(1, form.DataGridView1.RowCount)
                       ' Each property element carries a single attribute, so the one remaining
                       ' item flattens into a name-to-value map such as ID→"S10" and Interval→"24
                       ' hour". Single() also fails if more than one item is left.
                       Dim saved = XDocument.Load("LansCfg.xml").Descendants("item").Single().Elements("property").Select(Function(p) p.Attributes().Single()).ToDictionary(Function(a) a.Name.LocalName, Function(a) a.Value)
                       Assert.Equal({"S10", "edited", "Lan Server 2010", "24 hour", "Deutsch", "Comma"},
                                    {saved("ID"), saved("Description"), saved("ServerType"), saved("Interval"), saved("Language"), saved("DecimalSeparator")})

                       form.Dispose()
                       ' After Dispose, MainForm yields a new default instance whose load reads
                       ' LansCfg.xml again. The grid values below therefore prove the file
                       ' round-trips, including the password.
                       form = StartMain()
                       Assert.Equal({"S10", "edited", "24 hour", "Deutsch", "Comma", "lanpw"},
                                    {Cell(0, form.Col2ID), Cell(0, form.Col5Descr), Cell(0, form.Col13Interval), Cell(0, form.Col9Langue), Cell(0, form.Col10SepDec), Cell(0, form.Col8Pw)})
                   End Sub)
    End Sub

    <Fact>
    Public Sub Details_WithAMonitorOpenAndPeriodicReading_AsksToStopThemFirst()
        RunProgram(Sub(folder)
                       ' GW1 comes with the defaults of Server: enabled, with a 30 min interval.
                       ' Start therefore begins periodic reading and arms Timer1.
                       WriteConfig(folder, Server("GW1", "LAN-Gateway"))
                       Dim form = StartMain()
                       form.btnStartStop.PerformClick()
                       Dim opened As Boolean = False
                       Dim waiting As Boolean = True ' the watch stays armed when Details does not open
                       ' The first message box raised by Server Details during periodic reading is
                       ' answered Cancel, and Details must then stay closed. The box is found only
                       ' by being a modal Form and by its button text.
                       WhenShown(Of Form)(Sub(box) Press(box, "Cancel"))
                       InDetails(form, Sub(d)
                                           ' The guard makes a late firing harmless. Once waiting
                                           ' is False, a Details dialog opened further on is left
                                           ' to the watch armed for it.
                                           If Not waiting Then Return
                                           opened = True
                                           d.btnCancel.PerformClick()
                                       End Sub)
                       waiting = False
                       Assert.False(opened)
                       Assert.True(form.Timer1.Enabled)

                       form.btnMonitor.PerformClick()
                       ' Column 2 of the LAN list is the Active box. Ticking it for row 0 opens a
                       ' Monitor for GW1. The wait until the device holds a window handle makes
                       ' sure that monitor is registered before Details is tried.
                       ClickCell(LanList.DataGridView1, 2, 0)
                       WaitFor(Function() Common.Devices(0).Monitor <> IntPtr.Zero)
                       WhenShown(Of Form)(Sub(box) Press(box, "Cancel"))
                       InDetails(form, Sub(d) opened = True)
                       Assert.False(opened)
                       Assert.True(form.Timer1.Enabled)
                       Assert.Single(Application.OpenForms.OfType(Of Monitor)())

                       ' Answering OK must stop periodic reading and close both the Monitor and
                       ' the LAN list before Details opens, as the asserts below check.
                       WhenShown(Of Form)(Sub(box) Press(box, "OK"))
                       InDetails(form, Sub(d)
                                           opened = True
                                           d.btnCancel.PerformClick()
                                       End Sub)
                       Assert.True(opened)
                       Assert.False(form.Timer1.Enabled)
                       Assert.Equal("Start Periodic Reading", form.btnStartStop.Text)
                       Assert.Empty(Application.OpenForms.OfType(Of Monitor)())
                       Assert.False(LanList.Visible)
                   End Sub)
    End Sub

End Class
