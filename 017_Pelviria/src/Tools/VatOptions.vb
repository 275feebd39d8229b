' Edits a business's VAT settings in one dialog: the registered flag, the default calculation
' mode, the VAT scheme, the registration number, the default rate and the grid of tax rates. Load
' copies each setting into an "original" field and binds the grid to a DataTable built from the
' tax list. The DataTable's row states and the originals are how DataChanged detects edits. OK
' then checks the input, may show extra dialogs, and calls CommitBindingData, which writes back
' only the parts that differ. Cancel offers to save by calling the OK handler with itself as
' sender. _initialised keeps the default-rate handler idle while the combo is being bound.
Imports System.Threading
Imports Pelviria.Classes
Imports Pelviria.Hmrc
Imports Pelviria.Pro.WPF
Imports Pelviria.Pro.WPF.IoC
Imports Pelviria.Pro.WPF.Views.Finance.VatReturns
Imports Pelviria.Pro.WPF.Views.ViewFactory
Imports IXTETOR.Config
Imports IXTETOR.Config.Finance
Imports IXTETOR.DAL.Interfaces
Imports IXTETOR.db
Imports IXTETOR.Tax
Imports Unity

Namespace Tools
''' <summary>
''' Holds no state beyond the fields below; every write to the database or config happens in
''' CommitBindingData, and only after a user confirms a save.
''' </summary>
Public Class VatOptions
    Inherits DpiAwareForm

