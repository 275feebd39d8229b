' Shows the addresses found for one postcode and lets the user pick one, which is handed back to
' the caller through AddressDetails with a DialogResult of OK. The caller sets PostCode before the
' form loads. Load builds a PostcodeLookup from it, fills the list view and restores the
' upper-case preference; a SOAP fault from the service becomes a readable message and the form
' closes. The button, double-click and Enter key each take the selected row's index and fetch the
' matching record from the same lookup object. The upper-case checkbox reformats the addresses in
' place, and its state is saved to settings on close.
Imports System.Web.Services.Protocols
Imports Pelviria.WinForms

Public Class frmPostcodeLookup

    Private _PostCode As String
    ''' <summary>
    ''' Stays Nothing unless the user confirms a row, so a form closed after an error or without a
    ''' choice leaves it empty.
    ''' </summary>
    Private _AddressDetails As wsPostcodeLookup.AddressDetails = Nothing

    ''' <summary>
    ''' Created in Load and used by every selection handler and by LoadList; it stays Nothing if the
    ''' PostcodeLookup constructor throws.
    ''' </summary>
    Private Lookup As PostcodeLookup

    ''' <summary>
    ''' Must be non-empty before the form is shown, because Load throws otherwise.
    ''' </summary>
    Public Property PostCode() As String
        Get
            Return _PostCode
        End Get
        Set(value As String)
            _PostCode = value
        End Set
    End Property

    Public ReadOnly Property AddressDetails() As wsPostcodeLookup.AddressDetails
        Get
            Return _AddressDetails
        End Get
    End Property

    Private Sub frmPostcodeLookup_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Saves the preference only when a lookup object was created, so a form that failed before
        ' that point does not store a checkbox state that was never restored.
        If Lookup IsNot Nothing Then
            My.Settings.AddressesConvertToUpperCase = CheckBoxConvertToUpperCase.Checked
            My.Settings.Save()
        End If
    End Sub

    Private Sub frmPostcodeLookup_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        Panel1.Focus()

        ' Thrown outside the Try, so a missing postcode reaches the caller as an exception instead
        ' of being shown as a lookup failure.
        If String.IsNullOrEmpty(PostCode) Then
            Throw New Exception("PostCode must be assigned a value.")
        End If

        Me.Text = "Address Lookup for " & PostCode.ToUpper

        Try

            ' The lookup is built with the stored upper-case setting, so the first list already
            ' shows addresses in the saved case.
            Lookup = New PostcodeLookup(PostCode, My.Settings.AddressesConvertToUpperCase)

            LoadList()

            ' Set only after Lookup exists, because changing the box raises CheckedChanged, whose
            ' handler calls Lookup and reloads the list.
            CheckBoxConvertToUpperCase.Checked = My.Settings.AddressesConvertToUpperCase

        Catch ex As SoapException

            ' Reads the fault's errormessage detail text as a member name of the service's
            ' ExceptionMessages enum; for example, a detail of POSTCODE_NOT_FOUND selects that
            ' case below.
            Dim _exMessage As wsPostcodeLookup.ExceptionMessages = CType(Convert.ToInt32(GetExceptionMessageAsEnum(ex, GetType(wsPostcodeLookup.ExceptionMessages))), wsPostcodeLookup.ExceptionMessages)

            Dim _message As String = String.Empty

            If Not String.IsNullOrEmpty(_exMessage.ToString) Then

                ' An invalid token is handled apart from the others: the user is offered the
                ' purchase page, and the form closes without the generic error box.
                If _exMessage = wsPostcodeLookup.ExceptionMessages.PELVIRIA_INVALID_TOKEN Then
                    If Globals.PelviriaDlg.Show("Your Pelviria Postcode Lookup token is invalid." & vbCrLf & vbCrLf & "Would you like to visit the Pelviria website to purchase Postcode Lookup tokens?", "Postcode Lookup", MessageBoxButtons.YesNo, MessageBoxIcon.Question, "Your Pelviria Postcode Lookup token is invalid.", False, False, Nothing, "") = Windows.Forms.DialogResult.Yes Then
                        Process.Start("https://www.possoftware.example/buy/#PostcodeLookups")
                    End If
                    Me.Close()
                    Exit Sub
                End If

                Select Case _exMessage

                    Case wsPostcodeLookup.ExceptionMessages.POSTCODE_NOT_FOUND
                        _message = "The postcode you supplied was not found."
                    Case wsPostcodeLookup.ExceptionMessages.POSTCODE_NOT_IN_A_VALID_FORMAT
                        _message = "The postcode you supplied was not in a valid postcode format."
                    Case wsPostcodeLookup.ExceptionMessages.PELVIRIA_INVALID_TOKEN
                        _message = "Your Pelviria Postcode Lookup token is invalid."
                    Case wsPostcodeLookup.ExceptionMessages.PELVIRIA_INVALID_PRIVATE_KEY
                        _message = "Your Pelviria Private Key is invalid."
                    Case wsPostcodeLookup.ExceptionMessages.PELVIRIA_MULTIPLE_TOKEN_RECORDS
                        _message = "There are multiple versions of your Pelviria Postcode Lookup token registered."
                    Case wsPostcodeLookup.ExceptionMessages.ACCESS_DENIED_ACCOUNT_SUSPENDED
                        _message = "Your access to the Postcode Lookup service has been denied because your account has been suspended."
                    Case wsPostcodeLookup.ExceptionMessages.ACCESS_DENIED_DUE_TO_ACCESS_RULES
                        _message = "Your access to the Postcode Lookup service has been denied because of access rules."
                    Case wsPostcodeLookup.ExceptionMessages.ACCOUNT_CREDIT_ALLOWANCE_EXCEEDED
                        _message = "Your Postcode Lookup Service Provider Credit Allowance has been exceeded."
                    Case wsPostcodeLookup.ExceptionMessages.INVALID_ACCESS_TOKEN_FORMAT
                        _message = "Your Postcode Lookup Service Provider token is in an invalid format."
                    Case wsPostcodeLookup.ExceptionMessages.ACCESS_TOKEN_NOT_FOUND
                        _message = "Your Postcode Lookup Service Provider token was not found."
                    Case wsPostcodeLookup.ExceptionMessages.NO_ACCESS_TOKEN_PROVIDED
                        _message = "Your Postcode Lookup Service Provider token was not supplied."
                    Case wsPostcodeLookup.ExceptionMessages.INTERNAL_SERVER_ERROR
                        _message = "An internal server error has occured during the Postcode Lookup."
                    Case wsPostcodeLookup.ExceptionMessages.PELVIRIA_UNCAUGHT_EXCEPTION
                        _message = "An UNCAUGHT_EXCEPTION occured during the Postcode Lookup with the message: " & vbCrLf & vbCrLf & ex.ToString
                    Case wsPostcodeLookup.ExceptionMessages.DEMO_LIMIT_EXCEEDED
                        _message = "Your Postcode Lookup Service Providers Demo limit has been exceeded."

                End Select

            Else

                _message = "An unknown error has occured during the Postcode Lookup with the message: " & vbCrLf & vbCrLf & ex.ToString

            End If

            MessageBox.Show("Postcode Lookup Failed." & vbCrLf & vbCrLf & _message, "Postcode Lookup Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Closes without setting DialogResult, so the caller receives no address.
            Me.Close()

        Catch ex As Exception

            ' Any other failure, including one raised by LoadList, shows only the exception's
            ' message.
            MessageBox.Show("Postcode Lookup Failed." & vbCrLf & vbCrLf & ex.Message, "Postcode Lookup Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()

        End Try

    End Sub

    Private Sub Button2_Click(sender As Object, e As System.EventArgs) Handles Button2.Click

        If lvAddressList.SelectedItems.Count = 0 Then
            MessageBox.Show("No address selected.", "No Address Selected", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' The list view index also serves as the index into the lookup's results, which holds
        ' because LoadList adds rows in the order of Lookup.Addresses.
        _AddressDetails = Lookup.GetAddressByIndex(lvAddressList.SelectedItems(0).Index)

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub lvAddressList_DoubleClick(sender As Object, e As System.EventArgs) Handles lvAddressList.DoubleClick

        If lvAddressList.SelectedItems.Count = 0 Then
            MessageBox.Show("No address selected.", "No Address Selected", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        _AddressDetails = Lookup.GetAddressByIndex(lvAddressList.SelectedItems(0).Index)

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub lvAddressList_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles lvAddressList.KeyUp

        e.Handled = True

        ' Only Enter confirms a choice; other keys are marked handled and otherwise ignored.
        If e.KeyCode = Keys.Enter Then

            If lvAddressList.SelectedItems.Count = 0 Then
                MessageBox.Show("No address selected.", "No Address Selected", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            _AddressDetails = Lookup.GetAddressByIndex(lvAddressList.SelectedItems(0).Index)
            e.Handled = True
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()

        End If

    End Sub

    Private Sub CheckBoxConvertToUpperCase_CheckedChanged(sender As Object, e As System.EventArgs) Handles CheckBoxConvertToUpperCase.CheckedChanged
        ' Reformats the lookup's own address strings first, then LoadList takes its in-place
        ' branch to copy the new text into the existing rows.
        Lookup.FormatAddresses(CheckBoxConvertToUpperCase.Checked)
        LoadList()
        lvAddressList.Focus()
    End Sub

    Public Sub LoadList()

        ' The first call creates the rows and tints every even index, so rows 0, 2 and 4 are
        ' AliceBlue while 1, 3 and 5 keep the default colour; later calls only rewrite the text
        ' and rely on the address count staying the same.
        If lvAddressList.Items.Count = 0 Then

            For Each _item As String In Lookup.Addresses
                Dim _Listitem As ListViewItem
                _Listitem = lvAddressList.Items.Add(_item)
                If _Listitem.Index Mod 2 = 0 Then
                    _Listitem.BackColor = Color.AliceBlue
                End If
            Next

        Else

            For _index As Integer = 0 To Lookup.Addresses.Count - 1
                lvAddressList.Items(_index).Text = Lookup.Addresses.Item(_index)
            Next

        End If

    End Sub

    ''' <summary>
    ''' Returns Nothing when the errormessage detail is empty or its text is not a defined name of
    ''' ENumType; otherwise it parses that text into the matching enum member.
    ''' </summary>
    Private Function GetExceptionMessageAsEnum(ByVal Ex As SoapException, ByVal ENumType As System.Type) As System.Enum

        If Ex.Detail("errormessage").IsEmpty Then Return Nothing
        If Not [Enum].IsDefined(ENumType, Ex.Detail("errormessage").InnerText) Then Return Nothing

        Return CType([Enum].Parse(ENumType, Ex.Detail("errormessage").InnerText), System.Enum)

    End Function

End Class
