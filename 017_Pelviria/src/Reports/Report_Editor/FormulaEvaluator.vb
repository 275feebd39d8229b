' Evaluates report formulas written as JavaScript. Merge field placeholders of the form
' {FieldName} are replaced with literal values, and the resulting script is run in a fresh Jint
' engine. EvaluateSectionFormula and EvaluateFormula first substitute the general Section fields,
' then the fields of the report type, pulling values by primary key from the shared paperwork
' caches. ReplaceMergeField turns each value into quoted, escaped or bare JavaScript according to
' the field's data type. Scripts can call DateAddDays and IsDate, which run Jint_DateAddDays and
' Jint_IsDate, and ParseJintDate turns Jint's date strings back into DateTime values.
Imports Jint
Imports IXTETOR.Paperwork

Namespace Reports.Report_Editor
    Public Class FormulaEvaluator
        ''' <summary>
        ''' These delegate types let ExecuteJavaScript hand Jint_DateAddDays and Jint_IsDate to the
        ''' engine as functions that scripts can call. Their signatures fix the .NET types that Jint
        ''' converts the JavaScript arguments into.
        ''' </summary>
        Public Delegate Function jsDateAddDays(ByVal daysValue As Int32, ByVal dateValue As String) As DateTime
        Public Delegate Function jsIsDate(ByVal DateValue As String) As Boolean

        ''' <summary>
        ''' Evaluates a formula for a section, where there is no page context, so the page number
        ''' yields a fixed message and the page count an empty string. pk selects the record in the
        ''' cache for reportTypeId. The result is the script's completion value as text, or "Invalid
        ''' Cast" or "Error" when a substitution fails, or an empty string after any other error is
        ''' shown in a message box.
        ''' </summary>
        Public Function EvaluateSectionFormula(formula As String, pk As Integer, reportTypeId As Integer) As String
            Try
                Dim mergeFieldValue As Object
                mergeFieldValue = Nothing

                ' Section fields are substituted before the report-type fields, so a placeholder
                ' that both lists share takes the Section value. The test includes the braces, so
                ' the field General.UserName matches only the text {General.UserName}.
                For Each dr In IXTETOR.Paperwork.MergeFields.ListSafe(IXTETOR.Paperwork.ReportTypes.Section, Nothing)

                    If formula.Contains("{" & dr.FieldName & "}") Then

                        Select Case dr.FieldName.ToString()

                            Case "General.PrintDate"
                                ' The fixed pattern gives text such as 2021/10/12 9:05:00, with
                                ' the hour not zero-padded.
                                mergeFieldValue = String.Format("{0:yyyy/MM/dd H:mm:ss}", Now())

                            Case "General.UserName"
                                mergeFieldValue = Globals.gCurrentUser.PelviriaUsername

                            Case "General.PageNumber"
                                mergeFieldValue = "Not implemented for sections."

                            Case "General.PageCount"
                                mergeFieldValue = ""

                            Case "General.CurrencySymbol"
                                mergeFieldValue = IXTETOR.Config.Finance.RegionCurrencySymbol
                            Case "General.CurrencyISOCode"
                                mergeFieldValue = IXTETOR.Config.SysDbDefaultCountryISO3166Code
                            Case "General.TaxName"
                                mergeFieldValue = IXTETOR.Config.Finance.RegionCurrencyTaxName
                            Case "General.VatRegistered"
                                mergeFieldValue = IXTETOR.Config.Finance.IsVATRegistered

                        End Select

                        ' A failed conversion stops evaluation at once. The caller gets the marker
                        ' text instead of a script result, and any later placeholders are left
                        ' unreplaced.
                        Try
                            formula = ReplaceMergeField(formula, mergeFieldValue, dr)

                        Catch c As InvalidCastException
                            Return "Invalid Cast"
                        Catch ex As Exception
                            Return "Error"
                        End Try
                    End If

                Next

                ' Each field of the report type that appears in the formula is looked up, using
                ' pk, in the cache for that type.
                For Each dr In IXTETOR.Paperwork.MergeFields.ListSafe(reportTypeId, Nothing)

                    If formula.Contains("{" & dr.FieldName & "}") Then

                        Select Case reportTypeId
                            Case IXTETOR.Paperwork.ReportTypes.Customer
                                mergeFieldValue = Globals.gPaperworkCache.CustomerCache.MergeFieldValue(dr.FieldName, pk)
                            Case IXTETOR.Paperwork.ReportTypes.Order
                                mergeFieldValue = Globals.gPaperworkCache.OrderCache.MergeFieldValue(dr.FieldName, pk)
                            Case IXTETOR.Paperwork.ReportTypes.Product
                                mergeFieldValue = Globals.gPaperworkCache.ProductCache.MergeFieldValue(dr.FieldName, pk)
                            Case IXTETOR.Paperwork.ReportTypes.Purchase
                                mergeFieldValue = Globals.gPaperworkCache.PurchaseCache.MergeFieldValue(dr.FieldName, pk)
                            Case Else
                                ' This throw is caught by the outer Catch ex, so an unsupported
                                ' type shows the exception text in a message box and the method
                                ' returns an empty string.
                                Throw New Exception("PrintreportElement.EvaluateFormula() has not been coded to work with report type " & reportTypeId & ".")
                        End Select

                        Try
                            formula = ReplaceMergeField(formula, mergeFieldValue, dr)

                        Catch c As InvalidCastException
                            Return "Invalid Cast"
                        Catch ex As Exception
                            Return "Error"
                        End Try
                    End If
                Next

                ' Any braces still left, such as those around a name that matches no listed field,
                ' reach the engine exactly as written.
                Return ExecuteJavaScript(formula)
            Catch js As Jint.Runtime.JavaScriptException
                ' A script error is shown in a dialog and then raised again as a plain Exception.
                ' Because it is raised inside a Catch block, the Catch ex below does not catch it,
                ' and it reaches the caller.
                Globals.PelviriaDlg.Show("Error executing formula." & vbNewLine _
                       & vbNewLine _
                       & "Error: " & js.Message.ToString() _
                       & vbNewLine _
                       & vbNewLine _
                       & "Additional Info: " & js.InnerException?.ToString(), "Formula Error", MessageBoxButtons.OK, MessageBoxIcon.Error, "Formula Error", False, True, String.Empty, "")
                Throw New Exception("Error executing formula.")
            Catch ex As Exception
                MessageBox.Show(ex.ToString())
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Evaluates a formula for an element while the report prints. info must hold ReportTypeId,
        ''' which selects the fields and the cache, and Name, which labels script errors.
        ''' owningSection supplies the current page, and element is recorded when the formula uses
        ''' the page count. The results and error handling match EvaluateSectionFormula.
        ''' </summary>
        Public Function EvaluateFormula(formula As String, info As System.Data.DataRow, pk As Integer, owningSection As PrintSection, element As PrintReportElement) As String
            Try
                Dim mergeFieldValue As Object
                mergeFieldValue = Nothing

                For Each dr In IXTETOR.Paperwork.MergeFields.ListSafe(IXTETOR.Paperwork.ReportTypes.Section, Nothing)

                    If formula.Contains("{" & dr.FieldName & "}") Then

                        Select Case dr.FieldName.ToString()

                            Case "General.PrintDate"
                                mergeFieldValue = String.Format("{0:yyyy/MM/dd H:mm:ss}", Now())

                            Case "General.UserName"
                                mergeFieldValue = Globals.gCurrentUser.PelviriaUsername

                            Case "General.PageNumber"
                                ' The page number comes from the section's current page during
                                ' printing, unlike the fixed message used by
                                ' EvaluateSectionFormula.
                                mergeFieldValue = owningSection.Page(owningSection)
                            Case "General.PageCount"
                                '!!! Unable to get accurate page counts, as more pages are printed after the code is run here (as we do not know at this point what other sections will bring to the ultimate number of pages)
                                '!!! Therefore, correct values need to be filled in after report printing has occured in PrintDocument_EndPrint().

                                owningSection.Page.Report.PageCountElements.Add(element)
                                mergeFieldValue = ""

                            Case "General.CurrencySymbol"
                                mergeFieldValue = IXTETOR.Config.Finance.RegionCurrencySymbol
                            Case "General.CurrencyISOCode"
                                mergeFieldValue = IXTETOR.Config.SysDbDefaultCountryISO3166Code
                            Case "General.TaxName"
                                mergeFieldValue = IXTETOR.Config.Finance.RegionCurrencyTaxName
                            Case "General.VatRegistered"
                                mergeFieldValue = IXTETOR.Config.Finance.IsVATRegistered

                        End Select

                        Try
                            formula = ReplaceMergeField(formula, mergeFieldValue, dr)

                        Catch c As InvalidCastException
                            Return "Invalid Cast"
                        Catch ex As Exception
                            Return "Error"
                        End Try
                    End If

                Next

                ' The report type is read from info and cast to the ReportTypes enumeration. A
                ' missing or non-numeric ReportTypeId therefore fails here, and the outer Catch ex
                ' shows it and returns an empty string.
                For Each dr In IXTETOR.Paperwork.MergeFields.ListSafe(CType(info("ReportTypeId"), IXTETOR.Paperwork.ReportTypes), Nothing)

                    If formula.Contains("{" & dr.FieldName & "}") Then

                        Select Case CType(info("ReportTypeId"), IXTETOR.Paperwork.ReportTypes)
                            Case IXTETOR.Paperwork.ReportTypes.Customer
                                mergeFieldValue = Globals.gPaperworkCache.CustomerCache.MergeFieldValue(dr.FieldName, pk)
                            Case IXTETOR.Paperwork.ReportTypes.Order
                                mergeFieldValue = Globals.gPaperworkCache.OrderCache.MergeFieldValue(dr.FieldName, pk)
                            Case IXTETOR.Paperwork.ReportTypes.Product
                                mergeFieldValue = Globals.gPaperworkCache.ProductCache.MergeFieldValue(dr.FieldName, pk)
                            Case IXTETOR.Paperwork.ReportTypes.Purchase
                                mergeFieldValue = Globals.gPaperworkCache.PurchaseCache.MergeFieldValue(dr.FieldName, pk)
                            Case Else
                                Throw New Exception("PrintreportElement.EvaluateFormula() has not been coded to work with report type " & info("ReportTypeId") & ".")
                        End Select

                        Try
                            formula = ReplaceMergeField(formula, mergeFieldValue, dr)

                        Catch c As InvalidCastException
                            Return "Invalid Cast"
                        Catch ex As Exception
                            Return "Error"
                        End Try
                    End If
                Next

                Return ExecuteJavaScript(formula)
            Catch js As Jint.Runtime.JavaScriptException
                ' The Name from info is included so that the user can tell which formula failed.
                Globals.PelviriaDlg.Show("Error executing formula (" & info("Name") & ")." & vbNewLine _
                       & vbNewLine _
                       & "Error: " & js.Message.ToString() _
                       & vbNewLine _
                       & vbNewLine _
                       & "Additional Info: " & js.InnerException?.ToString(), "Formula Error", MessageBoxButtons.OK, MessageBoxIcon.Error, "Formula Error", False, True, String.Empty, "")
                Throw New Exception("Error executing formula.")
            Catch ex As Exception
                MessageBox.Show(ex.ToString())
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Replaces every occurrence of the field's placeholder with a JavaScript literal chosen by
        ''' the field's data type. Text and dates are quoted and escaped, so O'Brien becomes
        ''' 'O\'Brien'. Currency values and unlisted types are quoted without escaping, and numbers
        ''' are left bare. A value that cannot be converted, such as DBNull for a text field, raises
        ''' InvalidCastException, which the callers turn into "Invalid Cast".
        ''' </summary>
        Private Function ReplaceMergeField(ByVal formula As String, ByVal mergeFieldValue As Object, dr As IXTETOR.db.ReportMergeField) As String

            Select Case dr.DataTypeId
                Case IXTETOR.Paperwork.DataTypes.Text
                    formula = formula.Replace("{" & dr.FieldName & "}", "'" & EscapeJavascriptString(CType(mergeFieldValue, String)) & "'")
                Case IXTETOR.Paperwork.DataTypes.WholeNumber
                    ' Whole numbers, decimals and percentages are inserted unquoted. Their string
                    ' form must read as a JavaScript number literal, so decimals and percentages
                    ' are written in the invariant culture.
                    formula = formula.Replace("{" & dr.FieldName & "}", mergeFieldValue)
                Case IXTETOR.Paperwork.DataTypes.Date
                    ' A database null date becomes the empty string literal '', so a script can
                    ' test for a missing date, for example with IsDate.
                    If mergeFieldValue IsNot DBNull.Value Then
                        formula = formula.Replace("{" & dr.FieldName & "}", "'" & EscapeJavascriptString(mergeFieldValue) & "'")
                    Else
                        formula = formula.Replace("{" & dr.FieldName & "}", "''")
                    End If
                Case IXTETOR.Paperwork.DataTypes.Currency
                    formula = formula.Replace("{" & dr.FieldName & "}", "'" & mergeFieldValue & "'")
                Case IXTETOR.Paperwork.DataTypes.Decimal
                    formula = formula.Replace("{" & dr.FieldName & "}", Convert.ToString(mergeFieldValue, Globalization.CultureInfo.InvariantCulture))
                Case IXTETOR.Paperwork.DataTypes.Bool
                    ' CStr of a Boolean gives True or False, which is lowered here to the
                    ' JavaScript literals true and false.
                    formula = formula.Replace("{" & dr.FieldName & "}", CStr(mergeFieldValue).ToLower)
                Case IXTETOR.Paperwork.DataTypes.Percentage
                    formula = formula.Replace("{" & dr.FieldName & "}", Convert.ToString(mergeFieldValue, Globalization.CultureInfo.InvariantCulture))
                Case Else
                    formula = formula.Replace("{" & dr.FieldName & "}", "'" & mergeFieldValue & "'")
            End Select
            Return formula
        End Function

        ''' <summary>
        ''' Builds a new engine on every call, so no variables carry over between formulas. The
        ''' script can use culture, an en-GB CultureInfo, and the functions DateAddDays and IsDate.
        ''' The result is the completion value of the last statement as text; for example, the
        ''' formula 1 + 2 returns 3.
        ''' </summary>
        Friend Function ExecuteJavaScript(ByVal formula As String) As String

            Dim zoneGMT As TimeZoneInfo = TimeZoneInfo.FindSystemTimeZoneById("GMT Standard Time")

            Dim engine As Engine = New Engine(New Action(Of Options)(AddressOf ConfigureOptions))

            Dim culture As Globalization.CultureInfo = New Globalization.CultureInfo("en-GB")
            engine.SetValue("culture", culture)

            engine.SetValue("DateAddDays", CType(AddressOf Jint_DateAddDays, jsDateAddDays))
            engine.SetValue("IsDate", CType(AddressOf Jint_IsDate, jsIsDate))

            Return engine.Execute(formula).GetCompletionValue().ToString
        End Function

        ''' <summary>
        ''' Passed to the Engine constructor. It sets nothing, so the engine runs with Jint's
        ''' default options.
        ''' </summary>
        Public Shared Sub ConfigureOptions(ByVal opts As Jint.Options)
        End Sub

        ''' <summary>
        ''' Backslashes are doubled first, because escaping them later would also double the
        ''' backslashes added for quotes and line breaks. For example, a"b becomes a\"b and a line
        ''' feed becomes \n, which keeps the value inside one single-quoted literal.
        ''' </summary>
        Private Function EscapeJavascriptString(ByVal script As String) As String
            Return script _
                .Replace("\", "\\") _
                .Replace("'", "\'") _
                .Replace("""", "\""") _
                .Replace(vbCr, "\r") _
                .Replace(vbLf, "\n")
        End Function

        ''' <summary>
        ''' Scripts call this as DateAddDays(days, date). The date arrives as text, such as a
        ''' JavaScript Date turned into a string, and ParseJintDate reads it. A negative daysValue
        ''' moves the date back.
        ''' </summary>
        Friend Function Jint_DateAddDays(ByVal daysValue As Int32, ByVal dateValue As String) As DateTime
            Try
                ' The parsed date is rendered as dd/MM/yyyy in the invariant culture, and the code
                ' then reads the date part as day/month/year split on "/". For example
                ' "12/10/2021 00:00:00" gives dd=12, mm=10,
                ' yyyy=2021. The time of day is dropped before the days are added.
                Dim drr() As String = ParseJintDate(dateValue).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture).Split(" "c)(0).Split("/"c)
                Dim dd As Integer = Int32.Parse(drr(0))
                Dim mm As Integer = Int32.Parse(drr(1))
                Dim yyyy As Integer = Int32.Parse(drr(2))

                ' With the example above and daysValue 5, the result is 17/10/2021 at midnight.
                ' Any parse failure is passed back unchanged to the engine.
                Return (New DateTime(yyyy, mm, dd)).AddDays(daysValue)
            Catch ex As Exception
                Throw
            End Try
        End Function

        ''' <summary>
        ''' Scripts call this as IsDate. It applies the Visual Basic IsDate test to the text. If
        ''' that test throws, the error is shown and the function ends without a Return, which gives
        ''' False.
        ''' </summary>
        Private Function Jint_IsDate(ByVal DateValue As String) As Boolean
            Try
                Return IsDate(DateValue)
            Catch ex As Exception
                Globals.PelviriaDlg.Show("Error executing formula(IsDate) " & vbNewLine _
                                      & vbNewLine _
                                      & "Error: " & ex.Message.ToString() _
                                      & vbNewLine _
                                      & vbNewLine _
                                      & "Additional Info: " & ex.InnerException.ToString(), "Formula Error", MessageBoxButtons.OK, MessageBoxIcon.Error, "Formula Error", False, True, String.Empty, "")
            End Try
        End Function

        ''' <summary>
        ''' Tries the exact Jint date format first, then the same format followed by the zone name
        ''' in brackets, then a general en-GB parse, and throws when all three fail. Day and month
        ''' names are read in en-GB. When a string carries a GMT offset, the parsed value is
        ''' adjusted to the local time of the machine.
        ''' </summary>
        Public Function ParseJintDate(ByVal jintDate As String) As DateTime
            Dim dd As DateTime
            Dim pattern As String = "ddd MMM dd yyyy HH:mm:ss 'GMT'K"      'Tue Oct 12 2021 00:00:00 GMT+01:00

            ' 1) Try the older format (without the trailing text) first
            If DateTime.TryParseExact(jintDate, pattern, Globalization.CultureInfo.CreateSpecificCulture("en-GB"), Globalization.DateTimeStyles.None, dd) Then
                Return dd
            End If

            ' 2) Fallback for when Jint's ToString() method adds additional information... it suggests the following pattern:
            pattern = "ddd MMM dd yyyy HH:mm:ss 'GMT'K '(GMT Standard Time)'"    ' Tue Oct 12 2021 00:00:00 GMT+01:00 (GMT Standard Time)

            If DateTime.TryParseExact(jintDate, pattern, Globalization.CultureInfo.CreateSpecificCulture("en-GB"), Globalization.DateTimeStyles.None, dd) Then
                Return dd
            Else
                ' The general parse follows en-GB order, so 12/10/2021 reads as 12 October.
                If DateTime.TryParse(jintDate, Globalization.CultureInfo.CreateSpecificCulture("en-GB"), Globalization.DateTimeStyles.None, dd) Then
                    'Parse Last resort
                    Return dd
                Else
                    Throw New Exception(String.Format("ParseJintDate() - Date string '{0}' could not be parsed to a valid DateTime.", jintDate))
                End If
            End If
        End Function
    End Class
End Namespace
