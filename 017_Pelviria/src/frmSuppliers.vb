' Shows suppliers in a sortable list view with striped rows, filled from the data layer's supplier
' search. A bottom info pane shows the selected supplier's notes, product sales and purchase
' history, and a hosted document browser when document management is on. Load restores window size
' and pane layout from user settings, Shown fills the list and cycles through the tabs, and Closed
' writes the layout back to the same settings. Add, edit and delete go through modal dialogs or
' data-layer calls and then call PopulateListView, which also refreshes the cached Suppliers list
' that the notes lookup searches. Selection changes push the supplier id into whichever pane is
' showing, and DPI changes after Shown rescale the rows and columns and repopulate the list.
#Region " Imports "

Imports IXTETOR
Imports IXTETOR.Suppliers
Imports IXTETOR.db
Imports Pelviria.Pro.WPF.ViewModels.Debugging
Imports Unity

#End Region

Public Class frmSuppliers
    Inherits Pelviria.Classes.DpiAwareForm

#Region " Member Variables "

    ''' <summary>
    ''' Logical sizes that AfterDpiChange converts for the current DPI, so at 144 DPI the 100
    ''' becomes 150 and the 24 becomes 36 device pixels.
    ''' </summary>
    Private Const SearchBoxWidth As Integer = 100
    Private Const NotesHeaderPanelHeight As Integer = 24

    ''' <summary>
    ''' Set only at the end of the Shown handler; until then DpiChanged only logs, and
    ''' AfterDpiChange skips repopulating the list.
    ''' </summary>
    Private _formShown As Boolean = False
    Private _SearchString As String = ""
    ''' <summary>
    ''' Copied from configuration in RestoreWindowPosition; when False the documents tab is removed
    ''' and DocumentForm stays Nothing, so each use of DocumentForm depends on this flag or on the
    ''' documents tab being selected.
    ''' </summary>
    Private DocumentManagementEnabled As Boolean = False
    Private DocumentForm As frmDocumentBrowser = Nothing
    Private lvwColumnSorter As ListViewColumnSorter
    Private lvwPurchaseColumnSorter As ListViewColumnSorter
    ''' <summary>
    ''' Results of the last search, kept so GetCustomerNotes can find a supplier's notes by id
    ''' without another query; replaced on each PopulateListView.
    ''' </summary>
    Private Suppliers As List(Of Supplier) = Nothing
    ''' <summary>
    ''' Id of the supplier last selected on its own; left unchanged when several rows or none are
    ''' selected, and handed to the document browser.
    ''' </summary>
    Private _SupplierNo As Integer
    Private ProductReportView As Pro.WPF.Views.Reports.ProductReporting.ProductSalesReportView
    Private PurchasesReportView As Pro.WPF.Views.Reports.ProductReporting.PurchasesReportView

#Region " DPI class for ListView "
    ''' <summary>
    ''' ListView with double buffering turned on, which cuts flicker while rows are repainted.
    ''' </summary>
    Public Class listview_NoFlicker
        Inherits System.Windows.Forms.ListView

        Public Sub New()
            Me.DoubleBuffered = True
        End Sub
    End Class
#End Region

#End Region

#Region " Constructor "
    Public Sub New()

        ' Force initial DPI change
        ForceInitialDpiChange(My.Settings.SuppliersViewLocation)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        lvwColumnSorter = New ListViewColumnSorter()
        ' One String type per list column, in order: name, account number, telephone, fax, contact
        ' name, contact telephone and contact fax, matching the text and subitems added in
        ' PopulateListView.
        With lvwColumnSorter
            .ColumnTypes.Add("String")
            .ColumnTypes.Add("String")
            .ColumnTypes.Add("String")
            .ColumnTypes.Add("String")
            .ColumnTypes.Add("String")
            .ColumnTypes.Add("String")
            .ColumnTypes.Add("String")
        End With

        lvwPurchaseColumnSorter = New ListViewColumnSorter()
        ' One type per column of a five-column purchase list, in column order.
        With lvwPurchaseColumnSorter
            .ColumnTypes.Add("Int")
            .ColumnTypes.Add("Date")
            .ColumnTypes.Add("Date")
            .ColumnTypes.Add("Date")
            .ColumnTypes.Add("String")
        End With

    End Sub
