Imports System.Drawing

<Collection("device")>
Public Class ReadingTests
    ' The devices end each CSV file with an empty line.
    Shared ReadOnly LOG() As String = {"Date;kWh", "01/12/26 10:00;1,5", "01/12/26 10:15;1,6", ""}
    ''' <summary>
    ''' A second batch whose header repeats LOG's header, used to test appending.
    ''' </summary>
    Shared ReadOnly LOG2() As String = {"Date;kWh", "01/12/26 10:30;1,7", ""}

    Private Shared Function Csv(ByVal lines() As String) As String
        ' Adds a CRLF after the final empty element, so LOG becomes "...;1,6\r\n\r\n" and the file
        ' ends in a blank line.
        Return String.Join(vbCrLf, lines) & vbCrLf
    End Function

    Private ReadOnly device As DeviceFixture

    Public Sub New(ByVal device As DeviceFixture)
        Me.device = device
    End Sub

    Private Shared Sub SingleReading(ByVal form As Global.LanFTPClient.MainForm, ByVal row As Integer)
        form.btnFileDownload.PerformClick()
        ' Waits for either final status, so a failed read also ends the wait and the assert that
        ' follows decides the test.
        WaitFor(Function() {"OK", "Reading error ..."}.Contains(CStr(Cell(row, form.Col11Status))))
    End Sub

    Private Shared Function Local(ByVal folder As String, ByVal id As String, ByVal name As String) As String()
        ' Downloads are read back from a subfolder named after the server ID, below the chosen
        ' folder.
        Return File.ReadAllLines(Path.Combine(folder, id, name))
    End Function

    <Fact>
    Public Sub SingleReading_Gateway_ReadsItsExpFileAndDeletesIt()
        RunProgram(Sub(folder)
                       WriteConfig(folder, Server("GW1", "LAN-Gateway", language:="Italiano", separator:="Dot"))
                       ' With Italiano and Dot configured, only exp00itd.csv may be read.
                       ' exp00ukc.csv must stay on the device.
                       device.Holds("exp00itd.csv", Csv(LOG), "exp00ukc.csv", Csv(LOG2))
                       Dim form = StartMain()
                       SingleReading(form, 0)

                       Assert.Equal("OK", Cell(0, form.Col11Status))
                       Assert.True(Date.Parse(CStr(Cell(0, form.Col6LastDown))) > Date.Now.AddMinutes(-1))
                       Assert.Equal(LOG, Local(folder, "GW1", "exp00itd.csv"))
                       Assert.Equal({"exp00ukc.csv"}, Directory.GetFiles(device.Files).Select(AddressOf Path.GetFileName))
                   End Sub)
    End Sub

    <Fact>
    Public Sub SingleReading_Server2010_ReadsOnlyItsSlvFiles()
        RunProgram(Sub(folder)
                       WriteConfig(folder, Server("S10", "Lan Server 2010", language:="Deutsch", separator:="Comma"))
                       ' With Deutsch and Comma configured, a 2010 server reads only slv001dec.csv
                       ' and slv002dec.csv. The plain, exp and other-language files stay on the
                       ' device.
                       device.Holds("a.csv", Csv(LOG), "slv001dec.csv", Csv(LOG), "slv002dec.csv", Csv(LOG2), "slv003ukc.csv", Csv(LOG), "exp00dec.csv", Csv(LOG))
                       Dim form = StartMain()
                       SingleReading(form, 0)

                       Assert.Equal("OK", Cell(0, form.Col11Status))
                       Assert.Equal(LOG, Local(folder, "S10", "slv001dec.csv"))
                       Assert.Equal(LOG2, Local(folder, "S10", "slv002dec.csv"))
                       Assert.Equal({"a.csv", "exp00dec.csv", "slv003ukc.csv"}, Directory.GetFiles(device.Files).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n))
                   End Sub)
    End Sub

    <Fact>
    Public Sub SingleReading_Server2009_ReadsEveryFileAndDeletesItAsRoot()
        RunProgram(Sub(folder)
                       ' With language and separator empty, a 2009 server must download every
                       ' file, whatever its name, and leave the device empty.
                       WriteConfig(folder, Server("S09", "Lan Server 2009", language:="", separator:=""))
                       device.Holds("a.csv", Csv(LOG), "exp00ukc.csv", Csv(LOG2))
                       Dim form = StartMain()
                       SingleReading(form, 0)

                       Assert.Equal("OK", Cell(0, form.Col11Status))
                       Assert.Equal(LOG, Local(folder, "S09", "a.csv"))
                       Assert.Equal(LOG2, Local(folder, "S09", "exp00ukc.csv"))
                       Assert.Empty(Directory.GetFiles(device.Files))
                   End Sub)
    End Sub

    <Fact>
    Public Sub SecondReading_AppendsToTheFileWithoutItsHeader()
        RunProgram(Sub(folder)
                       WriteConfig(folder, Server("GW1", "LAN-Gateway"))
                       device.Holds("exp00ukc.csv", Csv(LOG))
                       Dim form = StartMain()
                       SingleReading(form, 0)
                       device.Holds("exp00ukc.csv", Csv(LOG2))
                       ' The status is reset so SingleReading waits for the second outcome instead
                       ' of seeing the earlier "OK".
                       form.DataGridView1(form.Col11Status.Name, 0).Value = ""
                       SingleReading(form, 0)

                       ' The expected file is LOG's header and two rows, then LOG2 with its header
                       ' skipped, ending in a single empty line: five lines in all.
                       Assert.Equal(LOG.Take(3).Concat(LOG2.Skip(1)), Local(folder, "GW1", "exp00ukc.csv"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub Reading_PastSixtyThousandLines_KeepsTheOldFileUnderATimestamp()
        RunProgram(Sub(folder)
                       WriteConfig(folder, Server("GW1", "LAN-Gateway"))
                       ' Header, 59998 rows and a final empty line give exactly 60000 lines,
                       ' enough to push the next reading past the limit.
                       Dim full = Enumerable.Repeat("01/12/26 09:00;1,0", 59998).Prepend("Date;kWh").Append("").ToArray()
                       Directory.CreateDirectory(Path.Combine(folder, "GW1"))
                       File.WriteAllLines(Path.Combine(folder, "GW1", "exp00ukc.csv"), full)
                       device.Holds("exp00ukc.csv", Csv(LOG))
                       Dim form = StartMain()
                       SingleReading(form, 0)

                       Assert.Equal("OK", Cell(0, form.Col11Status))
                       Assert.Equal(LOG, Local(folder, "GW1", "exp00ukc.csv"))
                       Dim kept = Directory.GetFiles(Path.Combine(folder, "GW1"), "*_exp00ukc.csv").Single()
                       ' The old file is kept unchanged under a 12-digit prefix, and a fresh
                       ' exp00ukc.csv holds only the new download.
                       Assert.Matches("^\d{12}_exp00ukc\.csv$", Path.GetFileName(kept))
                       Assert.Equal(full, File.ReadAllLines(kept))
                   End Sub)
    End Sub

    <Fact>
    Public Sub Reading_WithAWrongPassword_ShowsAReadingError()
        RunProgram(Sub(folder)
                       ' With the wrong password the login fails, so nothing is read.
                       WriteConfig(folder, Server("GW1", "LAN-Gateway", password:="wrong"))
                       device.Holds("exp00ukc.csv", Csv(LOG))
                       Dim form = StartMain()
                       SingleReading(form, 0)

                       Assert.Equal("Reading error ...", Cell(0, form.Col11Status))
                       ' On failure the last-download cell stays empty and is styled bold italic,
                       ' and the device keeps its file.
                       Assert.Equal(FontStyle.Bold Or FontStyle.Italic, form.DataGridView1(form.Col6LastDown.Name, 0).Style.Font.Style)
                       Assert.Equal("", Cell(0, form.Col6LastDown))
                       Assert.Single(Directory.GetFiles(device.Files))
                   End Sub)
    End Sub

End Class
