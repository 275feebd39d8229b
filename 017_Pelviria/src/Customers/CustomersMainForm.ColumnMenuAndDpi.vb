' Builds the column chooser menu for the customers list from a collection of column entries,
' enabling each item only when the current user holds the permission code mapped from that
' column's name. It also rescales the customers list view and toolbar controls when the form's DPI
' changes. The form's DpiChanged handler calls DoDpiScaling only after _formShown is set.
' DoDpiScaling resizes the list view with redraw suspended, runs a layout pass, then queues
' AfterDpiChange through BeginInvoke. Small nested types hold menu entry data, a sort direction, a
' double-buffered list view and a customer id pair.
Imports Pelviria.Shared
Imports Pelviria.Classes
Imports Pelviria.Pro.WPF.ViewModels.Debugging

Namespace Customers
Partial Public Class CustomersMainForm
    Inherits DpiAwareForm

#Disable Warning IDE0044
#Enable Warning IDE0044

    Private Sub PopulateColumnMenu()
        '------------------------------------------------------------------
        'Writes to the ChooseColumns menu of the folder view. Checks and
        'unchecks as appropriate.
        '------------------------------------------------------------------
        Try
            ' The wait cursor is restored in the Finally block even if a cast or permission lookup
            ' throws partway through the loop.
            Cursor = Cursors.WaitCursor

            For Each key As Integer In _menuItemsSortedList.Keys
                ' Each new item is appended after the design-time placeholder, which stays at
                ' index 0 until it is removed after the loop.
                Dim ToolStripMenuItem1 As ToolStripMenuItem = CType(ChooseColumnsToolStripMenuItem.DropDownItems.Add(DirectCast(_menuItemsSortedList(key), MenuValues).Text), ToolStripMenuItem)
                ToolStripMenuItem1.CheckOnClick = True
                ' The check mark starts from the entry's ColumnVisible flag, and CheckOnClick lets
                ' later clicks toggle it without extra code.
                ToolStripMenuItem1.Checked = DirectCast(_menuItemsSortedList(key), MenuValues).ColumnVisible
                ' Tag keeps the collection key so the item can be traced back to its entry.
                ToolStripMenuItem1.Tag = key
                AddHandler ToolStripMenuItem1.Click, AddressOf ShowHideColumnMenu_Click

                ' Check for security on this column.
                Dim gmCode As String = String.Empty
                ' A name with no matching case leaves gmCode as String.Empty, and that value is
                ' still passed to the permission check.
                Select Case DirectCast(_menuItemsSortedList(key), MenuValues).Name
                    Case "CustomerNo" : gmCode = "ALLOW_CUSTOMERS_COLUMN_NO"
                    Case "Title" : gmCode = "ALLOW_CUSTOMERS_COLUMN_TITLE"
                    Case "First_Name" : gmCode = "ALLOW_CUSTOMERS_COLUMN_FIRST_NAME"
                    Case "Surname" : gmCode = "ALLOW_CUSTOMERS_COLUMN_SURNAME"
                    Case "Company" : gmCode = "ALLOW_CUSTOMERS_COLUMN_COMPANY_NAME"
                    Case "Department" : gmCode = "ALLOW_CUSTOMERS_COLUMN_DEPARTMENT"
                    Case "Job_Title" : gmCode = "ALLOW_CUSTOMERS_COLUMN_JOB_TITLE"
                    Case "Tel_No" : gmCode = "ALLOW_CUSTOMERS_COLUMN_WORK_TEL"
                    Case "Contact_Tel" : gmCode = "ALLOW_CUSTOMERS_COLUMN_HOME_TEL"
                    Case "Tel_No2" : gmCode = "ALLOW_CUSTOMERS_COLUMN_MOBILE"
                    Case "Tel_No3" : gmCode = "ALLOW_CUSTOMERS_COLUMN_OTHER_TEL"
                    Case "Contact_Fax" : gmCode = "ALLOW_CUSTOMERS_COLUMN_FAX"
                    Case "Contact_Email" : gmCode = "ALLOW_CUSTOMERS_COLUMN_EMAIL"
                    Case "Address_1" : gmCode = "ALLOW_CUSTOMERS_COLUMN_ADDRESS_1"
                    Case "Address_2" : gmCode = "ALLOW_CUSTOMERS_COLUMN_ADDRESS_2"
                    Case "Address_3" : gmCode = "ALLOW_CUSTOMERS_COLUMN_ADDRESS_3"

                    Case "Town" : gmCode = "ALLOW_CUSTOMERS_COLUMN_TOWN"
                    Case "County" : gmCode = "ALLOW_CUSTOMERS_COLUMN_COUNTY"
                    Case "Post_Code" : gmCode = "ALLOW_CUSTOMERS_COLUMN_POSTCODE"
                    Case "Country" : gmCode = "ALLOW_CUSTOMERS_COLUMN_COUNTRY"
                    Case "Relationship" : gmCode = "ALLOW_CUSTOMERS_COLUMN_RELATIONSHIP"
                    Case "Type" : gmCode = "ALLOW_CUSTOMERS_COLUMN_TYPE"
                    Case "Email_News" : gmCode = "ALLOW_CUSTOMERS_COLUMN_NEWSLETTER"

                    Case "DelTitle" : gmCode = "ALLOW_CUSTOMERS_COLUMN_DEL_TITLE"
                    Case "DelFirstName" : gmCode = "ALLOW_CUSTOMERS_COLUMN_DEL_FIRST_NAME"
                    Case "DelSurname" : gmCode = "ALLOW_CUSTOMERS_COLUMN_DEL_SURNAME"
                    Case "DelJobTitle" : gmCode = "ALLOW_CUSTOMERS_COLUMN_DEL_JOB_TITLE"
                    Case "DelDepartment" : gmCode = "ALLOW_CUSTOMERS_COLUMN_DEL_DEPARTMENT"
                    Case "DelCompany" : gmCode = "ALLOW_CUSTOMERS_COLUMN_DEL_COMPANY"
                    Case "DelTelephone" : gmCode = "ALLOW_CUSTOMERS_COLUMN_DEL_TELEPHONE"
                    Case "DelEmail" : gmCode = "ALLOW_CUSTOMERS_COLUMN_DEL_EMAIL"
                    Case "DelAddress1" : gmCode = "ALLOW_CUSTOMERS_COLUMN_DEL_ADDRESS_1"
                    Case "DelAddress2" : gmCode = "ALLOW_CUSTOMERS_COLUMN_DEL_ADDRESS_2"
                    Case "DelAddress3" : gmCode = "ALLOW_CUSTOMERS_COLUMN_DEL_ADDRESS_3"
                    Case "DelTown" : gmCode = "ALLOW_CUSTOMERS_COLUMN_DEL_TOWN"
                    Case "DelCounty" : gmCode = "ALLOW_CUSTOMERS_COLUMN_DEL_COUNTY"
                    Case "DelPostcode" : gmCode = "ALLOW_CUSTOMERS_COLUMN_DEL_POSTCODE"
                    Case "DelCountry" : gmCode = "ALLOW_CUSTOMERS_COLUMN_DEL_COUNTRY"

                    Case "PaymentTerms" : gmCode = "ALLOW_CUSTOMERS_COLUMN_PAYMENT_TERMS"
                    Case "CreditLimit" : gmCode = "ALLOW_CUSTOMERS_COLUMN_CREDIT_LIMIT"
                    Case "AvailableBalance" : gmCode = "ALLOW_CUSTOMERS_COLUMN_AVAILABLE_BALANCE"

                    Case "TradeAccount" : gmCode = "ALLOW_CUSTOMERS_COLUMN_TRADE_ACCOUNT"
                    Case "Notes" : gmCode = "ALLOW_CUSTOMERS_COLUMN_NOTES"

                    ' This name contains a space, unlike the others, so the entry's Name must
                    ' match it exactly, space included.
                    Case "Total Spend" : gmCode = "ALLOW_CUSTOMERS_COLUMN_TOTAL_SPEND"
                    Case "DiscountPercentage" : gmCode = "ALLOW_CUSTOMERS_COLUMN_PERCENTAGE_DISCOUNT"
                    Case "OnStop" : gmCode = "ALLOW_CUSTOMERS_COLUMN_ON_STOP"

                End Select
                ' Enabled comes only from the permission, not from Checked, so a column marked
                ' visible can still show checked while disabled.
                ToolStripMenuItem1.Enabled = IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, gmCode)
                If Not ToolStripMenuItem1.Enabled Then
                    ToolStripMenuItem1.ToolTipText = "You do not have permission to view this column."
                End If
            Next
        Finally
            Cursor = Cursors.Default
        End Try

        ' This is outside the Try, so the placeholder is removed only when the loop finishes
        ' without an exception.
        ChooseColumnsToolStripMenuItem.DropDownItems.RemoveAt(0) '   now remove the "Loading..." item added at design time
    End Sub

    ''' <summary>
    ''' The print menu is rebuilt each time its drop-down opens.
    ''' </summary>
    Private Sub PrintToolStripMenuItem_DropDownOpening(sender As Object, e As System.EventArgs) Handles PrintToolStripMenuItem.DropDownOpening
        PopulatePrintMenu()
    End Sub

    Private Enum SortDirections
        Descending
        Ascending
    End Enum

    ''' <summary>
    ''' Name selects the permission code, Text is the menu caption, and ColumnVisible sets the
    ''' item's initial check state.
    ''' </summary>
    Private Class MenuValues
        Public Name As String
        Public Text As String
        Public ColumnVisible As Boolean

    End Class

    Private Sub CustomersMainForm_DpiChanged(sender As Object, e As DpiChangedEventArgs) Handles Me.DpiChanged
        Tracer.Log("CustomersMainForm_DpiChanged()")
        Tracer.Log($"   Old DPI:{e.DeviceDpiOld}, New DPI:{e.DeviceDpiNew}")

        ' A DPI change that arrives before the form is shown is only logged, and nothing is
        ' rescaled.
        If _formShown Then
            Tracer.Log("   _formShown is true - DoDpiScaling()")
            DoDpiScaling(e.DeviceDpiOld, e.DeviceDpiNew)
        End If
    End Sub

    Protected Overrides Sub DoDpiScaling(oldDpiScaling As Integer, newDpiScaling As Integer)
        Tracer.Log("CustomersMainForm_DoDpiScaling()")
        Tracer.Log($"   Old DPI:{oldDpiScaling}, New DPI:{newDpiScaling}")

        ' Redraw stays off while every column width changes, so the list is not repainted once per
        ' column.
        SetRedraw(ListView1, False)

        ' Integer divided by Integer with / gives a fractional result, so moving from 96 to 144
        ' DPI gives 1.5 rather than 1.
        Dim scalingFactor As Single = newDpiScaling / oldDpiScaling
        Tracer.Log($"   scalingFactor:{scalingFactor}")

        DoCustomersListViewDpi(scalingFactor)

        SetRedraw(ListView1, True)

        PerformLayout()
        ' BeginInvoke posts AfterDpiChange to the message queue, so it runs after this method and
        ' the layout pass have returned.
        BeginInvoke(New Action(AddressOf AfterDpiChange))
    End Sub

    Private Sub DoCustomersListViewDpi(scalingFactor As Double)
        ' Row height is worked out fresh from the logical style height at the current DPI, not
        ' multiplied by the factor.
        SetListViewHeight(ListView1, LogicalToDeviceUnits(Styles.ListViewItemHeight))
        For Each col As ColumnHeader In ListView1.Columns
            ' The product is converted back to Integer with VB's round-half-to-even rule. At a
            ' factor of 1.5, a 75 px column becomes 112.5 and then 112, and such rounding can
            ' build up over repeated DPI changes.
            col.Width *= scalingFactor
        Next
    End Sub

    Protected Overrides Sub AfterDpiChange()
        Tracer.Log("AfterDpiChange()")
        ' The list view is reset only once _initialised is set.
        If _initialised Then
            ResetListView()
        End If

        ' These widths are given in 96-DPI logical units and converted for the current DPI, so 121
        ' becomes roughly 182 at 150% scaling.
        tstxtSearch.Width = LogicalToDeviceUnits(SearchBoxDownWidth)
        ddlCustomerRelationship.Width = LogicalToDeviceUnits(121)
        ddlCustomerType.Width = LogicalToDeviceUnits(121)
        StatusBar1.Height = LogicalToDeviceUnits(Styles.StatusBarHeight)

        ' Each control gets a new Regular font copied from tslSearch's family and size, so the
        ' drop-downs and status bar match the search label after scaling.
        ddlCustomerRelationship.Font = New Drawing.Font(tslSearch.Font.FontFamily, tslSearch.Font.Size, FontStyle.Regular)
        ddlCustomerType.Font = New Drawing.Font(tslSearch.Font.FontFamily, tslSearch.Font.Size, FontStyle.Regular)
        StatusBar1.Font = New Drawing.Font(tslSearch.Font.FontFamily, tslSearch.Font.Size, FontStyle.Regular)

    End Sub

    Public Class listview_NoFlicker
        Inherits System.Windows.Forms.ListView

        Public Sub New()
            ' Double buffering makes the list draw through an off-screen buffer, which cuts
            ' flicker during repaints.
            Me.DoubleBuffered = True
        End Sub
    End Class

    Public Class CustomerInfo
        Public CustomerId As Integer = 0
        Public CustomerNo As Integer = 0
    End Class
End Class
End Namespace
