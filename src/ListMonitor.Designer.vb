<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ListMonitor
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ListMonitor))
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Col03ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col01IP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col02Enabled = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col03ID, Me.Col01IP, Me.Col02Enabled})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.Size = New System.Drawing.Size(275, 254)
        Me.DataGridView1.TabIndex = 0
        '
        'Col03ID
        '
        Me.Col03ID.HeaderText = "ID"
        Me.Col03ID.Name = "Col03ID"
        Me.Col03ID.ReadOnly = True
        '
        'Col01IP
        '
        Me.Col01IP.HeaderText = "IP Address"
        Me.Col01IP.Name = "Col01IP"
        Me.Col01IP.ReadOnly = True
        '
        'Col02Enabled
        '
        Me.Col02Enabled.HeaderText = "Active"
        Me.Col02Enabled.Name = "Col02Enabled"
        Me.Col02Enabled.Width = 50
        '
        'ListMonitor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(275, 254)
        Me.Controls.Add(Me.DataGridView1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "ListMonitor"
        Me.Text = "LAN Monitor"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Col03ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col01IP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col02Enabled As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
