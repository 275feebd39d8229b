' Supplies the customer form's virtual-mode list, its info pane and its toolbar handlers. When the
' list asks for a range of rows, ListView1_CacheVirtualItems fetches any missing rows through
' VirtualListViewData using the current search string, filters and sort. It builds one
' ListViewItem per customer from the user's visible column settings and stores it in ListviewCache
' keyed by row index. SelectedCustomer reads the selection back out of that cache through each
' item's Tag, and the selection handler uses it to set _CustomerNo before refreshing notes,
' orders, product history or documents for the tab on show. Columns must be loaded before
' CreateListViewColumns runs, as the Shown handler and the column menu do, and search and reset
' change _SearchString before calling ResetListView.
Imports IXTETOR.Common
Imports IXTETOR.Common.Controls
Imports IXTETOR.Common.Licensing
Imports IXTETOR.Common.Tools
Imports IXTETOR.Common.VBUtilities
Imports IXTETOR.Config.ListViews
Imports IXTETOR.Constants.Licensing
Imports IXTETOR.Customers
Imports IXTETOR.db
Imports IXTETOR.Documents
Imports IXTETOR.GroupEmails
Imports IXTETOR.Outlook

Partial Public Class frmCustomers

#Region "Private Methods"

#Region "Standard List Methods - Virtual Mode"

    ''' <summary>
    ''' Runs when the virtual list asks for rows StartIndex to EndIndex. Rows already in
    ''' ListviewCache are kept as they are, and only when some index in the range is missing is the
    ''' range fetched and the missing rows built. Populating stays True while this runs and the
    ''' cursor shows as waiting; both are restored in Finally even when an exception is rethrown.
    ''' </summary>
    Private Sub ListView1_CacheVirtualItems(sender As System.Object, e As System.Windows.Forms.CacheVirtualItemsEventArgs) Handles ListView1.CacheVirtualItems
        Try
            Cursor = Cursors.WaitCursor
            Populating = True
            ' The cache is created on the first request, and SetListViewSize is called only at
            ' that point. It runs again only after ListviewCache has been set back to Nothing.
            If ListviewCache Is Nothing Then
                'Create a cache to hold the Items 
                'as they're requested.
                ListviewCache = New Dictionary(Of Integer, ListViewItem)
                SetListViewSize()
            End If

            'Check to See if the Requested Item is currently in the cache 
            '  If the cache is empty or... 
            'We have requested data outside the boundary of the cache 
            '  then fill the cack with data 
            'Determine if the items we need to show in the list view are currently in the cache 
            'If not, rebuild the cache to include them.
            Dim rebuildArray As Boolean = True

            ' rebuildArray starts True and is cleared at the first index missing from the cache,
            ' so True after the loop means every requested index is already cached. Example:
            ' StartIndex 10 and EndIndex 19 with rows 10 to 14 cached clears it at 15 and stops
            ' scanning there.
            For x As Integer = e.StartIndex To e.EndIndex
                If ListviewCache.ContainsKey(x) Then
                    Continue For
                Else
                    rebuildArray = False
                    Exit For
                End If
            Next
            ' When the whole range is cached nothing is fetched, so scrolling back over rows
            ' already built makes no call to VirtualListViewData.
            If rebuildArray Then
                'The cache is upto date so don't attempt to rebuild from the database
                Exit Sub
            End If

            ' The end argument is EndIndex + 1, so for rows 10 to 19 the call passes 10 and 20.
            ' The current search string, relationship and type filters and sort column and
            ' direction are passed each time; because the cache is keyed only by index, a cached
            ' row keeps the values in force when it was fetched until the cache is replaced.
            Dim data = VirtualListViewData(e.StartIndex, e.EndIndex + 1, _SearchString, _RelationshipFilter, _TypeFilter, SortColumn, SortDirection, Nothing)
            ' Each returned row takes the next index from StartIndex on, so the order of the
            ' returned data decides which list row each customer fills.
            Dim idx As Integer = e.StartIndex

            For Each a As CustomersListViewData In data
                ' A row already cached inside the fetched range is skipped but still advances idx,
                ' so a cached item is never replaced and the rows after it keep their positions.
                If ListviewCache.ContainsKey(idx) Then
                    idx += 1
                    Continue For
                End If

                Dim lvi As New ListViewItem
                ' With UseItemStyleForSubItems off, each subitem's own ForeColor, Font and
                ' BackColor are drawn instead of the item's, which the per-cell colouring and the
                ' striping below rely on.
                lvi.UseItemStyleForSubItems = False
                ' The Tag holds the customer's id and number; SelectedCustomer reads it back to
                ' tell which customer a selected row belongs to.
                lvi.Tag = New CustomerInfo With {.CustomerId = a.CustomerId, .CustomerNo = a.CustomerNo}
                ' _ColouringCustomer is set before any cell of this row is built, so every
                ' DoColouring call in the column loop tests this row's customer.
                _ColouringCustomer = a
                ' first marks the first visible column: its value becomes the item's own Text and
                ' every later visible column becomes a subitem, so the list's column 0 is
                ' whichever visible column comes first in Columns.
                Dim first As Boolean = True
                ' Columns is walked in its stored order and only visible entries add cells, the
                ' same list and condition CreateListViewColumns uses for the headers, so cell
                ' order follows header order.
                For Each col As ListViewColumnData In Columns
                    If col.ColumnVisible Then
                        Dim s As ListViewItem.ListViewSubItem
                        ' Each case maps a column name to one field of the row. A visible column
                        ' whose name matches no case adds no cell; when it is the first column the
                        ' item's Text stays empty, and elsewhere the later cells of the row move
                        ' up one position.
                        Select Case col.Name
                            Case "CustomerNo"
                                ' The first-column branch writes the item itself; the other branch
                                ' adds a subitem, names it after the column, gives it black text
                                ' and the item's font, and then lets DoColouring turn it red.
                                If first Then
                                    lvi.Text = a.CustomerNo
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.CustomerNo)
                                    s.Name = col.Name
                                    ' Each subitem starts black, so DoColouring, which only ever
                                    ' sets red, is what decides whether the cell stands out.
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "Title"
                                If first Then
                                    lvi.Text = a.Title
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.Title)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            ' The column is named First_Name while the row field is FirstName; the
                            ' names on the two sides are matched here and nowhere else in this
                            ' method.
                            Case "First_Name"
                                If first Then
                                    lvi.Text = a.FirstName
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.FirstName)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "Surname"
                                If first Then
                                    lvi.Text = a.Surname
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.Surname)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "Department"
                                If first Then
                                    lvi.Text = a.Department
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.Department)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "Company"
                                If first Then
                                    lvi.Text = a.Company
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.Company)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            ' Job_Title shows the row's JobTitle field.
                            Case "Job_Title"
                                If first Then
                                    lvi.Text = a.JobTitle
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.JobTitle)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            ' The telephone columns map to differently named fields: Tel_No shows
                            ' WorkTel, Contact_Tel HomeTel, Tel_No2 MobileTel and Tel_No3
                            ' OtherTel.
                            Case "Tel_No"
                                If first Then
                                    lvi.Text = a.WorkTel
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.WorkTel)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If
                            Case "Contact_Tel"
                                If first Then
                                    lvi.Text = a.HomeTel
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.HomeTel)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If
                            Case "Tel_No2"
                                If first Then
                                    lvi.Text = a.MobileTel
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.MobileTel)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "Tel_No3"
                                If first Then
                                    lvi.Text = a.OtherTel
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.OtherTel)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            ' Contact_Fax shows the row's Fax field and Contact_Email its Email
                            ' field.
                            Case "Contact_Fax"
                                If first Then
                                    lvi.Text = a.Fax
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.Fax)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "Contact_Email"
                                If first Then
                                    lvi.Text = a.Email
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.Email)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            ' Address_1 to Address_3 show Address1 to Address3, and Post_Code
                            ' shows Postcode.
                            Case "Address_1"
                                If first Then
                                    lvi.Text = a.Address1
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.Address1)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "Address_2"
                                If first Then
                                    lvi.Text = a.Address2
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.Address2)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "Address_3"
                                If first Then
                                    lvi.Text = a.Address3
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.Address3)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "Town"
                                If first Then
                                    lvi.Text = a.Town
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.Town)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "County"
                                If first Then
                                    lvi.Text = a.County
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.County)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "Post_Code"
                                If first Then
                                    lvi.Text = a.Postcode
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.Postcode)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "Country"
                                If first Then
                                    lvi.Text = a.Country
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.Country)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            ' Relationship shows CustomerRelationship and Type shows CustomerType,
                            ' the values the relationship and type filters passed to
                            ' VirtualListViewData work against.
                            Case "Relationship"
                                If first Then
                                    lvi.Text = a.CustomerRelationship
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.CustomerRelationship)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "Type"
                                If first Then
                                    lvi.Text = a.CustomerType
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.CustomerType)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "Email_News"

                                If first Then
                                    ' If(..., False) turns a SubscribeToNewsletter of Nothing into
                                    ' False, so a missing value shows as No. IIf returns Object,
                                    ' and the assignment converts the chosen string back to text.
                                    lvi.Text = IIf(If(a.SubscribeToNewsletter, False), "Yes", "No")
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(IIf(If(a.SubscribeToNewsletter, False), "Yes", "No"))
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If


                            ' The Del-prefixed columns show the row's matching Del fields one for
                            ' one; DelFirstName maps to the field spelled DelFirstname.
                            Case "DelTitle"
                                If first Then
                                    lvi.Text = a.DelTitle
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.DelTitle)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "DelFirstName"
                                If first Then
                                    lvi.Text = a.DelFirstname
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.DelFirstname)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "DelSurname"
                                If first Then
                                    lvi.Text = a.DelSurname
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.DelSurname)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "DelJobTitle"
                                If first Then
                                    lvi.Text = a.DelJobTitle
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.DelJobTitle)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "DelDepartment"
                                If first Then
                                    lvi.Text = a.DelDepartment
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.DelDepartment)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "DelCompany"
                                If first Then
                                    lvi.Text = a.DelCompany
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.DelCompany)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If
                            Case "DelTelephone"
                                If first Then
                                    lvi.Text = a.DelTelephone
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.DelTelephone)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If
                            Case "DelEmail"
                                If first Then
                                    lvi.Text = a.DelEmail
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.DelEmail)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "DelAddress1"
                                If first Then
                                    lvi.Text = a.DelAddress1
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.DelAddress1)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "DelAddress2"
                                If first Then
                                    lvi.Text = a.DelAddress2
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.DelAddress2)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "DelAddress3"
                                If first Then
                                    lvi.Text = a.DelAddress3
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.DelAddress3)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "DelTown"
                                If first Then
                                    lvi.Text = a.DelTown
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.DelTown)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "DelCounty"
                                If first Then
                                    lvi.Text = a.DelCounty
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.DelCounty)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "DelPostcode"
                                If first Then
                                    lvi.Text = a.DelPostcode
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.DelPostcode)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "DelCountry"
                                If first Then
                                    lvi.Text = a.DelCountry
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.DelCountry)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "PaymentTerms"
                                If first Then
                                    lvi.Text = a.PaymentTerms
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.PaymentTerms)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            ' CreditLimit is put into the cell as it comes back with the row, with
                            ' no formatting applied in this method.
                            Case "CreditLimit"
                                If first Then
                                    lvi.Text = a.CreditLimit
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.CreditLimit)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            Case "TradeAccount"
                                If first Then
                                    ' TradeAccount is handled like the newsletter flag: Nothing
                                    ' counts as False and shows as No.
                                    lvi.Text = IIf(If(a.TradeAccount, False), "Yes", "No")
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(IIf(If(a.TradeAccount, False), "Yes", "No"))
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                            ' This column shows the Notes value returned with the row, while the
                            ' notes box below the list is filled separately by GetCustomerNotes.
                            Case "Notes"
                                If first Then
                                    lvi.Text = a.Notes
                                    lvi.Name = col.Name
                                    DoColouring(lvi)
                                Else
                                    s = lvi.SubItems.Add(a.Notes)
                                    s.Name = col.Name
                                    s.ForeColor = Color.Black
                                    s.Font = lvi.Font
                                    DoColouring(s)
                                End If

                        End Select
                        ' first is cleared after the first visible column whether or not its name
                        ' matched a case, so every later visible column becomes a subitem.
                        If first Then
                            first = False
                        End If
                    End If
                Next

                ' Stripes follow the list index rather than the position in this batch: even
                ' indices get Honeydew and odd ones White, so index 10 is Honeydew and 11 White
                ' whichever request built them. Every subitem is recoloured too, since with
                ' UseItemStyleForSubItems off the item's BackColor does not reach them.
                If idx Mod 2 = 0 Then
                    lvi.BackColor = Color.Honeydew
                    For Each s As ListViewItem.ListViewSubItem In lvi.SubItems
                        s.BackColor = Color.Honeydew
                    Next
                Else
                    lvi.BackColor = Color.White
                    For Each s As ListViewItem.ListViewSubItem In lvi.SubItems
                        s.BackColor = Color.White
                    Next
                End If

                ' Add throws on a key already present, but the ContainsKey check at the top of the
                ' loop means idx is never in the cache when this is reached.
                ListviewCache.Add(idx, lvi)
                idx += 1
            Next

            ' In virtual mode ListView1.Items.Count gives the list's virtual size, so the count
            ' shown is every row in the list and not only the rows cached.
            StatusBar1.Panels(0).Text = "Showing " & ListView1.Items.Count & " records"


        Catch ex As Exception
            ' Exceptions are rethrown unchanged; the Try is there so that Finally puts the cursor
            ' back and clears Populating.
            Throw
        Finally
            ' Populating is cleared even after an exception; CreateListViewColumns returns without
            ' doing anything while it is True.
            Cursor = Cursors.Default
            Populating = False
        End Try

    End Sub

