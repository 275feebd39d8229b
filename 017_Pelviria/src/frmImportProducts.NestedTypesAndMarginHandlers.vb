' Holds part of the product import form: private enums for compare results, value sources, row
' validation and wizard states, plus handlers for the default margin inputs and the preview grid
' layout. Ticking either margin checkbox enables its text box and calls EnforcePreview. A change
' of condition does the same once _Initialised is set. The trade margin box cancels validation for
' values that are not numeric, are below zero, or are 100 or above. Two width handlers keep the
' third preview column inside the space left by the first two.
Imports IXTETOR

Partial Public Class frmImportProducts
    Inherits System.Windows.Forms.Form

#Region "Nested types"
    Private Enum DataCompareResults
        dcrUnknown
        dcrImportedButNoPelviria
        dcrPelviriaButNoImported
        dcrImportedAndeasify
    End Enum

    Private Enum ValueSources
        vsUnknown
        vsImported
        vsPelviria
        vsDefault
        vsError
    End Enum

    Private Enum RowValidationResults
        rvrUnknown
        rvrDataOk
        rvrDataWarning
        rvrDataError
    End Enum

    Private Enum WizardStates
        wsBrowse
        wsMap
        wsPreviewing
        wsProcessing
        wsDone
    End Enum
    Private Class ProductImportRow
        Public RowNo As Integer
        Public Status As String
        Public Action As String
    End Class

#End Region 'Nested types

    ''' <summary>
    ''' Setting e.Cancel keeps focus in the text box until it holds an accepted value.
    ''' </summary>
    Private Sub txtDefaultTradeMargin_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtDefaultTradeMargin.Validating
        If Not IsNumeric(txtDefaultTradeMargin.Text) Then
            MessageBox.Show("Default Trade Margin is not a valid number.", "Invalid Default Trade Margin", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        ElseIf CDec(txtDefaultTradeMargin.Text) < 0.0 Then
            MessageBox.Show("Default Trade Margin must be greater than zero", "Invalid Default Trade Margin", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        ElseIf CDec(txtDefaultTradeMargin.Text) >= 100.0 Then
            MessageBox.Show("Default Trade Margin must be less than 100", "Invalid Default Trade Margin", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        End If
    End Sub

    Private Sub cbDefaultRetailMargin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDefaultRetailMargin.CheckedChanged
        txtDefaultRetailMargin.Enabled = cbDefaultRetailMargin.Checked
        EnforcePreview()
    End Sub

    Private Sub cbDefaultTradeMargin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDefaultTradeMargin.CheckedChanged
        txtDefaultTradeMargin.Enabled = cbDefaultTradeMargin.Checked
        EnforcePreview()
    End Sub

    Private Sub dgvPreviewProducts_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles dgvPreviewProducts.ColumnWidthChanged
        ' With a grid width of 800 and first columns of 100 and 150, the limit is 550. A third
        ' column widened to 600 is cut back to 450, which leaves 100 pixels spare.
        If e.Column.Index = 2 Then
            If e.Column.Width > dgvPreviewProducts.Width - dgvPreviewProducts.Columns(0).Width - dgvPreviewProducts.Columns(1).Width Then
                e.Column.Width = dgvPreviewProducts.Width - dgvPreviewProducts.Columns(0).Width - dgvPreviewProducts.Columns(1).Width - 100
            End If
        End If

    End Sub


    Private Sub frmImportProducts_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Applies the same limit as the column-width handler when the form resizes, since a
        ' narrower grid can leave the third column too wide.
        If dgvPreviewProducts.Columns(2).Width > dgvPreviewProducts.Width - dgvPreviewProducts.Columns(0).Width - dgvPreviewProducts.Columns(1).Width Then
            dgvPreviewProducts.Columns(2).Width = dgvPreviewProducts.Width - dgvPreviewProducts.Columns(0).Width - dgvPreviewProducts.Columns(1).Width - 100
        End If

    End Sub

    Private Sub ddlCondition_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlCondition.SelectedValueChanged
        ' Selection changes made before _Initialised is set return here without calling
        ' EnforcePreview.
        If Not _Initialised Then
            Exit Sub
        End If

        EnforcePreview()
    End Sub
End Class
