Option Explicit On

Public Class PrintSection
	Public ReportElements As New List(Of PrintReportElement)
	Public Info As IXTETOR.db.ReportSection

	Public IsPaginating As Boolean = True

	Public PrimaryKey As Integer = 0
	Public SectionInstance As Integer = 0
	Public Height As Double
	Public Page As PrintPage

	Public ReportSection As IXTETOR.db.ReportSection = New IXTETOR.db.ReportSection
	Public ReportElement As IXTETOR.db.ReportElement = New IXTETOR.db.ReportElement

	Public Sub New(ByVal SectionInfo As IXTETOR.db.ReportSection, ByVal Page As PrintPage, ByVal SectionInstance As Integer, ByVal PrimaryKey As Integer)
		Try
			Height = SectionInfo.Height.Value

			Me.Page = Page
			Me.SectionInstance = SectionInstance
			Me.PrimaryKey = PrimaryKey

			Info = SectionInfo

			' The section joins the page before the hide checks, so a hidden section removes
			' itself again.
			Page.Sections.Add(Me)

			' Only the first instance loads elements. Overflow copies are filled through
			' AddReportElement.
			If SectionInstance = 0 Then
				Dim FilteredPaperworkElements = IXTETOR.Paperwork.Elements.ListSafe(Me.Info.ReportSectionId, Nothing)
				Dim Elements As DataTable = FilteredPaperworkElements.ToDataTable

				If Not String.IsNullOrEmpty(Me.Info.HideFormula) Then
					Dim FormulaEvaluator As New Reports.Report_Editor.FormulaEvaluator
					' Only a result of "true", in any letter case, hides the section.
					If FormulaEvaluator.EvaluateSectionFormula(Me.Info.HideFormula, PrimaryKey, Me.Page.Report.ReportTypeId.Value).ToLower = "true" Then
						Me.Page.Sections.Remove(Me)
						Exit Sub
					End If
				End If
				If Me.Info.HideifBlank Then
					' HasData counts only merge fields that bind to text, so a section holding
					' only text boxes is hidden.
					If HasData(Elements) = False Then
						Me.Page.Sections.Remove(Me)
						Exit Sub
					End If
				End If

				If Not Elements Is Nothing Then
					For Each dr As DataRow In Elements.Rows
						If (dr("ReportSectionId") = Me.Info.ReportSectionId) Then
							Dim NewElement As New Pelviria.PrintReportElement(dr, Me)
							NewElement.DataBind(PrimaryKey)

							If NewElement.Info("ReportElementTypeId") = IXTETOR.Paperwork.ReportElementTypes.MergeField Then

								' Merge fields with no text are skipped and take no space.
								If String.IsNullOrEmpty(CStr(If(NewElement.Info("Text"), String.Empty))) OrElse NewElement.Info("Text") = String.Empty Then
									Continue For
								End If

							End If

							Me.AddReportElement(NewElement)

						End If
					Next
				End If
			End If

			' Hidden sections leave before this line.
			Me.IsPaginating = False
		Catch ex As PrintPage.TooManyPrintPagesException
			' This exception is rethrown so that pagination stops. Any other exception is
			' shown and the section stays on the page.
			Throw
		Catch ex As Exception
			MessageBox.Show(ex.ToString)
		End Try
	End Sub

	Public Sub AddReportElement(ByVal Element As PrintReportElement)
		Try

			PaperworkTracer.TraceEvent(Diagnostics.TraceEventType.Information, 0, "PrintSection.AddReportElement() - Element details: " & Pelviria.PaperworkTracing.ElementDetails(Element.Info))

			'Get height of any overflow field
			Dim ElementHeight = GetElementHeight(Element)
			PaperworkTracer.TraceEvent(Diagnostics.TraceEventType.Information, 0, "PrintSection.AddReportElement() - ElementHeight calculated as " & CStr(ElementHeight))

			'If element hasn't got a set height then work it out...
			If ElementHeight > 0 Then

				' Only CanGrow elements stretch the section. With Top 10, a measured height of
				' 45 and a section height of 40, the section becomes 55. It is then capped at
				' the space left on the page.
				If ElementHeight + CDbl(Element.Info("Top")) > Me.Height Then
					'Any element in this section that needs to overrun is going to make this section overrun
					PaperworkTracer.TraceEvent(Diagnostics.TraceEventType.Information, 0, "PrintSection.AddReportElement() - Element too high for section.")
					If CBool(Element.Info("CanGrow")) Then
						Me.Height = CDbl(ElementHeight + CDbl(Element.Info("Top")))
						Element.Info("Height") = ElementHeight
						If Me.Height > Me.Page.AvailableDetailsHeight(Me) Then
							Me.Height = Me.Page.AvailableDetailsHeight(Me)
						End If
					End If
				Else
					PaperworkTracer.TraceEvent(Diagnostics.TraceEventType.Information, 0, "PrintSection.AddReportElement() - Element will fit section.")
					' An element that still fits is only ever enlarged to its measured height,
					' never shrunk.
					If CDbl(ElementHeight) > CDbl(Element.Info("Height")) AndAlso CBool(Element.Info("CanGrow")) Then
						Element.Info("Height") = ElementHeight
					End If
				End If

			End If

			'Check if the printsection can take the element, even though the element hasn't been pulled from the database
			'If not, overflow the element.
			If CDbl(Element.Info("Top")) + CDbl(Element.Info("Height")) <= Me.Page.AvailableDetailsHeight(Me) Then
				' The element's Top plus its height is compared with the space left.
				PaperworkTracer.TraceEvent(Diagnostics.TraceEventType.Information, 0, "PrintSection.AddReportElement() - Element will fit section - add it as-is.")
				Me.ReportElements.Add(Element)
			Else
				'Time to overflow
				PaperworkTracer.TraceEvent(Diagnostics.TraceEventType.Information, 0, "PrintSection.AddReportElement() - Element won't fit section - needs to overflow.")

				'We don't currently override move Footers to a new page - we could do in theory if we're using TwoPageArch and keep linking back to the first page in header
				Select Case Me.Info.ReportSectionTypeId.Value
					' Type 5 cannot move to another page. This throw is caught below and shown
					' as a failure to add the element.
					Case 5
						'Page footer
						Throw New Exception("Page Footer is too large to fit on page.")
				End Select

				' Empty text boxes are dropped rather than carried onto the next page.
				If (Element.Info("ReportElementTypeId") = IXTETOR.Paperwork.ReportElementTypes.TextBox AndAlso String.IsNullOrEmpty(CType(Element.Info("Text"), String))) Then
					'Ignore empty text boxes at the end of a section, or sections that are going to push down.
					Exit Sub
				End If

				' The section takes all the remaining space before its text is split to fit
				' between the element's Top and that height.
				Me.Height = Me.Page.AvailableDetailsHeight(Me)
				PaperworkTracer.TraceEvent(Diagnostics.TraceEventType.Information, 0, "PrintSection.AddReportElement() - Section height set to " & CStr(Me.Height))

				'Query report for next available page 
				Dim OverflowPage As PrintPage = Nothing
				If Me.Page.Report.PageCount(Me.Page.ReportNumber) > Me.Page(Me) Then
					'A page already exists, overflow onto this page.
					PaperworkTracer.TraceEvent(Diagnostics.TraceEventType.Information, 0, "PrintSection.AddReportElement() - Next page to overflow onto already exists.")
					' An existing following page is reused, so several overflowing sections
					' share one next page.
					OverflowPage = Me.Page.Report.PrintPages(Me.Page(Me))
				Else
					PaperworkTracer.TraceEvent(Diagnostics.TraceEventType.Information, 0, "PrintSection.AddReportElement() - Next page to overflow onto does not exist, creating it.")
					Select Case Me.Info.ReportSectionTypeId.Value
						' Type 1 creates its overflow page with the flag False; every other
						' type passes True.
						Case 1
							'First details
							OverflowPage = New PrintPage(Me.Page.Report, False, Me.Page.ReportNumber)

						Case Else

							OverflowPage = New PrintPage(Me.Page.Report, True, Me.Page.ReportNumber)
					End Select
				End If

				'Check  if our native section already exists on the other page
				'If this is the first go around, then add a printsection of our type to the overflow page
				Dim OverFlowSection As PrintSection = Nothing
				' An overflow copy that already exists for this section is reused, so repeated
				' overflows share one copy.
				For Each ExistingPrintSection As PrintSection In OverflowPage.Sections
					If ExistingPrintSection.Info.ReportSectionId = Me.Info.ReportSectionId Then
						PaperworkTracer.TraceEvent(Diagnostics.TraceEventType.Information, 0, "PrintSection.AddReportElement() - Section already exists, no need to create copy of it.")
						OverFlowSection = ExistingPrintSection
						Exit For
					End If
				Next
				If OverFlowSection Is Nothing Then
					PaperworkTracer.TraceEvent(Diagnostics.TraceEventType.Information, 0, "PrintSection.AddReportElement() - Section not found, creating copy of it.")
					' SectionInstance above zero stops the new copy from loading the section's
					' elements again; it holds only what overflows into it.
					OverFlowSection = New PrintSection(Me.Info, OverflowPage, Me.SectionInstance + 1, Me.PrimaryKey)
				End If

				'Create a new element and add the overflow text
				'Add onto the overflow section , and set the existing section to have no height
				PaperworkTracer.TraceEvent(Diagnostics.TraceEventType.Information, 0, "PrintSection.AddReportElement() - Creating copy of element that overflowed.")
				' The info is cloned so that setting the overflow text does not change the
				' original element.
				Dim OverFlowElement As New PrintReportElement(PrintReportElement.CloneElementInfo(Element.Info), OverFlowSection)

				If Element.Info("ReportElementTypeId") = IXTETOR.Paperwork.ReportElementTypes.TextBox OrElse Element.Info("ReportElementTypeId") = IXTETOR.Paperwork.ReportElementTypes.MergeField Then
					PaperworkTracer.TraceEvent(Diagnostics.TraceEventType.Information, 0, "PrintSection.AddReportElement() - Element is TextBox or MergeField, splitting text into copy of element.")
					' SplitText cuts the original element's text down in place and returns the
					' remainder, so it must run before the height is pinned and before the
					' copy is added.
					OverFlowElement.Info("Text") = Me.SplitText(Element, Me.Height - CDbl(Element.Info("Top")))
					Element.Info("Height") = Me.Height - CDbl(Element.Info("Top"))
					' The copy goes through AddReportElement again, so text that still does
					' not fit carries onto further pages.
					OverFlowSection.AddReportElement(OverFlowElement)
					Me.ReportElements.Add(Element)
				Else
					PaperworkTracer.TraceEvent(Diagnostics.TraceEventType.Information, 0, "PrintSection.AddReportElement() - Element is not TextBox, adding overflowed element to copy of section.")
					' Non-text elements move whole onto the overflow page and are not kept
					' here.
					OverFlowSection.AddReportElement(OverFlowElement)
				End If

			End If

		Catch ex As PrintPage.TooManyPrintPagesException
			Throw
		Catch ex As Exception
			' The element's name is read inside its own Try, because Element.Info may be the
			' source of the failure.
			Try
				MessageBox.Show("Failed to add report element (" & CType(Element.Info("Name"), String) & ")." & vbCrLf & vbCrLf & ex.ToString)
			Catch exx As Exception
				MessageBox.Show("Failed to add report element." & vbCrLf & vbCrLf & ex.ToString)
			End Try
		End Try
	End Sub

	Private Function GetElementHeight(ByVal Element As PrintReportElement) As Double
		Try
			'If no element info then return 0
			If Element.Info Is Nothing Then Return 0
			' Type 2 keeps its stored height and is never measured.
			If CInt(Element.Info("ReportElementTypeId")) = 2 Then
				Return CDbl(Element.Info("Height"))
			End If
			'Set dpi settings
			Dim IntDpi As New Integer
			Dim SngDpi As New Double
			IntDpi = 600
			' Pixels per millimetre at 600 dpi, so Width and the result are in millimetres; a
			' width of 50 becomes 1181 pixels.
			SngDpi = IntDpi / 25.4
			'Create graphic context in order to setup font info
			Dim bm As New Bitmap(1, 1)
			bm.SetResolution(IntDpi, IntDpi)
			Dim g As Graphics = Graphics.FromImage(bm)

			g.PageUnit = GraphicsUnit.Pixel
			'Set font style bold / underline / italic
			Dim FontStyle As New FontStyle
			If CBool(If(Element.Info("Bold"), False)) Then
				' Bold, Italic and Underline are the flag values 1, 2 and 4, so adding each
				' one at most once equals combining the flags.
				FontStyle += 1
			End If
			If CBool(If(Element.Info("Underline"), False)) Then
				FontStyle += 4
			End If
			If CBool(If(Element.Info("Italic"), False)) Then
				FontStyle += 2
			End If
			'Create font object and colour brush
			Dim ReportElementFont As New Font(Element.Info("FontName").ToString, CSng(Element.Info("FontSize")), FontStyle)
			Dim reportforecolorBrush As New SolidBrush(Color.FromArgb(CInt(Element.Info("FontColour"))))
			'Define drawing modes
			g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
			'If the element is text, calculate the height of the element in relation to the text...
			'Set stringalign for telling GDI how to align text
			Dim stringalign As New StringFormat
			'Load those text properties in...
			Select Case CInt(Element.Info("Justify"))
				' A Justify value outside 0 to 2 leaves the default Near alignment.
				Case 2
					stringalign.Alignment = StringAlignment.Center
				Case 0
					stringalign.Alignment = StringAlignment.Near
				Case 1
					stringalign.Alignment = StringAlignment.Far
			End Select
			' Only types 3 and 1 are measured from their text. Empty text returns 0, so the
			' caller leaves the section and element heights alone.
			If CInt(Element.Info("ReportElementTypeId")) = 3 Or CInt(Element.Info("ReportElementTypeId")) = 1 Then
				If String.IsNullOrEmpty(CType(Element.Info("Text"), String)) Then
					DisposeAll(g, bm, ReportElementFont, reportforecolorBrush, stringalign)
					Return 0
				End If
				Dim MeasuredHeight As Double = g.MeasureString(CStr(Element.Info("Text")), ReportElementFont, CInt(Element.Info("Width") * SngDpi), stringalign).Height / SngDpi
				DisposeAll(g, bm, ReportElementFont, reportforecolorBrush, stringalign)
				Return MeasuredHeight
			Else
				DisposeAll(g, bm, ReportElementFont, reportforecolorBrush, stringalign)
				Return CDbl(Element.Info("Height"))
			End If
		Catch ex As Exception
			MessageBox.Show(ex.ToString)
		End Try
	End Function

	Private Function SplitText(ByRef Element As PrintReportElement, ByVal SectionHeight As Double) As String
		Try
			'Set dpi settings
			Dim IntDpi As New Integer
			Dim SngDpi As New Double
			IntDpi = 600
			SngDpi = IntDpi / 25.4
			'Create graphic context in order to setup font info
			Dim bm As New Bitmap(1, 1)
			bm.SetResolution(IntDpi, IntDpi)
			Dim g As Graphics = Graphics.FromImage(bm)
			g.PageUnit = GraphicsUnit.Pixel
			'Set font style bold / underline / italic
			Dim FontStyle As New FontStyle
			If CBool(If(Element.Info("Bold"), False)) Then
				FontStyle += 1
			End If
			If CBool(If(Element.Info("Underline"), False)) Then
				FontStyle += 4
			End If
			If CBool(If(Element.Info("Italic"), False)) Then
				FontStyle += 2
			End If
			'Create font object and colour brush
			Dim ReportElementFont As New Font(Element.Info("FontName").ToString, CSng(Element.Info("FontSize")), FontStyle)
			Dim reportforecolorBrush As New SolidBrush(Color.FromArgb(CInt(Element.Info("FontColour"))))
			'Define drawing modes
			g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias

			'Set stringalign for telling GDI how to align text
			Dim stringalign As New StringFormat
			'Load those text properties in...
			Dim JustifyInt = CInt(Element.Info("Justify"))
			Select Case JustifyInt
				Case 2
					stringalign.Alignment = StringAlignment.Center
				Case 0
					stringalign.Alignment = StringAlignment.Near
				Case 1
					stringalign.Alignment = StringAlignment.Far
			End Select

			Dim OverFlowText As New Text.StringBuilder
			Dim SplitTextHasOccured As Boolean = False
			Dim SplitIndex As Integer = 0
			'Go through and create a substring (left to right) that will be pushed back down to overflow
			For SplitIndex = 0 To CInt(Element.Info("Text").Length - 1)
				OverFlowText.Append(Element.Info("Text").Chars(SplitIndex))

				If g.MeasureString(OverFlowText.ToString, ReportElementFont, CInt(Element.Info("Width") * SngDpi), stringalign).Height / SngDpi > SectionHeight Then
					SplitTextHasOccured = True
					Exit For
				End If

			Next

			DisposeAll(g, bm, ReportElementFont, reportforecolorBrush, stringalign)

			If SplitTextHasOccured = True Then
				Dim ReturnText As String = String.Empty

				'Split the text
				'Also handle if only one letter fits the substring
				If SplitIndex = 0 Then
					ReturnText = CStr(Element.Info("Text"))
					Element.Info("Text") = String.Empty
				Else
					' SplitIndex is the first character that made the text too tall. The cut
					' is one character earlier, so "abcdef" overflowing at index 4 keeps "abc"
					' and carries "def".
					ReturnText = CStr(Element.Info("Text").Substring(SplitIndex - 1))
					Element.Info("Text") = Element.Info("Text").Substring(0, SplitIndex - 1)
				End If
				'Return the spare substring for use by the caller
				Return ReturnText
			End If

			Return String.Empty
		Catch ex As Exception
			MessageBox.Show(ex.ToString)
			Return Nothing
		End Try
	End Function

	Private Sub DisposeAll(ByVal ParamArray Items As IDisposable())
		For Each Item As IDisposable In Items
			If Item IsNot Nothing Then Item.Dispose()
		Next
	End Sub

	Private Function HasData(ByVal dt As DataTable) As Boolean
		Try
			If dt Is Nothing Then Return False
			For Each dr As System.Data.DataRow In dt.Rows
				If dr.Item("ReportSectionId") = Me.Info.ReportSectionId Then
					' Each element is bound here only to test it; the constructor builds its
					' elements again.
					Dim NewElement As New Pelviria.PrintReportElement(dr, Me)
					NewElement.DataBind(PrimaryKey)
					If NewElement.Info("ReportElementTypeId") = IXTETOR.Paperwork.ReportElementTypes.MergeField Then
						If Not String.IsNullOrEmpty(CType(NewElement.Info("Text"), String)) AndAlso Not NewElement.Info("Text") = String.Empty Then
							Return True
						End If
					End If
				End If
			Next
			Return False
		Catch ex As Exception
			MessageBox.Show(ex.ToString)
			Return False
		End Try
	End Function

End Class
