''' <summary>
''' Downloads data files from one FTP server into a local folder, merges them into existing local
''' copies, deletes them from the server afterwards and reports the outcome through a callback. The
''' constructor stores the connection details and prepares the folder, the temporary file path and
''' the shared FTPConnection1. myStartThread then either lists the server and passes matching files
''' to DownloadFile, or, for a gateway, fetches one named export file. Every download goes through
''' the same temporary file, and the connection and the lstFile field are shared by both methods.
''' </summary>
Public Class ThreadWithState
    Dim strTmpIPServer As String
    Dim strUser As String
    Dim strPW As String
    Dim strID As String
    Dim strLanAndSep As String
    Dim strPath As String
    Dim blnIsGateway As Boolean
    Dim blnIsNew As Boolean
    Dim strTmpFileName As String
    Dim fncCallBack As CallBackFunct
    Dim lstFile() As String = {""}
    Dim FTPConnection1 As New HCFtpLib.Net.Ftp.FTPConnection

    ''' <summary>
    ''' Returns False when the temporary file is missing, an exception occurs or the server-side
    ''' delete fails. A download of zero or one line is neither stored nor deleted from the server,
    ''' and the method still returns True.
    ''' </summary>
    Private Function DownloadFile(ByVal blnIsOldType As Boolean, ByVal strFileName As String) As Boolean
        Dim strFileNamePath As String = ""
        Dim strFileDownload() As String = {""}
        Dim strToWrite() As String = {""}

        Try
            'Mi collego al server
            If FTPConnection1.IsConnected = False Then
                ' Connects only when needed, so the connection used for the listing is reused.
                FTPConnection1.ServerAddress = strTmpIPServer
                FTPConnection1.UserName = strUser
                FTPConnection1.Password = strPW
                FTPConnection1.Connect()
            End If
            'Scarico il file...
            FTPConnection1.DownloadFile(strTmpFileName, strFileName)
            If IO.File.Exists(strTmpFileName) = True Then
                strFileDownload = IO.File.ReadAllLines(strTmpFileName)
                ' The temporary file is removed right after reading so the same path can serve the
                ' next file.
                IO.File.Delete(strTmpFileName)
            Else
                Return False
            End If
            If strFileDownload.Length > 1 Then
                If IO.Directory.Exists(strPath) = False Then
                    IO.Directory.CreateDirectory(strPath)
                End If
                strFileNamePath = strPath & "\" & strFileName
                'Il buffer lo alloco senza righe inutili
                ReDim strToWrite(strFileDownload.Length - 1)
                If IO.File.Exists(strFileNamePath) = True Then
                    lstFile = IO.File.ReadAllLines(strFileNamePath)
                    ' When existing plus new lines exceed MainForm.MAX_REC_FOR_FILE, the current
                    ' file is copied aside under a timestamp-prefixed name and then overwritten
                    ' with the new data only.
                    If lstFile.Length + strFileDownload.Length > MainForm.MAX_REC_FOR_FILE Then
                        'Non entro più in un unico file
                        IO.File.Copy(strFileNamePath, strPath & "\" & MainForm.putNowToString() & "_" & strFileName)
                        Array.Copy(strFileDownload, strToWrite, strFileDownload.Length - 1)
                    Else
                        'Metto nel file unico
                        ReDim strToWrite(strFileDownload.Length + (lstFile.Length - 1) - 2)
                        Array.Copy(lstFile, strToWrite, lstFile.Length - 1)
                        Array.Copy(strFileDownload, 1, strToWrite, lstFile.Length - 1, strFileDownload.Length - 2)
                    End If
                Else
                    ' A new local file gets every downloaded line except the last, header
                    ' included.
                    Array.Copy(strFileDownload, strToWrite, strFileDownload.Length - 1)
                End If
                'Scrivo sul file...
                IO.File.WriteAllLines(strFileNamePath, strToWrite)
                ' The server copy is deleted only after the local write, using the old or new
                ' routine according to the caller's flag.
                If blnIsOldType = True Then
                    If MainForm.DeleteFileFromServerOld(FTPConnection1, strFileName, strTmpIPServer) = False Then
                        Return False
                    End If
                Else
                    If MainForm.DeleteFileFromServerNew(FTPConnection1, strFileName, strTmpIPServer, strUser, strPW) = False Then
                        Return False
                    End If
                End If
            End If
        Catch ex As Exception
            ' The connection is closed only on failure; on success it stays open and is passed to
            ' the callback.
            If FTPConnection1.IsConnected = True Then FTPConnection1.Close()
            Return False
        End Try

        Return True
    End Function

    Public Sub New(ByVal IPServer As String, ByVal User As String, ByVal PW As String, ByVal ID As String, ByVal LanAndSep As String, ByVal Path As String, ByVal IsGateway As Boolean, ByVal IsNew As Boolean, ByVal callBackFunction As CallBackFunct)
        blnIsGateway = IsGateway
        blnIsNew = IsNew

        strTmpIPServer = IPServer
        strUser = User
        strPW = PW
        strID = ID
        strLanAndSep = LanAndSep
        strPath = Path
        fncCallBack = callBackFunction
        If IO.Directory.Exists(strPath) = False Then
            IO.Directory.CreateDirectory(strPath)
        End If
        strTmpFileName = strPath & "\downTmp.csv"
        FTPConnection1.ConnectMode = HCFtpLib.Net.Ftp.FTPConnectMode.Active
        ' 2 * 1000 * 60 evaluates to 120000.
        FTPConnection1.Timeout = 2 * 1000 * 60
    End Sub

    ''' <summary>
    ''' The For j and For x loops each run once, so every file gets one attempt, and the first
    ''' failed download ends the file loop with blnResult False. If the listing has no files, or
    ''' none match, blnResult stays True.
    ''' </summary>
    Public Sub myStartThread()
        Dim i As Integer
        Dim j As Integer
        Dim x As Integer
        Dim lstCurrentFile() As String = {""}
        Dim blnResult As Boolean = True

        If blnIsGateway = False Then
            For j = 0 To 0
                ' lstCurrentFile keeps the listed array because DownloadFile assigns a new array
                ' to lstFile when it merges.
                If MainForm.GetListFileFromServer(FTPConnection1, strTmpIPServer, strUser, strPW, lstFile) = True Then
                    lstCurrentFile = lstFile
                    If blnIsNew = True Then
                        For i = 0 To lstCurrentFile.Length - 1
                            If lstCurrentFile(i) <> "" Then
                                ' Only names starting with "slv" whose last 7 characters equal
                                ' strLanAndSep & ".csv" match, so strLanAndSep must be 3
                                ' characters long to match anything. Names shorter than 7
                                ' characters are skipped.
                                If lstCurrentFile(i).Length >= 7 AndAlso (lstCurrentFile(i).Substring(lstCurrentFile(i).Length - 7, 7) = strLanAndSep & ".csv") AndAlso (lstCurrentFile(i).Substring(0, 3) = "slv") Then
                                    For x = 0 To 0
                                        If DownloadFile(False, lstCurrentFile(i)) = False Then
                                            blnResult = False
                                        Else
                                            blnResult = True
                                            Exit For
                                        End If
                                    Next

                                    If blnResult = False Then Exit For
                                End If
                            End If
                        Next
                    Else
                        ' Old-type servers: every non-empty listed name is downloaded and removed
                        ' with the old delete routine.
                        For i = 0 To lstCurrentFile.Length - 1
                            If lstCurrentFile(i) <> "" Then
                                For x = 0 To 0
                                    If DownloadFile(True, lstCurrentFile(i)) = False Then
                                        blnResult = False
                                    Else
                                        blnResult = True
                                        Exit For
                                    End If
                                Next

                                If blnResult = False Then Exit For
                            End If
                        Next
                    End If
                    If blnResult = True Then Exit For
                Else
                    blnResult = False
                End If
            Next
        Else
            For j = 0 To 0
                ' Gateway mode skips the listing and fetches one file whose name uses the global
                ' strGlobDeviceGateway, not a constructor argument. On failure it waits one second
                ' before reporting.
                lstCurrentFile(0) = "exp" & strGlobDeviceGateway & strLanAndSep & ".csv"
                If DownloadFile(False, lstCurrentFile(0)) = False Then
                    blnResult = False
                    System.Threading.Thread.Sleep(1000)
                Else
                    blnResult = True
                    Exit For
                End If
            Next
        End If
        ' The callback gets the result, this device's ID and the connection, which may still be
        ' open.
        If fncCallBack IsNot Nothing Then fncCallBack(blnResult, strID, FTPConnection1)

    End Sub

End Class
