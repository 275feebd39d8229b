' Converts a tax-inclusive price into its tax-exclusive price, using a rate chosen from a
' drop-down list. On load, the form puts the region's tax name into its caption and labels, binds
' the drop-down to the formatted tax list, and selects the default tax. Clicking the button and
' pressing Enter in the price box both run the same calculation.
Option Strict On
Option Explicit On

Imports IXTETOR

Public Class frmCalcVAT

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmCalcVAT_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim RegionTaxName As String = IXTETOR.Config.Finance.RegionCurrencyTaxName

            ' Each caption is treated as a format string, so the designer text must hold a {0}
            ' placeholder for the tax name to appear in it.
            Me.Text = String.Format(Me.Text, RegionTaxName)
            Me.TextBox1.Text = String.Format(Me.TextBox1.Text, RegionTaxName)
            Me.Label1.Text = String.Format(Me.Label1.Text, RegionTaxName)
            Me.Label2.Text = String.Format(Me.Label2.Text, RegionTaxName)
            Me.Label3.Text = String.Format(Me.Label3.Text, RegionTaxName)

            Dim FormattedTList As List(Of Tax.FormattedTax) = IXTETOR.Tax.FormattedList()

            ' The entries are bound by TaxId, so SelectedValue is later read as an Integer and
            ' passed to Tax.Rate.
            Me.ddlVAT.DataSource = FormattedTList
            Me.ddlVAT.DisplayMember = Globals.PropName(Of String)(Function() FormattedTList(0).FormattedDescription)
            Me.ddlVAT.ValueMember = Globals.PropName(Of Integer)(Function() FormattedTList(0).TaxId)

            Me.ddlVAT.SelectedValue = IXTETOR.Tax.Default()

        Catch
            MessageBox.Show("Could not read tax rates for drop down list.")
        End Try
    End Sub

    Private Sub btnCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalc.Click
        CalculateExVAT()

    End Sub

    Private Sub txtIncVat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtIncVat.KeyUp
        If e.KeyCode = Keys.Enter Then CalculateExVAT()

    End Sub

    Private Sub CalculateExVAT()
        Try
            ' The net price is the gross price divided by one plus the percentage rate, shown to
            ' two decimals; for example, 120 at a rate of 20 gives 120 / 1.2 = 100.00. A
            ' non-numeric price makes CDbl throw, which leads to the message below.
            Me.txtExVAT.Text = String.Format("{0:f2}", CDbl(Me.txtIncVat.Text) / (1 + Tax.Rate(CType(Me.ddlVAT.SelectedValue, Integer), Nothing).Rate / 100))

        Catch
            MessageBox.Show("Please enter a valid price")
        End Try
    End Sub

    Public Property OrderNo() As Integer

End Class