#End Region

#Region " Form Load "
    Private Sub frmSuppliers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Tracer.Log("frmSuppliers_Load()")
        ' Runs before the form appears, so size, location, pane widths and the documents tab are
        ' settled before Shown fills the list.
        RestoreWindowPosition()

        Tracer.Log("   End frmSuppliers_Load()")
    End Sub

    Private Sub frmSuppliers_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            Cursor = Cursors.WaitCursor
            ' A fixed 22-pixel row height at first show; DoSuppliersListViewDpi later replaces it
            ' with a DPI-scaled height.
            SetListViewHeight(ListView1, 22)

            ' Restores the splitter saved by frmSuppliers_Closed; the same setting also sizes
            ' pnBottom in RestoreWindowPosition.
            SplitContainer1.SplitterDistance = My.Settings.SupplierInfoPaneHeight
            Call PopulateListView()
            If (DocumentManagementEnabled = True) Then
                'If enabled then click on documents tab to force the load of the form and the docs.
                'If the docs tab has never been clicked then docs wont load. If it isn't click once
                'then it messes with the tab order.
                TabControl1.SelectedTab = tpDocuments
            End If
            'Needed to force the correct scroll bars to resize but hiding the tabs and clicking on all the pages
            TabControl1.SelectedTab = tpPurchaseHistory
            ' Selecting tpHistory last leaves the history tab showing; each tab change raises
            ' TabControl1_SelectedIndexChanged, which does nothing while no supplier is selected.
            TabControl1.SelectedTab = tpHistory
        Catch ex As Exception
            ' Rethrows to the caller; the Finally block still resets the cursor and sets
            ' _formShown, so DPI handling is switched on even when loading fails.
            Throw
        Finally
            UseWaitCursor = False
            Cursor = Cursors.Default
            _formShown = True
        End Try
    End Sub

    Private Sub RestoreWindowPosition()

        ' Size, location and window state are applied only once the main window has saved its
        ' settings for the first time; until then the form keeps its default layout.
        If My.Settings.frmMainWindowSettingsSavedForFirstTime = True Then
            Dim sizer As New WPF.Framework.Views.WinFormsWindowSizer
            sizer.Restore(Me, My.Settings.SuppliersViewSize, My.Settings.SuppliersViewLocation, My.Settings.SuppliersViewState)
        End If

        pnCustomerNotes.Width = My.Settings.SuppliersViewNotesPaneWidth

        DocumentManagementEnabled = IXTETOR.Config.DocumentManagementEnabled
        If Not (DocumentManagementEnabled = True) Then
            ' if document management is switched off then remove the document tab
            TabControl1.TabPages.Remove(tpDocuments)
        Else


            ' ------------------------------------------------------------------------------
            ' 2008-07-23 ID:10 - Added Document Management System functionality
            ' ------------------------------------------------------------------------------
            DocumentForm = New frmDocumentBrowser
            ' A Form must stop being top-level before it can be added to another control's
            ' Controls collection; WinForms rejects the Add otherwise.
            DocumentForm.TopLevel = False
            DocumentForm.DocumentBrowserMode = frmDocumentBrowser.DocumentBrowserModes.dbmSuppliers
            tpDocuments.Controls.Add(DocumentForm)
            DocumentForm.Dock = DockStyle.Fill
            ' The embedded browser fills the documents tab for the life of this form and receives
            ' supplier ids through its SupplierId property.
            DocumentForm.Show()

        End If

        tsbShowInfoPane.Checked = My.Settings.SupplierInfoPaneVisible
        SplitContainer1.Panel2Collapsed = Not My.Settings.SupplierInfoPaneVisible
        pnBottom.Visible = My.Settings.SupplierInfoPaneVisible
        pnBottom.Height = My.Settings.SupplierInfoPaneHeight
        ' History stays disabled until ListView1_SelectedIndexChanged sees a selection.
        tpHistory.Enabled = False

        If Not SplitContainer1.Panel2Collapsed Then ' If bottom panel is visible
            If pnCustomerNotes.Width >= pnBottom.Width Then ' If notes pane is greater than or equals in width
                ' Example: with pnBottom 801 pixels wide and a saved notes width of 900, the notes
                ' pane becomes CInt(400.5) = 400, because CInt rounds halves to the even number.
                pnCustomerNotes.Width = CInt(pnBottom.Width / 2) ' Shrink notes pane to half the size of bottom panel.
            End If
        End If

    End Sub

    Private Sub SetListViewHeight(listView As System.Windows.Forms.ListView, height As Integer)
        Dim list As New ImageList()
        ' The list's row height follows the small image size, so a 1-pixel-wide image of the
        ' wanted height sets the row height.
        list.ImageSize = New System.Drawing.Size(1, height)
        listView.SmallImageList = list
    End Sub

    Private Sub frmSuppliers_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' SplitterDistance is stored under the info pane height setting; Shown and
        ' RestoreWindowPosition both read it back.
        My.Settings.SupplierInfoPaneHeight = SplitContainer1.SplitterDistance
        My.Settings.SuppliersViewLocation = Me.Location
        My.Settings.SuppliersViewSize = Me.Size
        My.Settings.SuppliersViewNotesPaneWidth = pnCustomerNotes.Width
        My.Settings.SuppliersViewState = WindowState
    End Sub

