''' <summary>
''' The loaders the settings pages run on the thread pool: each reads one setting or list into the
''' form's fields, and the page binds the controls after the await.
''' </summary>
Partial Public Class OptionsForm
    Inherits Pelviria.Classes.DpiAwareForm

#Region "Orders"

    Private Sub LoadOrderTypes()
        OrderTypes = IXTETOR.Orders.Types.List(Nothing)
        dtOrderTypes = ToDataTable(OrderTypes)
    End Sub

    ''' <summary>
    ''' Reads the serial number column's visibility and header text into the _Original fields; the
    ''' page binds its controls to them after the await.
    ''' </summary>
    Private Sub LoadOrderMappings()
        _OriginalOrdersSerialNumberColumnVisible = IXTETOR.Config.Orders.SerialNumberColumnVisible(Nothing)
        _OriginalOrdersSerialNumberColumnDescription = IXTETOR.Config.Orders.SerialNumberColumnHeaderText(Nothing)
    End Sub

    ''' <summary>
    ''' Does the first half of LoadOrderTypes' work; FillDataTables must run after it, because it
    ''' converts whatever OrderTypes holds at that moment.
    ''' </summary>
    Private Sub LoadDataTables()
        OrderTypes = IXTETOR.Orders.Types.List(Nothing)
    End Sub

    Private Sub FillDataTables()
        dtOrderTypes = ToDataTable(OrderTypes)
    End Sub

    Private Sub LoadOrderStatuses()
        OrderStatuses = IXTETOR.Orders.Statuses.List(Nothing)
    End Sub

    Private Sub LoadOrderStatusTypes()
        OrderStatusTypes = IXTETOR.Orders.Statuses.Types.List(Nothing)
    End Sub

    ''' <summary>
    ''' Converts OrderStatuses, so it must run after LoadOrderStatuses has finished.
    ''' </summary>
    Private Sub OrderStatusBindings()
        dtOrderStatuses = ToDataTable(OrderStatuses)
    End Sub

#End Region

#Region "Products"

    Private Sub LoadCategoryDefaults()
        ProductMarginDefaults = IXTETOR.Config.Products.CategoryDefaults(Nothing)
    End Sub

    Private Sub LoadProductDefaults()
        ' Builds the table from ProductMarginDefaults, so it must follow LoadCategoryDefaults.
        dtProductMarginDefaults = ToDataTable(ProductMarginDefaults)
    End Sub

    Private Sub LoadProductLoyaltyPointsDefaults()
        LoyaltyPointsDefaults = IXTETOR.Config.Products.LoyaltyPointsDefaults(Nothing)
    End Sub

    Private Sub LoadCategoryLoyaltyPointsDefaults()
        ' Needs LoadProductLoyaltyPointsDefaults to have filled LoyaltyPointsDefaults first.
        dtLoyaltyPointsDefaults = ToDataTable(LoyaltyPointsDefaults)
    End Sub

#End Region

#Region "Customers"

    Private Sub LoadCustomerTypes()
        CustomerTypes = IXTETOR.Customers.Types.List(Nothing)
    End Sub

    Private Sub LoadCustomerTypesBindings()
        ' Converts CustomerTypes, so LoadCustomerTypes must have run first.
        dtCustomerTypes = ToDataTable(CustomerTypes)
    End Sub

    ''' <summary>
    ''' The default-type list gets its own copy, so its selection does not move the grid's rows.
    ''' </summary>
    Private Sub CustomerTypesBindings()
        CustomerTypes2 = IXTETOR.Customers.Types.List(Nothing)
    End Sub

    Private Sub RefreshCustomerTypesDefaultDataSet()

        ' Read before rebinding, because replacing DataSource resets the selection.
        Dim currentCustomerTypeID As Integer = ddlDefaultCustomerType.SelectedValue

        ' Removes any bindings on the dropdown before its lists and data source are replaced.
        ddlDefaultCustomerType.DataBindings.Clear()

        ' Both lists are reloaded, so CustomerTypes and CustomerTypes2 stay separate lists.
        CustomerTypes = IXTETOR.Customers.Types.List()
        CustomerTypes2 = IXTETOR.Customers.Types.List()

        ' DataSource is cleared, and DisplayMember and ValueMember are set, before the new list is
        ' attached.
        ddlDefaultCustomerType.DataSource = Nothing
        ddlDefaultCustomerType.DisplayMember = "Description"
        ddlDefaultCustomerType.ValueMember = "CustomerTypeId"
        ddlDefaultCustomerType.DataSource = CustomerTypes2

        ' The previous ID is restored only if it is still in the reloaded list. For example, if ID
        ' 3 was selected and then deleted, nothing matches and the first item is selected instead.
        ' An empty list leaves no selection.
        Dim itemsFound As Boolean = False
        For Each item As IXTETOR.Customers.Types.CustomerTypesList In CustomerTypes2
            If item.CustomerTypeId = currentCustomerTypeID Then
                ddlDefaultCustomerType.SelectedValue = currentCustomerTypeID
                itemsFound = True
            End If
        Next
        If itemsFound = False AndAlso ddlDefaultCustomerType.Items.Count > 0 Then ddlDefaultCustomerType.SelectedIndex = 0
    End Sub

#End Region

#Region "Credit Control"

    ''' <summary>
    ''' Each loader in this region copies one finance setting into its _original field. These
    ''' settings are read as properties with no argument, unlike the list loaders, which pass
    ''' Nothing.
    ''' </summary>
    Private Sub LoadSetting_CreditControl_Enabled()
        _originalCreditControlEnabled = IXTETOR.Config.Finance.CreditControlEnabled
    End Sub

    Private Sub LoadConfig_CreditControlNoCreditAction()
        _originalCreditControlNoCreditActionId = IXTETOR.Config.Finance.CreditControlNoCreditActionId
    End Sub

    Private Sub LoadConfig_CreditControlInsufficientCreditAction()
        _originalCreditControlInsufficientActionId = IXTETOR.Config.Finance.CreditControlInsufficientCreditActionId
    End Sub

    Private Sub LoadConfig_CreditControlOverduePaymentAction()
        _originalCreditControlOverdueActionId = IXTETOR.Config.Finance.CreditControlOverdueActionId
    End Sub

    Private Sub LoadConfig_CreditControlOnStopAction()
        _originalCreditControlOnStopActionId = IXTETOR.Config.Finance.CreditControlOnStopActionId
    End Sub

    Private Sub LoadSetting_CreditControlNoCreditActionOverride()
        _originalCreditControlNoCreditActionOverridable = IXTETOR.Config.Finance.CreditControlNoCreditActionOverridable
    End Sub

    Private Sub LoadSetting_CreditControlInsufficientCreditActionOverride()
        _originalCreditControlInsufficientCreditActionOverridable = IXTETOR.Config.Finance.CreditControlInsufficientCreditActionOverridable
    End Sub

    Private Sub LoadSetting_CreditControlOverdueActionOverride()
        _originalCreditControlOverdueActionOverridable = IXTETOR.Config.Finance.CreditControlOverdueActionOverridable
    End Sub

    Private Sub LoadSetting_CreditControlOnStopActionOverride()
        _originalCreditControlOnStopActionOverridable = IXTETOR.Config.Finance.CreditControlOnStopActionOverridable
    End Sub

    ''' <summary>
    ''' Loads the credit control actions, which the action settings above refer to by ID.
    ''' </summary>
    Private Sub LoadCreditControlActions()
        _creditControlActions = IXTETOR.Finance.Accounts.CreditControl.Actions(Nothing)
    End Sub

#End Region

End Class
