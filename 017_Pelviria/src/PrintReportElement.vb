Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Data.OleDb
Imports IXTETOR
Imports IXTETOR.db
Imports IXTETOR.Paperwork

Public Class PrintReportElement

	Private ReportElement As New db.ReportElement
	Public Info As System.Data.DataRow
	Public DatabaseElementId As Integer = 0 ' Zero means this is a new Item that exists on disk, as opposed to database
	Public OwningSection As PrintSection = Nothing
	Private _formulaEvaluator As Reports.Report_Editor.FormulaEvaluator

	Public Sub New()

	End Sub

	''' <summary>
	''' Only this constructor sets Info and creates the formula evaluator that DataBind uses.
	''' </summary>
	Public Sub New(ByVal ElementDatabaseRow As System.Data.DataRow, ByVal Owner As PrintSection)

		Info = ElementDatabaseRow
		OwningSection = Owner
		_formulaEvaluator = New Reports.Report_Editor.FormulaEvaluator

	End Sub

	Public Shared Function CloneElementInfo(ByVal Info As System.Data.DataRow) As System.Data.DataRow

		Try
			' The copy is detached and never added to Info.Table; on failure the error is shown
			' and Nothing is returned.
			Dim New_Info As System.Data.DataRow = Info.Table.NewRow
			New_Info.ItemArray = Info.ItemArray
			Return New_Info
		Catch ex As Exception
			MessageBox.Show(ex.ToString)
			Return Nothing
		End Try

	End Function


	''' <summary>
	''' Writes this element's value into Info("Text"). The steps run as hide formula, value formula,
	''' data lookup, then formatting.
	''' </summary>
	Public Sub DataBind(ByVal PrimaryKey As Integer)
		Try

#Region "Hide Formula"

			' If we defined a hide formula and the hide formula evaluates to "True" then set the Text Property to and empty string 
			' and exit the DataBind function...
			Try
				If Not String.IsNullOrEmpty(Info("HideFormula")) Then
					Dim HideResult As String = _formulaEvaluator.EvaluateFormula(Info("HideFormula"), Info, PrimaryKey, OwningSection, Me)
					' The comparison ignores case, so "True" or "TRUE" hides the element; any
					' other result lets binding go on, and an error in the hide formula is
					' swallowed, leaving the element shown.
					If HideResult.ToLower = "true" Then
						Info("Text") = String.Empty
						Return
					End If
				End If
			Catch ex As Exception

			End Try

#End Region

#Region "Value Formula"

			' If we defined a text formula then interprate it and set the resulting value to the text property of the data row...
			' Note: The EvaluateFormula function will always return a string regardless of the datatype required by the Text Property
			If Not String.IsNullOrEmpty(Info("ValueFormula")) Then

				Dim ComputedResult As String = _formulaEvaluator.EvaluateFormula(Info("ValueFormula"), Info, PrimaryKey, OwningSection, Me)
				Info("Text") = ComputedResult

				' **********************************************************************************************************************************************************************************************
				' DEBUGGING ONLY
				' Write computed value of formula (properly spaced) out to DEBUG Output... 
				' **********************************************************************************************************************************************************************************************
				Console.WriteLine($"{Info("Name")}, {Info("Text")}")


				' Formatting of values must be done after the text formula has been evaluated, otherwise, the StringFormat property would need 
				' to be pre-applied to any value property definitions...
				If Not String.IsNullOrEmpty(Info("FormatString")) Then
					' Formatting of integer Values
					If Info("DataTypeId") = DataTypes.WholeNumber Then
						' Non-numeric text throws outside any inner handler, so the outer message
						' box shows and Text keeps the unformatted formula result.
						Info("Text") = String.Format(Info("FormatString"), CInt(Info("Text")))

						' Formatting of date values
					Else If Info("DataTypeId") = DataTypes.Date Then

						If Not String.IsNullOrEmpty(Info("Text")) Then
							Info("Text") = String.Format(Info("FormatString"), _formulaEvaluator.ParseJintDate(Info("Text")))
						Else
							Info("Text") = String.Empty
						End If
						' Formatting decimal and double values
					Else If Info("DataTypeId") = DataTypes.Decimal Or Info("DataTypeId") = DataTypes.Number Then
						If Not String.IsNullOrEmpty(Info("Text")) Then
							If IsNumeric(Info("Text")) Then
								' Text goes through CDec whether or not it has a ".", so "12.5"
								' formats as Decimal 12.5 and "12" as Decimal 12.
								Info("Text") = String.Format(Info("FormatString"), CDec(Info("Text")))
							Else
								Info("Text") = String.Empty
							End If
						Else
							Info("Text") = String.Empty
						End If
					Else ' Formatting other text values
						Info("Text") = String.Format(Info("FormatString"), Info("Text"))
					End If

				End If

				' Returning here skips the merge field lookup and the second formatting block, so
				' a value formula takes precedence over MergeFieldName.
				Return
			End If
#End Region

#Region "GetDataBinding"
			Dim Result As Object = String.Empty

			' Labels return before the final assignment, so their stored Text is kept.
			If CInt(Info("ReportElementTypeId")) = IXTETOR.Paperwork.ReportElementTypes.TextBox Then
				' This block only applies to label report elements. The above text Formula setting applies to any text property
				Return
			ElseIf CInt(Info("ReportElementTypeId")) = IXTETOR.Paperwork.ReportElementTypes.MergeField Then
				' If the merge Field Name contains "General." is referencing some data other than value - returning data marker or record merge field.
				If Info("MergeFieldName").ToLower.Contains("general.") Then
					' These cases match case-sensitively, so a name differing only in case leaves
					' Result as an empty string.
					Select Case Info("MergeFieldName").ToString
						Case "General.PrintDate"
							Result = $"{Now:yyyy/MM/dd H:mm:ss}"
						Case "General.UserName"
							Result = gCurrentUser.PelviriaUsername
						Case "General.PageNumber"
							Result = OwningSection.Page(OwningSection)
						Case "General.PageCount"
							' Each DataBind call on a page count element adds it again to the
							' report's PageCountElements list, and its text is set to "1" here.
							OwningSection.Page.Report.PageCountElements.Add(Me)
							Result = "1"
						Case "General.CurrencySymbol"
							Result = Global.IXTETOR.Config.Finance.RegionCurrencySymbol
						Case "General.CurrencyISOCode"
							Result = Global.IXTETOR.Config.Finance.RegionISO4217Code
						Case "General.TaxName"
							Result = Global.IXTETOR.Config.Finance.RegionCurrencyTaxName
						Case "General.VatRegistered"
							Result = Global.IXTETOR.Config.Finance.IsVATRegistered
					End Select
				Else
					Select Case CInt(Info("ReportTypeId"))
						Case Global.IXTETOR.Paperwork.ReportTypes.Order
							Result = gPaperworkCache.OrderCache.MergeFieldValue(Info("MergeFieldName"), PrimaryKey)
						Case Global.IXTETOR.Paperwork.ReportTypes.Customer
							Result = gPaperworkCache.CustomerCache.MergeFieldValue(Info("MergeFieldName"), PrimaryKey)
						Case Global.IXTETOR.Paperwork.ReportTypes.Product
							Result = gPaperworkCache.ProductCache.MergeFieldValue(Info("MergeFieldName"), PrimaryKey)
						Case Global.IXTETOR.Paperwork.ReportTypes.Purchase
							Result = gPaperworkCache.PurchaseCache.MergeFieldValue(Info("MergeFieldName"), PrimaryKey)
						Case Else
							' Do Nothing.
					End Select
				End If

				'If the Report Element is a barcode then
				'wrap the Result in the special barcode characters "*".
				If Info("IsBarcode") Then
					' Concatenating Nothing gives an empty string, so a missing value still
					' becomes "**".
					Result = "*" & Result & "*"
				End If

			Else ' Print Field...
				Result = Me.Info("Text")
			End If
#End Region

#Region "Formatting and Setting Text Property"
			' A string of text was found, not that it matters a great deal...
			Try
				' Formatting of all other values using field datatype...
				If Not String.IsNullOrEmpty(Info("FormatString")) Then
					' Formatting of integer Values
					If Info("DataTypeId") = DataTypes.WholeNumber Then
						Result = String.Format(Info("FormatString"), CInt(Result))

						' Formatting of date values
					Else If Info("DataTypeId") = DataTypes.Date Then
						Dim DateTimeValue As DateTime
						Dim ParseSucessful = DateTime.TryParse(Result, DateTimeValue)
						' When the text is not a date, Result is left unformatted.
						If ParseSucessful Then
							Result = String.Format(Info("FormatString"), CDate(Result))
						End If
					Else
						Result = String.Format(Info("FormatString"), Result)
					End If

				End If
			Catch ex As Exception
				' Formatting errors are rethrown only under a debugger; otherwise Result keeps its
				' unformatted value.
				If Diagnostics.Debugger.IsAttached Then Throw ex
			End Try

			' Set text of data row element. If the merge field has no value then the text field stays blank...
			If Result Is Nothing Then
				Info("Text") = String.Empty
			Else
				Info("Text") = Result
			End If

#End Region

		Catch ex As Exception
			MessageBox.Show("Error data binding formula (" & Info("Name") & ")." & vbCrLf & vbCrLf & "Error: " & ex.Message.ToString)
		End Try

	End Sub


End Class
