Partial Public Class frmCustomers
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' Fields get their starting values before InitializeComponent so that any WithEvents handler
    ''' raised while the designer sets control properties reads these values rather than type
    ''' defaults.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ProductReportForm = Nothing
        DocumentForm = Nothing
        DocumentManagementEnabled = False
        _SearchString = ""
        ' Both filters start as "%", the SQL LIKE wildcard, so a LIKE comparison against either
        ' one matches every row until a choice is made.
        _RelationshipFilter = "%"
        _TypeFilter = "%"
        Cancelled = False
        PaymentLate = False
        Initialised = False
        Populating = False
        Columns = Nothing
        CustomerRelationships = Nothing
        CustomerTypes = Nothing
        SortDirection = SortDirections.sdDesc
        SortColumn = 80
        ' The report print menu is created here, unlike the other members, which start as Nothing,
        ' so it already exists by the time InitializeComponent runs.
        _ReportPrintMenu = New IXTETOR.Paperwork.Menus.ReportsPrintMenu()
        MenuItemsSortedList = Nothing
        _CustomerNo = Nothing

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are released only on an explicit Dispose. On the finalizer path they
        ' may already have been finalized and must not be touched.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs whether disposing is True or False, so the form's own resources are
        ' released on both paths.
        MyBase.Dispose(disposing)
    End Sub

#End Region


End Class
