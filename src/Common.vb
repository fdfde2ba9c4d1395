''' <summary>
''' Holds the shared state and lookup helpers for a set of devices listed in the main form's grid.
''' UpdateListDevice rebuilds the module-level Devices array from the grid rows. getDeviceFromList
''' hands out a copy of one entry by ID, and UpdateDeviceFromID writes an edited copy back into the
''' array. The remaining functions translate between localized resource strings, fixed English keys
''' and short codes for intervals, decimal separators and languages. The UM array and the three
''' label arrays are index-aligned tables of units and per-language captions for the same 63
''' measured quantities.
''' </summary>
Module Common

    ''' <summary>
    ''' Starts as an empty string; nothing in this module reads or writes it after initialization.
    ''' </summary>
    Public strLogger As String = ""

    ''' <summary>
    ''' Per-device record that combines the grid's settings with runtime state (timer, threads,
    ''' download status). Because it is a Structure, every assignment or For Each variable is a
    ''' separate copy, so changes must be written back through an index into Devices.
    ''' </summary>
    Structure Device
        Dim strIP As String
        Dim strType As String
        Dim strUser As String
        Dim strPW As String
        Dim strLanguage As String
        Dim strSeparator As String
        ''' <summary>
        ''' The interval length in whole minutes is stored in intNumbOfStep by SetIntervalTimer;
        ''' this field is only copied along by UpdateDeviceFromID in this module.
        ''' </summary>
        Dim intInterval As Integer
        Dim intNumbOfStep As Integer
        ''' <summary>
        ''' Holds the localized interval text exactly as shown in the grid, which is the form
        ''' SetIntervalTimer and ReturnGlobInterval expect.
        ''' </summary>
        Dim strInterval As String
        Dim strID As String
        Dim strDescription As String
        Dim strLastDownload As String
        Dim tmrTimer As System.Windows.Forms.Timer
        Dim blnReadingIsActive As Boolean
        Dim blnEnabled As Boolean
        ''' <summary>
        ''' UpdateListDevice sets this to a zero pointer for every rebuilt entry.
        ''' </summary>
        Dim Monitor As IntPtr
        Dim blnDownloadResult As Boolean
        ''' <summary>
        ''' A freshly created Device has NONE here, because NONE is the enum's zero value.
        ''' </summary>
        Dim intDownloadStatus As EnumDownloadStatus
        Dim thDownloadThread As Threading.Thread
        Dim thMonitorThread As Threading.Thread
    End Structure

    ''' <summary>
    ''' NONE is 0, so a Device created by ReDim starts in this state without any explicit
    ''' assignment.
    ''' </summary>
    Enum EnumDownloadStatus
        NONE = 0
        STARTED = 1
        COMPLITED = 2
    End Enum

    Public Const PREFIX_FTP As String = "ftp://"
    Public Const PREFIX_EXP As String = "exp"
    Public Const SUFFIX_CSV As String = ".csv"

    Public Const PREFIX_RTM As String = "rtm"
    Public Const PREFIX_RTS As String = "rtslv"
    Public Const PREFIX_SLV As String = "slv"

    ''' <summary>
    ''' Two fixed device type names, kept as constants so that comparisons against the grid's type
    ''' column use identical text.
    ''' </summary>
    Public Const NEWTYPE_NAME As String = "LAN-Gateway"
    Public Const OLDTYPE_NAME As String = "Lan Server 2009"

    ''' <summary>
    ''' Unit for each measured quantity, index-aligned with ITLabel, DELabel and ENLabel (63 entries
    ''' each). For example, index 13 is the frequency caption in every label table and "Hz" here,
    ''' and index 0 (the date/time caption) has an empty unit. Dimensionless entries such as cos
    ''' phi, the tariff and the alarm states also have "".
    ''' </summary>
    Public UM() As String = {"", _
                             "kW", _
                             "kVAR", _
                             "kVA", _
                             "kWh", _
                             "kWh", _
                             "kWh", _
                             "kWh", _
                             "kVARh", _
                             "kVARh", _
                             "kVARh", _
                             "kVARh", _
                             "", _
                             "Hz", _
                             "", _
                             "kWh", _
                             "kWh", _
                             "kWh", _
                             "kWh", _
                             "kWh", _
                             "kWh", _
                             "kWh", _
                             "kWh", _
                             "kWh", _
                             "kWh", _
                             "kWh", _
                             "kWh", _
                             "kVARh", _
                             "kVARh", _
                             "kVARh", _
                             "kVARh", _
                             "kVARh", _
                             "kVARh", _
                             "kVARh", _
                             "kVARh", _
                             "kVARh", _
                             "kVARh", _
                             "kVARh", _
                             "kVARh", _
                             "kW", _
                             "kW", _
                             "kW", _
                             "V", _
                             "V", _
                             "V", _
                             "A", _
                             "A", _
                             "A", _
                             "kVAR", _
                             "kVAR", _
                             "kVAR", _
                             "kVA", _
                             "kVA", _
                             "kVA", _
                             "", _
                             "", _
                             "", _
                             "V", _
                             "V", _
                             "V", _
                             "", _
                             "", _
                             ""}


    ''' <summary>
    ''' Italian captions in the same index order as UM and the other label tables. Most entries end
    ''' with a space so that a value can be appended directly after the caption.
    ''' </summary>
    Public ITLabel() As String = {"Data e ora: ", _
                                 "Potenza Attiva Sigma L ", _
                                 "Potenza Reattiva Sigma L ", _
                                 "Potenza Apparente Sigma L  ", _
                                 "Energia Attiva Sigma L T1, imp ", _
                                 "Energia Attiva Sigma L T2, imp ", _
                                 "Energia Attiva Sigma L T1, exp ", _
                                 "Energia Attiva Sigma L T2, exp ", _
                                 "Energia Reattiva Sigma L T1, imp ", _
                                 "Energia Reattiva Sigma L T2, imp ", _
                                 "Energia Reattiva Sigma L T1, exp ", _
                                 "Energia Reattiva Sigma L T2, exp ", _
                                 "cos phi Sigma L ", _
                                 "Frequenza ", _
                                 "Tariffa attiva ", _
                                 "Energia Attiva L1 T1, imp ", _
                                 "Energia Attiva L2 T1, imp ", _
                                 "Energia Attiva L3 T1, imp ", _
                                 "Energia Attiva L1 T2, imp ", _
                                 "Energia Attiva L2 T2, imp ", _
                                 "Energia Attiva L3 T2, imp ", _
                                 "Energia Attiva L1 T1, exp ", _
                                 "Energia Attiva L2 T1, exp ", _
                                 "Energia Attiva L3 T1, exp ", _
                                 "Energia Attiva L1 T2, exp ", _
                                 "Energia Attiva L2 T2, exp ", _
                                 "Energia Attiva L3 T2, exp ", _
                                 "Energia Reattiva L1 T1, imp ", _
                                 "Energia Reattiva L2 T1, imp ", _
                                 "Energia Reattiva L3 T1, imp ", _
                                 "Energia Reattiva L1 T2, imp ", _
                                 "Energia Reattiva L2 T2, imp ", _
                                 "Energia Reattiva L3 T2, imp ", _
                                 "Energia Reattiva L1 T1, exp ", _
                                 "Energia Reattiva L2 T1, exp ", _
                                 "Energia Reattiva L3 T1, exp ", _
                                 "Energia Reattiva L1 T2, exp ", _
                                 "Energia Reattiva L2 T2, exp ", _
                                 "Energia Reattiva L3 T2, exp ", _
                                 "Potenza Attiva L1 ", _
                                 "Potenza Attiva L2 ", _
                                 "Potenza Attiva L3 ", _
                                 "Tensione L1-N ", _
                                 "Tensione L2-N ", _
                                 "Tensione L3-N ", _
                                 "Corrente L1 ", _
                                 "Corrente L2 ", _
                                 "Corrente L3 ", _
                                 "Potenza Reattiva L1 ", _
                                 "Potenza Reattiva L2 ", _
                                 "Potenza Reattiva L3 ", _
                                 "Potenza Apparente L1 ", _
                                 "Potenza Apparente L2 ", _
                                 "Potenza Apparente L3 ", _
                                 "cos phi L1 ", _
                                 "cos phi L2 ", _
                                 "cos phi L3 ", _
                                 "Tensione L1-L2 ", _
                                 "Tensione L2-L3 ", _
                                 "Tensione L3-L1 ", _
                                 "Stato allarme di fabbrica L1 ", _
                                 "Stato allarme di fabbrica L2 ", _
                                 "Stato allarme di fabbrica L3 "}

    ''' <summary>
    ''' German captions, index-aligned with UM, ITLabel and ENLabel; adding or removing an entry in
    ''' one table shifts every later index out of step with the others.
    ''' </summary>
    Public DELabel() As String = {"Datum und Zeit: ", _
                                  "Wirkleistung Sigma L ", _
                                  "Blindleistung Sigma L ", _
                                  "Scheinleistung Sigma L ", _
                                  "Wirkenergie Sigma L T1, imp ", _
                                  "Wirkenergie Sigma L T2, imp ", _
                                  "Wirkenergie Sigma L T1, exp ", _
                                  "Wirkenergie Sigma L T2, exp ", _
                                  "Blindenergie Sigma L T1, imp ", _
                                  "Blindenergie Sigma L T2, imp ", _
                                  "Blindenergie Sigma L T1, exp ", _
                                  "Blindenergie Sigma L T2, exp ", _
                                  "cos phi Sigma L ", _
                                  "Frequenz ", _
                                  "Laufender Tarif ", _
                                  "Wirkenergie L1 T1, imp ", _
                                  "Wirkenergie L2 T1, imp ", _
                                  "Wirkenergie L3 T1, imp ", _
                                  "Wirkenergie L1 T2, imp ", _
                                  "Wirkenergie L2 T2, imp ", _
                                  "Wirkenergie L3 T2, imp ", _
                                  "Wirkenergie L1 T1, exp ", _
                                  "Wirkenergie L2 T1, exp ", _
                                  "Wirkenergie L3 T1, exp ", _
                                  "Wirkenergie L1 T2, exp ", _
                                  "Wirkenergie L2 T2, exp ", _
                                  "Wirkenergie L3 T2, exp ", _
                                  "Blindenergie L1 T1, imp ", _
                                  "Blindenergie L2 T1, imp ", _
                                  "Blindenergie L3 T1, imp ", _
                                  "Blindenergie L1 T2, imp ", _
                                  "Blindenergie L2 T2, imp ", _
                                  "Blindenergie L3 T2, imp ", _
                                  "Blindenergie L1 T1, exp ", _
                                  "Blindenergie L2 T1, exp ", _
                                  "Blindenergie L3 T1, exp ", _
                                  "Blindenergie L1 T2, exp ", _
                                  "Blindenergie L2 T2, exp ", _
                                  "Blindenergie L3 T2, exp ", _
                                  "Wirkleistung L1 ", _
                                  "Wirkleistung L2 ", _
                                  "Wirkleistung L3 ", _
                                  "Spannung L1-N ", _
                                  "Spannung L2-N ", _
                                  "Spannung L3-N ", _
                                  "Strom L1 ", _
                                  "Strom L2 ", _
                                  "Strom L3 ", _
                                  "Blindleistung L1 ", _
                                  "Blindleistung L2 ", _
                                  "Blindleistung L3 ", _
                                  "Scheinleistung L1 ", _
                                  "Scheinleistung L2 ", _
                                  "Scheinleistung L3 ", _
                                  "cos phi L1 ", _
                                  "cos phi L2 ", _
                                  "cos phi L3 ", _
                                  "Spannung L1-L2 ", _
                                  "Spannung L2-L3 ", _
                                  "Spannung L3-L1 ", _
                                  "Status Hersteller Alarm L1 ", _
                                  "Status Hersteller Alarm L2 ", _
                                  "Status Hersteller Alarm L3 "}

    ''' <summary>
    ''' English captions in the same 63-entry order as the other tables: index 0 is date/time, 1-14
    ''' are the Sigma L totals, 15-38 are the per-phase energies, and 39-62 are the per-phase
    ''' instantaneous values and alarm states.
    ''' </summary>
    Public ENLabel() As String = {"Date and time: ", _
                                  "Active Power Sigma L ", _
                                  "Reactive Power Sigma L ", _
                                  "Apparent Power Sigma L ", _
                                  "Active Energy Sigma L T1, imp ", _
                                  "Active Energy Sigma L T2, imp ", _
                                  "Active Energy Sigma L T1, exp ", _
                                  "Active Energy Sigma L T2, exp ", _
                                  "Reactive Energy Sigma L T1, imp ", _
                                  "Reactive Energy Sigma L T2, imp ", _
                                  "Reactive Energy Sigma L T1, exp ", _
                                  "Reactive Energy Sigma L T2, exp ", _
                                  "cos phi Sigma L ", _
                                  "Frequency ", _
                                  "Running Tariff ", _
                                  "Active Energy L1 T1, imp ", _
                                  "Active Energy L2 T1, imp ", _
                                  "Active Energy L3 T1, imp ", _
                                  "Active Energy L1 T2, imp ", _
                                  "Active Energy L2 T2, imp ", _
                                  "Active Energy L3 T2, imp ", _
                                  "Active Energy L1 T1, exp ", _
                                  "Active Energy L2 T1, exp ", _
                                  "Active Energy L3 T1, exp ", _
                                  "Active Energy L1 T2, exp ", _
                                  "Active Energy L2 T2, exp ", _
                                  "Active Energy L3 T2, exp ", _
                                  "Reactive Energy L1 T1, imp ", _
                                  "Reactive Energy L2 T1, imp ", _
                                  "Reactive Energy L3 T1, imp ", _
                                  "Reactive Energy L1 T2, imp ", _
                                  "Reactive Energy L2 T2, imp ", _
                                  "Reactive Energy L3 T2, imp ", _
                                  "Reactive Energy L1 T1, exp ", _
                                  "Reactive Energy L2 T1, exp ", _
                                  "Reactive Energy L3 T1, exp ", _
                                  "Reactive Energy L1 T2, exp ", _
                                  "Reactive Energy L2 T2, exp ", _
                                  "Reactive Energy L3 T2, exp ", _
                                  "Active Power L1 ", _
                                  "Active Power L2 ", _
                                  "Active Power L3 ", _
                                  "Voltage L1-N ", _
                                  "Voltage L2-N ", _
                                  "Voltage L3-N ", _
                                  "Current L1 ", _
                                  "Current L2 ", _
                                  "Current L3 ", _
                                  "Reactive Power L1 ", _
                                  "Reactive Power L2 ", _
                                  "Reactive Power L3 ", _
                                  "Apparent Power L1 ", _
                                  "Apparent Power L2 ", _
                                  "Apparent Power L3 ", _
                                  "cos phi L1 ", _
                                  "cos phi L2 ", _
                                  "cos phi L3 ", _
                                  "Voltage L1-L2 ", _
                                  "Voltage L2-L3 ", _
                                  "Voltage L3-L1 ", _
                                  "Factory Alarm Status L1 ", _
                                  "Factory Alarm Status L2 ", _
                                  "Factory Alarm Status L3 "}

    Public strGlobDeviceID As String
    Public strGlobIPAddress As String
    Public strGlobUser As String
    Public strGlobPW As String
    Public strGlobLanguage As String
    Public strGlobSeparator As String
    Public strGlobDeviceGateway As String = ""
    ''' <summary>
    ''' Shared by every device. Each SetIntervalTimer call overwrites it, so it holds the interval
    ''' from the most recent call rather than a per-device value.
    ''' </summary>
    Public tmsInterval As System.TimeSpan
    ''' <summary>
    ''' Evaluated once, when the module is first initialized, from the working directory at that
    ''' moment. Later changes of the current directory do not update this path.
    ''' </summary>
    Public strTmpFileName As String = System.IO.Directory.GetCurrentDirectory() + "\temp.csv"
    ''' <summary>
    ''' Stays Nothing until UpdateListDevice finds at least one grid row. getDeviceFromList and
    ''' UpdateDeviceFromID both check for Nothing before iterating.
    ''' </summary>
    Public Devices() As Device

    ''' <summary>
    ''' Rebuilds Devices so that entry i mirrors grid row i, copying the enabled flag, address,
    ''' type, interval, language, password, separator, user, ID, description and last-download text.
    ''' </summary>
    Public Sub UpdateListDevice()
        Dim intListDevCount As Integer
        Dim intCount As Integer
        intListDevCount = MainForm.DataGridView1.Rows.Count
        ' With zero rows, the array is left untouched, so it keeps whatever it held before, or
        ' stays Nothing on the first call.
        If intListDevCount > 0 Then
            ' ReDim without Preserve creates a fresh array. Every runtime field (tmrTimer, both
            ' threads, intInterval, intNumbOfStep, blnDownloadResult, intDownloadStatus) is reset
            ' to Nothing, 0, False or NONE, and references held only in the old array are dropped.
            ReDim Devices(intListDevCount - 1)
            For intCount = 0 To intListDevCount - 1
                ' Cells are read by column name and row index, so the grid's column order does not
                ' matter here. The enabled cell is converted with CBool, while text columns go
                ' through Value.ToString.
                Devices(intCount).blnEnabled = CBool(MainForm.DataGridView1(MainForm.Col1En.Name, intCount).Value)
                Devices(intCount).strIP = MainForm.DataGridView1(MainForm.Col3Addr.Name, intCount).Value.ToString
                Devices(intCount).strType = MainForm.DataGridView1(MainForm.Col4Type.Name, intCount).Value.ToString
                Devices(intCount).strInterval = MainForm.DataGridView1(MainForm.Col13Interval.Name, intCount).Value.ToString
                ' Language and separator are the only columns with a fallback: when the cell holds
                ' nothing, the device gets an empty string instead of having ToString called on
                ' the cell value.
                If Not MainForm.DataGridView1(MainForm.Col9Langue.Name, intCount).Value = Nothing Then
                    Devices(intCount).strLanguage = MainForm.DataGridView1(MainForm.Col9Langue.Name, intCount).Value.ToString
                Else
                    Devices(intCount).strLanguage = ""
                End If
                Devices(intCount).strPW = MainForm.DataGridView1(MainForm.Col8Pw.Name, intCount).Value.ToString
                If Not MainForm.DataGridView1(MainForm.Col10SepDec.Name, intCount).Value = Nothing Then
                    Devices(intCount).strSeparator = MainForm.DataGridView1(MainForm.Col10SepDec.Name, intCount).Value.ToString
                Else
                    Devices(intCount).strSeparator = ""
                End If

                Devices(intCount).strUser = MainForm.DataGridView1(MainForm.Col7UName.Name, intCount).Value.ToString
                Devices(intCount).strID = MainForm.DataGridView1(MainForm.Col2ID.Name, intCount).Value.ToString
                Devices(intCount).strDescription = MainForm.DataGridView1(MainForm.Col5Descr.Name, intCount).Value.ToString
                Devices(intCount).strLastDownload = MainForm.DataGridView1(MainForm.Col6LastDown.Name, intCount).Value.ToString
                ' Every rebuilt device starts with no reading in progress, whatever state it had
                ' before the rebuild.
                Devices(intCount).blnReadingIsActive = False
                Devices(intCount).Monitor = 0
            Next

        End If
    End Sub

    ''' <summary>
    ''' Linear search by ID. On the first match, a copy of that Device is placed in refDevice and
    ''' the function returns True; a later duplicate ID is never reached. When Devices is Nothing or
    ''' no entry matches, the function returns False and leaves refDevice unchanged. Edits to the
    ''' returned copy do not reach Devices until they are passed to UpdateDeviceFromID.
    ''' </summary>
    Public Function getDeviceFromList(ByVal strID As String, ByRef refDevice As Device) As Boolean
        If Not Devices Is Nothing Then
            Dim dev As Device
            For Each dev In Devices
                If dev.strID = strID Then
                    refDevice = dev
                    Return True
                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Maps a localized interval string to its length in minutes (intNumbOfStep) and to the shared
    ''' tmsInterval. For example, the 2-hour resource gives 120 and 2:00:00. Text matching no case
    ''' leaves both intNumbOfStep and tmsInterval unchanged.
    ''' </summary>
    Public Sub SetIntervalTimer(ByVal strInterval As String, ByRef intNumbOfStep As Integer)
        Select Case strInterval
            Case My.Resources.str30min
                intNumbOfStep = 30
                ' Each TimeSpan literal equals the step count in minutes: 30 minutes here, 60 for
                ' one hour, and so on up to 1440 for 24 hours.
                tmsInterval = System.TimeSpan.Parse("0:30:00")
            Case My.Resources.str1ora
                intNumbOfStep = 60
                tmsInterval = System.TimeSpan.Parse("1:0:0")
            Case My.Resources.str2ore
                intNumbOfStep = 120
                tmsInterval = System.TimeSpan.Parse("2:0:0")
            Case My.Resources.str4ore
                intNumbOfStep = 240
                tmsInterval = System.TimeSpan.Parse("4:0:0")
            Case My.Resources.str8ore
                intNumbOfStep = 480
                tmsInterval = System.TimeSpan.Parse("8:0:0")
            Case My.Resources.str24ore
                intNumbOfStep = 1440
                ' "1.0:0:0" uses the days.hours:minutes:seconds form, so this parses to exactly
                ' one day, matching 1440 minutes.
                tmsInterval = System.TimeSpan.Parse("1.0:0:0")
        End Select
    End Sub

    ''' <summary>
    ''' Converts a fixed English interval key into the localized resource text. It is the inverse of
    ''' ReturnGlobInterval, so "2 hour" goes to str2ore and back to "2 hour". Any other key returns
    ''' "".
    ''' </summary>
    Public Function ReturnLocalInterval(ByVal strInterval As String) As String
        Dim strReturn As String = ""
        Select Case strInterval
            Case "30 min"
                strReturn = My.Resources.str30min
            Case "1 hour"
                strReturn = My.Resources.str1ora
            Case "2 hour"
                strReturn = My.Resources.str2ore
            Case "4 hour"
                strReturn = My.Resources.str4ore
            Case "8 hour"
                strReturn = My.Resources.str8ore
            Case "24 hour"
                strReturn = My.Resources.str24ore
        End Select
        Return strReturn
    End Function

    ''' <summary>
    ''' Converts localized interval text back into its fixed English key, which does not depend on
    ''' the UI language. Unrecognized text returns "", so the result should be checked before it is
    ''' stored.
    ''' </summary>
    Public Function ReturnGlobInterval(ByVal strInterval As String) As String
        Dim strReturn As String = ""
        Select Case strInterval
            Case My.Resources.str30min
                strReturn = "30 min"
            Case My.Resources.str1ora
                strReturn = "1 hour"
            Case My.Resources.str2ore
                strReturn = "2 hour"
            Case My.Resources.str4ore
                strReturn = "4 hour"
            Case My.Resources.str8ore
                strReturn = "8 hour"
            Case My.Resources.str24ore
                strReturn = "24 hour"
        End Select
        Return strReturn
    End Function

    ''' <summary>
    ''' Maps the fixed keys "Comma" and "Dot" to their localized resource text. Any other input
    ''' returns "".
    ''' </summary>
    Public Function ReturnLocalSeparatore(ByVal strSeparatore As String) As String
        Dim strReturn As String = ""
        Select Case strSeparatore
            Case "Comma"
                strReturn = My.Resources.strComma
            Case "Dot"
                strReturn = My.Resources.strDot
        End Select
        Return strReturn
    End Function

    ''' <summary>
    ''' Inverse of ReturnLocalSeparatore: localized comma or dot text becomes "Comma" or "Dot", and
    ''' anything else becomes "".
    ''' </summary>
    Public Function ReturnGlobSeparatore(ByVal strSeparatore As String) As String
        Dim strReturn As String = ""
        Select Case strSeparatore
            Case My.Resources.strComma
                strReturn = "Comma"
            Case My.Resources.strDot
                strReturn = "Dot"
        End Select
        Return strReturn
    End Function

    ''' <summary>
    ''' Writes every field of sourceDev into the first Devices entry whose strID matches. It is the
    ''' write-back half of getDeviceFromList: fetch a copy, edit it, then pass it here. With no
    ''' match, or with Devices still Nothing, the call does nothing.
    ''' </summary>
    Public Sub UpdateDeviceFromID(ByVal sourceDev As Device)
        Dim intval As Integer = 0
        If Not Devices Is Nothing Then
            Dim dev As Device
            ' The For Each variable is only a copy of the structure, so the loop keeps its own
            ' index in intval and assigns through Devices(intval) to change the stored element.
            For Each dev In Devices
                If dev.strID = sourceDev.strID Then
                    Devices(intval).strIP = sourceDev.strIP
                    Devices(intval).strType = sourceDev.strType
                    Devices(intval).strUser = sourceDev.strUser
                    Devices(intval).strPW = sourceDev.strPW
                    Devices(intval).strLanguage = sourceDev.strLanguage
                    Devices(intval).strSeparator = sourceDev.strSeparator
                    Devices(intval).intInterval = sourceDev.intInterval
                    Devices(intval).intNumbOfStep = sourceDev.intNumbOfStep
                    Devices(intval).strInterval = sourceDev.strInterval
                    Devices(intval).strID = sourceDev.strID
                    Devices(intval).strDescription = sourceDev.strDescription
                    Devices(intval).strLastDownload = sourceDev.strLastDownload
                    ' Timer and thread references are copied as references, so after this call the
                    ' array entry and sourceDev refer to the same timer and thread objects.
                    Devices(intval).tmrTimer = sourceDev.tmrTimer
                    Devices(intval).blnReadingIsActive = sourceDev.blnReadingIsActive
                    Devices(intval).blnEnabled = sourceDev.blnEnabled
                    Devices(intval).Monitor = sourceDev.Monitor
                    Devices(intval).blnDownloadResult = sourceDev.blnDownloadResult
                    Devices(intval).intDownloadStatus = sourceDev.intDownloadStatus
                    Devices(intval).thDownloadThread = sourceDev.thDownloadThread
                    Devices(intval).thMonitorThread = sourceDev.thMonitorThread

                    ' Returns after the first match, so a later entry with the same ID is never
                    ' updated.
                    Return
                End If
                ' Advanced only after a non-matching entry, so intval always equals the position
                ' of the element being examined.
                intval = intval + 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' Maps a language display name to a short code: "English" gives "uk", "Italiano" gives "it"
    ''' and "Deutsch" gives "de". The match is against these literal names rather than resource
    ''' strings, and any other text returns "".
    ''' </summary>
    Public Function GetLanguage(ByVal strLangue As String) As String
        Dim strReturn As String = ""
        Select Case strLangue
            Case "English"
                strReturn = "uk"
            Case "Italiano"
                strReturn = "it"
            Case "Deutsch"
                strReturn = "de"
        End Select
        Return strReturn
    End Function

    ''' <summary>
    ''' Maps localized separator text to a one-letter code, "c" for comma and "d" for dot. Text
    ''' matching neither resource returns "".
    ''' </summary>
    Public Function GetDecSeparator(ByVal strDecSep As String) As String
        Dim strReturn As String = ""
        Select Case strDecSep
            Case My.Resources.strComma
                strReturn = "c"
            Case My.Resources.strDot
                strReturn = "d"
        End Select
        Return strReturn
    End Function

End Module
