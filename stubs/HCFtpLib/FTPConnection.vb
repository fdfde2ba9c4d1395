' Stand-in for the outside FTP component HCFtpLib (no registry serves it): a small replacement
' with only the members that LanFTPClient calls. It does real FTP on port 21 of ServerAddress by
' handing each command on to the framework's FtpWebRequest.
Imports System.ComponentModel
Imports System.IO
Imports System.Net

Namespace HCFtpLib.Net.Ftp

    Public Enum FTPConnectMode
        Active
        Pasive
    End Enum

    Public Class FTPConnection
        Inherits Component

        Public Property ServerAddress As String
        Public Property UserName As String
        Public Property Password As String
        Public Property ConnectMode As FTPConnectMode = FTPConnectMode.Pasive
        ''' <summary>Milliseconds; 0 keeps the framework's default.</summary>
        Public Property Timeout As Integer
        Public Property ParentControl As System.Windows.Forms.Control
        Public Property TransferNotifyInterval As Long
        Public ReadOnly Property IsConnected As Boolean
            Get
                Return blnConnected
            End Get
        End Property

        Private blnConnected As Boolean

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        ''' <summary>Logs in, so a wrong address, user or password fails here.</summary>
        Public Sub Connect()
            blnConnected = False
            Send(WebRequestMethods.Ftp.PrintWorkingDirectory, "").Close()
            blnConnected = True
        End Sub

        Public Sub Close()
            blnConnected = False
        End Sub

        ''' <summary>The names of the files in the login folder.</summary>
        Public Function GetFiles() As String()
            Using response = Send(WebRequestMethods.Ftp.ListDirectory, ""), reader As New StreamReader(response.GetResponseStream())
                Return reader.ReadToEnd().Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            End Using
        End Function

        Public Sub DownloadFile(ByVal localPath As String, ByVal remoteName As String)
            Using response = Send(WebRequestMethods.Ftp.DownloadFile, remoteName), local As FileStream = File.Create(localPath)
                response.GetResponseStream().CopyTo(local)
            End Using
        End Sub

        ''' <summary>False when the server refuses to delete the file.</summary>
        Public Function DeleteFile(ByVal remotePath As String) As Boolean
            Try
                Send(WebRequestMethods.Ftp.DeleteFile, remotePath).Close()
                Return True
            Catch ex As WebException When TypeOf ex.Response Is FtpWebResponse
                Return False
            End Try
        End Function

        ' Paths are taken from the login folder; a leading "/" names the same place.
        Private Function Send(ByVal method As String, ByVal remotePath As String) As FtpWebResponse
            Dim request = CType(WebRequest.Create("ftp://" & ServerAddress & ":21/" & remotePath.TrimStart("/"c)), FtpWebRequest)
            request.Method = method
            request.Credentials = New NetworkCredential(UserName, Password)
            request.UsePassive = (ConnectMode = FTPConnectMode.Pasive)
            request.KeepAlive = False
            If Timeout > 0 Then request.Timeout = Timeout
            Return CType(request.GetResponse(), FtpWebResponse)
        End Function

    End Class

End Namespace