#End Region

#Region "Row colours, notes and order history"

    ''' <summary>The customer whose row the cache is building; DoColouring colours that row's cells.</summary>
    Private _ColouringCustomer As CustomersListViewData

    ''' <summary>
    ''' Both overloads only ever set red and never set black back, so a cell built for a customer
    ''' not on stop keeps the colour it had before the call. With _ColouringCustomer Nothing the
    ''' colour is left unchanged.
    ''' </summary>
    Private Sub DoColouring(ByRef lvi As ListViewItem.ListViewSubItem)
        If _ColouringCustomer IsNot Nothing AndAlso _ColouringCustomer.OnStop = True Then lvi.ForeColor = Color.Red
    End Sub

    ''' <summary>
    ''' The first column's colour is the item's own ForeColor, which is not set to black beforehand,
    ''' so it keeps the item's default unless the customer is on stop.
    ''' </summary>
    Private Sub DoColouring(ByRef lvi As ListViewItem)
        If _ColouringCustomer IsNot Nothing AndAlso _ColouringCustomer.OnStop = True Then lvi.ForeColor = Color.Red
    End Sub

    ''' <summary>The selected customer's row, or Nothing while nothing (or only a placeholder) is selected.</summary>
    Private Function SelectedCustomer() As CustomerInfo
        ' The selection is looked up in ListviewCache and not in ListView1.Items. The first
        ' selected index is used when several rows are selected, and an index that is not cached,
        ' or a Tag that is not a CustomerInfo, gives Nothing.
        If ListviewCache Is Nothing OrElse ListView1.SelectedIndices.Count = 0 Then Return Nothing
        Dim item As ListViewItem = Nothing
        If Not ListviewCache.TryGetValue(ListView1.SelectedIndices(0), item) Then Return Nothing
        Return TryCast(item.Tag, CustomerInfo)
    End Function

    ''' <summary>Shows the selected customer's notes; with no customer selected the notes box is emptied.</summary>
    Private Sub GetCustomerNotes()
        Try
            ' The notes are read through IXTETOR.Customers.Notes by the row's CustomerId on every
            ' call, not taken from the cached row.
            Dim customer As CustomerInfo = SelectedCustomer()
            If customer Is Nothing Then
                txtNotes.Text = String.Empty
            Else
                txtNotes.Text = IXTETOR.Customers.Notes(customer.CustomerId, Nothing)
            End If
        Catch ex As Exception
            ' Any failure reading the notes empties the box and shows no message, so a lookup
            ' error looks the same as a customer without notes.
            txtNotes.Text = String.Empty
        End Try
    End Sub

    ''' <summary>Lists the current customer's orders (number, date placed, comments) while the order history tab shows.</summary>
    Private Sub GetCustomerOrders()
        ' Nothing happens while the info pane is hidden or another tab is showing, so the order
        ' list is filled only when a call comes while its tab is on show.
        If Not pnBottom.Visible OrElse TabControl1.SelectedTab IsNot tpOrderHistory Then Exit Sub

        ' The list is cleared before the customer check, so with no current customer the tab shows
        ' empty rather than the previous customer's orders.
        lvCustomersOrders.Items.Clear()
        If Not _CustomerNo.HasValue Then Exit Sub

        Try
            ' Rows alternate AliceBlue and White, starting with AliceBlue.
            Dim blColor As Boolean = True
            ' Orders are fetched by _CustomerNo, the customer number, while the notes use
            ' CustomerId; they are listed in the order SummaryList returns them.
            For Each order As Global.IXTETOR.Orders.OrderDataSummaryForCustomers In IXTETOR.Orders.SummaryList(_CustomerNo.Value, Nothing)
                Dim lvi As New ListViewItem(CStr(order.OrderNo))
                lvi.BackColor = If(blColor, Color.AliceBlue, Color.White)
                blColor = Not blColor
                ' A DatePlaced of Nothing gives an empty cell; otherwise the date is shown in the
                ' current culture's short form.
                lvi.SubItems.Add(If(order.DatePlaced Is Nothing, String.Empty, order.DatePlaced.Value.ToShortDateString))
                lvi.SubItems.Add(order.Comments)
                ' MakeOrderCopy copies the order number held in Tag.
                lvi.Tag = order.OrderNo
                lvCustomersOrders.Items.Add(lvi)
            Next
        Catch ex As Exception
            ' A failure part way through shows the message but leaves any orders already added in
            ' the list.
            MessageBox.Show("Error while fetching customers order history." & ControlChars.CrLf _
                 & ControlChars.CrLf & ex.Message, "Could not get order history", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>Builds a header for each visible column and keeps every column for the column menu.</summary>
    Private Sub CreateListViewColumns()
        ' Returns without change while Populating is True, that is while CacheVirtualItems is
        ' building rows.
        If Populating Then Return
        Try
            ListView1.Columns.Clear()
            ' SortedList keeps its entries ordered by ColumnId and throws on a repeated key, so a
            ' ColumnId appearing twice in Columns ends the loop in the Catch below.
            MenuItemsSortedList = New SortedList
            For Each colx As ListViewColumnData In Columns
                ' Enum.Parse ignores case when turning TextAlignType into a HorizontalAlignment,
                ' so a stored "right" gives Right; a value naming no member throws, and the
                ' columns after it are not added.
                If colx.ColumnVisible Then
                    ' Tag keeps the ColumnId that sorting, width and order changes use.
                    ListView1.Columns.Add(colx.Text, colx.ColumnWidth, [Enum].Parse(GetType(HorizontalAlignment), colx.TextAlignType, True)).Tag = colx.ColumnId
                End If
                MenuItemsSortedList.Add(colx.ColumnId, New MenuValues With {.ColumnVisible = colx.ColumnVisible, .Name = colx.Name, .Text = colx.Text})
            Next
            ' With every column hidden there are no headers at all, and the message tells the user
            ' how to pick columns again.
            If ListView1.Columns.Count = 0 Then
                MessageBox.Show("You do not have any columns visible in this Window." & vbCrLf & vbCrLf &
                                "Right click the Window to choose which columns you want to view.",
                                "No Columns Visible", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ' Any failure shows the full exception text, stack trace included, and leaves whatever
            ' columns were added before it.
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>Shows or hides the column the menu item names, keeping at least one column.</summary>
    Private Sub ShowHideColumnMenu_Click(sender As Object, e As EventArgs)
        Try
            Dim item As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            ' Checked already holds the requested state: hiding the last visible column is refused.
            If ListView1.Columns.Count = 1 And Not item.Checked Then
                ' The menu item is ticked again so it agrees with the column that stays on show,
                ' and nothing is saved.
                MessageBox.Show("There must be at least one column in the customers window.", "Cannot Hide Column", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                item.Checked = True
                Exit Sub
            End If
            ' The new visibility is saved for the current user first, with item.Tag passed as the
            ' column's key, and then Columns is read back from the same settings so the form shows
            ' what was stored.
            IXTETOR.Config.ListViews.UpdateColumnVisible(gCurrentUser.PelviriaUserId, item.Tag, item.Checked, Nothing)
            Columns = IXTETOR.Config.ListViews.ListColumns(gCurrentUser.PelviriaUserId, IXTETOR.Config.ListViews.ListViewIds.CustomersFormMainListView, Nothing)
            ' The headers are rebuilt before ResetListView so the rows built next use the new set
            ' of visible columns.
            CreateListViewColumns()
            ResetListView()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

#End Region

#Region "Form and toolbar events"

    Private Sub frmCustomers_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The setting is read once at load; when it is off DocumentForm stays Nothing, which
            ' the selection handler checks before passing it a customer number.
            DocumentManagementEnabled = IXTETOR.Config.DocumentManagementEnabled
            If Not DocumentManagementEnabled Then
                ' Without document management there is no Documents tab.
                TabControl1.TabPages.Remove(tpDocuments)
            Else
                ' The document browser is hosted inside the tab page: a form must have TopLevel
                ' False before it can be added as a child control, and then it is docked to fill
                ' the page and shown.
                DocumentForm = New frmDocumentBrowser
                DocumentForm.TopLevel = False
                DocumentForm.DocumentBrowserMode = frmDocumentBrowser.DocumentBrowserModes.dbmCustomers
                tpDocuments.Controls.Add(DocumentForm)
                DocumentForm.Dock = DockStyle.Fill
                DocumentForm.Show()
            End If

            ' The info pane shows as it was last left.
            tsbShowInfoPane.Checked = My.Settings.CustomerInfoPaneVisible
            ' The splitter and the bottom panel follow the button's restored state, so toggling
            ' the pane and starting the form agree on what shows.
            Splitter2.Visible = tsbShowInfoPane.Checked
            pnBottom.Visible = tsbShowInfoPane.Checked
            ' The notes pane's width is restored from settings along with the pane's visibility.
            pnCustomerNotes.Width = My.Settings.CustomersViewNotesPaneWidth

            ' The product history needs a selected customer.
            tpHistory.Enabled = False
        Catch ex As Exception
            ' A failure here shows its message and the form still loads, possibly with some of the
            ' steps above not done.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>The list's columns and first rows load once the form is on screen.</summary>
    Private Sub frmCustomers_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' Columns is loaded for the current user before CreateListViewColumns, which reads it, and
        ' ResetListView then starts the list. There is no Catch, so an exception leaves
        ' Initialised unset and reaches the caller, while Finally still restores the cursor.
        Try
            Cursor = Cursors.WaitCursor
            Columns = IXTETOR.Config.ListViews.ListColumns(gCurrentUser.PelviriaUserId, IXTETOR.Config.ListViews.ListViewIds.CustomersFormMainListView, Nothing)
            CreateListViewColumns()
            ResetListView()
            ' The order history tab is selected after the list has been reset, so it is the pane
            ' on show when the first row is selected.
            TabControl1.SelectedTab = tpOrderHistory
            tstxtSearch.Focus()
            Initialised = True
        Finally
            UseWaitCursor = False
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        ' With nothing selected the panes are left as they are and the history tab is disabled.
        If ListView1.SelectedIndices.Count = 0 Then
            ' _CustomerNo is cleared so a later GetCustomerOrders call shows an empty list instead
            ' of the last customer's orders.
            _CustomerNo = Nothing
            tpHistory.Enabled = False
            Return
        End If
        ' Any selection, single or multiple, enables the product history tab.
        tpHistory.Enabled = True

        ' Only a single selection changes the current customer.
        If ListView1.SelectedIndices.Count = 1 Then
            Dim customer As CustomerInfo = SelectedCustomer()
            ' A multiple selection keeps the customer number from before, while the panes below
            ' are still refreshed.
            If customer IsNot Nothing Then _CustomerNo = customer.CustomerNo
        End If

        ' The panes are refreshed only while the info pane button is checked, and only the tab on
        ' show is filled. Notes follow the first selected row through SelectedCustomer, while
        ' orders and documents follow _CustomerNo, and the documents tab gets a number only when
        ' one is set.
        If tsbShowInfoPane.Checked Then
            If TabControl1.SelectedTab Is tpOrderHistory Then GetCustomerOrders()
            GetCustomerNotes()
            If TabControl1.SelectedTab Is tpHistory Then UpdateProductHistory()
            If TabControl1.SelectedTab Is tpDocuments AndAlso DocumentForm IsNot Nothing AndAlso _CustomerNo.HasValue Then
                DocumentForm.CustomerNo = _CustomerNo.Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' The edit, add and delete buttons each hand straight on to EditCustomer, NewCustomer and
    ''' DeleteCustomer.
    ''' </summary>
    Private Sub tsbEdit_Click(sender As Object, e As EventArgs) Handles tsbEdit.Click
        EditCustomer()
    End Sub

    Private Sub tsbAdd_Click(sender As Object, e As EventArgs) Handles tsbAdd.Click
        NewCustomer()
    End Sub

    Private Sub tsbDelete_Click(sender As Object, e As EventArgs) Handles tsbDelete.Click
        DeleteCustomer()
    End Sub

    ''' <summary>Clears the search box and its filter together and lists every customer again.</summary>
    Private Sub tsbReset_Click(sender As Object, e As EventArgs) Handles tsbReset.Click
        ' The box and _SearchString are both cleared because VirtualListViewData is passed
        ' _SearchString, not the box's text.
        tstxtSearch.Text = ""
        _SearchString = ""
        ResetListView()
        ' Notes are reloaded only when a row is still selected after the reset.
        If ListView1.SelectedIndices.Count > 0 Then GetCustomerNotes()
    End Sub

    ''' <summary>Lists the customers matching the search box's text.</summary>
    Private Sub tsbSearch_Click(sender As Object, e As EventArgs) Handles tsbSearch.Click
        SearchCustomers()
    End Sub

    ''' <summary>Enter in the search box searches, without the beep.</summary>
    Private Sub tstxtSearch_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tstxtSearch.KeyPress
        ' Cr is the character the Enter key gives; Handled is set before the search so the text
        ' box does no further processing of the key.
        If e.KeyChar = ControlChars.Cr Then
            e.Handled = True
            SearchCustomers()
        End If
    End Sub

    Private Sub SearchCustomers()
        ' The filter takes the text as typed, so the list matches what the box shows.
        _SearchString = tstxtSearch.Text
        ' Errors from ResetListView or from loading notes are shown in a message and the cursor is
        ' put back in Finally. _SearchString keeps the new text even when listing fails, so the
        ' next fetch uses it.
        Try
            ResetListView()
            If ListView1.SelectedIndices.Count > 0 Then GetCustomerNotes()
        Catch ex As Exception
            MessageBox.Show("Could not get customers" & ControlChars.CrLf _
               & ControlChars.CrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#End Region

End Class
