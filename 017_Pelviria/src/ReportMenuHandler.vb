' Runs a print request for a paperwork menu entry. It confirms that the report version is still on
' file and that the user holds its permission, evaluates the menu's pre-print JavaScript formula
' for the primary keys, and then opens the report form with a printer chosen by GetPrinterName.
' EvaluateFormulas substitutes merge-field values into the formula text, runs it through
' FormulaEvaluator, and sorts each non-empty result into a FormulaResults collection by its
' [WARNING] or [QUESTION] tag. HandlePrintRequest reads that collection's flags to ask, warn or
' stop. Evaluation assigns Globals.gPaperworkCache once per key, so code that reads it afterwards
' sees the last key processed.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing.Printing
Imports Pelviria.Reports.Report_Editor
Imports Jint

Public Class ReportMenuHandler
    ''' <summary>
    ''' These signatures match Jint_DateAddDays and Jint_IsDate below.
    ''' </summary>
    Public Delegate Function jsDateAddDays(ByVal DaysValue As Integer, ByVal DateValue As Date) As Date
    Public Delegate Function jsIsDate(ByVal DateValue As String) As Boolean

    ''' <summary>
    ''' Every early exit happens before the report form is created, so a failed check shows its
    ''' dialog and nothing is printed. Exceptions that escape the inner Try, including the rethrow
    ''' from EvaluateFormulas on a script error, are shown as full exception text rather than
    ''' propagated to the caller.
    ''' </summary>
    Public Shared Sub HandlePrintRequest(mnu As DataRow, PrimaryKeys As List(Of Integer), reportId As Integer, arg As Integer?, DMS As frmDocumentBrowser)
        Try
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ''   Pre-checks on Print Menu Item
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ''   find the current version of the report on file
            Dim mnuItem = New IXTETOR.Paperwork.Menus.ReportsPrintMenu
            Dim currentReportId As Integer = mnu(Globals.PropName(Function() mnuItem.ReportId))
            ' The menu row still carries the ReportId it had when the order was opened. If no
            ' entry in the current paperwork list has that id, the report has been replaced since
            ' then, and printing stops.
            Dim dbReportCurrent = IXTETOR.Paperwork.List(Nothing).Any(Function(x) x.ReportId = currentReportId)

            ''   just - in - case the user has the order open for a long time, let's check here that this version
            ''   is actually the current version. It may have changed
            If Not dbReportCurrent Then
                Dim cn As String = "Print Menu Pre-Print Check"
                Globals.PelviriaDlg.Show("This paperwork has been changed since the order was opened." & vbCrLf & vbCrLf & "Close and reopen the order and try again.", "Paperwork Changed", MessageBoxButtons.OK, MessageBoxIcon.Error, cn, False, False, "", "")
                Exit Sub
            End If

            ''   check if the User is allowed to print this paperwork
            Dim pmnemonic As String = IXTETOR.Paperwork.PermissionMnemonic(mnu(Globals.PropName(Function() mnuItem.ReportId)), Nothing)
            ' The permission mnemonic is looked up for the specific report, so access is granted
            ' per report and per user.
            Dim ic As Boolean = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, pmnemonic)
            If Not ic Then
                Dim cn As String = "Print Menu Pre-Print Event Dialogue"
                Globals.PelviriaDlg.Show("You do not have permission to view/print this document." & vbCrLf & vbCrLf & "Permission to view/print this document can be granted using the Paperwork Designer, or from the Pelviria main window (Security->Manage Users menu).", "Access Denied", MessageBoxButtons.OK, MessageBoxIcon.Hand, cn, False, False, "", "")
                Exit Sub
            End If

            ' The formula runs only when the menu row has non-empty formula text. Without one, the
            ' request goes straight to printer selection.
            If (Not String.IsNullOrEmpty(mnu(Globals.PropName(Function() mnuItem.PrePrintFormula)))) AndAlso (Not String.IsNullOrEmpty(mnu(Globals.PropName(Function() mnuItem.PrePrintFormula)))) Then
                ' A Nothing result means EvaluateFormulas caught a non-script error and already
                ' showed it, so printing continues as if the formula returned no message.
                Dim FormulaResults As FormulaResults = EvaluateFormulas(mnu, PrimaryKeys, reportId, arg)

                If FormulaResults IsNot Nothing AndAlso FormulaResults.HasMessage Then
                    ' When every collected message is a question, answering No cancels. Otherwise
                    ' all messages are shown together, and only a block entry stops printing, so
                    ' warnings alone let it continue.
                    If FormulaResults.IsOnlyAQuestion Then
                        If Globals.PelviriaDlg.Show(FormulaResults.Message, "Print", MessageBoxButtons.YesNo, MessageBoxIcon.Question, "Print Menu Pre-Print Event Dialogue", False, True, "", "") = DialogResult.No Then Exit Sub
                    Else
                        Globals.PelviriaDlg.Show(FormulaResults.Message, "Print", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "Print Menu Pre-Print Event Dialogue", False, True, "", "")
                        If FormulaResults.BlockingMessagePresent Then Exit Sub
                    End If
                End If
            End If

            ' An empty name comes back here when printers cannot be listed or the user cancels the
            ' printer prompt, and that empty name is still passed on to the form.
            Dim ReportPrinterName As String = GetPrinterName(mnu("ReportId"))

            Try
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ''   Print Preview / Print Menu Item
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                Dim f As frmPelviriaReportForm = New frmPelviriaReportForm(PrimaryKeys, mnu("ReportId"), arg, mnu("PrintQty"), mnu("PromptForQty"), mnu("PreviewBeforePrint"), ReportPrinterName, DMS) With {.ReportType = mnu("ReportTypeId")}
                Dim ij = CBool(mnu("PreviewBeforePrint"))

                ' The form is shown modeless with the main window as its owner, so this method
                ' returns while the form stays open.
                f.Owner = Globals.gMainForm
                f.Show()
            Catch ex As frmPelviriaReportForm.UserCancelledPrintQtyDlgException
                Exit Sub
            End Try

        Catch ex As Exception
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ''   Unexpected error - Aquila print failure?
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the grouped messages from the pre-print formula. A script error is shown and then
    ''' rethrown as a plain exception, while any other error is shown and yields Nothing.
    ''' </summary>
    Private Shared Function EvaluateFormulas(mnu As DataRow, primaryKeys As List(Of Integer), reportId As Integer, arg As Integer?) As FormulaResults
        Try
            Dim r As New FormulaResults(mnu)
            Dim mnuItem = New IXTETOR.Paperwork.Menus.ReportsPrintMenu
            Dim prePrintFormula As String = mnu(Globals.PropName(Function() mnuItem.PrePrintFormula))
            ' The merge-field list depends only on the report type, so it is loaded once, before
            ' the key loop.
            Dim rmf = IXTETOR.Paperwork.MergeFields.List(mnu(Globals.PropName(Function() mnuItem.ReportTypeId)), Nothing)
            For Each primaryKey As Integer In primaryKeys
                ''   Jint Formula, will take care of returning any User Error message(s).
                Globals.gPaperworkCache = IXTETOR.Paperwork.GetPaperworkCache(primaryKey, mnu("ReportTypeId"), reportId, arg, Nothing)
                For Each mf As IXTETOR.db.ReportMergeField In rmf
                    ' A field is looked up only if its {FieldName} placeholder still appears in
                    ' the formula text.
                    If prePrintFormula.Contains("{" & mf.FieldName & "}") Then
                        Dim fv As Object = Nothing
                        ' The report type selects which section of the cache supplies the value.
                        ' Any other type throws, and the general catch turns that into a message
                        ' box and a Nothing result.
                        Select Case CType(mnu(Globals.PropName(Function() mnuItem.ReportTypeId)), IXTETOR.Paperwork.ReportTypes)
                            Case IXTETOR.Paperwork.ReportTypes.Customer
                                fv = Globals.gPaperworkCache.CustomerCache.MergeFieldValue(mf.FieldName, primaryKey)
                            Case IXTETOR.Paperwork.ReportTypes.Order
                                fv = Globals.gPaperworkCache.OrderCache.MergeFieldValue(mf.FieldName, primaryKey)
                            Case IXTETOR.Paperwork.ReportTypes.Product
                                fv = Globals.gPaperworkCache.ProductCache.MergeFieldValue(mf.FieldName, primaryKey)
                            Case IXTETOR.Paperwork.ReportTypes.PurchaseOrder
                                fv = Globals.gPaperworkCache.PurchaseCache.MergeFieldValue(mf.FieldName, primaryKey)
                            Case Else
                                Throw New Exception("OnPrintMenuItemClick() has not been coded to work with report type " & mnu(Globals.PropName(Function() mnuItem.ReportTypeId)) & ".")
                        End Select

                        ' Values become JavaScript literals according to their data type.
                        ' Text-like values are quoted through JsQuote. Numbers and currency use
                        ' the invariant culture, so 12.5 stays 12.5 rather than 12,5. Checkboxes
                        ' become lower-case true or false, with Nothing or DBNull treated as
                        ' false. Formula values are inserted as raw script.
                        Select Case CType(mf.DataTypeId.Value, IXTETOR.Paperwork.DataTypes)
                            Case IXTETOR.Paperwork.DataTypes.Text
                                prePrintFormula = prePrintFormula.Replace("{" & mf.FieldName & "}", JsQuote(fv))
                            Case IXTETOR.Paperwork.DataTypes.Number
                                prePrintFormula = prePrintFormula.Replace("{" & mf.FieldName & "}", Convert.ToString(fv, Globalization.CultureInfo.InvariantCulture))
                            Case IXTETOR.Paperwork.DataTypes.MultilineText
                                ' A DBNull multiline value becomes an empty JavaScript string
                                ' literal.
                                If fv IsNot DBNull.Value Then
                                    prePrintFormula = prePrintFormula.Replace("{" & mf.FieldName & "}", JsQuote(fv))
                                Else
                                    prePrintFormula = prePrintFormula.Replace("{" & mf.FieldName & "}", "''")
                                End If
                            Case IXTETOR.Paperwork.DataTypes.LookupCode
                                prePrintFormula = prePrintFormula.Replace("{" & mf.FieldName & "}", JsQuote(fv))
                            Case IXTETOR.Paperwork.DataTypes.Currency
                                prePrintFormula = prePrintFormula.Replace("{" & mf.FieldName & "}", Convert.ToString(fv, Globalization.CultureInfo.InvariantCulture))
                            Case IXTETOR.Paperwork.DataTypes.CheckBox
                                prePrintFormula = prePrintFormula.Replace("{" & mf.FieldName & "}", If(fv Is Nothing OrElse fv Is DBNull.Value, "false", CStr(fv).ToLower))
                            Case IXTETOR.Paperwork.DataTypes.Formula
                                prePrintFormula = prePrintFormula.Replace("{" & mf.FieldName & "}", fv)
                            Case Else
                                prePrintFormula = prePrintFormula.Replace("{" & mf.FieldName & "}", JsQuote(fv))
                        End Select
                    End If
                Next
                ' The script's result string is the message. An empty result or the text
                ' "undefined" means the formula had nothing to report for this key.
                Dim Message As String = New FormulaEvaluator().ExecuteJavaScript(prePrintFormula)

                If Not String.IsNullOrEmpty(Message) And (Message.ToLower <> "undefined") Then
                    ' [WARNING] is checked before [QUESTION], so a message carrying both tags
                    ' counts as a warning. The tag is stripped before storing, and untagged text
                    ' blocks printing. For example, "[QUESTION]Print anyway?" is stored as a
                    ' question with the text "Print anyway?".
                    If Message.Contains("[WARNING]") Then
                        r.Add(FormulaResults.FormulaReturnTypes.frtWarn, primaryKey, Message.Replace("[WARNING]", ""))
                    ElseIf Message.Contains("[QUESTION]") Then
                        r.Add(FormulaResults.FormulaReturnTypes.frtQuestion, primaryKey, Message.Replace("[QUESTION]", ""))
                    Else
                        r.Add(FormulaResults.FormulaReturnTypes.frtBlock, primaryKey, Message)
                    End If
                End If
            Next
            Return r
        Catch ex As Jint.Runtime.JavaScriptException
            ' After showing the script error, a plain exception is thrown, which
            ' HandlePrintRequest's outer catch reports, so nothing is printed.
            Globals.PelviriaDlg.Show("Error executing hide formula." & vbCrLf & vbCrLf & "Error: " & ex.Message.ToString &
                                   vbCrLf & vbCrLf & "Additional Info: " & If(ex.InnerException IsNot Nothing, ex.InnerException.ToString, String.Empty), "Formula Error",
                                   MessageBoxButtons.OK, MessageBoxIcon.Error, "Hide Formula Error", False, True, String.Empty, "")
            Throw New Exception("Error executing hide formula.")
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds a single-quoted JavaScript string literal. Backslashes are doubled first so that the
    ''' escapes added afterwards are not doubled again, then quotes, CR and LF are escaped.
    ''' Concatenating with an empty string turns Nothing into ''. For example, it's becomes 'it\'s'.
    ''' </summary>
    Private Shared Function JsQuote(ByVal v As Object) As String
        Return "'" & ("" & v).Replace("\", "\\").Replace("'", "\'").Replace(vbCr, "\r").Replace(vbLf, "\n") & "'"
    End Function

    ''' <summary>
    ''' Collects formula messages across all keys and exposes the three flags that
    ''' HandlePrintRequest tests, plus the combined Message text.
    ''' </summary>
    Private Class FormulaResults
        Private mnu As DataRow

        Public BlockingMessagePresent As Boolean = False
        Public IsOnlyAQuestion As Boolean = False
        Public HasMessage As Boolean = False

        ''' <summary>
        ''' Entries stay in the order they first appeared, and Message lists them in that order.
        ''' </summary>
        Private ReturnValues As List(Of ReturnValue)

        Public Enum FormulaReturnTypes
            frtNone
            frtBlock
            frtWarn
            frtQuestion
        End Enum

        Public Sub New(mnu As DataRow)
            Me.mnu = mnu
            ReturnValues = New List(Of ReturnValue)
        End Sub

        ''' <summary>
        ''' Messages are matched by exact text and type. A repeat only appends its key to the existing entry,
        ''' for example "12, 15".
        ''' BlockingMessagePresent is set only when a new entry is added.
        ''' </summary>
        Public Sub Add(Type As FormulaReturnTypes, PK As Integer, Message As String)
            ' Any call marks a message as present, whether the message is new or a repeat.
            HasMessage = True

            Dim bdnFoudnExistingMessage As Boolean = False
            For Each ret In ReturnValues
                If ret.Message = Message AndAlso ret.Type = Type Then
                    bdnFoudnExistingMessage = True
                    If String.IsNullOrEmpty(ret.PKs) Then
                        ret.PKs = PK.ToString
                    Else
                        ret.PKs &= ", " & PK.ToString
                    End If
                    Exit For
                End If
            Next

            If Not bdnFoudnExistingMessage Then
                ReturnValues.Add(New ReturnValue(Type, PK, Message))
                If Type = FormulaReturnTypes.frtBlock Then BlockingMessagePresent = True
            End If

            ''   OK, now update IsOnlyAQuestion. If any message are block or warnings then still just set to false
            IsOnlyAQuestion = True
            For Each ret In ReturnValues
                If ret.Type <> FormulaReturnTypes.frtQuestion Then
                    IsOnlyAQuestion = False
                End If
            Next

        End Sub

        Private Class ReturnValue
            Public Type As FormulaReturnTypes
            Public PKs As String
            Public Message As String

            Public Sub New(Type As FormulaReturnTypes, PK As Integer, Message As String)
                Me.Type = Type
                ' The key list starts as the first key's text, and Add appends later keys
                ' separated by a comma and space.
                PKs = PK.ToString
                Me.Message = Message
            End Sub

        End Class

        ''' <summary>
        ''' Builds one paragraph per entry: the row's ReportTypeDescription followed by "(s): " and
        ''' the key list, a blank line, and then the message. Entries are separated by three line
        ''' breaks, so a description of Order with keys 12 and 15 starts with "Order(s): 12, 15".
        ''' </summary>
        Public Function Message() As String
            Dim ReportMessage As String = String.Empty
            Dim mnuItem = New IXTETOR.Paperwork.Menus.ReportsPrintMenu
            For Each ret In ReturnValues
                If Not String.IsNullOrEmpty(ReportMessage) Then ReportMessage &= vbCrLf & vbCrLf & vbCrLf
                ReportMessage &= mnu(Globals.PropName(Function() mnuItem.ReportTypeDescription)) & "(s): " & ret.PKs & vbCrLf & vbCrLf & ret.Message
            Next

            Return ReportMessage

        End Function

    End Class

    ''' <summary>
    ''' The config key is built per report, so ReportId 7 reads and writes
    ''' REPORT_7_DEFAULT_PRINTER_NAME. A failed config read is ignored, and the report's designer
    ''' default is used instead.
    ''' </summary>
    Public Shared Function GetPrinterName(ReportId As Integer) As String
        Dim DefaultPrinterConfigName As String = "REPORT_" & ReportId & "_DEFAULT_PRINTER_NAME"
        Dim ReportPrinterName = String.Empty

        ''   is there a configuration setting from a previous print of this report?
        Try
            ReportPrinterName = IXTETOR.Config.GetConfigValue(DefaultPrinterConfigName, Nothing)
        Catch Ex As Exception
            ''   quietly continue
        End Try

        ''   if no printer setting (the value if null or empty) then copy the printer used in the Paperwork Designer as a setting
        If String.IsNullOrEmpty(ReportPrinterName) Then
            ' The designer default, or an empty string if there is none, is saved as the config
            ' value. An empty saved value means this seeding repeats on the next call.
            ReportPrinterName = CStr(IXTETOR.Paperwork.Report(ReportId, Nothing).DefaultPrinterName)
            ''   just-in-case this return null...
            If ReportPrinterName Is Nothing Then ReportPrinterName = String.Empty
            IXTETOR.Config.SetConfigValue(DefaultPrinterConfigName, ReportPrinterName, True, Nothing)
        End If

        ''   Check that the configuration's printer is indeed installed
        Dim PrinterFound As Boolean = False
        Try
            ' The stored name must exactly equal one installed printer name. If the installed
            ' printers cannot be listed, an empty name is returned without prompting.
            For Each printerinstalled As String In PrinterSettings.InstalledPrinters
                If ReportPrinterName = printerinstalled Then PrinterFound = True
            Next
        Catch ex As Exception
            MessageBox.Show("Could not find any printers, make sure the Windows 'Print Spooler' Service is running.")
            Return String.Empty
        End Try

        ''   No printer? prompt the user
        If Not PrinterFound Then
            ' The user is prompted whenever the name is not installed, including when it is empty.
            ' The chosen printer is saved for later prints, and cancelling returns an empty name
            ' without saving anything.
            Using f As New frmReportPrinterPromptDialogue
                If f.ShowDialog = DialogResult.Cancel Then
                    Return String.Empty
                Else
                    ReportPrinterName = f.ddlPrinter.Text
                    IXTETOR.Config.SetConfigValue(DefaultPrinterConfigName, ReportPrinterName, True, Nothing)
                End If
            End Using
        End If
        Return ReportPrinterName
    End Function

    ''' <summary>
    ''' Adds whole days to the date, so a DaysValue of -3 moves the date three days earlier. Errors
    ''' are reported through the formula error dialog.
    ''' </summary>
    Private Shared Function Jint_DateAddDays(DaysValue As Integer, DateValue As Date) As Date
        Try
            Return DateAdd(DateInterval.Day, DaysValue, DateValue)
        Catch ex As Exception
            Globals.PelviriaDlg.Show("Error executing formula(DateAddDays) " + vbCrLf + vbCrLf + "Error: " + ex.Message.ToString + vbCrLf + vbCrLf + "Additional Info: " + If(ex.InnerException IsNot Nothing, ex.InnerException.ToString, String.Empty), "Formula Error", MessageBoxButtons.OK, MessageBoxIcon.Error, "Formula Error", False, True, String.Empty, "")
        End Try
    End Function
    ''' <summary>
    ''' Returns whether the text can be read as a date by VB's IsDate, which parses according to the
    ''' current culture.
    ''' </summary>
    Private Shared Function Jint_IsDate(DateValue As String) As Boolean
        Try
            Return IsDate(DateValue)
        Catch ex As Exception
            Globals.PelviriaDlg.Show("Error executing formula(IsDate) " + vbCrLf + vbCrLf + "Error: " + ex.Message.ToString + vbCrLf + vbCrLf + "Additional Info: " + ex.InnerException.ToString, "Formula Error", MessageBoxButtons.OK, MessageBoxIcon.Error, "Formula Error", False, True, String.Empty, "")
        End Try
    End Function

End Class
