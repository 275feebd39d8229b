' Dialog asking whether a tax rate change should alter gross prices or product margins. The caller
' sets dtTaxRates with the edited rates before showing it. On OK, choosing gross closes the dialog
' without further work. Choosing margin passes each changed rate to
' Tax.UpdateProductMarginOnTaxChange. The captions are filled with the region's tax name on load.
Imports IXTETOR
Imports IXTETOR.db

Public Class frmVATChangeGrossOrMargin

    Private TaxRates As List(Of TaxRate) = Nothing

    Private _TaxRates As DataTable = Nothing

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click

        Try

            'If change gross is selected then there is nothing to do
            If rbChangeGross.Checked Then
                DialogResult = DialogResult.OK
                Me.Close()
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor

            TaxRates = New List(Of TaxRate)

            For Each row As DataRow In dtTaxRates.Rows
                ' Rows edited but set back to their original rate fail the value comparison and
                ' are skipped.
                If row.RowState = DataRowState.Modified AndAlso _
                row.Item(PropName(Of Double)(Function() TaxRates(0).Rate), DataRowVersion.Current) <> _
                row.Item(PropName(Of Double)(Function() TaxRates(0).Rate), DataRowVersion.Original) _
                Then
                    Dim taxId As Integer = row.Item("TaxId"), originalRate As Decimal = row.Item("Rate", DataRowVersion.Original),
                    newRate As Decimal = row.Item("Rate", DataRowVersion.Current)

                    Tax.UpdateProductMarginOnTaxChange(taxId, originalRate, newRate, Nothing)

                End If
            Next

            DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
            ' On failure the dialog stays open without an OK result; the Finally block still
            ' restores the cursor.
            MessageBox.Show(ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub rbChangeGross_CheckedChanged(sender As Object, e As EventArgs) Handles rbChangeGross.CheckedChanged
        ' OK becomes enabled once either option is picked.
        btnOk.Enabled = True
    End Sub

    Private Sub rbChangeMargin_CheckedChanged(sender As Object, e As EventArgs) Handles rbChangeMargin.CheckedChanged
        btnOk.Enabled = True
    End Sub

    Private Sub frmVATChangeGrossOrMargin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim taxName = Global.IXTETOR.Config.Finance.RegionCurrencyTaxName
        ' Captions are format strings whose placeholder receives the tax name.
        Me.Text = String.Format(Me.Text, taxName)
        Me.Label1.Text = String.Format(Me.Label1.Text, taxName)
        Me.Label2.Text = String.Format(Me.Label2.Text, taxName)
        Me.rbChangeGross.Text = String.Format(Me.rbChangeGross.Text, taxName)
    End Sub

    ''' <summary>
    ''' Rows must still hold their Original version, so changes must not be accepted before OK.
    ''' </summary>
    Public Property dtTaxRates As DataTable
        Get
            Return _TaxRates
        End Get
        Set(value As DataTable)
            _TaxRates = value
        End Set
    End Property

End Class