#End Region

#Region " Populate ListView "
    Public Sub PopulateListView()

        ' While a sorter is attached, each Items.Add below would trigger a re-sort, so sorting is
        ' detached for the refill.
        ListView1.ListViewItemSorter = Nothing 'Disable sorting temporarily

        ListView1.Items.Clear()
        ' Uses the search text last committed by the search button or the Enter key, not the live
        ' contents of the text box.
        Suppliers = IXTETOR.Suppliers.List(_SearchString, Nothing)

        Dim OddRow As Boolean = True
        Dim lvi As ListViewItem

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        For Each sup As Supplier In Suppliers
            lvi = New ListViewItem
            lvi.Font = ListView1.Font

            ' Rows alternate starting with MistyRose: the first, third and fifth suppliers are
            ' tinted, and the second and fourth are white.
            If OddRow = True Then
                lvi.BackColor = Color.MistyRose
            Else
                lvi.BackColor = Color.White
            End If
            OddRow = Not OddRow

            lvi.Text = sup.Name
            ' The Tag holds the supplier id; edit, delete, drag, notes and both history views read
            ' it back from the selected item.
            lvi.Tag = sup.SupplierId
            lvi.SubItems.Add(sup.AccountNo)
            lvi.SubItems.Add(sup.TelNo)
            lvi.SubItems.Add(sup.FaxNo)

            lvi.SubItems.Add(sup.ContactName)
            lvi.SubItems.Add(sup.ContactTel)
            lvi.SubItems.Add(sup.ContactFax)

            ListView1.Items.Add(lvi)

        Next

        ListView1.Update()
        Me.Cursor = System.Windows.Forms.Cursors.Default

        ' Reattaching the sorter makes later column clicks and additions sort by the last chosen
        ' column and order.
        ListView1.ListViewItemSorter = lvwColumnSorter

    End Sub
#End Region

#Region " ColumnClick handler "
    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        'Determine if the clicked column is already the column that is being sorted.
        If (e.Column = lvwColumnSorter.SortColumn) Then
            ' Reverse the current sort direction for this column.
            If (lvwColumnSorter.Order = SortOrder.Ascending) Then
                lvwColumnSorter.Order = SortOrder.Descending
            Else
                lvwColumnSorter.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            lvwColumnSorter.SortColumn = e.Column
            lvwColumnSorter.Order = SortOrder.Ascending
        End If
        ' Perform the sort with these new sort options.
        ListView1.Sort()
        ' Sorting moves items but keeps their colours, so the stripes are recomputed in the new
        ' order, starting again with MistyRose on the top row.
        Dim oddRow As Boolean = True
        Dim lvi As ListViewItem
        For Each lvi In ListView1.Items
            If oddRow Then lvi.BackColor = Color.MistyRose Else lvi.BackColor = Color.White
            oddRow = Not oddRow
        Next
    End Sub
#End Region

