''' <summary>
''' Shows the devices held in the shared Devices collection in a grid, and lets a click on a row's
''' enabled checkbox start or stop that device's monitor. UpdateDataGrid rebuilds the rows from
''' Devices. The click handler finds the device by the row's ID, starts a monitor thread or closes
''' its window, then writes the toggled state back through UpdateDeviceFromID.
''' </summary>
Public Class ListMonitor
    Public Sub UpdateDataGrid()
        Dim intIndex As Integer = 0
        Try
            ' Dropping to zero clears every old row; the single row that follows is the slot for
            ' the first shown device.
            DataGridView1.RowCount = 0
            DataGridView1.RowCount = 1
            If Not Devices Is Nothing Then
                For Each dev In Devices
                    'Do not show the Lan Server 2009
                    If Not dev.strType = "Lan Server 2009" Then
                        DataGridView1.Item(Col03ID.Name, intIndex).Value = dev.strID
                        DataGridView1.Item(Col01IP.Name, intIndex).Value = dev.strIP
                        If dev.blnReadingIsActive Then
                            DataGridView1.Item(Col02Enabled.Name, intIndex).Value = True
                        Else
                            DataGridView1.Item(Col02Enabled.Name, intIndex).Value = False
                        End If
                        ' Counts only shown devices, so skipped entries leave no gap in the grid.
                        intIndex = intIndex + 1
                        ' The grid keeps one spare row ahead of the writes. With two shown
                        ' devices, RowCount goes 1, 2, 3, and the trim below leaves 2; with none
                        ' it goes from 1 to 0.
                        DataGridView1.RowCount = DataGridView1.RowCount + 1
                    End If
                Next
                DataGridView1.RowCount = DataGridView1.RowCount - 1
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        If e.ColumnIndex = DataGridView1.Columns.Item(Col02Enabled.Name).Index Then
            Dim objDevice = New Device
            ' The row's ID cell keys the lookup; when no device matches, nothing is toggled.
            If getDeviceFromList(DataGridView1.Item(Col03ID.Name, e.RowIndex).Value.ToString, objDevice) Then
                If Not objDevice.blnReadingIsActive Then
                    strGlobDeviceID = objDevice.strID
                    strGlobIPAddress = objDevice.strIP
                    strGlobLanguage = objDevice.strLanguage
                    strGlobPW = objDevice.strPW
                    strGlobSeparator = objDevice.strSeparator
                    strGlobUser = objDevice.strUser
                    ' Only the exact type "LAN-Gateway" gets a Monitor; every other type gets a
                    ' ServerMonitor.
                    If objDevice.strType = "LAN-Gateway" Then
                        Dim LanMonitor As New Monitor
                        objDevice.thMonitorThread = New System.Threading.Thread(AddressOf LanMonitor.appRunning)
                    Else
                        Dim LanServerMonitor As New ServerMonitor
                        objDevice.thMonitorThread = New System.Threading.Thread(AddressOf LanServerMonitor.appRunning)
                    End If
                Else
                    For Each Form1 As System.Windows.Forms.Form In My.Application.OpenForms
                        ' If no open form's handle matches, the thread is left as it is, yet the
                        ' flag below still flips.
                        If Form1.Handle = objDevice.Monitor Then
                            Form1.Close()
                            objDevice.Monitor = 0
                            objDevice.thMonitorThread.Abort()
                            Exit For
                        End If
                    Next
                End If
                objDevice.blnReadingIsActive = Not objDevice.blnReadingIsActive
                UpdateDeviceFromID(objDevice)
                ' The window's thread binds its handle to this device, so it starts only once Devices holds
                ' the new state; started before, the copy written back here could undo that binding.
                If objDevice.blnReadingIsActive Then objDevice.thMonitorThread.Start()
            End If
            Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub
End Class
