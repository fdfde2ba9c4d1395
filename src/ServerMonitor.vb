' A Windows Forms window that shows one device's parameter values, read over FTP, in a grid. The
' constructor copies the connection and language settings from global values, fills the label and
' unit columns, creates the device's local folder and then runs updateGrid. updateGrid connects,
' downloads each matching server file to a temporary CSV, reads and deletes it, and adds one grid
' column per file. Timer1 repeats that refresh. appRunning tags the matching Device with this
' window's handle, and closing the form clears that tag and stops the device's monitor thread.
Imports System.Threading

Public Class ServerMonitor

    Private strLocIPAddress As String
    Private strLocUser As String
    Private strLocPW As String
    Private strLocLanguage As String
    Private strLocSeparator As String
    Private strLocDeviceID As String
    Private strLocDeviceGateway As String
    ''' <summary>
    ''' Holds the file names returned by GetFiles; it is replaced on every refresh.
    ''' </summary>
    Dim lstFile() As String = {""}
    ''' <summary>
    ''' Gives the grid row for the j-th parsed line of a file when blnLenought is set in updateGrid.
    ''' </summary>
    Dim MonoIndex() As Integer = {0, 39, 48, 51, 15, 18, 21, 24, 27, 30, 33, 36, 54, 13, 14, 42, 45, 60}
    ''' <summary>
    ''' Set in the constructor so that appRunning can store it on the matching Device.
    ''' </summary>
    Dim myHandle As IntPtr

    Public Sub New()

        MyBase.New()
        InitializeComponent()
        strLocDeviceID = strGlobDeviceID
        strLocDeviceGateway = strGlobDeviceGateway
        strTmpFileName = MainForm.txtLocalDirectory.Text & "\" & strLocDeviceID & "\montemp.csv"
        strLocIPAddress = strGlobIPAddress
        strLocUser = strGlobUser
        strLocPW = strGlobPW
        strLocLanguage = strGlobLanguage
        strLocSeparator = strGlobSeparator
        DataGridView1.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
        'Visualizza a DataGridView1 le Label
        Dim i As Integer
        DataGridView1.RowCount = 0
        ' Builds 63 rows from index 0 to 62 of the label arrays and UM: Italian for "Italiano",
        ' German for "Deutsch", English for any other setting.
        For i = 0 To 62
            If strLocLanguage = "Italiano" Then
                Dim MyItLine() As String = {ITLabel(i), UM(i)}
                DataGridView1.Rows.Add(MyItLine)
            ElseIf strLocLanguage = "Deutsch" Then
                Dim MyDeLine() As String = {DELabel(i), UM(i)}
                DataGridView1.Rows.Add(MyDeLine)
            Else
                Dim MyEnLine() As String = {ENLabel(i), UM(i)}
                DataGridView1.Rows.Add(MyEnLine)
            End If
        Next
        DataGridView1.Show()
        DataGridView1.Refresh()
        ' The folder must exist before DownloadFile writes montemp.csv into it.
        If Not System.IO.Directory.Exists(MainForm.txtLocalDirectory.Text & "\" & strLocDeviceID) Then
            System.IO.Directory.CreateDirectory(MainForm.txtLocalDirectory.Text & "\" & strLocDeviceID)
        End If
        strTmpFileName = MainForm.txtLocalDirectory.Text & "\" & strLocDeviceID & "\montemp.csv"
        ' Reading Handle creates the window handle, so myHandle is valid before the first refresh.
        myHandle = Me.Handle
        Me.Text = strLocDeviceID & " - " & strLocIPAddress
        updateGrid()
    End Sub

    Public Sub appRunning()
        Dim i As Integer = 0
        ' Only the first Device whose strID matches is tagged. The index i is kept so the write
        ' goes through Devices(i); nothing changes if no ID matches.
        For Each curDev As Device In Devices
            If curDev.strID = strLocDeviceID Then
                Devices(i).Monitor = myHandle
                Exit Sub
            End If
            i = i + 1
        Next
    End Sub

    Public Sub updateGrid()

        Dim blnLenought As Boolean
        Dim i, j, k, cmdLen, CmdSemiCol, start As Integer
        Dim lines() As String = {""}

        i = 0
        j = 0
        k = 0
        Try
            Me.Show()
            'Get and elab parameters file
            If Not FtpConnection1.IsConnected Then
                FtpConnection1.ServerAddress = strLocIPAddress
                FtpConnection1.UserName = strLocUser
                FtpConnection1.Password = strLocPW
                'Stabilisce la connessione
                FtpConnection1.Connect()
            End If
            lstFile = FtpConnection1.GetFiles
            ' Drops the file columns from the previous refresh so they are rebuilt, while the
            ' label and unit columns stay.
            DataGridView1.ColumnCount = 2
            DataGridView1.Refresh()
            'parameters file
            If lstFile.Length > 0 Then
                'Legge dal server
                i = 0
                For k = 0 To lstFile.Length - 1
                    ' Only files named "rtslv…" whose three characters ending four before the end
                    ' equal the language code plus the separator code are read. A name shorter
                    ' than seven characters is skipped.
                    If lstFile(k).Length >= 7 AndAlso lstFile(k).Substring(0, 5) = "rtslv" AndAlso lstFile(k).Substring(lstFile(k).Length - 7, 3) = GetLanguage(strLocLanguage) & GetDecSeparator(strLocSeparator) Then
                        FtpConnection1.DownloadFile(strTmpFileName, lstFile(k))
                        'Legge il file dal disco su Lines
                        If System.IO.File.Exists(strTmpFileName) Then
                            lines = System.IO.File.ReadAllLines(strTmpFileName)
                            System.IO.File.Delete(strTmpFileName)
                            ' Files of three lines or fewer add no column.
                            If lines.Length > 2 Then
                                ' The header is the three characters after "rtslv", so a name
                                ' starting "rtslvABC" gives a column named "ABC".
                                DataGridView1.Columns.Add(lstFile(k).Substring(5, 3), lstFile(k).Substring(5, 3))
                                DataGridView1.Columns(DataGridView1.Columns.Count - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                                DataGridView1.Columns(DataGridView1.Columns.Count - 1).Width = 90
                                ' If the third line does not contain the label in row 1, lines are
                                ' placed through MonoIndex; otherwise line j goes to row j.
                                If Not lines(2).Contains(DataGridView1.Item(0, 1).Value) Then
                                    blnLenought = True
                                Else
                                    blnLenought = False
                                End If
                                'Impiega globale lines nella schermata dei parametri
                                j = 0
                                For start = 0 To lines.Length - 1
                                    ' Each line is cut at its first two semicolons. For "a;b;c",
                                    ' cmdLen is 1 and CmdSemiCol is 3, giving the value "c". Lines
                                    ' without two semicolons are skipped and do not advance j.
                                    cmdLen = lines(start).IndexOf(";")
                                    CmdSemiCol = lines(start).IndexOf(";", cmdLen + 1)
                                    If cmdLen >= 0 And CmdSemiCol >= 0 Then
                                        ' Only the first line of the first loaded file sets the
                                        ' middle field, "b" in the example, into the unit column
                                        ' of row 0.
                                        If i = 0 And start = 0 Then
                                            DataGridView1.Item(1, 0).Value = (lines(0).Substring(cmdLen + 1, CmdSemiCol - cmdLen - 1))
                                        End If
                                        If blnLenought Then
                                            DataGridView1.Item(i + 2, MonoIndex(j)).Value = (lines(start).Substring(CmdSemiCol + 1))
                                        Else
                                            DataGridView1.Item(i + 2, j).Value = (lines(start).Substring(CmdSemiCol + 1))
                                        End If
                                        j = j + 1
                                    End If
                                Next
                                i = i + 1
                                DataGridView1.Refresh()
                            End If
                        Else
                            ' When the download left no local file, the connection is closed.
                            If FtpConnection1.IsConnected Then
                                FtpConnection1.Close()
                            End If
                        End If
                    End If
                Next

            End If
            If FtpConnection1.IsConnected Then
                FtpConnection1.Close()
            End If
        Catch ex As Exception
            If FtpConnection1.IsConnected Then
                FtpConnection1.Close()
            End If
        End Try
        Me.Cursor = Cursors.Default
        DataGridView1.Refresh()

    End Sub

    ''' <summary>
    ''' Each tick re-reads all files and rebuilds the file columns.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        updateGrid()
    End Sub

    Private Sub ServerMonitor_FormClosing(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.FormClosingEventArgs) _
    Handles MyBase.FormClosing

        Dim i As Integer = 0
        ' Acts on the first Device whose Monitor is this window's handle. It clears the tag, stops
        ' reading, refreshes ListMonitor if it is shown and aborts that device's thread.
        For Each curDev As Device In Devices
            If curDev.Monitor = Me.Handle Then
                Devices(i).Monitor = Nothing
                Devices(i).blnReadingIsActive = False
                If ListMonitor.Visible Then
                    ListMonitor.UpdateDataGrid()
                End If
                Devices(i).thMonitorThread.Abort()
                Exit Sub
            End If
            i = i + 1
        Next

    End Sub

End Class

''' <summary>
''' Carries a result flag, a device ID and an FTP connection passed by reference.
''' </summary>
Public Delegate Sub CallBackFunct(ByVal blnResult As Boolean, ByVal strID As String, ByRef curConn As HCFtpLib.Net.Ftp.FTPConnection)
