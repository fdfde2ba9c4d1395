' Keeps a list of network servers in a grid, saves it to and loads it from LansCfg.xml, and
' downloads each enabled server's files on a background thread, either on demand or periodically.
' The Devices list and the grid rows are kept in the same order, so code here indexes Devices by
' grid row number. LanDownload marks a device STARTED and starts a worker thread. The worker
' reports back through ResultCallback, which marks the device COMPLITED, and Timer2 polls Devices
' to show each status in the grid. Timer1 runs the periodic schedule by counting down each enabled
' device's step counter on every tick.
Imports System.Threading


Public Class MainForm
    ''' <summary>
    ''' Earliest time any enabled device is due for its next download. StartStopTimer sets it when
    ''' periodic reading starts, and Timer1_Tick moves it when it has passed or when a sooner time
    ''' appears.
    ''' </summary>
    Private dteNextDownload As Date
    Public Const MAX_REC_FOR_FILE As UInt16 = 60000
    ''' <summary>
    ''' Returns False, and leaves Timer1 off, when starting finds no enabled row. The start branch
    ''' does not change the button text; btnStartStop_Click does that on success. The stop branch
    ''' restores the button labels and stops the timer.
    ''' </summary>
    Private Function StartStopTimer(ByVal blnIsStart As Boolean) As Boolean
        Dim blnFound As Boolean = False
        Dim blnOk As Boolean = True

        If blnIsStart Then ' start periodic reading
            ' Placeholder only; the first enabled row replaces it with Now plus that row's
            ' interval.
            dteNextDownload = Now
            For idx As Integer = 0 To DataGridView1.RowCount - 1
                If DataGridView1(Col1En.Name, idx).Value = True Then
                    ' tmsInterval is read right after this call, so it is treated as this device's
                    ' interval.
                    SetIntervalTimer(Devices(idx).strInterval, Devices(idx).intNumbOfStep)
                    If Not blnFound Then
                        blnFound = True
                        dteNextDownload = Now.Add(tmsInterval)
                    End If
                    ' Loads the countdown that Timer1_Tick decrements, so the first periodic
                    ' download of this device comes a full step count after the start.
                    Devices(idx).intInterval = Devices(idx).intNumbOfStep
                End If

                ' Keeps the minimum over the rows. For example, with intervals of 5 min and 30 s,
                ' the 30 s time wins. The check also runs for disabled rows, using whatever
                ' tmsInterval currently holds.
                If Now.Add(tmsInterval) < dteNextDownload Then
                    dteNextDownload = Now.Add(tmsInterval)
                End If
            Next

            If blnFound = True Then
                Timer1.Enabled = True
            Else
                blnOk = False
            End If
        Else
            ' Stopping also re-enables the manual download and settings buttons, which
            ' btnStartStop_Click disabled when reading started.
            btnStartStop.Text = "Start Periodic Reading"
            btnFileDownload.Enabled = True
            btnDetail.Enabled = True
            Timer1.Enabled = False
        End If

        Return blnOk
    End Function

    ''' <summary>
    ''' Builds a yyMMddHHmmss stamp from the current local time by zero-padding each part to two
    ''' digits. For example, a month of 3 becomes "03" and an hour of 14 stays "14". All parts come
    ''' from one Now reading, so they cannot straddle a second change.
    ''' </summary>
    Function putNowToString() As String
        Dim NowStr As String = ""
        Dim appoStr As String = ""
        Dim dteNow As DateTime = Now

        appoStr = dteNow.Year.ToString
        ' A four-digit year keeps only its last two digits, because Substring(2) drops the first
        ' two.
        If appoStr.Length > 2 Then
            NowStr = appoStr.Substring(2)
        Else
            NowStr = appoStr
        End If

        appoStr = dteNow.Month.ToString
        If appoStr.Length < 2 Then
            NowStr += "0" + appoStr
        Else
            NowStr += appoStr
        End If

        appoStr = dteNow.Day.ToString
        If appoStr.Length < 2 Then
            NowStr += "0" + appoStr
        Else
            NowStr += appoStr
        End If

        appoStr = dteNow.Hour.ToString
        If appoStr.Length < 2 Then
            NowStr += "0" + appoStr
        Else
            NowStr += appoStr
        End If

        appoStr = dteNow.Minute.ToString
        If appoStr.Length < 2 Then
            NowStr += "0" + appoStr
        Else
            NowStr += appoStr
        End If

        appoStr = dteNow.Second.ToString
        If appoStr.Length < 2 Then
            NowStr += "0" + appoStr
        Else
            NowStr += appoStr
        End If

        Return NowStr
    End Function

    ''' <summary>
    ''' Always opens a fresh connection with fixed credentials, deletes the file under a fixed
    ''' directory on the server, and closes again on every path. Returns False on a refused delete
    ''' or on any exception.
    ''' </summary>
    Function DeleteFileFromServerOld(ByRef MyConn As HCFtpLib.Net.Ftp.FTPConnection, _
                                     ByVal strFileName As String, _
                                     ByVal strTmpIPServer As String) As Boolean
        Try
            ' An existing connection is closed first, so the new address and credentials take
            ' effect on Connect.
            If MyConn.IsConnected Then MyConn.Close()

            MyConn.ServerAddress = strTmpIPServer
            MyConn.UserName = "root"
            MyConn.Password = "PASSWORD_PLACEHOLDER"

            MyConn.Connect()
            If MyConn.DeleteFile("/mnt/mmc/" + strFileName) Then
                If MyConn.IsConnected Then MyConn.Close()
                Return True
            Else
                If MyConn.IsConnected Then MyConn.Close()
                Return False
            End If
        Catch ex As Exception
            If MyConn.IsConnected Then MyConn.Close()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reuses the caller's connection when it is already open; otherwise sets the address and
    ''' credentials and connects. After a success or a refused delete the connection is left open
    ''' for further calls. Only an exception closes it. The file name is passed to the server as
    ''' given, with no directory prefix.
    ''' </summary>
    Function DeleteFileFromServerNew(ByRef MyConn As HCFtpLib.Net.Ftp.FTPConnection, _
                                     ByVal strFileName As String, _
                                     ByVal strTmpIPServer As String, _
                                     ByVal strUser As String, _
                                     ByVal strPW As String) As Boolean
        Try
            If Not MyConn.IsConnected Then

                MyConn.ServerAddress = strTmpIPServer
                MyConn.UserName = strUser
                MyConn.Password = strPW

                MyConn.Connect()
            End If

            If MyConn.DeleteFile(strFileName) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            If MyConn.IsConnected Then MyConn.Close()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Connects with the given address and credentials and fills MyLstFile with the server's file
    ''' listing. On success the connection stays open for the caller. On any exception it is closed,
    ''' False is returned, and MyLstFile is not assigned.
    ''' </summary>
    Function GetListFileFromServer(ByRef MyConn As HCFtpLib.Net.Ftp.FTPConnection, _
                                   ByVal strTmpIPServer As String, _
                                   ByVal strTmpUser As String, _
                                   ByVal strTmpPW As String, _
                                   ByRef MyLstFile() As String) As Boolean
        Try
            MyConn.ServerAddress = strTmpIPServer
            MyConn.UserName = strTmpUser
            MyConn.Password = strTmpPW

            ' The current connection state is not checked before Connect.
            MyConn.Connect()
            MyLstFile = MyConn.GetFiles()
        Catch ex As Exception
            If MyConn.IsConnected Then MyConn.Close()
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Builds the XML as text and passes every value through SecurityElement.Escape, so quotes and
    ''' ampersands cannot break an attribute. LoadXml parses the text before Save, so malformed text
    ''' throws and the existing file is left untouched. The exception is shown in a message box. The
    ''' file is written relative to the current directory.
    ''' </summary>
    Private Sub SaveInfoCfgLans()
        Dim appoXML As String = ""
        Dim xmlDoc As New System.Xml.XmlDocument()

        Try
            appoXML = "<?xml version='1.0' encoding='utf-8'?>" & vbNewLine
            appoXML &= "<Application name='LanSync'>" & vbNewLine
            appoXML &= "<Parameters>" & vbNewLine

            appoXML &= "<property Path='" & System.Security.SecurityElement.Escape(txtLocalDirectory.Text) & "'></property>" & vbNewLine

            appoXML &= "</Parameters>"

            appoXML &= "<Servers>" & vbNewLine

            ' Each row becomes one item with eleven property elements, one attribute each, in a
            ' fixed order. GetInfoCfgLans reads exactly eleven per item, so adding or removing a
            ' property here has to be matched there.
            If DataGridView1.RowCount > 0 Then
                For idx = 0 To DataGridView1.RowCount - 1

                    appoXML &= "<item>" & vbNewLine

                    ' VB's = Nothing on a cell value also matches an empty string, so empty cells
                    ' take the else branch and are written as empty attributes.
                    If Not DataGridView1(Col2ID.Name, idx).Value = Nothing Then
                        appoXML &= "<property ID='" & System.Security.SecurityElement.Escape(DataGridView1(Col2ID.Name, idx).Value.ToString) & "'></property>" & vbNewLine
                    Else
                        appoXML &= "<property ID=''></property>" & vbNewLine
                    End If
                    If Not DataGridView1(Col3Addr.Name, idx).Value = Nothing Then
                        appoXML &= "<property IPAddress='" & System.Security.SecurityElement.Escape(DataGridView1(Col3Addr.Name, idx).Value.ToString) & "'></property>" & vbNewLine
                    Else
                        appoXML &= "<property IPAddress=''></property>" & vbNewLine
                    End If

                    If Not DataGridView1(Col7UName.Name, idx).Value = Nothing Then
                        appoXML &= "<property Username='" & System.Security.SecurityElement.Escape(DataGridView1(Col7UName.Name, idx).Value.ToString) & "'></property>" & vbNewLine
                    Else
                        appoXML &= "<property Username=''></property>" & vbNewLine
                    End If
                    If Not DataGridView1(Col8Pw.Name, idx).Value = Nothing Then
                        appoXML &= "<property Password='" & System.Security.SecurityElement.Escape(DataGridView1(Col8Pw.Name, idx).Value.ToString) & "'></property>" & vbNewLine
                    Else
                        appoXML &= "<property Password=''></property>" & vbNewLine
                    End If
                    ' An unchecked (False) cell also compares equal to Nothing, so it takes the
                    ' else branch, which still writes false.
                    If Not DataGridView1(Col1En.Name, idx).Value = Nothing Then
                        appoXML &= "<property Enabled='" & System.Security.SecurityElement.Escape(DataGridView1(Col1En.Name, idx).Value.ToString) & "'></property>" & vbNewLine
                    Else
                        appoXML &= "<property Enabled='false'></property>" & vbNewLine
                    End If
                    If Not DataGridView1(Col5Descr.Name, idx).Value = Nothing Then
                        appoXML &= "<property Description='" & System.Security.SecurityElement.Escape(DataGridView1(Col5Descr.Name, idx).Value.ToString) & "'></property>" & vbNewLine
                    Else
                        appoXML &= "<property Description=''></property>" & vbNewLine
                    End If
                    If Not DataGridView1(Col6LastDown.Name, idx).Value = Nothing Then
                        appoXML &= "<property LastValidDownload='" & System.Security.SecurityElement.Escape(DataGridView1(Col6LastDown.Name, idx).Value.ToString) & "'></property>" & vbNewLine
                    Else
                        appoXML &= "<property LastValidDownload=''></property>" & vbNewLine
                    End If
                    If Not DataGridView1(Col4Type.Name, idx).Value = Nothing Then
                        appoXML &= "<property ServerType='" & System.Security.SecurityElement.Escape(DataGridView1(Col4Type.Name, idx).Value.ToString) & "'></property>" & vbNewLine
                    Else
                        appoXML &= "<property ServerType=''></property>" & vbNewLine
                    End If
                    If Not DataGridView1(Col9Langue.Name, idx).Value = Nothing Then
                        appoXML &= "<property Language='" & System.Security.SecurityElement.Escape(DataGridView1(Col9Langue.Name, idx).Value.ToString) & "'></property>" & vbNewLine
                    Else
                        appoXML &= "<property Language=''></property>" & vbNewLine
                    End If

                    If Not DataGridView1(Col10SepDec.Name, idx).Value = Nothing Then
                        ' The separator and interval values go through ReturnGlobSeparatore and
                        ' ReturnGlobInterval before storage. On load, ReturnLocalSeparatore and
                        ' ReturnLocalInterval are applied to the stored text.
                        appoXML &= "<property DecimalSeparator='" & System.Security.SecurityElement.Escape(ReturnGlobSeparatore(DataGridView1(Col10SepDec.Name, idx).Value.ToString)) & "'></property>" & vbNewLine
                    Else
                        appoXML &= "<property DecimalSeparator=''></property>" & vbNewLine
                    End If
                    If Not DataGridView1(Col13Interval.Name, idx).Value = Nothing Then
                        appoXML &= "<property Interval='" & System.Security.SecurityElement.Escape(ReturnGlobInterval(DataGridView1(Col13Interval.Name, idx).Value.ToString)) & "'></property>" & vbNewLine
                    Else
                        appoXML &= "<property Interval=''></property>" & vbNewLine
                    End If

                    appoXML &= "</item>" & vbNewLine
                Next
            End If
            appoXML &= "</Servers>"
            appoXML &= "</Application>"

            xmlDoc.LoadXml(appoXML)
            xmlDoc.Save("LansCfg.xml")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Attention", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Reads LansCfg.xml with a forward-only reader: first the Path attribute, then one grid row
    ''' per item element. Any exception sends control to the catch block, which overwrites the file
    ''' with a default containing no servers and empties the grid. Causes include a missing or
    ''' malformed file, or an Enabled value that CBool cannot convert. It ends by enabling the
    ''' action buttons only when at least one row was loaded.
    ''' </summary>
    Private Sub GetInfoCfgLans()
        Dim blnFound As Boolean = True
        Dim intCntId As Integer = 0
        Dim appoXML As String = ""

        Try
            Using myXmlReader As System.Xml.XmlReader = System.Xml.XmlReader.Create("LansCfg.xml")
                Dim appo As String
                myXmlReader.ReadToFollowing("Parameters")

                blnFound = myXmlReader.ReadToFollowing("property")
                ' Only the first attribute of each property element is examined; the writer puts
                ' exactly one on each.
                blnFound = myXmlReader.MoveToNextAttribute()
                If myXmlReader.Name = "Path" Then
                    txtLocalDirectory.Text = myXmlReader.Value
                    ' An empty stored path falls back to the application's startup folder.
                    If txtLocalDirectory.Text = "" Then txtLocalDirectory.Text = System.Windows.Forms.Application.StartupPath
                End If

                Do While True
                    blnFound = myXmlReader.ReadToFollowing("item")

                    If Not blnFound Then Exit Do

                    ' Appends one row; the new row is always the last, so Rows.Count - 1 addresses
                    ' it below.
                    DataGridView1.RowCount = DataGridView1.Rows.Count + 1
                    ' Reads exactly eleven property elements per item, matching the count
                    ' SaveInfoCfgLans writes. An attribute name that matches none of the branches
                    ' is skipped, but it still uses up one of the eleven reads.
                    For intCntId = 0 To 10
                        blnFound = myXmlReader.ReadToFollowing("property")
                        blnFound = myXmlReader.MoveToNextAttribute()

                        appo = myXmlReader.Name

                        If appo = "ID" Then
                            DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(Col2ID.Name).Value = myXmlReader.Value
                        ElseIf appo = "IPAddress" Then
                            DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(Col3Addr.Name).Value = myXmlReader.Value
                        ElseIf appo = "Username" Then
                            DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(Col7UName.Name).Value = myXmlReader.Value
                        ElseIf appo = "Password" Then
                            DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(Col8Pw.Name).Value = myXmlReader.Value
                        ElseIf appo = "Enabled" Then
                            ' CBool throws on text such as "yes", and the catch block then resets
                            ' the whole configuration.
                            DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(Col1En.Name).Value = CBool(myXmlReader.Value)
                        ElseIf appo = "Description" Then
                            DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(Col5Descr.Name).Value = myXmlReader.Value
                        ElseIf appo = "LastValidDownload" Then
                            DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(Col6LastDown.Name).Value = myXmlReader.Value
                        ElseIf appo = "ServerType" Then
                            DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(Col4Type.Name).Value = myXmlReader.Value
                        ElseIf appo = "Language" Then
                            DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(Col9Langue.Name).Value = myXmlReader.Value
                        ElseIf appo = "DecimalSeparator" Then
                            DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(Col10SepDec.Name).Value = ReturnLocalSeparatore(myXmlReader.Value)

                        ElseIf appo = "Interval" Then
                            DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(Col13Interval.Name).Value = ReturnLocalInterval(myXmlReader.Value)
                        End If

                    Next

                Loop
            End Using
        Catch ex As Exception
            ' Reached on any read failure. The file is rewritten with an empty server list and the
            ' local directory is reset to the startup folder, so a later save starts from this
            ' default.
            Dim xmlDoc As New System.Xml.XmlDocument()

            appoXML = "<?xml version='1.0' encoding='utf-8'?>" & vbNewLine
            appoXML &= "<Application name='LanSync'>" & vbNewLine
            appoXML &= "<Parameters>" & vbNewLine

            appoXML &= "<property Interval='30 sec'></property>" & vbNewLine
            appoXML &= "<property Path=''></property>" & vbNewLine

            appoXML &= "</Parameters>"

            appoXML &= "<Servers>" & vbNewLine

            appoXML &= "</Servers>"
            appoXML &= "</Application>"

            xmlDoc.LoadXml(appoXML)
            xmlDoc.Save("LansCfg.xml")
            DataGridView1.RowCount = 0
            txtLocalDirectory.Text = System.Windows.Forms.Application.StartupPath
        End Try

        btnStartStop.Enabled = DataGridView1.RowCount > 0
        btnFileDownload.Enabled = DataGridView1.RowCount > 0
        btnMonitor.Enabled = DataGridView1.RowCount > 0
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch in Devices order, which keeps grid row i matched to
    ''' Devices(i) for the code that indexes Devices by row. An empty or missing Devices list leaves
    ''' an empty grid and disables the action buttons.
    ''' </summary>
    Private Sub UpdateDataGridFromDevices()
        DataGridView1.RowCount = 0

        If Not Devices Is Nothing Then
            For Each tmpDev As Device In Devices
                DataGridView1.RowCount = DataGridView1.Rows.Count + 1

                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(Col2ID.Name).Value = tmpDev.strID
                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(Col3Addr.Name).Value = tmpDev.strIP
                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(Col7UName.Name).Value = tmpDev.strUser
                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(Col8Pw.Name).Value = tmpDev.strPW
                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(Col1En.Name).Value = tmpDev.blnEnabled
                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(Col5Descr.Name).Value = tmpDev.strDescription
                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(Col6LastDown.Name).Value = tmpDev.strLastDownload
                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(Col4Type.Name).Value = tmpDev.strType
                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(Col9Langue.Name).Value = tmpDev.strLanguage
                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(Col10SepDec.Name).Value = tmpDev.strSeparator
                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(Col13Interval.Name).Value = tmpDev.strInterval
            Next
        End If
        btnStartStop.Enabled = DataGridView1.RowCount > 0
        btnFileDownload.Enabled = DataGridView1.RowCount > 0
        btnMonitor.Enabled = DataGridView1.RowCount > 0
    End Sub
    ''' <summary>
    ''' The configuration is saved from the grid on every close, including closes from btnExit.
    ''' </summary>
    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveInfoCfgLans()

        Application.ExitThread()
    End Sub

    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' 350 is the collapsed height that btnDetail_Click tests to decide whether the settings
        ' area is open.
        Me.Height = 350
        Me.Text = "LAN TOOL" & Space(1) & My.Application.Info.Version.ToString()
        ' The grid is filled from the file first; UpdateListDevice is called afterwards.
        GetInfoCfgLans()
        UpdateListDevice()
        strGlobDeviceGateway = "00"
        lblLocalDir.Text = txtLocalDirectory.Text
    End Sub

    ''' <summary>
    ''' Starts one download per enabled row, with the flags chosen by the server type string. It
    ''' does not wait for the threads, so the download button comes back as soon as all threads are
    ''' started. A failure to start one row marks that row as a reading error and moves on to the
    ''' next row.
    ''' </summary>
    Private Sub upLoadGridReadings()
        Dim tmpFont As New Font(DataGridView1.Font, FontStyle.Bold Or FontStyle.Italic)

        btnFileDownload.Enabled = False

        If DataGridView1.RowCount > 0 Then
            For idx As Integer = 0 To DataGridView1.Rows.Count - 1
                Try
                    ' An empty checkbox cell does not compare equal to True, so it is skipped like
                    ' an unchecked one.
                    If DataGridView1(Col1En.Name, idx).Value = True Then
                        DataGridView1.Rows(idx).Cells(Col11Status.Name).Value = "------"
                        ' The type string checked first passes (False, False), the gateway type
                        ' passes (True, True), and any other type passes (False, True).
                        If DataGridView1.Rows(idx).Cells(Col4Type.Name).Value.ToString = "Lan Server 2009" Then
                            Call LanDownload(DataGridView1.Rows(idx).Cells(Col2ID.Name).Value.ToString, False, False)
                        ElseIf DataGridView1.Rows(idx).Cells(Col4Type.Name).Value.ToString = "LAN-Gateway" Then
                            Call LanDownload(DataGridView1.Rows(idx).Cells(Col2ID.Name).Value.ToString, True, True)
                        Else
                            Call LanDownload(DataGridView1.Rows(idx).Cells(Col2ID.Name).Value.ToString, False, True)
                        End If
                    End If
                Catch ex As Exception
                    DataGridView1.Rows(idx).Cells(Col6LastDown.Name).Style.Font = tmpFont
                    DataGridView1.Rows(idx).Cells(Col11Status.Name).Value = "Reading error ..."
                End Try
                ' Lets the grid repaint between rows while this loop runs on the UI thread.
                Application.DoEvents()
            Next
        End If
        btnFileDownload.Enabled = True
    End Sub

    Private Sub btnFileDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFileDownload.Click
        Me.Cursor = Cursors.WaitCursor

        upLoadGridReadings()

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Does nothing when no device in the list has the ID. Otherwise the worker gets the device's
    ''' address, credentials, ID, a combined language and decimal-separator code, and a target
    ''' folder named after the ID under the local directory. ResultCallback is its completion
    ''' delegate.
    ''' </summary>
    Private Sub LanDownload(ByVal strID As String, ByVal blnIsGateway As Boolean, ByVal blnIsNew As Boolean)
        Dim tmpDev As Device

        If getDeviceFromList(strID, tmpDev) Then
            Dim downloadThreadState As New ThreadWithState(tmpDev.strIP, _
                                                            tmpDev.strUser, _
                                                            tmpDev.strPW, _
                                                            tmpDev.strID, _
                                                            GetLanguage(tmpDev.strLanguage) & GetDecSeparator(tmpDev.strSeparator), _
                                                            txtLocalDirectory.Text & "\" & tmpDev.strID, _
                                                            blnIsGateway, _
                                                            blnIsNew, _
                                                            New CallBackFunct(AddressOf ResultCallback))

            tmpDev.thDownloadThread = New Thread(AddressOf downloadThreadState.myStartThread)
            tmpDev.intDownloadStatus = EnumDownloadStatus.STARTED
            UpdateDeviceFromID(tmpDev)
            ' Started only once Devices holds STARTED and the thread, so ResultCallback finds both.
            tmpDev.thDownloadThread.Start()
        End If
    End Sub

    ''' <summary>
    ''' Toggles between the collapsed (350) and expanded (400) heights. The download, periodic,
    ''' monitor and details buttons are disabled while the settings are open, and they come back
    ''' only when the grid has rows.
    ''' </summary>
    Private Sub btnDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetail.Click
        If Me.Height = 350 Then
            Me.Height = 400
            btnDetail.Text = "Close settings"
            btnFileDownload.Enabled = False
            btnStartStop.Enabled = False
            btnDetails.Enabled = False
            btnMonitor.Enabled = False
        Else
            Me.Height = 350
            btnDetail.Text = "Open settings"
            btnFileDownload.Enabled = DataGridView1.RowCount > 0
            btnStartStop.Enabled = DataGridView1.RowCount > 0
            btnMonitor.Enabled = DataGridView1.RowCount > 0
            btnDetails.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The button text serves as the running/stopped state.
    ''' </summary>
    Private Sub btnStartStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartStop.Click
        If btnStartStop.Text = "Start Periodic Reading" Then
            If StartStopTimer(True) Then
                Me.Cursor = Cursors.WaitCursor
                ' Takes one immediate reading of all enabled rows before handing over to the timer
                ' countdown.
                Call upLoadGridReadings()
                Me.Cursor = Cursors.Default
                btnStartStop.Text = "Stop Periodic Reading"
                btnFileDownload.Enabled = False
                btnDetail.Enabled = False
            End If

        Else
            StartStopTimer(False)
        End If
    End Sub

    ''' <summary>
    ''' Each tick decrements the counter of every enabled device, and a counter reaching zero
    ''' triggers a download. The Select table implies one step is 30 s: 2 steps is 1 min and 10
    ''' steps is 5 min. A step count not in the table leaves tmsInterval unchanged.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim dteNow As DateTime = Now
        Static tmpFont As New Font(DataGridView1.Font, FontStyle.Bold Or FontStyle.Italic)

        For idx As Integer = 0 To DataGridView1.RowCount - 1
            ' EditedFormattedValue also picks up a checkbox change that has not been committed to
            ' the cell yet.
            If DataGridView1.Rows(idx).Cells(Col1En.Name).EditedFormattedValue = True Then

                Devices(idx).intInterval -= 1

                If Devices(idx).intInterval = 0 Then
                    Try
                        ' The form is disabled while the download is launched, and the line after
                        ' the Try turns it back on whether or not an exception occurred.
                        Me.Enabled = False
                        DataGridView1.Rows(idx).Cells(Col11Status.Name).Value = "------"
                        If DataGridView1.Rows(idx).Cells(Col4Type.Name).Value.ToString = "Lan Server 2009" Then
                            Call LanDownload(DataGridView1.Rows(idx).Cells(Col2ID.Name).Value.ToString, False, False)
                        ElseIf DataGridView1.Rows(idx).Cells(Col4Type.Name).Value.ToString = "LAN-Gateway" Then
                            Call LanDownload(DataGridView1.Rows(idx).Cells(Col2ID.Name).Value.ToString, True, True)
                        Else
                            Call LanDownload(DataGridView1.Rows(idx).Cells(Col2ID.Name).Value.ToString, False, True)
                        End If

                    Catch ex As Exception
                        Me.Enabled = True
                        DataGridView1.Rows(idx).Cells(Col6LastDown.Name).Style.Font = tmpFont
                        DataGridView1.Rows(idx).Cells(Col11Status.Name).Value = "Reading error ..."
                    End Try
                    Me.Enabled = True

                    Select Case Devices(idx).intNumbOfStep
                        Case 1 ' 30 s
                            tmsInterval = TimeSpan.Parse("0:0:30")
                        Case 2 ' 1 min
                            tmsInterval = TimeSpan.Parse("0:1:0")
                        Case 10 '  5 min
                            tmsInterval = TimeSpan.Parse("0:5:0")
                        Case 20 ' 10 min
                            tmsInterval = TimeSpan.Parse("0:10:0")
                        Case 60 '    30 min
                            tmsInterval = TimeSpan.Parse("0:30:0")
                        Case 120 '   1 hour
                            tmsInterval = TimeSpan.Parse("1:0:0")
                        Case 240 '   2 hours
                            tmsInterval = TimeSpan.Parse("2:0:0")
                        Case 600 '   5 hours
                            tmsInterval = TimeSpan.Parse("5:0:0")
                        Case 1200 ' 10 hours
                            tmsInterval = TimeSpan.Parse("10:0:0")
                    End Select
                    ' Replaces the stored due time when it has already passed or when this
                    ' device's next download is sooner. For example, with a stored time 10 min
                    ' ahead, a 30 s device pulls it to 30 s ahead.
                    If (dteNow.Add(tmsInterval) < dteNextDownload) Or (dteNextDownload < dteNow) Then
                        dteNextDownload = dteNow.Add(tmsInterval)
                    End If

                    ' Reloads the countdown so this device fires again after the same number of
                    ' ticks.
                    Devices(idx).intInterval = Devices(idx).intNumbOfStep
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Polls the shared Devices list on the UI thread and shows each device's download status in
    ''' its grid row, found by matching the ID cell. Devices in NONE status are left alone.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Dim idx As Integer = 0
        Static TmpFont As New Font(DataGridView1.Font, FontStyle.Bold Or FontStyle.Italic)
        Static otherFont As New Font(DataGridView1.Font, FontStyle.Regular)

        If Not Devices Is Nothing Then
            For Each tmpDev As Device In Devices
                idx = 0

                For Each tmpFoundRow As DataGridViewRow In DataGridView1.Rows
                    ' If no row matches, idx ends equal to Rows.Count, and the idx < Rows.Count
                    ' checks below skip the grid update.
                    If tmpFoundRow.Cells(Col2ID.Name).Value.ToString = tmpDev.strID Then
                        Exit For
                    End If
                    idx += 1
                Next

                Select Case tmpDev.intDownloadStatus
                    Case EnumDownloadStatus.STARTED
                        If idx < DataGridView1.Rows.Count Then
                            DataGridView1.Rows(idx).Cells(Col6LastDown.Name).Style.Font = otherFont
                            DataGridView1.Rows(idx).Cells(Col11Status.Name).Value = "Reading..."
                        End If
                    ' After the result is shown, the status is reset to NONE and written back, so
                    ' each completion is shown once and not on every tick.
                    Case EnumDownloadStatus.COMPLITED
                        If idx < DataGridView1.Rows.Count Then
                            If tmpDev.blnDownloadResult Then
                                ' The last-download cell gets the local time of this poll, not the
                                ' time the worker finished.
                                DataGridView1.Rows(idx).Cells(Col6LastDown.Name).Value = Now.ToString
                                DataGridView1.Rows(idx).Cells(Col6LastDown.Name).Style.Font = otherFont
                                DataGridView1.Rows(idx).Cells(Col11Status.Name).Value = "OK"
                            Else
                                DataGridView1.Rows(idx).Cells(Col6LastDown.Name).Style.Font = TmpFont
                                DataGridView1.Rows(idx).Cells(Col11Status.Name).Value = "Reading error ..."

                            End If

                        End If
                        tmpDev.intDownloadStatus = EnumDownloadStatus.NONE
                        UpdateDeviceFromID(tmpDev)


                End Select
            Next
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim result As DialogResult = FolderBrowserDialog1.ShowDialog()

        If result = DialogResult.OK Then
            txtLocalDirectory.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub txtLocalDirectory_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLocalDirectory.TextChanged
        lblLocalDir.Text = txtLocalDirectory.Text
    End Sub

    ''' <summary>
    ''' Before the settings dialog opens, any open monitor windows and the periodic timer are
    ''' stopped, after the user confirms. A cancel skips the dialog. An OK from the dialog rebuilds
    ''' the grid from Devices and saves the file, so both follow the Devices list.
    ''' </summary>
    Private Sub btnDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetails.Click
        Dim tmpResult As DialogResult
        Dim blnLocMonit As Boolean = False

        If Not Devices Is Nothing Then
            For Each Dev As Device In Devices
                ' A nonzero Monitor value is compared with open form handles below to find that
                ' device's monitor window.
                If Not Dev.Monitor = 0 Then
                    blnLocMonit = True
                    Exit For
                End If
            Next
        End If

        If blnLocMonit Or Timer1.Enabled Then
            tmpResult = MessageBox.Show("All reading procedures will be stopped!" & vbNewLine & "Confirm?", _
                                        "Attention", _
                                        MessageBoxButtons.OKCancel, _
                                        MessageBoxIcon.Information, _
                                        MessageBoxDefaultButton.Button2)
            If tmpResult = DialogResult.OK Then
                If blnLocMonit Then
                    For Each Dev As Device In Devices
                        If Not Dev.Monitor = 0 Then
                            ' Closing a window inside the OpenForms loop is followed at once by
                            ' Exit For, so the loop does not continue over the changed collection.
                            For Each op As Form In My.Application.OpenForms
                                If op.Handle = Dev.Monitor Then
                                    op.Close()

                                    Exit For
                                End If
                            Next
                        End If
                    Next

                    ListMonitor.Close()
                End If

                If Timer1.Enabled Then StartStopTimer(False)
            End If
        End If


        ' tmpResult stays at its default unless the message box was shown. Details therefore opens
        ' when the user confirmed or when the box was not shown.
        If tmpResult <> DialogResult.Cancel Then
            tmpResult = Details.ShowDialog

            If tmpResult = DialogResult.OK Then
                UpdateDataGridFromDevices()
                SaveInfoCfgLans()
            End If
        End If
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The monitor grid is refreshed before the window is shown, so reopening it shows current
    ''' data.
    ''' </summary>
    Private Sub btnMonitor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMonitor.Click
        ListMonitor.UpdateDataGrid()
        ListMonitor.Show()
    End Sub

    ''' <summary>
    ''' Only while periodic reading runs, a checkbox click is copied into Devices at the same row
    ''' index. A device being enabled gets its interval set up and a full countdown, so its first
    ''' download comes one whole interval later, not at once.
    ''' </summary>
    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        If Timer1.Enabled Then
            If e.ColumnIndex = DataGridView1.Columns(Col1En.Name).Index Then
                If DataGridView1.Rows(e.RowIndex).Cells(Col1En.Index).EditedFormattedValue = True Then
                    Devices(e.RowIndex).blnEnabled = True

                    SetIntervalTimer(Devices(e.RowIndex).strInterval, Devices(e.RowIndex).intNumbOfStep)

                    Devices(e.RowIndex).intInterval = Devices(e.RowIndex).intNumbOfStep
                Else
                    Devices(e.RowIndex).blnEnabled = False
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shared completion callback handed to each worker through CallBackFunct. It finds the device
    ''' by ID, records COMPLITED and the result, and writes the device back for Timer2 to show. Then
    ''' it closes the connection if it is open and aborts the thread stored on that device. An
    ''' unknown ID or a missing Devices list leaves everything unchanged.
    ''' </summary>
    Public Shared Sub ResultCallback(ByVal blnResult As Boolean, ByVal strID As String, ByRef curConnection As HCFtpLib.Net.Ftp.FTPConnection)

        If Not Devices Is Nothing Then
            For Each Dev As Device In Devices
                If Dev.strID = strID Then
                    ' The status is stored before the connection is closed and the thread is
                    ' aborted, so Timer2 sees the result even if the later steps throw.
                    Dev.intDownloadStatus = EnumDownloadStatus.COMPLITED
                    Dev.blnDownloadResult = blnResult
                    UpdateDeviceFromID(Dev)

                    If curConnection.IsConnected Then
                        curConnection.Close()
                    End If

                    Dev.thDownloadThread.Abort()

                    Exit For
                End If

            Next

        End If
    End Sub

End Class
