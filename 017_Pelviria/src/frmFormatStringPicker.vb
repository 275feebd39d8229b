' A dialog that shows the format strings for one data type in a grid and returns the one the user
' picks. The caller sets DataTypeId, and optionally FormatString, before showing the form. On
' load, the list is fetched, bound to the grid and searched for the current FormatString. A
' double-click or OK copies the first selected row's column 0 into FormatString and closes the
' form with DialogResult OK.
Imports IXTETOR.Paperwork
Imports System.Linq
Imports System.Linq.Expressions
Imports IXTETOR.db

Public Class frmFormatStringPicker

    Public Property DataTypeId As Integer

    Public Property FormatString As String = String.Empty

    Private dtFormatStrings As DataTable = Nothing
    Private ReportFormatStrings As List(Of FormatStringListView) = Nothing

    Private Sub frmFormatStringPicker_Load(sender As Object, e As EventArgs) Handles Me.Load

        ReportFormatStrings = ListFormatString(CType(DataTypeId, DataTypes), Nothing)
        dtFormatStrings = ReportFormatStrings.ToDataTable()
        DataGridView1.DataSource = dtFormatStrings

        ' Column 0 is bound to the format string, which the selection code reads back as Cells(0).
        DataGridView1.Columns(0).DataPropertyName = PropName(Of String)(Function() ReportFormatStrings(0).FormatString)
        DataGridView1.Columns(1).DataPropertyName = PropName(Of String)(Function() ReportFormatStrings(0).Description)

        'select the provided format
        If Not String.IsNullOrEmpty(FormatString) Then
            For Each row As DataGridViewRow In DataGridView1.Rows
                If row.Cells(0).Value = FormatString Then
                    row.Selected = True
                    DataGridView1.FirstDisplayedScrollingRowIndex = row.Index
                    ' Stops at the first matching row, so at most one row is preselected and
                    ' scrolled into view.
                    Return
                End If
            Next
        End If

    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        SelectFormatStringAndClose()
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click

        ' Only the OK button warns about an empty selection; a double-click with nothing selected
        ' just does nothing.
        If DataGridView1.SelectedRows.Count = 0 Then
            MessageBox.Show("Please select a format string.")
            Return
        End If

        SelectFormatStringAndClose()

    End Sub

    Private Sub SelectFormatStringAndClose()
        If DataGridView1.SelectedRows.Count = 0 Then
            Return
        End If

        FormatString = DataGridView1.SelectedRows(0).Cells(0).Value
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub frmFormatStringPicker_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' A maximum height of 0 leaves the height unlimited, so the label wraps to 100 pixels less
        ' than the panel width.
        Label2.MaximumSize = New Size(Panel1.Width - 100, 0)
    End Sub

End Class
