<Collection("device")>
Public Class StartTests

    <Fact>
    Public Sub Start_ShowsTheServersOfLansCfg()
        RunProgram(Sub(folder)
                       WriteConfig("/data/lans", Server("GW1", "LAN-Gateway"),
                                   Server("S10", "Lan Server 2010", enabled:="False", language:="Deutsch", separator:="Dot", interval:="24 hour"))
                       Dim form = StartMain()

                       Assert.StartsWith("LAN TOOL ", form.Text)
                       Assert.Equal("/data/lans", form.lblLocalDir.Text)
                       Assert.Equal(2, form.DataGridView1.RowCount)
                       Assert.Equal({"GW1", "127.0.0.1", "GW1 desc", "30 min", "LAN-Gateway", "English", "Comma"},
                                    {Cell(0, form.Col2ID), Cell(0, form.Col3Addr), Cell(0, form.Col5Descr), Cell(0, form.Col13Interval), Cell(0, form.Col4Type), Cell(0, form.Col9Langue), Cell(0, form.Col10SepDec)})
                       Assert.Equal({"S10", "24 hour", "Lan Server 2010", "Deutsch", "Dot", "False"},
                                    {Cell(1, form.Col2ID), Cell(1, form.Col13Interval), Cell(1, form.Col4Type), Cell(1, form.Col9Langue), Cell(1, form.Col10SepDec), Cell(1, form.Col1En)})
                       Assert.True(form.btnFileDownload.Enabled)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Start_WithoutLansCfg_WritesTheDefaultAndShowsNoRow()
        RunProgram(Sub(folder)
                       Dim form = StartMain()

                       Assert.True(File.Exists(Path.Combine(folder, "LansCfg.xml")))
                       Assert.Equal(0, form.DataGridView1.RowCount)
                       Assert.False(form.btnFileDownload.Enabled)
                       Assert.False(form.btnStartStop.Enabled)
                       Assert.False(form.btnMonitor.Enabled)
                   End Sub)
    End Sub

End Class