#Region " Members "

    'database
    Private ReadOnly _taxModel As ITaxDynamic = Nothing
    ''' <summary>
    ''' Source of the scheme, registration number and HMRC token read in Load, and target for the
    ''' scheme and registration number in CommitBindingData.
    ''' </summary>
    Private ReadOnly _configModel As IConfigDynamic = Nothing

    'table
    Private _addedRow As Integer = -1
    ''' <summary>
    ''' Stays Unknown only when IsVATRegistered throws in Load. Only NotRegistered (0) is ever
    ''' tested, and CBool turns any non-zero value back into True, so the stored number need not
    ''' equal Registered.
    ''' </summary>
    Private _vatRegOriginal As VatRegOriginalValues = VatRegOriginalValues.Unknown
    ''' <summary>
    ''' The snapshots in these three fields are compared with the controls by the Has...Changed
    ''' functions, so they must be set before any of those run.
    ''' </summary>
    Private _originalVatScheme As Integer = 0
    ''' <summary>
    ''' Nothing here is the enum's zero value until Load replaces it with DefaultTaxCalculationMode.
    ''' </summary>
    Private _originalVatMode As TaxcalculationModes = Nothing
    Private _originalVatRegNo As String = String.Empty

    ''' <summary>
    ''' Set in Shown; until then VatOptions_DpiChanged only logs and does no rescaling.
    ''' </summary>
    Private _formShown As Boolean = False

    ''' <summary>
    ''' Tax id of the default rate at load time, compared with the combo by
    ''' HasDefaultVatRateChanged.
    ''' </summary>
    Private _vatDefaultOriginal As Integer
    ''' <summary>
    ''' Backing list of the default-rate combo; UserDeletingRow removes entries from it, so it can
    ''' hold fewer items than the grid has rows.
    ''' </summary>
    Private _formattedTaxRates As List(Of FormattedTax) = Nothing
    Private _taxRates As List(Of TaxRate) = Nothing
    ''' <summary>
    ''' Change tracking on this table drives HasTaxRatesChanged, what Update saves, and the
    ''' Original/Current rate comparison in PromptChangeGrossOrMargin.
    ''' </summary>
    Private _dtTaxRates As DataTable = Nothing
    ''' <summary>
    ''' Turned on at the end of both exit paths of Load, and briefly off while the combo is rebound
    ''' after a deletion.
    ''' </summary>
    Private _initialised As Boolean = False

#End Region

#Region " Constructor "

    Public Sub New()

        ForceInitialDpiChange(Me.Location)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        _taxModel = IoC.Container.Resolve(Of ITaxDynamic)()
        ' Both models are ReadOnly fields, so this constructor is the only place they can be
        ' assigned.
        _configModel = IoC.Container.Resolve(Of IConfigDynamic)()
    End Sub

#End Region

#Region " Events "

#Region " Form Events "

    Private Sub frmOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The security-headers test button is shown only when a debugger is attached.
        If Debugger.IsAttached Then btnHeadersTest.Visible = True

        Dim taxName As String = RegionCurrencyTaxName

        'Set captions
        Me.Text = String.Format(Me.Text, taxName)
        ' Each designer text is used as a composite format string, so a {0} in it becomes the tax
        ' name, and text without a placeholder comes back unchanged.
        Me.Label1.Text = String.format( Me.Label1.Text, taxName)
        Me.lblDefaultTaxMode.Text = String.Format(Me.lblDefaultTaxMode.Text, taxName)
        Me.cbVATRegistered.Text = String.format( Me.cbVATRegistered.Text, taxName)
        Me.lblVATRegWarning.Text = String.format( Me.lblVATRegWarning.Text, taxName)
        Me.lblVatScheme.Text = String.format(Me.lblVatScheme.Text, taxName)

        Me.GroupBox1.Text = String.format( Me.GroupBox1.Text, taxName)
        Me.DataGridView1.Columns(0).HeaderText = String.format(Me.DataGridView1.Columns(0).HeaderText, taxName)
        Me.lblVatRegNo.Text = String.Format(Me.lblVatRegNo.Text, taxName)

        'Tax Mode
        PopulateTaxModeDdl()

        'Tax Scheme
        PopulateTaxSchemeDdl()

        'config
        _originalVatMode = DefaultTaxCalculationMode
        ' The mode is set as an Integer because the combo's ValueMember is TaxModeId.
        Me.ddlTaxMode.SelectedValue = CInt(_originalVatMode)
        _originalVatScheme = _configModel.TaxVatScheme
        Me.ddlVatScheme.SelectedValue = _originalVatScheme
        _originalVatRegNo = _configModel.VatRegNo
        Me.txtVatRegNo.Text = _originalVatRegNo

        'tax rates
        _formattedTaxRates = FormattedList(Nothing)
        With Me.cbxDefaultVATRate
            .DisplayMember = PropName(Function() _formattedTaxRates(0).FormattedDescription)
            .ValueMember = PropName(Function() _formattedTaxRates(0).TaxId)
            .DataSource = _formattedTaxRates
        End With

        'get default vat rates
        _vatDefaultOriginal = IXTETOR.Tax.[Default](Nothing)

        ' Copying the list into a DataTable gives each row a RowState and an Original version,
        ' which the save and the gross/margin prompt depend on.
        _taxRates = IXTETOR.Tax.List(Nothing)
        _dtTaxRates = ToDataTable(_taxRates)
        With Me.DataGridView1
            ' Only columns 0–2 are mapped here. Other handlers read column 3 as the tax id,
            ' comparing it with tax ids and passing it to IsBeingUsed.
            .AutoGenerateColumns = False
            .DataSource = _dtTaxRates
            .Columns(0).DataPropertyName = PropName(Function() _taxRates(0).Code)
            .Columns(1).DataPropertyName = PropName(Function() _taxRates(0).Rate)
            .Columns(2).DataPropertyName = PropName(Function() _taxRates(0).TaxDescription)
        End With

        ' _initialised is still False at this point, so setting the value does not rewrite the
        ' IsDefaultTaxCode flags in the table.
        Me.cbxDefaultVATRate.SelectedValue = _vatDefaultOriginal

        'is business registered for vat?
        Try
            ' If this throws, the checkbox becomes three-state and shows Indeterminate, and
            ' _vatRegOriginal stays Unknown.
            _vatRegOriginal = CInt(IsVATRegistered)
        Catch ex As Exception
            Me.cbVATRegistered.ThreeState = True
            Me.cbVATRegistered.CheckState = CheckState.Indeterminate
            Me.lblVATRegWarning.Visible = True
            ' Leaving here skips the rest of Load, so the HMRC button, the read-only EU rows and
            ' _initialised are set here first.
            UpdateHmrcButtonStatus(Not String.IsNullOrEmpty(_configModel.HmrcAuthToken))
            MakeEuVatRowsReadOnly()
            _initialised = True
            Exit Sub 'exception thrown - don't proceed
        End Try

        ' Any stored value other than NotRegistered counts as registered.
        If _vatRegOriginal <> VatRegOriginalValues.NotRegistered Then
            Me.cbVATRegistered.Checked = True
        Else
            Me.cbVATRegistered.Checked = False
        End If

        ' The HMRC button is treated as authorised whenever a token string is present; the token
        ' itself is not checked here.
        Dim isAuthorised As Object = Not String.IsNullOrEmpty(_configModel.HmrcAuthToken)
        UpdateHmrcButtonStatus(isAuthorised)

        'Now set EU VAT codes read-only
        MakeEuVatRowsReadOnly()

        _initialised = True

    End Sub

    Private Sub frmVATOptions_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        'set focus to cbVATRegistered
        cbVATRegistered.Focus()

        ' From now on, DPI changes rescale the grid.
        _formShown = True
    End Sub

    ''' <summary>
    ''' The code list here must match the one in UserDeletingRow. Matching is on the formatted cell
    ''' text, so "O  " with its two trailing spaces matches only a code padded to that width.
    ''' </summary>
    Private Sub MakeEuVatRowsReadOnly()
        For Each r As DataGridViewRow In DataGridView1.Rows
            If r.Cells(0).FormattedValue = "ECG" OrElse
                r.Cells(0).FormattedValue = "ECS" OrElse
                r.Cells(0).FormattedValue = "RCG" OrElse
                r.Cells(0).FormattedValue = "RCS" OrElse
                r.Cells(0).FormattedValue = "RCM" OrElse
                r.Cells(0).FormattedValue = "O  " Then
                r.ReadOnly = True
            End If
        Next
    End Sub

    Private Sub PopulateTaxModeDdl()

        ' The same CalculationModes list supplies both the data source and the member names used
        ' for binding.
        Dim modes = IXTETOR.Tax.CalculationModes

        With ddlTaxMode
            .DisplayMember = PropName(Function() IXTETOR.Tax.CalculationModes(0).Description)
            .ValueMember = PropName(Function() IXTETOR.Tax.CalculationModes(0).TaxModeId)
            .DataSource = modes
        End With

    End Sub

    Private Sub PopulateTaxSchemeDdl()

        Dim schemes = _taxModel.GetVatSchemes()

        With Me.ddlVatScheme
            ' Unlike the other combos, the member names here are literal strings, so renaming the
            ' scheme's properties would break the binding silently.
            .DisplayMember = "Description"
            .ValueMember = "VatSchemeId"
            .DataSource = schemes
        End With

    End Sub

#End Region

#Region " Button Events "

    Private Function DataChanged() As Boolean

        ' Or (not OrElse) evaluates every check; the result is True as soon as any one setting
        ' differs from its original.
        If (HasTaxRatesChanged() Or
            HasVatRegisteredChanged() Or
            HasDefaultVatRateChanged() Or
            HasTaxmodeChanged()) Or
            HasVatSchemeChanged() Or
            HasVatRegNoChanged() Then

            Return True
        Else
            Return False
        End If

    End Function

    Private Function HasTaxmodeChanged() As Boolean

        ' SelectedValue is an Object, so this comparison with the enum is late-bound.
        If _originalVatMode <> Me.ddlTaxMode.SelectedValue Then
            Return True
        End If

        Return False

    End Function

    Private Function HasVatRegNoChanged() As Boolean

        ' The comparison is exact, so "123 456 789" against an original "123456789" counts as a
        ' change even though CommitBindingData would save the same digits.
        If _originalVatRegNo <> Me.txtVatRegNo.Text Then
            Return True
        End If

        Return False

    End Function

    Private Function HasTaxRatesChanged() As Boolean
        ' GetChanges returns Nothing when no row is Added, Modified or Deleted; AcceptChanges in
        ' CommitBindingData resets this to False.
        Return _dtTaxRates.GetChanges IsNot Nothing
    End Function

    Private Function HasVatRegisteredChanged() As Boolean

        ' With an unreadable original, any definite checkbox state counts as a change, and only
        ' the untouched Indeterminate state counts as none.
        If _vatRegOriginal = VatRegOriginalValues.Unknown Then
            If cbVATRegistered.CheckState = CheckState.Indeterminate Then
                Return False
            Else
                Return True
            End If
        End If

        If CBool(_vatRegOriginal) = Me.cbVATRegistered.Checked Then
            Return False
        Else
            Return True
        End If

    End Function

    Private Function HasDefaultVatRateChanged() As Boolean

        ' The original default tax id is compared with the combo's current tax id.
        If _vatDefaultOriginal = Me.cbxDefaultVATRate.SelectedValue Then
            Return False
        Else
            Return True
        End If

    End Function

    Private Function HasVatSchemeChanged() As Object
        ' The function returns Object, but callers use it only as a condition.
        Return ddlVatScheme.SelectedValue <> _originalVatScheme
    End Function

    ''' <summary>
    ''' This must run after PromptChangeGrossOrMargin, because AcceptChanges discards the Original
    ''' row versions that the prompt compares.
    ''' </summary>
    Private Sub CommitBindingData()

        'Only commit dtaTaxRates if it has changes
        If HasTaxRatesChanged() Then
            'commit changes to database
            IXTETOR.Tax.Update(_dtTaxRates.GetChanges, Nothing)
            'accept changes
            _dtTaxRates.AcceptChanges()
        End If

        If HasVatRegisteredChanged() Then
            ' The registered flag is stored as the strings "True" or "False".
            SetConfigValue("IS_VAT_REGISTERED", IIf(Me.cbVATRegistered.Checked, "True", "False"), Nothing)
        End If

        If HasTaxmodeChanged() Then
            DefaultTaxCalculationMode = Me.ddlTaxMode.SelectedValue
        End If

        If HasVatSchemeChanged() Then
            _configModel.TaxVatScheme = Me.ddlVatScheme.SelectedValue
        End If

        If HasVatRegNoChanged() Then
            ' Validate already rejects spaces and hyphens, but saving through Cancel skips
            ' Validate, so the stripping still matters there.
            _configModel.VatRegNo = Me.txtVatRegNo.Text _
                .Replace(" ", "") _
                .Replace("-", "")
        End If

    End Sub

    Private Function Validate() As Object

        'HMRC requires some form of value for VAT Reg No, if registered
        If HmrcAuthButton.ImageIndex = 1 AndAlso String.IsNullOrEmpty(Me.txtVatRegNo.Text) Then
            ' ImageIndex 1 is set only by UpdateHmrcButtonStatus when authorised, so the button
            ' icon serves as the authorisation flag here.
            MessageBox.Show("Vat Reg. No. cannot be blank if you have authorised HMRC MTD.", "Vat Reg. No. Required", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        'Gov Gateway allows numbers and letters

        ' regex for allowing numbers and letters
        Dim r As New Text.RegularExpressions.Regex("^[a-zA-Z0-9]+$")
        ' The pattern accepts one or more ASCII letters or digits only; an empty number fails the
        ' match but is let through by the test below.
        Dim m As Text.RegularExpressions.Match = r.Match(Me.txtVatRegNo.Text)

        If Not String.IsNullOrEmpty(Me.txtVatRegNo.Text) AndAlso
            Not m.Success Then
            MessageBox.Show("Vat Reg. No. can only contain numbers or letters.", "Vat Reg. No. Invalid", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        Return True
    End Function

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        ' Validation runs even when nothing changed, so an invalid registration number stops the
        ' dialog closing. Saving from Cancel skips it.
        If sender IsNot btnCancel AndAlso Not Validate() Then Exit Sub

        ' When nothing changed, the dialog closes without any further checks or prompts.
        If DataChanged() Then
            ' Codes are compared after trimming. The new-row placeholder has a Nothing value and
            ' is skipped. This check also runs when saving from Cancel.
            For Each r As DataGridViewRow In Me.DataGridView1.Rows
                ' Every pair of rows is compared. The first duplicate found shows the error and
                ' leaves the dialog open with nothing saved.
                If Not r.Cells(0).Value Is Nothing Then
                    For Each _r As DataGridViewRow In Me.DataGridView1.Rows
                        If Not _r.Cells(0).Value Is Nothing AndAlso
                            _r.Cells(0).Value.ToString.Trim = r.Cells(0).Value.ToString.Trim And
                            Not _r.Index = r.Index Then
                            MessageBox.Show("No two VAT codes can be the same.", "Duplicate VAT Codes", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End If
                    Next
                End If
            Next

            ' A registration change goes through its own dialog instead of the save question.
            If HasVatRegisteredChanged() Then
                'Might result in a price change so ask the
                'user if they want to maintain gross or 
                'net price after switching vat off

                Dim frm As New frmVATRegistrationChanged
                If Me.cbVATRegistered.Checked Then
                    frm.CreateReason = frmVATRegistrationChanged.CreateReasons.crHasBecomeVATRegistered
                Else
                    frm.CreateReason = frmVATRegistrationChanged.CreateReasons.crIsNoLongerVATRegistered
                End If
                ' The dialog receives the currently selected default tax id, not the original one.
                frm.DefaultTaxId = Me.cbxDefaultVATRate.SelectedValue
                ' Any result other than Cancel prompts, saves and closes; Cancel disposes the
                ' dialog and leaves the form open with the edits intact.
                If Not frm.ShowDialog() = DialogResult.Cancel Then
                    PromptChangeGrossOrMargin()
                    CommitBindingData()
                    frm.Dispose()
                    Me.Close()
                Else
                    frm.Dispose()
                End If
            Else
                'Maybe they want to save?
                ' Cancel's own question has already been answered Yes when it calls this.
                Dim intAnswer = If(sender Is btnCancel, DialogResult.Yes, MessageBox.Show("Would you like to save your changes?",
                "Save Changes", MessageBoxButtons.YesNoCancel,
                MessageBoxIcon.Question))
                ' Yes saves then closes; No closes without saving; Cancel keeps the form open.
                If intAnswer = DialogResult.Yes Then
                    PromptChangeGrossOrMargin()
                    CommitBindingData()
                    'no need to cancel - simply don't update
                End If
                If intAnswer = DialogResult.Cancel Then Exit Sub
                Me.Close()
            End If

        Else
            'No changes made.
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' The gross/margin dialog appears at most once, for the first existing row whose rate differs
    ''' from its loaded value. Any exception is only shown as a message, so the caller goes on to
    ''' save.
    ''' </summary>
    Private Sub PromptChangeGrossOrMargin()
        'if tax rates have changed, check if any vat rates have changed, 
        'if so, prompt to change gross or margin value
        Try
            If HasTaxRatesChanged() Then
                For Each dr As DataRow In _dtTaxRates.Rows

                    'if changed row
                    If dr.RowState <> DataRowState.Added AndAlso dr.RowState <> DataRowState.Deleted Then

                        'check for VAT change
                        If dr(PropName(Function() _taxRates(0).Rate), DataRowVersion.Current) <> dr(PropName(Function() _taxRates(0).Rate), DataRowVersion.Original) Then
                            'Prompt to change gross or margin value
                            Using frm As New frmVATChangeGrossOrMargin
                                ' The dialog gets the live table, with its changes not yet
                                ' accepted.
                                frm.dtTaxRates = _dtTaxRates
                                frm.ShowDialog()
                            End Using
                            Exit For
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        ' Saving from here goes through OK's path, so the duplicate-code check, the
        ' registration-change dialog and the gross/margin prompt apply; only Validate is skipped.
        If DataChanged() Then
            Dim intAnswer = MessageBox.Show("Would you like to save your changes?", "Save Changes",
                                            MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If intAnswer = DialogResult.Yes Then
                ' Passing this button as sender makes the OK handler skip Validate and its own
                ' save question.
                btnOK_Click(sender, e)
                Exit Sub
            End If
            If intAnswer = DialogResult.Cancel Then Exit Sub
        End If

        Me.Close()

    End Sub

    Private Sub cbVATRegistered_Click(sender As Object, e As EventArgs) Handles cbVATRegistered.Click
        ' The first click after an unreadable registration state switches the checkbox back to two
        ' states and hides the warning.
        If cbVATRegistered.ThreeState Then
            cbVATRegistered.ThreeState = False
            lblVATRegWarning.Visible = False
        End If
        If cbVATRegistered.Checked Then
            ' Tax id 2 becomes the default when registered and 1 when not; these are the two ids
            ' that UserDeletingRow never allows to be deleted. Because _initialised is True after
            ' Load, the resulting SelectedValueChanged also updates the IsDefaultTaxCode flags.
            cbxDefaultVATRate.SelectedValue = 2
        Else
            cbxDefaultVATRate.SelectedValue = 1
        End If

    End Sub

#End Region

#Region " DataGrid Events "

    Private Sub DataGridView1_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        ' Clear the row error in case the user presses ESC.
        Me.DataGridView1.Rows(e.RowIndex).ErrorText = String.Empty
    End Sub

    Private Sub DataGridView1_RowValidating(sender As Object, e As DataGridViewCellCancelEventArgs) _
    Handles DataGridView1.RowValidating
        ' Every row is checked again from the top whenever a row is validated, and the first
        ' failure cancels leaving the row.
        Dim row As DataGridViewRow

        ' Validate if the rows can be committed to the data store
        For Each row In Me.DataGridView1.Rows
            For Each dgvc As DataGridViewCell In row.Cells
                If Me.DataGridView1.Columns(dgvc.ColumnIndex).Name = "VATCode" Then
                    ' The deciding test is the empty check after trimming; for example, "   "
                    ' fails.
                    If dgvc.FormattedValue.ToString.Trim IsNot Nothing AndAlso String.IsNullOrEmpty(dgvc.FormattedValue.ToString.Trim) Then
                        Me.DataGridView1.Rows(e.RowIndex).ErrorText = "VAT Code must not be empty"
                        MessageBox.Show("VAT Code must not be empty." & vbNewLine & vbNewLine &
                            "Press [Esc] if you want to cancel changes.", "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        e.Cancel = True
                        Exit Sub
                    End If
                    ' The trimmed code is written back to the cell, so "S " is stored as "S".
                    dgvc.Value = dgvc.Value.ToString.Trim
                End If
                If Me.DataGridView1.Columns(dgvc.ColumnIndex).Name = "Rate" Then
                    If dgvc.FormattedValue IsNot Nothing AndAlso String.IsNullOrEmpty(dgvc.FormattedValue.ToString) Then
                        Me.DataGridView1.Rows(e.RowIndex).ErrorText = "Rate must not be empty"
                        MessageBox.Show("Rate must not be empty." & vbNewLine & vbNewLine &
                            "Press [Esc] if you want to cancel changes.", "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        e.Cancel = True
                        Exit Sub
                    ElseIf Not IsNumeric(dgvc.FormattedValue) Then
                        Me.DataGridView1.Rows(dgvc.RowIndex).ErrorText = "Rate must be a number"
                        MessageBox.Show("Rate must be a number." & vbNewLine & vbNewLine &
                            "Press [Esc] if you want to cancel changes.", "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        e.Cancel = True
                        Exit Sub
                    ElseIf dgvc.FormattedValue < 0 Or dgvc.FormattedValue > 100 Then
                        Me.DataGridView1.Rows(e.RowIndex).ErrorText = "Rate must be between 0 and 100"
                        MessageBox.Show("Rate must be between 0 and 100." & vbNewLine & vbNewLine &
                            "Press [Esc] if you want to cancel changes.", "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
                If Me.DataGridView1.Columns(dgvc.ColumnIndex).Name = "Description" Then
                    If dgvc.FormattedValue.ToString.Trim IsNot Nothing AndAlso
                        String.IsNullOrEmpty(dgvc.FormattedValue.ToString.Trim) Then
                        Me.DataGridView1.Rows(e.RowIndex).ErrorText = "Description must not be empty"
                        MessageBox.Show("Description must not be empty." & vbNewLine & vbNewLine &
                            "Press [Esc] if you want to cancel changes.", "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        e.Cancel = True
                        Exit Sub
                    End If
                    dgvc.Value = dgvc.Value.ToString.Trim
                End If
            Next
            ' The loop stops once the next index reaches the last row. With Count = 5, it exits
            ' after index 3, so row 4, which is the new-row placeholder when adding is allowed, is
            ' never checked.
            If row.Index + 1 >= Me.DataGridView1.Rows.Count - 1 Then Exit Sub
        Next

    End Sub

    Private Sub DataGridView1_CellValidating(sender As Object,
    e As DataGridViewCellValidatingEventArgs) Handles DataGridView1.CellValidating

        If Me.DataGridView1.Columns(e.ColumnIndex).Name = "Rate" Then
            ' IsNumeric("") is False, so a blanked rate is caught here before RowValidating runs.
            If Not IsNumeric(e.FormattedValue) Then
                Me.DataGridView1.Rows(e.RowIndex).ErrorText = "Rate must be a number"
                MessageBox.Show("Rate must be a number." & vbNewLine & vbNewLine &
                            "Press [Esc] if you want to cancel changes.", "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
                Exit Sub
            End If
        End If

    End Sub
    Private Sub DataGridView1_DataError(sender As Object,
        e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        ' Handling this event stops the grid's default error dialog; the exception message becomes
        ' the row's error text instead.
        Me.DataGridView1.Rows(e.RowIndex).ErrorText = e.Exception.Message
        e.Cancel = True
    End Sub

    Private Sub DataGridView1_RowLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) _
    Handles DataGridView1.RowLeave
        ' A pending edit in a user-added row is committed when the user leaves it, so the new row
        ' reaches the DataTable; the field is then reset.
        If _addedRow <> -1 Then
            Me.DataGridView1.CommitEdit(DataGridViewDataErrorContexts.Commit)
            _addedRow = -1
        End If
    End Sub

    ' Store the index of the last row inserted by the user.
    Private Sub DataGridView1_UserAddedRow(ByVal sender As Object, ByVal e As DataGridViewRowEventArgs) _
        Handles DataGridView1.UserAddedRow
        ' e.Row is the fresh new-row placeholder, so the row being typed in sits one index above
        ' it. Only whether this value is -1 is ever tested.
        _addedRow = e.Row.Index - 1
    End Sub

    Private Sub DataGridView1_UserDeletingRow(ByVal sender As Object,
                                              ByVal e As DataGridViewRowCancelEventArgs) _
    Handles DataGridView1.UserDeletingRow

        'cannot delete standard(2) or exempt(1) as vat
        If e.Row.Cells(3).FormattedValue = 1 OrElse
            e.Row.Cells(3).FormattedValue = 2 Then
            MessageBox.Show("You cannot delete this VAT rate as it is required in order for Pelviria to work." & vbNewLine & vbNewLine &
            "However you can rename it, change its VAT code or alter its rate.", "Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            Exit Sub
        ElseIf e.Row.Cells(0).FormattedValue = "ECG" OrElse
            e.Row.Cells(0).FormattedValue = "ECS" OrElse
            e.Row.Cells(0).FormattedValue = "RCG" OrElse
            e.Row.Cells(0).FormattedValue = "RCS" OrElse
            e.Row.Cells(0).FormattedValue = "RCM" OrElse
            e.Row.Cells(0).FormattedValue = "O  " Then
            MessageBox.Show("You cannot delete this VAT rate as it is required in order for Pelviria to work.",
                            "Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            Exit Sub
        End If

        'cannot delete default vat as tax
        If e.Row.Cells(3).FormattedValue = cbxDefaultVATRate.SelectedValue Then
            MessageBox.Show("You cannot delete your default VAT rate.", "Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            Exit Sub
        End If

        'cannot delete vat if being used
        If IsBeingUsed(CInt(e.Row.Cells(3).FormattedValue), Nothing) Then
            MessageBox.Show("You cannot delete this VAT rate as it is being used by either a product, a quote or an order.", "Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        Else

            'I need to find the item in the dropdown and remove it,
            'but the user might have changed it so I must match on the Id, not the name.
            'So loop through the dp and remove it by index if found, otherwise leave it in the dropdown

            'get index
            Dim i As Integer = 0
            Dim iDeleteAt As Integer = -1
            ' If several entries had the same id, the last one would be the one removed.
            For Each ft As FormattedTax In _formattedTaxRates
                If ft.TaxId = e.Row.Cells(3).FormattedValue Then
                    iDeleteAt = i
                End If
                i += 1
            Next

            If Not iDeleteAt = -1 Then

                ' remove item from dropdown by index, if found
                'https://stackoverflow.com/questions/16372814/how-to-remove-item-from-data-bound-combobox-in-win-forms

                'databinding seems to filter the removal, so clearing it removes the filter
                Dim selectedTaxId As Object = cbxDefaultVATRate.SelectedValue
                Dim wasInitialised As Boolean = _initialised
                ' With _initialised off, rebinding the combo cannot rewrite the IsDefaultTaxCode
                ' flags in the table.
                _initialised = False
                cbxDefaultVATRate.DataSource = Nothing
                _formattedTaxRates.RemoveAt(iDeleteAt)
                cbxDefaultVATRate.Items.Clear()

                'Databind, and don't forget to reset datasource!!!
                With Me.cbxDefaultVATRate
                    .DisplayMember = PropName(Function() _formattedTaxRates(0).FormattedDescription)
                    .ValueMember = PropName(Function() _formattedTaxRates(0).TaxId)
                    .DataSource = _formattedTaxRates
                End With
                cbxDefaultVATRate.SelectedValue = selectedTaxId
                _initialised = wasInitialised

            End If

        End If

    End Sub

    ''' <summary>
    ''' True while the mouse is over Cancel. CellLeave fires before CellValidating, so the edit in
    ''' progress is dropped before validation. Leaving a cell by keyboard does not set this flag.
    ''' </summary>
    Private _cancelHover As Boolean = False
    Private Sub DataGridView1_CellLeave(sender As Object, e As DataGridViewCellEventArgs) _
        Handles DataGridView1.CellLeave
        If _cancelHover Then Me.DataGridView1.CancelEdit()
    End Sub

    Private Sub btnCancel_MouseLeave(sender As Object, e As EventArgs) Handles btnCancel.MouseLeave
        _cancelHover = False
    End Sub

    Private Sub btnCancel_MouseMove(sender As Object, e As MouseEventArgs) Handles btnCancel.MouseMove
        _cancelHover = True
    End Sub

    Private Sub cbxDefaultVATRate_SelectedValueChanged(sender As Object, e As EventArgs) _
        Handles cbxDefaultVATRate.SelectedValueChanged
        If Not _initialised Then Exit Sub
        'Only allow one 'Is Default' Column
        For Each _r As DataRow In _dtTaxRates.Rows
            If Not _r.RowState = DataRowState.Deleted Then
                _r(PropName(Function() _taxRates(0).IsDefaultTaxCode)) = False
                If _r(PropName(Function() _taxRates(0).TaxId)) = Me.cbxDefaultVATRate.SelectedValue Then
                    _r(PropName(Function() _taxRates(0).IsDefaultTaxCode)) = True
                End If
            End If
        Next
    End Sub

#End Region

    ''' <summary>
    ''' The image index set here is what Validate reads to decide whether a registration number is
    ''' required.
    ''' </summary>
    Private Sub UpdateHmrcButtonStatus(isAuthorised As Boolean)
        If isAuthorised Then
            HmrcAuthButton.Text = "Authorised for HMRC Making Tax Digital..."
            HmrcAuthButton.ImageIndex = 1
            ToolTip1.SetToolTip(Me.HmrcAuthButton, "Authorised for HMRC MTD." & vbNewLine & vbNewLine & 
            "Click to go to the HMRC website, and re-authorise Pelviria Pro to access your VAT information for MTD...")
        Else
            HmrcAuthButton.Text = "Authorise for HMRC Making Tax Digital..."
            HmrcAuthButton.ImageIndex = 0
            ToolTip1.SetToolTip(Me.HmrcAuthButton, "NOT Authorised for HMRC MTD." & vbNewLine & vbNewLine &
            "Click to go to the HMRC website, and authorise Pelviria Pro to access your VAT information for MTD...")
        End If

    End Sub

    ''' <summary>
    ''' The wait view is tied to this window's handle. The button refreshes only after
    ''' AwaitAuthorisation completes, using the view model's result.
    ''' </summary>
    Private Async Sub HmrcAuthButton_Click(sender As Object, e As EventArgs) Handles HmrcAuthButton.Click
        Dim viewFactory As IViewFactory = IoC.Container.Resolve(Of IViewFactory)()
        Dim waitView As WaitForHmrcView = viewFactory.CreateWaitForHmrcView(CInt(Me.Handle))
        waitView.Show()
        Await waitView.ViewModel.AwaitAuthorisation()
        UpdateHmrcButtonStatus(waitView.ViewModel.IsAuthorised)
    End Sub

    Private Sub btnHeadersTest_Click(sender As Object, e As EventArgs) Handles btnHeadersTest.Click
        Dim hmrcVatApi As New HmrcVatApi
        ' The returned task is not awaited, so the click handler returns immediately.
        hmrcVatApi.TestSecurityHeadersAsync(New CancellationTokenSource().Token, IoC.Container.Resolve(Of IHmrcClientSecurityDataBuilder).GetHmrcSecurityData)

    End Sub

    Private Sub VatOptions_DpiChanged(sender As Object, e As DpiChangedEventArgs) _
        Handles Me.DpiChanged

        Pro.WPF.ViewModels.Debugging.Tracer.Log("VatOptions_DpiChanged()")

        Pro.WPF.ViewModels.Debugging.Tracer.Log($"   Old DPI:{e.DeviceDpiOld}, New DPI:{e.DeviceDpiNew}")

        ' Rescaling before Shown is skipped, and the change is only logged.
        If _formShown Then

            Pro.WPF.ViewModels.Debugging.Tracer.Log($"   _formShown is true - DoDpiScaling()")

            DoDpiScaling(e.DeviceDpiOld, e.DeviceDpiNew)

        End If

    End Sub

    Protected Overrides Sub DoDpiScaling(oldDpiScaling As Integer, newDpiScaling As Integer)

        ' / is floating division, so a move from 96 to 144 DPI gives 1.5, and a 100-pixel column
        ' becomes 150.
        Dim sizeMultiplier As Single = newDpiScaling / oldDpiScaling

        For Each item As DataGridViewColumn In DataGridView1.Columns
            With item
                .Width = item.Width * sizeMultiplier
            End With
        Next

        For Each item As DataGridViewRow In DataGridView1.Rows
            With item
                .Height = item.Height * sizeMultiplier
            End With
        Next

        'finally call AfterDpiChange via BeginInvoke

        Me.BeginInvoke(New Action(AddressOf AfterDpiChange))

    End Sub

    Protected Overrides Sub AfterDpiChange()

    End Sub

#End Region

#Region "Enums"

    ''' <summary>
    ''' Unknown is the field's starting value and survives only when reading the registration state
    ''' fails.
    ''' </summary>
    Private Enum VatRegOriginalValues
        NotRegistered 'value: 0
        Registered    'value: 1
        Unknown       'value: 2
    End Enum

#End Region

End Class
End Namespace
