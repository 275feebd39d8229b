' Charts sales over a chosen month range as one line per order type plus a computed Total line,
' with a checkbox legend that hides and restores series. Load puts the two date pickers into the
' tool strip and calls GetData, which fetches rows, cross-tab binds them, builds Total through
' DoTotalSeries and then builds the legend. Legend handlers park the points of hidden series in
' PointsCache and recompute Total. Date changes refetch only once Shown has set _Initialised, so
' the picker values set during Load trigger no extra fetches.
Imports Dundas.Charting.WinControl
Imports IXTETOR
Imports IXTETOR.db

Public Class frmManagementReports
	''' <summary>
	''' Rows from the most recent fetch; GetData replaces them on every date change.
	''' </summary>
	Private SalesChart As List(Of IXTETOR.Reports.SalesChartView) = Nothing

	Private Sub frmManagementReports_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
		Try
			Dim tsl As ToolStripLabel = New ToolStripLabel("From ")
			Me.ToolStrip1.Items.Add(tsl)

			' The start defaults to twelve months ago, or to the first order date if that is more
			' recent; comparing to Nothing tests for the DateTime default value.
			Dim firstOrderDate As DateTime = IXTETOR.Reports.FirstOrderDate(Nothing).Value
			If firstOrderDate = Nothing Then
				dtStartDate.Value = DateAdd(DateInterval.Month, -12, Now)
			Else
				If firstOrderDate < DateAdd(DateInterval.Month, -12, Now()) Then
					dtStartDate.Value = DateAdd(DateInterval.Month, -12, Now)
				Else
					dtStartDate.Value = firstOrderDate
				End If
			End If

			Me.tscHost = New System.Windows.Forms.ToolStripControlHost(Me.dtStartDate)
			Me.ToolStrip1.Items.Add(Me.tscHost)

			tsl = New ToolStripLabel("   to ")
			Me.ToolStrip1.Items.Add(tsl)

			Me.tscHost = New System.Windows.Forms.ToolStripControlHost(Me.dtEndDate)
			dtEndDate.Value = Now
			Me.ToolStrip1.Items.Add(Me.tscHost)

			GetData()
		Catch ex As Exception
			MessageBox.Show("Could not load chart data." & vbCrLf & vbCrLf & ex.Message,
											"Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try
	End Sub
	''' <summary>
	''' Removes any old Total, then gathers the distinct floored X values of enabled series into a
	''' SortedList so Total's points come out in ascending X order. Each point starts at zero and
	''' then receives the Y of every enabled point with the same floored X. For example, A at X=10.4
	''' with Y=5 and B at X=10.0 with Y=3 give a Total point at X=10 with Y=8.
	''' </summary>
	Private Sub DoTotalSeries()
		If Chart1.Series.GetIndex("Total") >= 0 Then
			Chart1.Series.RemoveAt(Chart1.Series.GetIndex("Total"))
		End If

		Dim TotalSeries As New Dundas.Charting.WinControl.Series("Total")

		Dim XVals As New SortedList
		For Each s As Dundas.Charting.WinControl.Series In Chart1.Series
			If s.Enabled Then
				For Each dp As Dundas.Charting.WinControl.DataPoint In s.Points
					' Key and value are equal, so this stops a duplicate key, which SortedList.Add
					' would reject.
					If Not XVals.ContainsValue(Math.Floor(dp.XValue)) Then
						XVals.Add(Math.Floor(dp.XValue), Math.Floor(dp.XValue))
					End If
				Next
			End If
		Next


		For i As Integer = 0 To XVals.Count - 1
			Dim dp As DataPoint = New DataPoint()
			dp.XValue = CDbl(XVals.GetKey(i))
			dp.YValues(0) = 0.0
			TotalSeries.Points.Add(dp)
		Next

		For Each s As Dundas.Charting.WinControl.Series In Chart1.Series
			If s.Enabled Then
				For Each dp As Dundas.Charting.WinControl.DataPoint In s.Points
					Dim exists As Boolean = False
					For Each dp2 As DataPoint In TotalSeries.Points
						If dp2.XValue = Math.Floor(dp.XValue) Then
							dp2.YValues(0) += dp.YValues(0)
							exists = True
							Exit For
						End If
					Next
					If exists = False Then
						Throw New Exception("Missing X Value - Should not happen!")
					End If
				Next
			End If
		Next

		Chart1.Series.Add(TotalSeries)

		For Each d As Dundas.Charting.WinControl.DataPoint In TotalSeries.Points
			Console.WriteLine("X:" & d.XValue & " - Y(0):" & d.YValues(0) & " - YCount:" & d.YValues.GetUpperBound(0))
		Next


		TotalSeries.Type = SeriesChartType.Spline
		TotalSeries.BorderWidth = 3
		TotalSeries.Color = Color.DimGray
	End Sub
	''' <summary>
	''' Flips the series at index 3, so at least four series must exist.
	''' </summary>
	Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Chart1.Series(3).Enabled = Not Chart1.Series(3).Enabled
	End Sub

	''' <summary>
	''' Copies of the points of hidden non-Total series, matched back to their series by name.
	''' </summary>
	Private PointsCache As New ArrayList
	''' <summary>
	''' Finds the series by the checkbox text, so that text must equal the series name. Hiding
	''' clears the points after caching clones, and showing restores them and drops the cache entry.
	''' </summary>
	Private Sub LegendCheckBoxChecked(ByVal sender As Object, ByVal e As System.EventArgs)

		Dim s As Dundas.Charting.WinControl.Series = Chart1.Series(Chart1.Series.GetIndex(CType(sender, CheckBox).Text))
		s.Enabled = CType(sender, CheckBox).Checked
		If s.Name = "Total" Then
			If s.Enabled = False Then
				s.Points.Clear()
			Else
				DoTotalSeries()
			End If

		Else
			If s.Enabled = False Then
				Dim newSeries = New Dundas.Charting.WinControl.Series(s.Name)
				For Each p As Dundas.Charting.WinControl.DataPoint In s.Points
					newSeries.Points.Add(CType(p.Clone(), Dundas.Charting.WinControl.DataPoint))
				Next
				PointsCache.Add(newSeries)
				s.Points.Clear()

			Else
				For Each ser As Dundas.Charting.WinControl.Series In PointsCache
					If ser.Name = s.Name Then
						For Each p As Dundas.Charting.WinControl.DataPoint In ser.Points
							s.Points.Add(CType(p.Clone, Dundas.Charting.WinControl.DataPoint))
						Next
						PointsCache.Remove(ser)
						Exit For
					End If
				Next
			End If

			' Needs a series named Total, which GetData always adds through DoTotalSeries.
			If Chart1.Series(Chart1.Series.GetIndex("Total")).Enabled = True Then
				DoTotalSeries()
			End If
		End If
	End Sub

	''' <summary>
	''' If no series is named Total, the function falls through and returns False.
	''' </summary>
	Private Function IsTotalSeriesEnabled() As Boolean
		For Each s As Dundas.Charting.WinControl.Series In Chart1.Series
			If s.Name = "Total" Then
				Return s.Enabled
			End If
		Next

	End Function

	Private Sub BuildLegend()
		Me.FlowLayoutPanel1.Controls.Clear()
		' The panel is already empty here, so this assignment toggles no legend boxes.
		Me.cbShowHideAll.Checked = True
		For Each s As Dundas.Charting.WinControl.Series In Chart1.Series
			Dim cb As ColouredCheckbox = New ColouredCheckbox
			cb.Width = 130
			cb.CheckBox1.AutoEllipsis = True
			cb.CheckBox1.Text = s.Name
			cb.CheckBox1.Checked = True
			cb.LineShape1.BorderColor = s.Color
			cb.LineShape1.BorderWidth = s.BorderWidth
			' Colours are read from the series, so ApplyPaletteColors must run before this method.
			AddHandler cb.CheckBox1.CheckedChanged, AddressOf LegendCheckBoxChecked
			Me.FlowLayoutPanel1.Controls.Add(cb)
		Next
	End Sub

	Private _Initialised As Boolean = False
	Private Sub frmManagementReports_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
		_Initialised = True
	End Sub

	Private Sub cbShowHideAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbShowHideAll.CheckedChanged
		' Each change fires LegendCheckBoxChecked, so Total is recomputed once per series.
		For Each c As ColouredCheckbox In Me.FlowLayoutPanel1.Controls
			c.CheckBox1.Checked = Me.cbShowHideAll.Checked
		Next
	End Sub

	Private Sub dtStartDate_ValueChanged(sender As Object, e As EventArgs) Handles dtStartDate.ValueChanged
		If _Initialised = True Then
			' Pins the end picker's minimum to the start date so the range cannot invert.
			dtEndDate.MinDate = dtStartDate.Value
			GetData()
		End If
	End Sub

	Private Sub dtEndDate_ValueChanged(sender As Object, e As EventArgs) Handles dtEndDate.ValueChanged
		If _Initialised = True Then
			dtStartDate.MaxDate = dtEndDate.Value
			GetData()
		End If
	End Sub

	Private Sub GetData()
		Try

			Me.Cursor = Cursors.WaitCursor

			' Widens the range to whole months: a start on the 15th becomes the 1st, and an end in
			' a 30-day month becomes the 30th.
			Dim startDate = New DateTime(dtStartDate.Value.Year, dtStartDate.Value.Month, 1)
			Dim daysinMonth As Int32 = DateTime.DaysInMonth(dtEndDate.Value.Year, dtEndDate.Value.Month)
			Dim endDate = New DateTime(dtEndDate.Value.Year, dtEndDate.Value.Month, daysinMonth)
			SalesChart = IXTETOR.Reports.SalesChart(startDate.DayStart, endDate.DayEnd, Nothing)
			Chart1.Series.Clear()
			' Series are rebuilt, so cached points would otherwise be restored into unrelated new
			' series.
			PointsCache.Clear()
			' Cross-tab binding makes one series per OrderType value, with DateOrdered as X and
			' ExTaxPrice as Y.
			Chart1.DataBindCrossTab(SalesChart, Helpers.PropName(Of String)(Function() SalesChart(0).OrderType), Helpers.PropName(Of DateTime)(Function() SalesChart(0).DateOrdered), Helpers.PropName(Of Decimal)(Function() SalesChart(0).ExTaxPrice), "")
			DoTotalSeries()

			' Total is styled here as well, which sets it to Line; a Total rebuilt later from the
			' legend keeps DoTotalSeries' Spline style.
			For Each s As Dundas.Charting.WinControl.Series In chart1.Series
				s.Type = SeriesChartType.Line
				s.ToolTip = "#VAL"
				If s.Name = "Total" Then
					s.BorderWidth = 3
				Else
					s.BorderWidth = 2
				End If
			Next
			Me.chart1.ChartAreas(0).AxisX.Margin = False
			Me.chart1.ChartAreas(0).AxisX.LabelStyle.Format = "MMMM yyyy"
			Me.chart1.ChartAreas(0).AxisX.MinorTickMark.Enabled = False
			chart1.ApplyPaletteColors()
			BuildLegend()
		Catch ex As Exception
			' Errors go back to the caller; Load shows them in a message box.
			Throw ex
		Finally
			' Restores the cursor whether the fetch succeeds or fails.
			Me.Cursor = Cursors.Default
		End Try

	End Sub

	''' <summary>
	''' Holds only the most recently created host; Load assigns it twice.
	''' </summary>
	Private tscHost As System.Windows.Forms.ToolStripControlHost


End Class
