<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ServerMonitor
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ServerMonitor))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.Col01Name = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Col2Unit = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Col02Value = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.FtpConnection1 = New HCFtpLib.Net.Ftp.FTPConnection(Me.components)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 130000
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col01Name, Me.Col2Unit, Me.Col02Value})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.Size = New System.Drawing.Size(624, 523)
        Me.DataGridView1.TabIndex = 6
        '
        'Col01Name
        '
        Me.Col01Name.HeaderText = "Name"
        Me.Col01Name.Name = "Col01Name"
        Me.Col01Name.ReadOnly = True
        Me.Col01Name.Width = 180
        '
        'Col2Unit
        '
        Me.Col2Unit.HeaderText = "Unit"
        Me.Col2Unit.Name = "Col2Unit"
        Me.Col2Unit.ReadOnly = True
        Me.Col2Unit.Width = 80
        '
        'Col02Value
        '
        Me.Col02Value.HeaderText = "Value"
        Me.Col02Value.Name = "Col02Value"
        Me.Col02Value.ReadOnly = True
        '
        'FtpConnection1
        '
        Me.FtpConnection1.ConnectMode = HCFtpLib.Net.Ftp.FTPConnectMode.Pasive
        Me.FtpConnection1.ParentControl = Me
        Me.FtpConnection1.TransferNotifyInterval = 4096
        '
        'ServerMonitor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 523)
        Me.Controls.Add(Me.DataGridView1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ServerMonitor"
        Me.Text = "Monitor LAN Server"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Col01Name As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col2Unit As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col02Value As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FtpConnection1 As HCFtpLib.Net.Ftp.FTPConnection
End Class
