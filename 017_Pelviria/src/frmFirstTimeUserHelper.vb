' A first-run checklist dialog that shows whether manufacturers, suppliers, product categories and
' product subcategories exist, with a check or delete image and an explanatory label for each. The
' caller sets the four flags and FormCreateReason before showing it. Load checks the reason, picks
' the add or import panel, then draws images and labels from the flags. The manufacturer and
' supplier links open their editing dialogs modally, then recount the records and redraw only that
' row. They never write back to the flag properties.
Imports IXTETOR
Public Class frmFirstTimeUserHelper
    ''' <summary>
    ''' All four flags start False, so any the caller leaves unset are shown as missing, with the
    ''' delete image and the "not entered" text.
    ''' </summary>
    Private _ManufacturersEntered As Boolean = False
    Private _SuppliersEntered As Boolean = False
    Private _ProductCategoriesEntered As Boolean = False
    Private _ProductSubCategoriesEntered As Boolean = False
    ''' <summary>
    ''' This defaults to fcrUnknown, so Load throws unless the caller assigns a reason first.
    ''' </summary>
    Private _FormCreateReason As FormCreateReasons = FormCreateReasons.fcrUnknown

    ''' <summary>
    ''' Only fcrAddProducts selects the add panel. Any other non-zero value, such as
    ''' fcrImportProducts (2), falls to the import panel.
    ''' </summary>
    Public Enum FormCreateReasons
        fcrUnknown = 0
        fcrAddProducts = 1
        fcrImportProducts = 2
    End Enum

    Public Property ManufacturersEntered() As Boolean
        Get
            Return _ManufacturersEntered
        End Get
        Set(ByVal value As Boolean)
            _ManufacturersEntered = value
        End Set
    End Property

    Public Property SuppliersEntered() As Boolean
        Get
            Return _SuppliersEntered
        End Get
        Set(ByVal value As Boolean)
            _SuppliersEntered = value
        End Set
    End Property

    Public Property ProductCategoriesEntered() As Boolean
        Get
            Return _ProductCategoriesEntered
        End Get
        Set(ByVal value As Boolean)
            _ProductCategoriesEntered = value
        End Set
    End Property

    Public Property ProductSubCategoriesEntered() As Boolean
        Get
            Return _ProductSubCategoriesEntered
        End Get
        Set(ByVal value As Boolean)
            _ProductSubCategoriesEntered = value
        End Set
    End Property

    Public Property FormCreateReason() As FormCreateReasons
        Get
            Return _FormCreateReason
        End Get
        Set(ByVal value As FormCreateReasons)
            _FormCreateReason = value
        End Set
    End Property

    ''' <summary>
    ''' Load runs when the form is first shown, so the properties must be set before Show or
    ''' ShowDialog is called; setting them afterwards does not redraw anything.
    ''' </summary>
    Private Sub frmFirstTimeUserHelper_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.FormCreateReason = FormCreateReasons.fcrUnknown Then
            Throw New Exception("FormCreateReason() not be specified.")
        End If

        ' For example, FormCreateReason = 2 fails this test, so pnImportProducts is shown and
        ' pnAddProducts is hidden.
        If FormCreateReason = FormCreateReasons.fcrAddProducts Then
            pnAddProducts.Visible = True
            pnImportProducts.Visible = False
        Else
            pnAddProducts.Visible = False
            pnImportProducts.Visible = True
        End If

        SetImageStates()
        SetLabelStates()
    End Sub

    ''' <summary>
    ''' Only the true branches hide a link, and the false branches leave link visibility as it is.
    ''' The category and subcategory rows have no link, so their text tells the user to close this
    ''' form instead.
    ''' </summary>
    Private Sub SetLabelStates()
        If ManufacturersEntered = True Then
            lblManufacturers.Text = "You have entered manufacturers into Pelviria."
            llManufacturers.Visible = False
        Else
            lblManufacturers.Text = "You have not entered any manufacturers into Pelviria. Before you can add products to Pelviria you need to create a list of the manufacturers that produce your products."
        End If
        If SuppliersEntered = True Then
            lblSuppliers.Text = "You have created suppliers in Pelviria."
            llSuppliers.Visible = False
        Else
            lblSuppliers.Text = "You have not created any suppliers for your products. You need to create at least one supplier before you can create products in Pelviria."
        End If
        If ProductCategoriesEntered = True Then
            lblProductCategories.Text = "You have created product categories."
        Else
            lblProductCategories.Text = "You have not created any product categories in Pelviria. Click the 'Close' button to return to the main products window where you can create your product categories."
        End If
        If ProductSubCategoriesEntered Then
            lblProductSubCategories.Text = "You have created product subcategories."
        Else
            lblProductSubCategories.Text = "You have not created any product subcategories in Pelviria. Click the 'Close' button to return to the main products window where you can create your product subcategories."
        End If
    End Sub

    ''' <summary>
    ''' Each flag maps directly to a resource image: check when True, delete when False.
    ''' </summary>
    Private Sub SetImageStates()
        If ManufacturersEntered = True Then
            pbManufacturersStatus.Image = My.Resources.check
        Else
            pbManufacturersStatus.Image = My.Resources.delete
        End If
        If SuppliersEntered = True Then
            pbSuppliersStatus.Image = My.Resources.check
        Else
            pbSuppliersStatus.Image = My.Resources.delete
        End If
        If ProductCategoriesEntered = True Then
            pbProductCategoriesStatus.Image = My.Resources.check
        Else
            pbProductCategoriesStatus.Image = My.Resources.delete
        End If
        If ProductSubCategoriesEntered = True Then
            pbProductSubCategoriesStatus.Image = My.Resources.check
        Else
            pbProductSubCategoriesStatus.Image = My.Resources.delete
        End If
    End Sub

    Private Sub llManufacturers_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llManufacturers.LinkClicked
        ' The manufacturer editor receives a user and a message bus resolved from the shared IoC
        ' container. ShowDialog blocks until the user closes the editor, and the editor is then
        ' disposed.
        Dim mf As New frmManufacturers(Unity.UnityContainerExtensions.Resolve(Of Pelviria.User.IPelviriaUser)(Pro.WPF.IoC.Container), Unity.UnityContainerExtensions.Resolve(Of Pelviria.MessageBus.IMessageBus)(Pro.WPF.IoC.Container))
        mf.ShowDialog()
        mf.Dispose()

        ' The row is rebuilt from a fresh count rather than from ManufacturersEntered. A count of
        ' zero shows the link again so the user can retry, while a count of 1 or more swaps in the
        ' check image and hides the link.
        If Manufacturers.Count(Nothing) > 0 Then
            pbManufacturersStatus.Image = My.Resources.check
            lblManufacturers.Text = "You have entered manufacturers into Pelviria."
            llManufacturers.Visible = False
        Else
            pbManufacturersStatus.Image = My.Resources.delete
            lblManufacturers.Text = "You have not entered any manufacturers into Pelviria. Before you can add products to Pelviria you need to create a list of the manufacturers that produce your products."
            llManufacturers.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' This handler follows the manufacturer pattern, but frmSuppliers is built with no arguments.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llSuppliers.LinkClicked
        Dim mf As New frmSuppliers
        mf.ShowDialog()
        mf.Dispose()

        ' The result comes from a fresh supplier count. SuppliersEntered itself keeps whatever
        ' value the caller gave it.
        If Suppliers.Count(Nothing) > 0 Then
            pbSuppliersStatus.Image = My.Resources.check
            lblSuppliers.Text = "You have entered suppliers in Pelviria."
            llSuppliers.Visible = False
        Else
            pbSuppliersStatus.Image = My.Resources.delete
            lblSuppliers.Text = "You have not created any suppliers for your products. You need to create at least one supplier before you can create products in Pelviria."
            llSuppliers.Visible = True
        End If
    End Sub
End Class
