Imports System.Net.Sockets
Imports System.Runtime.ExceptionServices
Imports System.Threading

''' <summary>
''' Runs the program's own forms for a test: on an STA thread of its own, where the default form
''' instances (MainForm, Details, ListMonitor) are new, with a new current folder for LansCfg.xml.
''' </summary>
Public Module TestProgram

    Public ReadOnly Property Main As Global.LanFTPClient.MainForm
        Get
            Return Global.LanFTPClient.My.MyProject.Forms.MainForm
        End Get
    End Property

    Public ReadOnly Property LanList As Global.LanFTPClient.ListMonitor
        Get
            Return Global.LanFTPClient.My.MyProject.Forms.ListMonitor
        End Get
    End Property

    Public Function NewFolder() As String
        Dim folder = Path.Combine(Path.GetTempPath(), "lantest-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ' One STA thread for all the tests, as the program has one: the forms' timers tick on it.
    Private ReadOnly work As New Concurrent.BlockingCollection(Of Action)
    Private ReadOnly ui As Thread = StartUi()

    Private Function StartUi() As Thread
        Dim thread As New Thread(Sub()
                                     For Each job In work.GetConsumingEnumerable()
                                         job()
                                     Next
                                 End Sub) With {.IsBackground = True}
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        Return thread
    End Function

    ''' <summary>
    ''' Runs body on the UI thread in a new current folder, then disposes every form, so the next
    ''' test gets new default instances.
    ''' </summary>
    Public Sub RunProgram(ByVal body As Action(Of String))
        Dim failure As ExceptionDispatchInfo = Nothing
        Using done As New ManualResetEventSlim()
            work.Add(Sub()
                         Try
                             Global.LanFTPClient.Common.Devices = Nothing ' as at a new start
                             Environment.CurrentDirectory = NewFolder()
                             body(Environment.CurrentDirectory)
                         Catch ex As Exception
                             failure = ExceptionDispatchInfo.Capture(ex)
                         Finally
                             ' A reading still under way would report to the next test's devices.
                             For Each device In If(Global.LanFTPClient.Common.Devices, {})
                                 If device.thDownloadThread IsNot Nothing Then device.thDownloadThread.Join()
                             Next
                             For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                                 f.Dispose()
                             Next
                             done.Set()
                         End Try
                     End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>Shows MainForm as the program does; its Load reads LansCfg.xml.</summary>
    Public Function StartMain() As Global.LanFTPClient.MainForm
        Main.Show()
        Application.DoEvents()
        Return Main
    End Function

    Public Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20)
        Dim deadline = DateTime.Now.AddSeconds(seconds)
        Do Until condition()
            If DateTime.Now > deadline Then Throw New TimeoutException("condition not met in " & seconds & " s")
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Runs action on the first dialog of type T, from the modal loop that shows it.</summary>
    Public Sub WhenShown(Of T As Form)(ByVal action As Action(Of T))
        Dim poll As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler poll.Tick, Sub()
                                  Dim shown = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible AndAlso f.Modal)
                                  If shown Is Nothing Then Return
                                  poll.Dispose()
                                  action(shown)
                              End Sub
        poll.Start()
    End Sub

    ''' <summary>Clicks the button with that text, wherever it lies in the form.</summary>
    Public Sub Press(ByVal parent As Control, ByVal text As String)
        For Each child As Control In parent.Controls
            If TypeOf child Is Button AndAlso child.Text = text Then
                CType(child, Button).PerformClick()
                Return
            End If
            Press(child, text)
        Next
    End Sub

    Public Function Server(ByVal id As String, ByVal type As String, Optional ByVal password As String = "lanpw", Optional ByVal enabled As String = "True", Optional ByVal language As String = "English", Optional ByVal separator As String = "Comma", Optional ByVal interval As String = "30 min") As String
        Return String.Format("<item><property ID='{0}'/><property IPAddress='127.0.0.1'/><property Username='lan'/>" &
                             "<property Password='{1}'/><property Enabled='{2}'/><property Description='{0} desc'/>" &
                             "<property LastValidDownload=''/><property ServerType='{3}'/><property Language='{4}'/>" &
                             "<property DecimalSeparator='{5}'/><property Interval='{6}'/></item>",
                             id, password, enabled, type, language, separator, interval)
    End Function

    Public Sub WriteConfig(ByVal localDirectory As String, ByVal ParamArray servers() As String)
        File.WriteAllText("LansCfg.xml", "<?xml version='1.0' encoding='utf-8'?><Application name='LanSync'><Parameters>" &
                          "<property Path='" & localDirectory & "'/></Parameters><Servers>" & String.Join("", servers) & "</Servers></Application>")
    End Sub

    Public Function Cell(ByVal row As Integer, ByVal column As DataGridViewColumn) As Object
        Return Main.DataGridView1(column.Name, row).Value
    End Function

    ''' <summary>Raises a control's event through its protected On method, as Windows Forms does.</summary>
    Public Sub Raise(ByVal target As Object, ByVal onMethod As String, ByVal args As EventArgs)
        target.GetType().GetMethod(onMethod, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(target, {args})
    End Sub

    ''' <summary>Clicks the middle of a grid cell with the mouse, as a user does.</summary>
    Public Sub ClickCell(ByVal grid As DataGridView, ByVal column As Integer, ByVal row As Integer)
        Dim bounds = grid.GetCellDisplayRectangle(column, row, False)
        Dim args As New MouseEventArgs(MouseButtons.Left, 1, bounds.X + bounds.Width \ 2, bounds.Y + bounds.Height \ 2, 0)
        Raise(grid, "OnMouseDown", args)
        Raise(grid, "OnMouseUp", args)
        Raise(grid, "OnMouseClick", args)
        Raise(grid, "OnClick", args)
        Application.DoEvents()
    End Sub

End Module

''' <summary>
''' The device stand-in, stubs/device.py, on 127.0.0.1 port 21 for all the tests of the collection:
''' login lan/lanpw with its files in Files, and the root login with the password that the code uses.
''' </summary>
Public Class DeviceFixture
    Implements IDisposable

    Public ReadOnly Folder As String = NewFolder()
    Private ReadOnly server As Process

    Public Sub New()
        Dim script = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "stubs", "device.py")
        server = Process.Start(New ProcessStartInfo("/usr/bin/python3", String.Format("""{0}"" ""{1}"" lan lanpw PASSWORD_PLACEHOLDER", script, Folder)) With {.UseShellExecute = False, .RedirectStandardError = True})
        server.BeginErrorReadLine()
        WaitFor(Function()
                    Try
                        Using New TcpClient("127.0.0.1", 21)
                        End Using
                        Return True
                    Catch ex As SocketException
                        Return False
                    End Try
                End Function, 10)
    End Sub

    Public ReadOnly Property Files As String
        Get
            Return Path.Combine(Folder, "mnt", "mmc")
        End Get
    End Property

    ''' <summary>Empties the device and puts the files given as name, content pairs on it.</summary>
    Public Sub Holds(ByVal ParamArray nameAndContent() As String)
        For Each old In Directory.GetFiles(Files)
            File.Delete(old)
        Next
        For i = 0 To nameAndContent.Length - 1 Step 2
            File.WriteAllText(Path.Combine(Files, nameAndContent(i)), nameAndContent(i + 1))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not server.HasExited Then server.Kill()
        server.WaitForExit()
    End Sub
End Class

<CollectionDefinition("device")>
Public Class DeviceCollection
    Implements ICollectionFixture(Of DeviceFixture)
End Class
