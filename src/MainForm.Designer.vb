<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.btnFileDownload = New System.Windows.Forms.Button()
        Me.btnDetail = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.txtLocalDirectory = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.lblLocalDir = New System.Windows.Forms.Label()
        Me.btnStartStop = New System.Windows.Forms.Button()
        Me.lblDonwInProgress = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Col1En = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Col2ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col3Addr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col5Descr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col6LastDown = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col13Interval = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col11Status = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col4Type = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Col7UName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col8Pw = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col9Langue = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Col10SepDec = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.btnDetails = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.btnMonitor = New System.Windows.Forms.Button()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnFileDownload
        '
        Me.btnFileDownload.Location = New System.Drawing.Point(15, 243)
        Me.btnFileDownload.Name = "btnFileDownload"
        Me.btnFileDownload.Size = New System.Drawing.Size(84, 45)
        Me.btnFileDownload.TabIndex = 3
        Me.btnFileDownload.Text = "Single Reading"
        Me.btnFileDownload.UseVisualStyleBackColor = True
        '
        'btnDetail
        '
        Me.btnDetail.Location = New System.Drawing.Point(342, 243)
        Me.btnDetail.Name = "btnDetail"
        Me.btnDetail.Size = New System.Drawing.Size(84, 45)
        Me.btnDetail.TabIndex = 12
        Me.btnDetail.Text = "Open Settings"
        Me.btnDetail.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 60000
        '
        'txtLocalDirectory
        '
        Me.txtLocalDirectory.Location = New System.Drawing.Point(12, 347)
        Me.txtLocalDirectory.Name = "txtLocalDirectory"
        Me.txtLocalDirectory.ReadOnly = True
        Me.txtLocalDirectory.Size = New System.Drawing.Size(346, 20)
        Me.txtLocalDirectory.TabIndex = 19
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(375, 342)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(28, 27)
        Me.btnBrowse.TabIndex = 20
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 331)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(78, 13)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Local Directory"
        '
        'lblLocalDir
        '
        Me.lblLocalDir.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLocalDir.Location = New System.Drawing.Point(15, 178)
        Me.lblLocalDir.Name = "lblLocalDir"
        Me.lblLocalDir.Size = New System.Drawing.Size(312, 19)
        Me.lblLocalDir.TabIndex = 22
        Me.lblLocalDir.Text = "Local Directory"
        '
        'btnStartStop
        '
        Me.btnStartStop.Location = New System.Drawing.Point(124, 243)
        Me.btnStartStop.Name = "btnStartStop"
        Me.btnStartStop.Size = New System.Drawing.Size(84, 45)
        Me.btnStartStop.TabIndex = 25
        Me.btnStartStop.Text = "Start Periodic Reading"
        Me.btnStartStop.UseVisualStyleBackColor = True
        '
        'lblDonwInProgress
        '
        Me.lblDonwInProgress.AutoSize = True
        Me.lblDonwInProgress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDonwInProgress.ForeColor = System.Drawing.Color.Red
        Me.lblDonwInProgress.Location = New System.Drawing.Point(372, 203)
        Me.lblDonwInProgress.Name = "lblDonwInProgress"
        Me.lblDonwInProgress.Size = New System.Drawing.Size(132, 13)
        Me.lblDonwInProgress.TabIndex = 27
        Me.lblDonwInProgress.Text = "Reading in progress..."
        Me.lblDonwInProgress.Visible = False
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col1En, Me.Col2ID, Me.Col3Addr, Me.Col5Descr, Me.Col6LastDown, Me.Col13Interval, Me.Col11Status, Me.Col4Type, Me.Col7UName, Me.Col8Pw, Me.Col9Langue, Me.Col10SepDec})
        Me.DataGridView1.Location = New System.Drawing.Point(3, 11)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(655, 156)
        Me.DataGridView1.TabIndex = 28
        '
        'Col1En
        '
        Me.Col1En.HeaderText = "Enbl."
        Me.Col1En.Name = "Col1En"
        Me.Col1En.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Col1En.Width = 50
        '
        'Col2ID
        '
        Me.Col2ID.HeaderText = "ID"
        Me.Col2ID.Name = "Col2ID"
        Me.Col2ID.ReadOnly = True
        Me.Col2ID.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Col2ID.Width = 50
        '
        'Col3Addr
        '
        Me.Col3Addr.HeaderText = "IP Address"
        Me.Col3Addr.Name = "Col3Addr"
        Me.Col3Addr.ReadOnly = True
        Me.Col3Addr.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'Col5Descr
        '
        Me.Col5Descr.HeaderText = "Description"
        Me.Col5Descr.Name = "Col5Descr"
        Me.Col5Descr.ReadOnly = True
        Me.Col5Descr.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Col5Descr.Width = 150
        '
        'Col6LastDown
        '
        Me.Col6LastDown.HeaderText = "Last valid reading"
        Me.Col6LastDown.Name = "Col6LastDown"
        Me.Col6LastDown.ReadOnly = True
        Me.Col6LastDown.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Col6LastDown.Width = 130
        '
        'Col13Interval
        '
        Me.Col13Interval.HeaderText = "Interval"
        Me.Col13Interval.Name = "Col13Interval"
        Me.Col13Interval.ReadOnly = True
        Me.Col13Interval.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Col13Interval.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col13Interval.Width = 50
        '
        'Col11Status
        '
        Me.Col11Status.HeaderText = "Status"
        Me.Col11Status.Name = "Col11Status"
        Me.Col11Status.ReadOnly = True
        '
        'Col4Type
        '
        Me.Col4Type.HeaderText = "Server Type"
        Me.Col4Type.Items.AddRange(New Object() {"LAN-Gateway", "Lan Server 2009", "Lan Server 2010"})
        Me.Col4Type.Name = "Col4Type"
        Me.Col4Type.ReadOnly = True
        Me.Col4Type.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Col4Type.Sorted = True
        Me.Col4Type.Visible = False
        Me.Col4Type.Width = 120
        '
        'Col7UName
        '
        Me.Col7UName.HeaderText = "User"
        Me.Col7UName.Name = "Col7UName"
        Me.Col7UName.ReadOnly = True
        Me.Col7UName.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Col7UName.Visible = False
        Me.Col7UName.Width = 50
        '
        'Col8Pw
        '
        Me.Col8Pw.HeaderText = "Password"
        Me.Col8Pw.Name = "Col8Pw"
        Me.Col8Pw.ReadOnly = True
        Me.Col8Pw.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Col8Pw.Visible = False
        Me.Col8Pw.Width = 50
        '
        'Col9Langue
        '
        Me.Col9Langue.HeaderText = "Language"
        Me.Col9Langue.Items.AddRange(New Object() {"English", "Deutsch", "Italiano"})
        Me.Col9Langue.Name = "Col9Langue"
        Me.Col9Langue.ReadOnly = True
        Me.Col9Langue.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Col9Langue.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Col9Langue.Visible = False
        Me.Col9Langue.Width = 70
        '
        'Col10SepDec
        '
        Me.Col10SepDec.HeaderText = "Decimal separator"
        Me.Col10SepDec.Items.AddRange(New Object() {"Comma", "Dot"})
        Me.Col10SepDec.Name = "Col10SepDec"
        Me.Col10SepDec.ReadOnly = True
        Me.Col10SepDec.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Col10SepDec.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Col10SepDec.Visible = False
        Me.Col10SepDec.Width = 70
        '
        'btnDetails
        '
        Me.btnDetails.Location = New System.Drawing.Point(233, 243)
        Me.btnDetails.Name = "btnDetails"
        Me.btnDetails.Size = New System.Drawing.Size(84, 45)
        Me.btnDetails.TabIndex = 31
        Me.btnDetails.Text = "Server Details"
        Me.btnDetails.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(560, 243)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(84, 45)
        Me.btnExit.TabIndex = 32
        Me.btnExit.Text = "EXIT"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'btnMonitor
        '
        Me.btnMonitor.Location = New System.Drawing.Point(451, 243)
        Me.btnMonitor.Name = "btnMonitor"
        Me.btnMonitor.Size = New System.Drawing.Size(84, 45)
        Me.btnMonitor.TabIndex = 33
        Me.btnMonitor.Text = "LAN Monitor"
        Me.btnMonitor.UseVisualStyleBackColor = True
        '
        'Timer2
        '
        Me.Timer2.Enabled = True
        Me.Timer2.Interval = 1000
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(663, 374)
        Me.Controls.Add(Me.btnMonitor)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnDetails)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.lblDonwInProgress)
        Me.Controls.Add(Me.btnStartStop)
        Me.Controls.Add(Me.lblLocalDir)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.txtLocalDirectory)
        Me.Controls.Add(Me.btnDetail)
        Me.Controls.Add(Me.btnFileDownload)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "MainForm"
        Me.Text = "Form1"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnFileDownload As System.Windows.Forms.Button
    Friend WithEvents btnDetail As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lblLocalDir As System.Windows.Forms.Label
    Friend WithEvents btnStartStop As System.Windows.Forms.Button
    Friend WithEvents lblDonwInProgress As System.Windows.Forms.Label
    Friend WithEvents btnDetails As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnMonitor As System.Windows.Forms.Button
    Friend WithEvents Col1En As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Col2ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col3Addr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col5Descr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col6LastDown As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col13Interval As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col11Status As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col4Type As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Col7UName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col8Pw As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col9Langue As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Col10SepDec As System.Windows.Forms.DataGridViewComboBoxColumn
    Public WithEvents txtLocalDirectory As System.Windows.Forms.TextBox
    Public WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Timer2 As System.Windows.Forms.Timer

End Class
