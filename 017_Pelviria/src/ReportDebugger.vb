Public Class ReportDebugger
    Private ReadOnly _mainForm As frmPelviriaReportDesigner

    Public Sub New(ByVal mainForm As frmPelviriaReportDesigner)
        InitializeComponent()
        _mainForm = mainForm
        SetupListView()
        BindToSelectedControls()
    End Sub

    Private Sub SetupListView()
        ListView1.View = View.Details
        ListView1.FullRowSelect = True
        ListView1.GridLines = True

        ' Add columns
        ListView1.Columns.Add("DataTypeId", "Data Type ID", 100)
        ListView1.Columns.Add("ControlName", "Control Name", 150)
    End Sub

    ''' <summary>
    ''' The main form's event holds a reference to this form through this handler until this form is disposed.
    ''' </summary>
    Private Sub BindToSelectedControls()
        ' Subscribe to the SelectedControlsChanged event
        AddHandler _mainForm.SelectedControlsChanged, AddressOf MainForm_SelectedControlsChanged
        AddHandler Me.Disposed, AddressOf ReportDebugger_Disposed

        ' Initial update
        RefreshListView()
    End Sub

    Private Sub MainForm_SelectedControlsChanged(sender As Object, e As EventArgs)
        RefreshListView()
    End Sub

    Private Sub ReportDebugger_Disposed(sender As Object, e As EventArgs)
        RemoveHandler _mainForm.SelectedControlsChanged, AddressOf MainForm_SelectedControlsChanged
    End Sub

    Private Sub RefreshListView()
        ListView1.Items.Clear()

        ' Every selected control must be a PelviriaReportControlBase, or the loop throws
        ' InvalidCastException.
        For Each control As PelviriaReportControlBase In _mainForm.SelectedControls
            Dim item As New ListViewItem(control.DataTypeId.ToString())
            item.SubItems.Add(control.ControlName)
            ' The Tag lets a list row be mapped back to its control.
            item.Tag = control ' Store reference to the actual control
            ListView1.Items.Add(item)
        Next
    End Sub


End Class