#Region " Edit Supplier Helper "
    Private Sub EditSupplier()
        ' When several rows are selected, only the first one is edited.
        If ListView1.SelectedItems.Count = 0 Then
            MessageBox.Show("No supplier selected", "Edit Supplier", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Dim F As New frmSupplierDetails()
            ' Tag is an Object holding the id; the assignment relies on VB's implicit conversion
            ' to the property's type.
            F.SupplierNo = ListView1.SelectedItems(0).Tag
            F.reason = frmSupplierDetails.FormCreateReason.rsnEdit
            F.ShowDialog()
            F.Dispose()
            ' Refreshes after the dialog closes whatever the user chose; clearing the items also
            ' clears the current selection.
            PopulateListView()
        End If
    End Sub
#End Region

#Region " Delete Supplier Helper "
    Private Sub DeleteSupplier()

        ' Check we have a selected supplier in the listview
        If ListView1.SelectedItems.Count < 1 Then
            MessageBox.Show("No supplier selected", "Delete Supplier", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Proceeds unless the answer is No, which with YesNo buttons means only on Yes.
        If MessageBox.Show("Delete this supplier?", "Question", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.No Then

            Try
                ' Deletes the first selected supplier by the id in its Tag; the history event that
                ' follows is written only if this call returns without throwing.
                IXTETOR.Suppliers.Delete(CInt(ListView1.SelectedItems(0).Tag), Nothing)

                ' --------------------------------------------------------------------------------
                ' 2008-07-18 ID:33 - Add History Log
                ' --------------------------------------------------------------------------------
                Global.IXTETOR.History.SupplierEvent(gCurrentUser.PelviriaUserId, "Delete", Global.IXTETOR.History.HistoryEventType.htInformation, _
                                      CType(ListView1.SelectedItems(0).Tag, Integer?), Nothing)

            Catch ex As IXTETOR.Exceptions.IXTETORReferentialIntegrityViolationException
                ' Shown when the data layer refuses the delete because products, purchases or
                ' finance accounts still refer to the supplier.
                MessageBox.Show("This supplier has products or purchases associated with them, or they are associated " & _
                       "with a Finance Account for reconciliation purposes." & vbNewLine & vbNewLine & _
                       "You cannot delete a supplier that has products, purchases or finance accounts associated with them.", _
                       "Could Not Delete Supplier", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Catch ex As IXTETOR.Exceptions.IXTETORDataNotFoundException
                MessageBox.Show("The specified supplier could not be found.", "Could Not Delete Supplier", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)

            Catch ex As Exception
                ' Connectivity failures are passed up to the caller instead of being reported
                ' here; any other failure shows the full exception text.
                If TypeOf ex Is IXTETOR.Exceptions.IXTETORConnectivityException Then
                    Throw ex
                End If
                MessageBox.Show("Error deleting supplier." & vbNewLine & vbNewLine & ex.ToString, "Could Not Delete Supplier", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            ' Runs after success and after each handled failure, so the list matches what is
            ' stored.
            PopulateListView()
        End If
    End Sub

#End Region

#Region " Add Supplier Helper "
    Private Sub AddSupplier()
        ' Opens the details dialog in new mode with no supplier number, then refreshes the list
        ' once the dialog closes.
        Dim F As New frmSupplierDetails()
        F.reason = frmSupplierDetails.FormCreateReason.rsnNew
        F.ShowDialog()
        F.Dispose()
        PopulateListView()
    End Sub
#End Region

#Region " Edit Supplier Menu Item Event Handlers "
    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        ' Double-click edits the first selected row, the same as the menu and toolbar edit
        ' commands.
        EditSupplier()
    End Sub

    Private Sub EditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.Click
        EditSupplier()
    End Sub
#End Region

#Region " Add Supplier Menu Item Event Handlers "
    Private Sub AddToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddToolStripMenuItem.Click
        AddSupplier()
    End Sub
#End Region

#Region " Delete Supplier Menu Item Event Handler "
    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        DeleteSupplier()
    End Sub
#End Region

#Region " Add Button Event Handler "
    Private Sub tsbAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAdd.Click
        AddSupplier()
    End Sub
#End Region

#Region " Delete Supplier Button Event Handler "
    Private Sub tsbDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDelete.Click
        DeleteSupplier()
    End Sub
#End Region

#Region " Edit Supplier Button Event Handler "
    Private Sub tsbEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEdit.Click
        EditSupplier()
    End Sub
#End Region

#Region " Reset Button Event Handler "
    Private Sub tsbReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbReset.Click
        ' Clears both the text box and the committed search, so the refresh runs with no search
        ' text.
        txtSearch.Text = ""
        _SearchString = ""
        PopulateListView()
    End Sub
#End Region

#Region " Search Button Event Handler "
    Private Sub tsbSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSearch.Click
        ' Commits the typed text as the search; typing alone does not refresh the list.
        _SearchString = txtSearch.Text
        PopulateListView()
    End Sub

    Private Sub txtSearch_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSearch.KeyPress
        If e.KeyChar = Chr(13) Then
            ' Marks Enter as handled so the text box does not process the key further, then
            ' searches exactly as the search button does.
            e.Handled = True
            _SearchString = txtSearch.Text
            PopulateListView()
        End If
    End Sub
#End Region

#Region " ItemDrag Event Handler "
    Private Sub ListView1_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles _
        ListView1.ItemDrag
        ' The drag payload is a string such as "Supplier:42" for supplier id 42, offered as a
        ' copy.
        ListView1.DoDragDrop("Supplier:" & ListView1.SelectedItems(0).Tag, _
                             System.Windows.Forms.DragDropEffects.Copy)
    End Sub
#End Region

#Region " Notes "
    Private Sub GetCustomerNotes()
        Try
            If ListView1.SelectedItems.Count > 0 Then
                Dim supplierId As Integer = CInt(ListView1.SelectedItems(0).Tag)
                ' Reads the notes from the cached Suppliers list instead of querying again; if no
                ' supplier matches, Find returns Nothing and the exception from reading Notes
                ' clears the notes box.
                Dim sup As Supplier = Suppliers.Find(Function(x As Supplier) (x.SupplierId = supplierId))
                txtNotes.Text = sup.Notes
            End If
        Catch ex As Exception
            txtNotes.Text = String.Empty
        End Try
    End Sub
#End Region

#Region " ItemActivate Event "
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        ' Selection drives the info pane: history is enabled, and only while the pane is shown are
        ' the notes and the current tab's view refreshed.
        If (ListView1.SelectedItems.Count > 0) Then
            tpHistory.Enabled = True
            If ListView1.SelectedIndices.Count = 1 Then
                ' Updated only for a single selection, so with several rows selected the documents
                ' pane keeps the earlier id.
                _SupplierNo = ListView1.Items.Item(ListView1.SelectedIndices(0)).Tag
            End If
            If tsbShowInfoPane.Checked = True Then
                If TabControl1.SelectedTab Is tpPurchaseHistory Then
                    UpdatePurchaseHistory()
                End If
                GetCustomerNotes()
                ' UpdateProductHistory repeats this tab check itself, while UpdatePurchaseHistory
                ' does not, so its tab check is made here.
                If TabControl1.SelectedTab Is tpHistory Then
                    UpdateProductHistory()
                End If
                If TabControl1.SelectedTab Is tpDocuments Then
                    UpdateDMSPanel()
                End If
            End If
        Else
            ' With nothing selected, for example after PopulateListView clears the list, history
            ' is disabled and the panes keep their last contents.
            tpHistory.Enabled = False
        End If
    End Sub
#End Region

#Region " Documents TabPage Events "
    Public Sub UpdateDMSPanel()
        ' All three conditions are needed: DocumentForm exists only when document management is
        ' on, and the id is pushed only while the documents tab is showing.
        If (pnBottom.Visible = True) AndAlso (DocumentManagementEnabled = True) AndAlso _
           (TabControl1.SelectedTab Is tpDocuments) Then
            DocumentForm.SupplierId = _SupplierNo
        End If
    End Sub
#End Region

#Region " Customer Purchases Tab Related Menu Items "
    Private Sub EditSupplierToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditSupplierToolStripMenuItem.Click
        EditSupplier()
    End Sub

    Private Sub AddNewSupplierToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddNewSupplierToolStripMenuItem.Click
        AddSupplier()
    End Sub

    Private Sub DeleteSupplierToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteSupplierToolStripMenuItem.Click
        DeleteSupplier()
    End Sub
#End Region

#Region "Raise New Purchase"
    Private Sub RaiseNewPurchaseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RaiseNewPurchaseToolStripMenuItem.Click
        RaiseNewPurchase()
    End Sub

    Private Function CheckVATStatusConfigured() As Boolean
        ' When VAT is not configured, the prompt is shown and False is returned whatever the user
        ' did, so no purchase is raised on this attempt.
        If IXTETOR.Config.Finance.IsVatConfigured = False Then
            Dim F As New frmPromptForCompanyVATStatus
            F.ShowDialog()
            F.Dispose()
            Return False
        End If
        Return True
    End Function

    Private Sub RaiseNewPurchase()
        'Start by checking that a VAT status has been selected for the company.
        If CheckVATStatusConfigured() = False Then Exit Sub

        ' Before any purchase exists, the user must confirm a starting purchase number; Cancel
        ' aborts, and OK sets the global flag so later calls skip this dialog.
        If gPurchasesPresent = False Then
            Dim F As New frmChangePurchaseNumber
            F.CreateReason = frmChangePurchaseNumber.CreateReasons.fcrFirst
            If F.ShowDialog() <> DialogResult.OK Then
                F.Dispose()
                Exit Sub
            End If
            F.Dispose()
            gPurchasesPresent = True
        End If

        Dim SupplierNoFromList As Integer = 0

        ' With no selection, the purchase form receives supplier id 0.
        If ListView1.SelectedItems.Count > 0 Then
            SupplierNoFromList = ListView1.SelectedItems(0).Tag
        End If

        Dim P As New PurchaseForm
        P.Reason = FormCreateReasons.fcrNew
        P.RaiseNewPurchaseSupplierId = SupplierNoFromList
        ' Opened as a sibling MDI child under this form's MDI parent and shown modelessly, so this
        ' method returns at once.
        P.MdiParent = Me.MdiParent
        P.Show()
    End Sub

#End Region

#Region " UpdatePurchaseHistory "
    Private Sub UpdatePurchaseHistory()
        Dim supplierId As Integer = 0

        ' The view is created once, on first use, through the view factory resolved from the IoC
        ' container with id 0; later calls only change its key.
        If (PurchasesReportView Is Nothing) Then
            Dim _viewFactory As Pelviria.Pro.WPF.Views.ViewFactory.IViewFactory = Pro.WPF.IoC.Container.Resolve(Of Pelviria.Pro.WPF.Views.ViewFactory.IViewFactory)()
            PurchasesReportView = _viewFactory.CreatePurchasesReportView(supplierId, Pelviria.Shared.View.Views.Supplier)
            PurchasesHistoryElementHost.Child = PurchasesReportView
        End If

        ' With no selection, the view keeps the supplier it last showed.
        If (ListView1.SelectedIndices.Count <> 0) Then
            supplierId = ListView1.SelectedItems(0).Tag
            PurchasesReportView.PublicViewModel.SetPrivateKey(supplierId)
        End If

    End Sub
#End Region

#Region " UpdateProductHistory "
    Private Sub UpdateProductHistory()
        ' Checks the tab itself because tpHistory_Enter calls it directly, whatever tab is
        ' showing.
        If (TabControl1.SelectedTab Is tpHistory) Then
            Dim supplierId As Integer = 0

            ' Built lazily like the purchases view and placed in the element host, which embeds
            ' the WPF view in this form.
            If (ProductReportView Is Nothing) Then
                Dim _viewFactory As Pelviria.Pro.WPF.Views.ViewFactory.IViewFactory = Pro.WPF.IoC.Container.Resolve(Of Pelviria.Pro.WPF.Views.ViewFactory.IViewFactory)()
                ProductReportView = _viewFactory.CreateProductSalesReportView(supplierId, Pelviria.Shared.View.Views.Supplier)
                ProductHistoryElementHost.Child = ProductReportView
            End If

            If (ListView1.SelectedIndices.Count <> 0) Then
                supplierId = ListView1.SelectedItems(0).Tag
                ProductReportView.PublicViewModel.SetPrivateKey(supplierId)
            End If
        End If
    End Sub
#End Region

#Region " Purchase History TabPage Events "
    Private Sub tpHistory_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tpHistory.Enter
        ' Entering the page refreshes both views; UpdateProductHistory still checks that tpHistory
        ' is selected, while UpdatePurchaseHistory creates or updates its view without a tab
        ' check.
        UpdateProductHistory()
        UpdatePurchaseHistory()
    End Sub
#End Region

    Private Sub tsbShowInfoPane_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbShowInfoPane.Click
        ' Copies the button state into the split container, the bottom panel and the setting that
        ' RestoreWindowPosition reads on the next load.
        SplitContainer1.Panel2Collapsed = Not tsbShowInfoPane.Checked
        pnBottom.Visible = tsbShowInfoPane.Checked
        My.Settings.SupplierInfoPaneVisible = tsbShowInfoPane.Checked
    End Sub

    Private Sub tsbHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbHelp.Click
        AquilaControls.PelviriaHelpButton.LaunchHelp("https://help.example/Help/adding_suppliers")
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Tab changes refresh only while a supplier is selected; the documents branch depends on
        ' that tab existing only when DocumentForm was created.
        If (ListView1.SelectedIndices.Count <> 0) Then
            If (TabControl1.SelectedTab Is tpDocuments) Then
                DocumentForm.SupplierId = _SupplierNo
            End If

            If (TabControl1.SelectedTab Is tpPurchaseHistory) Then
                UpdatePurchaseHistory()
            End If

            If (TabControl1.SelectedTab Is tpHistory) Then
                UpdateProductHistory()
            End If
        End If
    End Sub

    Private Sub frmSuppliers_DpiChanged(sender As Object, e As DpiChangedEventArgs) _
        Handles Me.DpiChanged
        Tracer.Log("frmSuppliers_DpiChanged()")
        Tracer.Log(String.Format("   Old DPI:{0}, New DPI:{1}", e.DeviceDpiOld, e.DeviceDpiNew))
        ' DPI changes raised before Shown completes are only logged.
        If _formShown Then
            Tracer.Log("   _formShown is true - DoDpiScaling()")
            DoDpiScaling(e.DeviceDpiOld, e.DeviceDpiNew)
        End If
    End Sub

    Protected Overrides Sub DoDpiScaling(oldDpiScaling As Integer, newDpiScaling As Integer)
        Tracer.Log("DoDpiScaling()")
        Tracer.Log(String.Format("   Old DPI:{0}, New DPI:{1}", oldDpiScaling, newDpiScaling))
        ' Redraw is suspended while row height and column widths change, then resumed before
        ' layout.
        SetRedraw(Me.ListView1, False)

        ' Calculate scaling factor
        Dim scalingFactor As Single = newDpiScaling / oldDpiScaling
        ' Example: moving from 96 to 144 DPI gives a factor of 1.5, so a 120-pixel column becomes
        ' 180.
        Tracer.Log(String.Format("   scalingFactor:{0}", scalingFactor))

        DoSuppliersListViewDpi(scalingFactor)

        SetRedraw(Me.ListView1, True)

        Me.PerformLayout()
        ' BeginInvoke queues AfterDpiChange on the UI thread, so it runs after this handler's
        ' message has finished.
        Me.BeginInvoke(New Action(AddressOf AfterDpiChange))
    End Sub

    Protected Overrides Sub AfterDpiChange()
        Tracer.Log("AfterDpiChange()")
        If _formShown Then
            ' Repopulating gives new rows the list's current font and redraws the stripes.
            PopulateListView()
        End If
        ' Sized from the logical constants each time rather than multiplied by a factor, so
        ' repeated DPI changes do not build up rounding.
        txtSearch.Width = LogicalToDeviceUnits(SearchBoxWidth)
        Panel5.Height = LogicalToDeviceUnits(NotesHeaderPanelHeight)
    End Sub

    Private Sub DoSuppliersListViewDpi(scalingFactor As Double)
        ' Row height comes from the shared style constant converted for the current DPI, not from
        ' the old height times the factor.
        SetListViewHeight(Me.ListView1, LogicalToDeviceUnits(Pelviria.Shared.Styles.ListViewItemHeight))
        For Each clm As ColumnHeader In ListView1.Columns
            With clm
                ' Each width is multiplied and rounded by CInt, so each change can shift a width
                ' by a pixel; for example, 75 at a factor of 1.25 gives 93.75, stored as 94.
                .Width = CInt(.Width * scalingFactor)
            End With
        Next
    End Sub

End Class
