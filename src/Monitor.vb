''' <summary>
''' Window that shows live readings for one device. The constructor copies the global connection
''' settings into fields, prepares a per-device folder and a temporary file path, and fills the grid
''' once. updateGrid fetches a semicolon-separated readings file over FTP into that temporary file,
''' parses it into grid rows and deletes it, and Timer1 repeats this on every tick. appRunning links
''' this window's handle to the matching entry in Devices, and closing the window removes that link
''' and stops the device's reading thread.
''' </summary>
Public Class Monitor

    Dim strLocIPAddress As String
    Dim strLocUser As String
    Dim strLocPW As String
    Dim strLocLanguage As String
    Dim strLocSeparator As String
    Dim strLocDeviceID As String
    Dim strLocDeviceGateway As String
    Dim strTmpFileName As String

    'Serve per intercettare l'overlap con il deviceinfo
    Dim myHandle As IntPtr

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        strLocDeviceID = strGlobDeviceID
        ' Copying the globals at construction fixes the settings for this window, so later changes
        ' to them do not redirect its polling.
        strLocIPAddress = strGlobIPAddress
        strLocUser = strGlobUser
        strLocPW = strGlobPW
        strLocLanguage = strGlobLanguage
        strLocSeparator = strGlobSeparator
        strLocDeviceGateway = strGlobDeviceGateway

        If IO.Directory.Exists(MainForm.txtLocalDirectory.Text & "\" & strLocDeviceID) = False Then
            IO.Directory.CreateDirectory(MainForm.txtLocalDirectory.Text & "\" & strLocDeviceID)
        End If
        strTmpFileName = MainForm.txtLocalDirectory.Text & "\" & strLocDeviceID & "\montemp.csv"

        ' Kept so appRunning can store it in the device entry; FormClosing finds that entry again
        ' by comparing with Me.Handle.
        myHandle = Me.Handle

        Me.Text = strLocDeviceID & " - " & strLocIPAddress
        updateGrid()
    End Sub

    Public Sub appRunning()
        Dim i As Integer
        Dim Obj As Device
        i = 0
        ' i runs alongside the For Each so the match can be written through Devices(i); only the
        ' first entry with this ID gets the handle.
        For Each Obj In Devices
            If Obj.strID = strLocDeviceID Then
                Devices(i).Monitor = myHandle
                Exit Sub
            End If
            i = i + 1
        Next
    End Sub

    Public Sub updateGrid()
        Dim lstfileGateway() As String = {""}
        Dim i As Integer = 0
        Dim k As Integer = 0

        ' Setting zero clears the old rows, and the single empty row is the slot the first parsed
        ' line fills.
        DataGridView1.RowCount = 0
        DataGridView1.RowCount = 1
        ' The remote name combines the gateway id with the codes for the chosen language and
        ' decimal separator.
        Dim strfileToDown As String = "rtm" & strLocDeviceGateway & GetLanguage(strLocLanguage) & GetDecSeparator(strLocSeparator) & ".csv"
        Try

            Me.Show()
            ' An open connection is reused, and it is closed again right after the download.
            If FtpConnection1.IsConnected = False Then
                FtpConnection1.ServerAddress = strLocIPAddress
                FtpConnection1.UserName = strLocUser
                FtpConnection1.Password = strLocPW
                FtpConnection1.Connect()
            End If
            FtpConnection1.DownloadFile(strTmpFileName, strfileToDown)
            If FtpConnection1.IsConnected = True Then FtpConnection1.Close()
            If IO.File.Exists(strTmpFileName) = True Then
                lstfileGateway = IO.File.ReadAllLines(strTmpFileName) 'Scarico il file di testo temporaneo contenentei singoli file
                IO.File.Delete(strTmpFileName) 'Cancello il file
                For i = 0 To lstfileGateway.Length - 1
                    ' Each line is split at its first two semicolons into name, unit and value,
                    ' e.g. "Temp;C;21.5" gives p1 = 4 and p2 = 6, so name "Temp", unit "C" and
                    ' value "21.5"; any further semicolons stay in the value.
                    Dim p1 As Integer = lstfileGateway(i).IndexOf(";")
                    Dim p2 As Integer = lstfileGateway(i).IndexOf(";", p1 + 1)
                    ' Lines with fewer than two semicolons are skipped without using up a row.
                    If p1 >= 0 And p2 >= 0 Then
                        DataGridView1(Col01Name.Name, k).Value = lstfileGateway(i).Substring(0, p1)
                        DataGridView1(Col2Unit.Name, k).Value = lstfileGateway(i).Substring(p1 + 1, p2 - p1 - 1)
                        DataGridView1(Col02Value.Name, k).Value = lstfileGateway(i).Substring(p2 + 1)
                        k = k + 1
                        DataGridView1.RowCount = DataGridView1.RowCount + 1
                    End If

                Next
                ' Drops the spare empty row added after the last match; if no line matched, the
                ' grid ends with no rows.
                DataGridView1.RowCount = DataGridView1.RowCount - 1
            Else
                If FtpConnection1.IsConnected = True Then FtpConnection1.Close()
            End If
        Catch ex As Exception
            ' Any failure is swallowed: the grid keeps the rows filled before the error and the
            ' connection is closed.
            If FtpConnection1.IsConnected = True Then FtpConnection1.Close()
        End Try
        DataGridView1.Refresh()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        updateGrid()
    End Sub

    Private Sub Monitor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim i As Integer = 0
        Dim Obj As Device
        For Each Obj In Devices
            ' Only the first entry bound to this window is released.
            If Obj.Monitor = Me.Handle Then
                Devices(i).Monitor = 0 'Disassocio la finestra al dispositivo
                Devices(i).blnReadingIsActive = False 'Forzo a uscire dal ciclo il thread di lettura
                If ListMonitor.Visible = True Then
                    ListMonitor.UpdateDataGrid()
                End If
                ' The list refresh and the cleared flag come before Abort ends the reading thread.
                Devices(i).thMonitorThread.Abort()
                Exit Sub
            End If
            i = i + 1
        Next
    End Sub
End Class
