Imports System.Xml.Linq

<Collection("device")>
Public Class SettingsTests
    Private ReadOnly device As DeviceFixture

    Public Sub New(ByVal device As DeviceFixture)
        Me.device = device
    End Sub

    <Fact>
    Public Sub Settings_OpenAndClose_AndTheChosenFolderTakesTheReadings()
        RunProgram(Sub(folder)
                       WriteConfig(folder, Server("GW1", "LAN-Gateway"))
                       device.Holds("exp00ukc.csv", "Date;kWh" & vbCrLf & "01/12/26 10:00;1,5" & vbCrLf & vbCrLf)
                       Dim chosen = NewFolder()
                       Dim form = StartMain()

                       ' Opening settings must grow the form to 400 and disable the other four
                       ' buttons.
                       form.btnDetail.PerformClick()
                       Assert.Equal({"400", "Close settings", "False", "False", "False", "False"},
                                    {CStr(form.Height), form.btnDetail.Text, CStr(form.btnFileDownload.Enabled), CStr(form.btnStartStop.Enabled), CStr(form.btnDetails.Enabled), CStr(form.btnMonitor.Enabled)})
                       ' SelectedPath is set beforehand, so pressing OK in the folder dialog
                       ' returns that path. WhenShown catches the dialog as a modal Form.
                       form.FolderBrowserDialog1.SelectedPath = chosen
                       WhenShown(Of Form)(Sub(dialog) Press(dialog, "OK"))
                       form.btnBrowse.PerformClick()
                       Assert.Equal(chosen, form.txtLocalDirectory.Text)
                       Assert.Equal(chosen, form.lblLocalDir.Text)
                       form.btnDetail.PerformClick()
                       ' Closing settings restores height 350 and re-enables all four buttons.
                       Assert.Equal({"350", "Open settings", "True", "True", "True", "True"},
                                    {CStr(form.Height), form.btnDetail.Text, CStr(form.btnFileDownload.Enabled), CStr(form.btnStartStop.Enabled), CStr(form.btnDetails.Enabled), CStr(form.btnMonitor.Enabled)})

                       form.btnFileDownload.PerformClick()
                       WaitFor(Function() CStr(Cell(0, form.Col11Status)) = "OK")
                       ' The next reading must land under the chosen folder, in the GW1 subfolder.
                       Assert.True(File.Exists(Path.Combine(chosen, "GW1", "exp00ukc.csv")))
                   End Sub)
    End Sub

    <Fact>
    Public Sub Exit_SavesLansCfgAndCloses()
        RunProgram(Sub(folder)
                       WriteConfig(folder, Server("GW1", "LAN-Gateway"))
                       Dim form = StartMain()
                       ' Exit must save the text box value, not the Path that was loaded, into
                       ' LansCfg.xml.
                       form.txtLocalDirectory.Text = "/chosen"
                       form.btnExit.PerformClick()

                       Assert.False(form.Visible)
                       Dim saved = XDocument.Load("LansCfg.xml")
                       ' The first property in the document is Parameters' Path. The first
                       ' property of the single item is ID.
                       Assert.Equal("/chosen", saved.Descendants("property").First().Attribute("Path").Value)
                       Assert.Equal("GW1", saved.Descendants("item").Single().Elements("property").First().Attribute("ID").Value)
                   End Sub)
    End Sub

End Class
