''' <summary>
''' Edits entries of the shared Common.Devices array through this form. On load it shows the device
''' whose ID matches the selected row of MainForm's grid; if the grid has no rows, it clears the
''' form for a new entry. DeviceIndex holds the array position being shown, and blnNewConnection
''' decides whether Save appends a new element or overwrites that position. Up and Down step through
''' the array with wraparound, and Delete shifts later entries down and shrinks the array. Save and
''' Delete both close the form, and any edit disables New and navigation.
''' </summary>
Public Class Details

    Private DeviceIndex As Integer
    Private blnNewConnection As Boolean = False

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub EmptyControl()
        ' Puts the form in append mode, so Save adds a new array element instead of overwriting
        ' DeviceIndex.
        blnNewConnection = True
        txtID.Text = ""
        txtDescription.Text = ""
        txtIP.Text = ""
        txtPW.Text = ""
        txtUser.Text = ""

        cmbDecSep.SelectedIndex = -1
        cmbInterval.SelectedIndex = -1
        cmbLanguage.SelectedIndex = -1
        cmbType.SelectedIndex = -1

        btnDelete.Enabled = False
        btnNew.Enabled = False
        btnDown.Enabled = False
        btnUp.Enabled = False
    End Sub
    Private Sub CopyDataInDevices(ByVal Index As Integer)
        With Common.Devices(Index)
            .strDescription = txtDescription.Text
            .strID = txtID.Text
            .strInterval = cmbInterval.Text
            .strIP = txtIP.Text
            .strLanguage = cmbLanguage.Text
            .strPW = txtPW.Text
            .strSeparator = cmbDecSep.Text
            .strType = cmbType.Text
            .strUser = txtUser.Text
        End With
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If blnNewConnection Then
            If Common.Devices Is Nothing Then
                ReDim Common.Devices(0)
            Else
                ' Upper bound equal to the old length grows the array by one; with 3 devices,
                ' indexes 0 to 3 exist afterwards and the new entry is index 3, which is Length -
                ' 1.
                ReDim Preserve Common.Devices(Common.Devices.Length)
            End If

            CopyDataInDevices(Common.Devices.Length - 1)
        Else
            CopyDataInDevices(DeviceIndex)
        End If

        Close()
    End Sub

    Private Sub ChangeControlValue()
        txtID.Text = Common.Devices(DeviceIndex).strID
        txtDescription.Text = Common.Devices(DeviceIndex).strDescription
        txtIP.Text = Common.Devices(DeviceIndex).strIP
        txtPW.Text = Common.Devices(DeviceIndex).strPW
        txtUser.Text = Common.Devices(DeviceIndex).strUser

        cmbDecSep.Text = Common.Devices(DeviceIndex).strSeparator
        cmbInterval.Text = Common.Devices(DeviceIndex).strInterval
        cmbLanguage.Text = Common.Devices(DeviceIndex).strLanguage
        cmbType.Text = Common.Devices(DeviceIndex).strType

        ' These are enabled after the fields are filled because filling them raises
        ' ObjectText_TextChanged, which disables the same buttons.
        btnDown.Enabled = True
        btnUp.Enabled = True
        btnNew.Enabled = True

    End Sub
    Private Sub Details_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If MainForm.DataGridView1.RowCount > 0 Then

            DeviceIndex = 0

            ' Counts entries before the first one whose strID equals the ID cell of the first
            ' selected grid row, so on a match DeviceIndex is that entry's position.
            For Each d In Common.Devices
                If d.strID = MainForm.DataGridView1.Item(MainForm.DataGridView1.Columns(MainForm.Col2ID.Name).Index, MainForm.DataGridView1.SelectedRows(0).Index).Value.ToString Then Exit For
                DeviceIndex += 1
            Next

            ChangeControlValue()

            btnNew.Enabled = True
            btnDelete.Enabled = True
            btnDown.Enabled = True
            btnUp.Enabled = True

            ' Save will overwrite the entry at DeviceIndex rather than append.
            blnNewConnection = False

        Else
            EmptyControl()

        End If

    End Sub

    Private Sub cmbType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbType.SelectedIndexChanged
        ' The panel is hidden only while the type at index 1 is selected.
        pnlLanDec.Visible = (Not cmbType.SelectedIndex = 1)
        btnDown.Enabled = False
        btnUp.Enabled = False
        btnNew.Enabled = False
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        EmptyControl()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        ' With 4 devices and DeviceIndex 1, entries 2 and 3 move to 1 and 2, and the ReDim then
        ' keeps indexes 0 to 2. Deleting the last entry skips the shift.
        If DeviceIndex < (Common.Devices.Length - 1) Then

            For i = DeviceIndex To Common.Devices.Length - 2

                Common.Devices(i) = Common.Devices(i + 1)

            Next

        End If

        ReDim Preserve Common.Devices(Common.Devices.Length - 2)
        Close()
    End Sub

    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        ' Moving up from the first entry wraps to the last.
        If DeviceIndex = 0 Then
            DeviceIndex = Common.Devices.Length - 1
        Else
            DeviceIndex -= 1
        End If

        ChangeControlValue()
    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        ' Moving down from the last entry wraps to the first.
        If DeviceIndex = Common.Devices.Length - 1 Then
            DeviceIndex = 0
        Else
            DeviceIndex += 1
        End If

        ChangeControlValue()

    End Sub

    ''' <summary>
    ''' These events also fire when code fills the controls, not only when the user types or picks a
    ''' value.
    ''' </summary>
    Private Sub ObjectText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPW.TextChanged, txtIP.TextChanged, txtID.TextChanged, txtDescription.TextChanged, txtUser.TextChanged, cmbDecSep.SelectedIndexChanged, cmbInterval.SelectedIndexChanged, cmbLanguage.SelectedIndexChanged
        btnDown.Enabled = False
        btnUp.Enabled = False
        btnNew.Enabled = False
    End Sub
End Class
