''' <summary>
''' A user control that lets a POS operator turn printing of one document on or off and choose how
''' many copies to print and which printer to use. On Load it looks up the permission for ReportId,
''' disables the controls if the current user lacks it, and then fills the printer list,
''' preselecting PrinterName. The toggle button flips PrintEnabled, which enables or greys the
''' controls. Switching on applies the paperwork default printer if it is installed and sets one
''' copy; switching off clears the printer and sets zero copies. ReportId and PrinterName must be
''' set before Load for these to apply.
''' </summary>
Public Class uscPOSWhatToPrintOption
	''' <summary>
	''' Set only at the end of Load, so selection events raised while the printer list is filled
	''' don't overwrite PrinterName.
	''' </summary>
	Private _Initialised As Boolean = False
	Public ReportId As Integer = 0

	Private _PrintEnabled As Boolean
	Public Property PrintEnabled() As Boolean
		Get
			Return _PrintEnabled
		End Get
		Set(value As Boolean)
			_PrintEnabled = value
			' This setter only changes which controls are enabled; the click handler is what
			' resets copies and printer.
			If PrintEnabled = True Then
				'Has to trigger other code beside button change.
				btnPrintEnabled.ImageIndex = 1

				lblDocumentName.Enabled = True
				nudCopies.Enabled = True
				Label1.Enabled = True
				lblPrinter.Enabled = True
				ddlPrinter.Enabled = True
			Else
				btnPrintEnabled.ImageIndex = 0

				lblDocumentName.Enabled = False
				nudCopies.Enabled = False
				Label1.Enabled = False
				lblPrinter.Enabled = False
				ddlPrinter.Enabled = False
			End If


		End Set
	End Property

	Private _DocumentName As String
	Public Property DocumentName() As String
		Get
			Return _DocumentName
		End Get
		Set(value As String)
			_DocumentName = value
			lblDocumentName.Text = _DocumentName
		End Set
	End Property

	Private _PrintCopies As Integer
	Public Property PrintCopies() As Integer
		Get
			Return _PrintCopies
		End Get
		Set(value As Integer)
			_PrintCopies = value
			' Assigning nudCopies.Value raises ValueChanged, which writes the same number back; a
			' value outside the spinner's Minimum–Maximum range throws.
			nudCopies.Value = _PrintCopies
		End Set
	End Property

	Private _PrinterName As String
	Public Property PrinterName() As String
		Get
			Return _PrinterName
		End Get
		Set(value As String)
			' ddlPrinter is not updated here, so a later PrinterName only shows if set before Load
			' populates the list.
			_PrinterName = value

		End Set
	End Property

	Public CanPrint As Boolean = True

	Private Sub btnPrintEnabled_Click(sender As System.Object, e As System.EventArgs) Handles btnPrintEnabled.Click

		Try
			'Flip the print enabled.
			PrintEnabled = Not PrintEnabled

			If PrintEnabled = True Then
				'Get the default printer from customer_paperwork.  If it exists, then that is the default for the POS operator's given till for that physical doc.
				Dim DefaultPrinter As String = IXTETOR.Paperwork.DefaultPrinter(ReportId, Nothing)
				' An uninstalled default is ignored and the current selection stays; a matching
				' selection updates PrinterName through the index-changed handler.
				If PrinterExists(DefaultPrinter) Then
					ddlPrinter.Text = DefaultPrinter
				End If
				PrintCopies = 1
			Else
				' The empty text matches the blank first entry added by PopulatePrinterList.
				ddlPrinter.Text = String.Empty
				PrintCopies = 0
			End If
		Catch ex As Exception
			MessageBox.Show(ex.Message)
		End Try


	End Sub

	Private Sub uscPOSWhatToPrintOption_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

		Dim PermissionMnemonic As String = IXTETOR.Paperwork.PermissionMnemonic(ReportId, Nothing)
		Dim HasPermission As Boolean = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, PermissionMnemonic)
		If HasPermission = False Then
			imgPermission.Visible = True
			lblPermission.Visible = True

			' Disabling the button stops an operator without permission from ever switching
			' PrintEnabled on.
			btnPrintEnabled.Enabled = False
			lblDocumentName.Enabled = False
			nudCopies.Enabled = False
			Label1.Enabled = False
			lblPrinter.Enabled = False
			ddlPrinter.Enabled = False
		End If

		PopulatePrinterList(ddlPrinter, PrinterName)
		_Initialised = True
	End Sub

	Private Function PrinterExists(PrinterName As String) As Boolean
		For Each Printer As String In Drawing.Printing.PrinterSettings.InstalledPrinters
			If Printer = PrinterName Then Return True
		Next
		Return False
	End Function

	Private Sub PopulatePrinterList(ByRef DropDownList As ComboBox, DefaultPrinterName As String)
		Try
			Dim PrinterName As String = String.Empty
			' The blank entry at index 0 stands for no printer chosen.
			DropDownList.Items.Add(PrinterName)

			For Each PrinterName In Drawing.Printing.PrinterSettings.InstalledPrinters
				DropDownList.Items.Add(PrinterName)

				If PrinterName = DefaultPrinterName Then
					DropDownList.SelectedIndex = DropDownList.Items.IndexOf(PrinterName)
				End If
			Next
		Catch ex As Exception
			' Failures are logged as a warning instead of shown, leaving whatever entries were
			' already added.
			EventLog.WriteEntry("Application", "Easiy.uscPOSWhatToPrintOption.PopulatePrinterList() - Could not populate printer list. " & ex.Message, EventLogEntryType.Warning)
		End Try
	End Sub

	Private Sub ddlPrinter_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ddlPrinter.SelectedIndexChanged
		If _Initialised = True Then
			PrinterName = ddlPrinter.Text
		End If

	End Sub

	Private Sub nudCopies_ValueChanged(sender As System.Object, e As System.EventArgs) Handles nudCopies.ValueChanged
		Try
			PrintCopies = Convert.ToInt32(nudCopies.Value)
		Catch ex As Exception
			MessageBox.Show(ex.Message)
		End Try
	End Sub
End Class
