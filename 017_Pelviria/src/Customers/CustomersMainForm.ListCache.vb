Namespace Customers
Partial Public Class CustomersMainForm
    Inherits Pelviria.Classes.DpiAwareForm


    ''' <summary>
    ''' Handles the virtual list's cache request by building a ListViewItem for each row from
    ''' e.StartIndex to e.EndIndex and storing it in _listviewCache under its row index. Rows
    ''' already in the cache are never rebuilt, so the cache stays valid only for the search,
    ''' filters and sort order used to build it.
    ''' </summary>
    Private Sub ListView1_CacheVirtualItems(sender As Object, e As System.Windows.Forms.CacheVirtualItemsEventArgs) Handles ListView1.CacheVirtualItems
        Try
            ' The wait cursor is shown even when the whole range turns out to be cached already.
            ' It is reset in Finally.
            Cursor = Cursors.WaitCursor
            ' _populating stays True for the whole fill. The Finally block clears it even when the
            ' query or item building throws.
            _populating = True

            ' The cache is created on first use. SetListViewSize runs only when a new cache is
            ' created, not on every request.
            If _listviewCache Is Nothing Then
                ' The dictionary is keyed by virtual row index, not by customer id. An entry
                ' therefore means "whatever record sat at this position when it was built", and a
                ' new search or sort changes which customer belongs at each key.
                _listviewCache = New Dictionary(Of Integer, ListViewItem)
                ' SetListViewSize is called after the dictionary is assigned and before the range
                ' check and the fetch below. On the first request it runs before any row is built.
                SetListViewSize()
            End If

            ' A single missing index is enough to refetch the whole range. For example, if 40 to
            ' 59 is requested and 40 to 55 are cached, all 20 records are fetched but only 56 to
            ' 59 are built.
            Dim allPresent As Boolean = True

            ' The range is inclusive at both ends. With StartIndex 0 and EndIndex 19 the loop
            ' looks up keys 0 to 19, at most 20 lookups, and stops early at the first gap.
            For i As Integer = e.StartIndex To e.EndIndex
                If Not _listviewCache.ContainsKey(i) Then
                    ' allPresent only ever moves from True to False here. It is never set back, so
                    ' one missing key decides the outcome.
                    allPresent = False
                    ' The scan stops at the first missing key, because one gap already forces the
                    ' fetch. Checking the remaining indexes would change nothing.
                    Exit For
                End If
            Next

            ' Returning here still runs the Finally block, which restores the cursor and clears
            ' _populating.
            If allPresent Then Return

            ' e.StartIndex and e.EndIndex are both inclusive, and the second argument is passed as
            ' one past EndIndex. For example, rows 20 to 39 are requested as 20 and 40, which is
            ' 20 rows. The current search, filters and sort are passed so the rows come back in
            ' the same order the list shows.
            Dim customers As List(Of IXTETOR.Customers.CustomersListViewData) = IXTETOR.Customers.VirtualListViewData(e.StartIndex, e.EndIndex + 1, _searchString, _
                        _relationshipFilter, _typeFilter, _sortColumn, _sortDirection, Nothing)


            ' Records are assumed to come back in list order starting at StartIndex. If fewer come
            ' back than were asked for, the rows at the end of the range stay uncached.
            Dim currentRow As Integer = e.StartIndex

            ' The enumeration and currentRow move together: the n-th record returned is paired
            ' with row StartIndex + n, whether it is built or skipped. An empty list adds nothing
            ' to the cache, but the status text below is still refreshed.
            For Each dr As IXTETOR.Customers.CustomersListViewData In customers
                ' A cached row is skipped but currentRow still advances, so each later record
                ' stays matched to its own index. Skipping this step would also make the Add below
                ' throw on a duplicate key.
                If _listviewCache.ContainsKey(currentRow) Then
                    currentRow += 1
                    ' Continue For moves straight to the next record. No item, Tag, cells or
                    ' shading are built for an index that is already cached, so an existing entry
                    ' is never replaced.
                    Continue For
                End If
                ' Each record gets a fresh item, and it enters the dictionary only at the end of
                ' this iteration. If building its cells throws, no half-built row is cached, but
                ' rows added earlier in this request stay cached and count as present next time.
                Dim lvitem As New ListViewItem()
                ' The item takes the ListView's font, and every subitem below copies lvitem.Font.
                ' All cells therefore start from the list's font before DoColouring runs.
                lvitem.Font = ListView1.Font
                ' Without this setting, WinForms draws every subitem with the item's own colours
                ' and font. The per-cell ForeColor, Font, DoColouring result and row shading below
                ' would then have no effect.
                lvitem.UseItemStyleForSubItems = False
                ' The Tag carries the customer id and number whatever columns are shown. The row
                ' can therefore be identified even when the CustomerNo column is hidden.
                Dim ci As New CustomerInfo
                ' Only the id and the number are copied into the Tag object. The rest of dr is not
                ' kept with the item; it survives only as the text of the visible cells.
                ci.CustomerId = dr.CustomerId
                ci.CustomerNo = dr.CustomerNo

                ' The Tag is set before any cell is built. It is therefore present even when no
                ' visible column matches a Case and the row has no text at all.
                lvitem.Tag = ci

                ' The first visible column in _columns fills the item's own Text, and every later
                ' visible column becomes a subitem. This means the order of _columns sets the cell
                ' order.
                Dim ownerItem As Boolean = True


                ' lvsi is reused for every subitem. Each SubItems.Add returns a new subitem, so
                ' reassigning lvsi never alters a cell that was added earlier.
                Dim lvsi As ListViewItem.ListViewSubItem
                ' _columns is read again for every record. Rows built in different cache requests
                ' follow whatever column list and visibility were current when each one was built.
                For Each col As IXTETOR.Config.ListViews.ListViewColumnData In _columns

                    ' Hidden columns add no cell, so subitem positions do not line up with indexes
                    ' in _columns. Each cell is given the column's Name so it can be found by name
                    ' instead.
                    If Not col.ColumnVisible Then
                        ' Continue For also skips the ownerItem reset at the bottom of this loop,
                        ' so a hidden column never takes the owner slot. For example, with
                        ' CustomerNo hidden and Title the next visible column, Title fills
                        ' lvitem.Text.
                        Continue For
                    End If

                    ' Names are matched exactly and are case-sensitive. A visible column whose
                    ' name has no Case here adds no cell.
                    Select Case col.Name
                        ' The CustomerNo value is used both as cell text here and in the Tag set
                        ' above, so the Tag still holds it when this column is hidden.
                        Case "CustomerNo"
                            ' ownerItem is True only for the first visible column of the row.
                            ' Every Case below has the same two branches: set the item's own Text,
                            ' or add a new subitem.
                            If ownerItem Then
                                lvitem.Text = dr.CustomerNo

                                ' The owner item is also given the column name as its Name, so the
                                ' first visible column can be looked up by name like the subitem
                                ' columns.
                                lvitem.Name = col.Name
                                ' DoColouring receives the whole item here and a single subitem in
                                ' the Else branch, each time together with the same record dr.
                                DoColouring(lvitem, dr)
                            Else
                                ' ForeColor and Font are set before DoColouring, so whatever
                                ' DoColouring sets is applied last. The owner item keeps its own
                                ' colour, and its font was set when it was created.
                                lvsi = lvitem.SubItems.Add(dr.CustomerNo)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                ' DoColouring is called once per built cell. A row with eight
                                ' matched visible columns therefore makes eight calls with the
                                ' same dr.
                                DoColouring(lvsi, dr)
                            End If

                        Case "Title"
                            If ownerItem Then
                                lvitem.Text = dr.Title
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.Title)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        ' The First_Name column reads dr.FirstName. Column names here use
                        ' underscores while the record properties do not, so the two spellings
                        ' must be kept apart when a column is added.
                        Case "First_Name"
                            If ownerItem Then
                                lvitem.Text = dr.FirstName
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.FirstName)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        Case "Surname"
                            If ownerItem Then
                                lvitem.Text = dr.Surname
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.Surname)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        Case "Department"
                            If ownerItem Then
                                lvitem.Text = dr.Department
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.Department)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        Case "Company"
                            If ownerItem Then
                                lvitem.Text = dr.Company
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.Company)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        Case "Job_Title"
                            If ownerItem Then
                                lvitem.Text = dr.JobTitle
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.JobTitle)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        ' The Tel_No column shows dr.WorkTel. The column names do not match the
                        ' property names, so this Case list is the only place that ties them
                        ' together.
                        Case "Tel_No"
                            If ownerItem Then
                                lvitem.Text = dr.WorkTel
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.WorkTel)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        ' Contact_Tel shows dr.HomeTel, not a property named after the column.
                        Case "Contact_Tel"
                            If ownerItem Then
                                lvitem.Text = dr.HomeTel
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.HomeTel)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        ' Tel_No2 shows dr.MobileTel.
                        Case "Tel_No2"
                            If ownerItem Then
                                lvitem.Text = dr.MobileTel
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.MobileTel)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        ' Tel_No3 shows dr.OtherTel. The numbered Tel_No columns map to three
                        ' different phone properties, and none of them maps by position.
                        Case "Tel_No3"
                            If ownerItem Then
                                lvitem.Text = dr.OtherTel
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.OtherTel)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        ' Contact_Fax shows dr.Fax.
                        Case "Contact_Fax"
                            If ownerItem Then
                                lvitem.Text = dr.Fax
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.Fax)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        ' Contact_Email shows dr.Email, the main address. The delivery address is
                        ' shown separately under DelEmail.
                        Case "Contact_Email"
                            If ownerItem Then
                                lvitem.Text = dr.Email
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.Email)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        ' The Address_1 to Address_3 columns read dr.Address1 to dr.Address3,
                        ' dropping the underscore.
                        Case "Address_1"
                            If ownerItem Then
                                lvitem.Text = dr.Address1
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.Address1)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        Case "Address_2"
                            If ownerItem Then
                                lvitem.Text = dr.Address2
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.Address2)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        Case "Address_3"
                            If ownerItem Then
                                lvitem.Text = dr.Address3
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.Address3)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        Case "Town"
                            If ownerItem Then
                                lvitem.Text = dr.Town
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.Town)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        Case "County"
                            If ownerItem Then
                                lvitem.Text = dr.County
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.County)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        ' Post_Code reads dr.Postcode. The column name has an underscore and a
                        ' capital C; the property has neither.
                        Case "Post_Code"
                            If ownerItem Then
                                lvitem.Text = dr.Postcode
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.Postcode)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        Case "Country"
                            If ownerItem Then
                                lvitem.Text = dr.Country
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.Country)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        ' The Relationship column shows dr.CustomerRelationship, the same field
                        ' that _relationshipFilter narrows the query by.
                        Case "Relationship"
                            If ownerItem Then
                                lvitem.Text = dr.CustomerRelationship
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.CustomerRelationship)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        ' The Type column shows dr.CustomerType, the same field that _typeFilter
                        ' narrows the query by.
                        Case "Type"
                            If ownerItem Then
                                lvitem.Text = dr.CustomerType
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.CustomerType)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        ' Email_News shows the nullable dr.SubscribeToNewsletter as Yes or No text
                        ' rather than a check box.
                        Case "Email_News"
                            If ownerItem Then
                                ' A missing value and False both show "No". IIf evaluates both of
                                ' its arguments and returns Object, which is then converted to the
                                ' String Text.
                                lvitem.Text = IIf(dr.SubscribeToNewsletter.HasValue AndAlso dr.SubscribeToNewsletter.Value, "Yes", "No")
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                ' The subitem branch repeats the owner branch's Yes/No expression.
                                ' A change to how the flag is shown must be made in both places.
                                lvsi = lvitem.SubItems.Add(IIf(dr.SubscribeToNewsletter.HasValue AndAlso dr.SubscribeToNewsletter.Value, "Yes", "No"))
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)
                            End If
                        ' The Del columns use no underscores and match the Del properties of dr by
                        ' name, except DelFirstName below.
                        Case "DelTitle"
                            If ownerItem Then
                                lvitem.Text = dr.DelTitle
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.DelTitle)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        ' The DelFirstName column reads dr.DelFirstname, with a lower-case n in
                        ' the property.
                        Case "DelFirstName"
                            If ownerItem Then
                                lvitem.Text = dr.DelFirstname
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.DelFirstname)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        Case "DelSurname"
                            If ownerItem Then
                                lvitem.Text = dr.DelSurname
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.DelSurname)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        Case "DelJobTitle"
                            If ownerItem Then
                                lvitem.Text = dr.DelJobTitle
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.DelJobTitle)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        Case "DelDepartment"
                            If ownerItem Then
                                lvitem.Text = dr.DelDepartment
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.DelDepartment)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        Case "DelCompany"
                            If ownerItem Then
                                lvitem.Text = dr.DelCompany
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.DelCompany)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        Case "DelTelephone"
                            If ownerItem Then
                                lvitem.Text = dr.DelTelephone
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.DelTelephone)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        Case "DelEmail"
                            If ownerItem Then
                                lvitem.Text = dr.DelEmail
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.DelEmail)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        Case "DelAddress1"
                            If ownerItem Then
                                lvitem.Text = dr.DelAddress1
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.DelAddress1)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        Case "DelAddress2"
                            If ownerItem Then
                                lvitem.Text = dr.DelAddress2
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.DelAddress2)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        Case "DelAddress3"
                            If ownerItem Then
                                lvitem.Text = dr.DelAddress3
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.DelAddress3)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        Case "DelTown"
                            If ownerItem Then
                                lvitem.Text = dr.DelTown
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.DelTown)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        Case "DelCounty"
                            If ownerItem Then
                                lvitem.Text = dr.DelCounty
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.DelCounty)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        Case "DelPostcode"
                            If ownerItem Then
                                lvitem.Text = dr.DelPostcode
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.DelPostcode)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        Case "DelCountry"
                            If ownerItem Then
                                lvitem.Text = dr.DelCountry
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.DelCountry)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        Case "PaymentTerms"
                            If ownerItem Then
                                lvitem.Text = dr.PaymentTerms
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.PaymentTerms)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        ' CreditLimit assigns dr.CreditLimit to the cell text with no format
                        ' string, unlike DiscountPercentage below, which formats its value
                        ' explicitly.
                        Case "CreditLimit"
                            If ownerItem Then
                                lvitem.Text = dr.CreditLimit
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.CreditLimit)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        ' TradeAccount is a nullable flag shown in the same Yes/No form as
                        ' Email_News and OnStop.
                        Case "TradeAccount"
                            If ownerItem Then
                                ' A missing value and False both show "No".
                                lvitem.Text = IIf(dr.TradeAccount.HasValue AndAlso dr.TradeAccount.Value, "Yes", "No")
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                ' As with Email_News, the owner and subitem branches each hold a
                                ' copy of the Yes/No expression.
                                lvsi = lvitem.SubItems.Add(IIf(dr.TradeAccount.HasValue AndAlso dr.TradeAccount.Value, "Yes", "No"))
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        ' Notes is put into the cell as it is returned. Nothing here shortens it
                        ' or changes its line breaks.
                        Case "Notes"
                            If ownerItem Then
                                lvitem.Text = dr.Notes
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(dr.Notes)
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        ' For example, 7.5 shows "7.5%" and 100 shows "100%". When the value is
                        ' missing, the Nullable boxes to Nothing and the discarded String.Format
                        ' result is just "%", so the unused branch does not throw.
                        Case "DiscountPercentage"
                            If ownerItem Then
                                ' A missing percentage shows an empty cell. "0.##" drops trailing
                                ' zeros and keeps at most two decimals, so 10 shows "10%", 12.5
                                ' shows "12.5%" and 33.333 shows "33.33%". IIf still formats the
                                ' value even when it is missing, but that result is discarded.
                                lvitem.Text = IIf(Not dr.DiscountPercentage.HasValue, "", String.Format("{0:0.##}%", dr.DiscountPercentage))
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                ' The subitem text repeats the owner branch's format string, so
                                ' the two must change together.
                                lvsi = lvitem.SubItems.Add(IIf(Not dr.DiscountPercentage.HasValue, "", String.Format("{0:0.##}%", dr.DiscountPercentage)))
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                        ' OnStop is a nullable flag shown as Yes or No text.
                        Case "OnStop"
                            If ownerItem Then
                                ' A missing value and False both show "No".
                                lvitem.Text = IIf(dr.OnStop.HasValue AndAlso dr.OnStop.Value, "Yes", "No")
                                lvitem.Name = col.Name
                                DoColouring(lvitem, dr)
                            Else
                                lvsi = lvitem.SubItems.Add(IIf(dr.OnStop.HasValue AndAlso dr.OnStop.Value, "Yes", "No"))
                                lvsi.Name = col.Name
                                lvsi.ForeColor = Color.Black
                                lvsi.Font = lvitem.Font
                                DoColouring(lvsi, dr)

                            End If
                    End Select
                    ' ownerItem is cleared after the first visible column even when its name
                    ' matched no Case. In that case lvitem.Text stays empty and the next column
                    ' becomes a subitem.
                    If ownerItem Then
                        ' ownerItem is declared inside the record loop, so it starts as True for
                        ' every record and changes to False at most once per record.
                        ownerItem = False
                    End If
                Next

                ' Shading depends on the row index, not the record, so even rows are Honeydew and
                ' odd rows are White. It runs after every cell is added and after DoColouring, so
                ' any background set earlier is replaced here.
                If currentRow Mod 2 = 0 Then
                    lvitem.BackColor = Color.Honeydew
                    ' SubItems includes index 0, which holds the item's own text. Because
                    ' UseItemStyleForSubItems is False, each cell's BackColor is set one by one
                    ' rather than relying on lvitem.BackColor.
                    For Each x As ListViewItem.ListViewSubItem In lvitem.SubItems
                        x.BackColor = Color.Honeydew
                    Next
                Else
                    ' The White branch mirrors the Honeydew branch cell for cell, so both must
                    ' stay in step if the shading rule changes.
                    lvitem.BackColor = Color.White
                    For Each x As ListViewItem.ListViewSubItem In lvitem.SubItems
                        x.BackColor = Color.White
                    Next
                End If

                ' Rows are keyed by list index, and the ContainsKey check above means Add never
                ' sees an index twice within this method.
                _listviewCache.Add(currentRow, lvitem)
                ' currentRow advances only after the Add, so the key used is the index of the
                ' record just built. The next record is then matched to the next position.
                currentRow += 1

            Next

            ' In virtual mode Items.Count returns VirtualListSize, so this shows the total row
            ' count, not how many rows are cached. The text is only refreshed when a fetch
            ' happens, because a fully cached range returns first.
            StatusBar1.Panels(0).Text = "Showing " & ListView1.Items.Count() & " records"
        Catch ex As Exception
            ' Throw without an argument rethrows the same exception with its original stack trace.
            ' The Finally block still runs before the exception leaves this handler.
            Throw
        Finally
            ' This block runs on the early return, on normal completion and when an exception is
            ' rethrown.
            Cursor = Cursors.Default
            ' _populating is cleared on every exit path, so it is False again whenever this
            ' handler returns or throws.
            _populating = False
        End Try

    End Sub


End Class
End Namespace
