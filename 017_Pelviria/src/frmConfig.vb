''' <summary>
''' Advanced configuration: every stored setting (mnemonic, description, value). Values edited in
''' the grid are written back through IXTETOR.Config.SetConfigValue when Save is pressed.
''' </summary>
Public Class frmConfig
    Inherits System.Windows.Forms.Form

    Friend WithEvents dgvConfig As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False,
        .AllowUserToDeleteRows = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells}
    Friend WithEvents btnSave As New Button With {.Text = "Save", .Dock = DockStyle.Bottom}

    ''' <summary>
    ''' Holds the last saved value of each mnemonic, so Save writes only settings whose value
    ''' differs.
    ''' </summary>
    Private _original As New Dictionary(Of String, String)

    Public Sub New()
        Text = "Advanced Configuration"
        Size = New Size(800, 600)
        Controls.Add(dgvConfig)
        Controls.Add(btnSave)
    End Sub

    Private Sub frmConfig_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim settings As List(Of IXTETOR.db.Config) = Global.IXTETOR.Config.List(Nothing)
        ' Duplicate mnemonics would make ToDictionary throw and stop the form loading.
        _original = settings.ToDictionary(Function(c) c.Mnemonic, Function(c) c.Value)
        ' The grid is bound to this same list, so cell edits change these objects, which Save
        ' reads back through DataSource.
        dgvConfig.DataSource = settings
        dgvConfig.Columns(NameOf(IXTETOR.db.Config.ConfigId)).Visible = False
        dgvConfig.Columns(NameOf(IXTETOR.db.Config.Mnemonic)).ReadOnly = True
        dgvConfig.Columns(NameOf(IXTETOR.db.Config.Description)).ReadOnly = True
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' Commits the cell still being edited, so its new value is included in the comparison.
        dgvConfig.EndEdit()
        For Each setting As IXTETOR.db.Config In CType(dgvConfig.DataSource, List(Of IXTETOR.db.Config))
            ' Editing a value from 5 to 6 writes it once; pressing Save again writes nothing,
            ' because the baseline now holds 6.
            If setting.Value <> _original(setting.Mnemonic) Then
                Global.IXTETOR.Config.SetConfigValue(setting.Mnemonic, setting.Value, False, Nothing)
                _original(setting.Mnemonic) = setting.Value
            End If
        Next
        MessageBox.Show("Settings saved.", "Advanced Configuration", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

End Class
