''' <summary>
''' Starts the program through its own application entry and checks that MainForm shows the servers
''' read from LansCfg.xml. The other test starts with no LansCfg.xml and checks that a default one
''' is written, the grid stays empty and the reading buttons stay disabled.
''' </summary>
<Collection("device")>
Public Class StartTests

    <Fact>
    Public Sub Start_MyApplicationShowsMainFormWithTheServersOfLansCfg()
        RunProgram(Sub(folder)
                       WriteConfig("/data/lans", Server("GW1", "LAN-Gateway"),
                                   Server("S10", "Lan Server 2010", enabled:="False", language:="Deutsch", separator:="Dot", interval:="24 hour"))
                       Dim shown As New List(Of Object)
                       ' Application.Run blocks until the main form closes. A poll timer on the
                       ' same thread therefore reads the form once it is visible, then closes it,
                       ' which ends Run.
                       Dim poll As New System.Windows.Forms.Timer With {.Interval = 50}
                       AddHandler poll.Tick, Sub()
                                                 Dim form = Main
                                                 If Not form.Visible Then Return
                                                 poll.Dispose()
                                                 shown.AddRange({form.Text.StartsWith("LAN TOOL "), form.lblLocalDir.Text, form.DataGridView1.RowCount, form.btnFileDownload.Enabled})
                                                 For row = 0 To form.DataGridView1.RowCount - 1
                                                     shown.AddRange({Cell(row, form.Col2ID), Cell(row, form.Col3Addr), Cell(row, form.Col5Descr), Cell(row, form.Col13Interval), Cell(row, form.Col4Type), Cell(row, form.Col9Langue), Cell(row, form.Col10SepDec), Cell(row, form.Col1En)})
                                                 Next
                                                 form.Close()
                                             End Sub
                       poll.Start()
                       Global.LanFTPClient.My.MyProject.Application.Run({})

                       ' GW1 keeps Server's defaults (English, Comma, 30 min, enabled). S10 shows
                       ' its overrides, and its Enabled "False" comes back as Boolean False.
                       Assert.Equal(New Object() {True, "/data/lans", 2, True,
                                                  "GW1", "127.0.0.1", "GW1 desc", "30 min", "LAN-Gateway", "English", "Comma", True,
                                                  "S10", "127.0.0.1", "S10 desc", "24 hour", "Lan Server 2010", "Deutsch", "Dot", False}, shown)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Start_WithoutLansCfg_WritesTheDefaultAndShowsNoRow()
        RunProgram(Sub(folder)
                       Dim form = StartMain()

                       ' The default config is written into the current folder, which RunProgram
                       ' made new for this test.
                       Assert.True(File.Exists(Path.Combine(folder, "LansCfg.xml")))
                       Assert.Equal(0, form.DataGridView1.RowCount)
                       Assert.False(form.btnFileDownload.Enabled)
                       Assert.False(form.btnStartStop.Enabled)
                       Assert.False(form.btnMonitor.Enabled)
                   End Sub)
    End Sub

End Class
