' Holds the application-wide state and helpers that the desktop forms share: single instances of
' the main forms, the signed-in user and connection, numeric codes that must match database keys,
' and utility functions. The connection-string properties parse Cfg's connection string again on
' every read, so they always follow what Cfg currently holds. Both PopulateMenu overloads turn the
' paperwork records from Menus.List into a DataTable through ToDataTable and PropName, then build
' one menu item per row with the row in its Tag, so a shared click handler can read the report's
' settings. The drop-down button overload first clears and disposes the old items, so it can be
' run again to rebuild its menu. Other helpers cover day boundaries, image extensions, menu naming
' for validation, event-log writing and a wait cursor.
Imports System.Reflection
Imports System.Xml.Serialization
Imports IXTETOR
Imports IXTETOR.db
Imports AquilaControls
Imports Pelviria.Classes
Imports IXTETOR.ECommerce
Imports System.Drawing.Imaging
Imports Pelviria.Shared
Imports Pelviria.Pro.WPF
Imports Pelviria.Pro.WPF.Security, Pelviria.Pro.WPF.Stock, Pelviria.Pro.WPF.Classes.Pricelist, Pelviria.Pro.WPF.Classes.Paperwork, Pelviria.Pro.WPF.Classes.PrintingSubSystem
Imports System.Text.RegularExpressions
Imports Pelviria.Environment
Imports System.Data.Entity.Core.EntityClient
Imports System.ComponentModel
Imports System.Linq.Expressions
Imports IXTETOR.Paperwork
Imports IXTETOR.Finance
Imports Unity

Public Module Globals


    ''' <summary>
    ''' Named trace sources. Their names are what application configuration uses to attach switches
    ''' and listeners, so renaming them breaks that configuration.
    ''' </summary>
    Public PaperworkTracer As New TraceSource("Pelviria.Pro.PaperworkTracer")
    Public CardPaymentTracer As New TraceSource("Pelviria.Pro.CardPaymentTracer")

    ''' <summary>
    ''' Apart from cGeneric, each value is a distinct single bit, from &amp;H20 (32) to &amp;H4000
    ''' (16384), so values can be tested bitwise without clashing. No Flags attribute is applied.
    ''' </summary>
    Public Enum Clients
        cGeneric = 0
        cAquila = &H20
        cValviMex = &H40
        cCloudServer = &H80
        cPelviria = &H200
        cWobble = &H800
        cRich = &H2000
        ' Builds the older POS and payment screens test for.
        Aquarium = &H1000
        EvletroBuilders = &H4000
    End Enum

    ''' <summary>
    ''' 96 is the logical DPI of Windows at 100% scaling. Dividing a screen's DPI by it gives a
    ''' scale factor, for example 144 / 96 = 1.5.
    ''' </summary>
    Public Const DesignTimeDpi As Integer = 96
    Public Const BaseWpfFontSize As Integer = 11


#Region "Form Name Like Variables (Globals)"

    'Setting something global here can cause concurrency issues with threads.  Ensure it is not updated once the program is up and running


    Public CustomerForm As Pelviria.Customers.CustomersMainForm
    ''' <summary>
    ''' Each form field holds at most one instance of its form type and starts as Nothing.
    ''' </summary>
    Public StockForm As frmStock
    Public OrdersForm As frmOrders
    Public PurchasesForm As frmPurchases
    Public PosForm As Pelviria.POS.MainPOSForm
    Public FinanceForm As Pelviria.Accounts.CashbookForm
    Public AccountsForm As Pelviria.Accounts.AccountsForm
    Public SuppliersForm As frmSuppliers
    Public KBForm As KnowledgebaseForm
    Public ECommerceChannelManager As Pelviria.Pro.WPF.Views.Ecommerce.frmECommerceManager
    Public ManagementReportsForm As frmManagementReports
    Public OptionsForm As Pelviria.Tools.VatOptions
    Public ConfigForm As frmConfig
    Public HistoryForm As frmViewHistory
    Public TrialNotice As frmTrial
    Public ReportDesignerForm As frmPelviriaReportDesigner
    Public LoadWait As frmLoadWait
    Public BulkInvoicingForm As frmBulkInvoicing
    Public BulkStatementsForm As Pelviria.Accounts.BulkStatementsForm
    Public BackupRestoreDatabase As frmBackupDatabase
#End Region

    Public gPole As PoleDisplay

    ' The V3 settings the older report, label, price checker and web upload screens read.
    Public Cfg As New AquilaBusinessLogicV3.Config

    ' The logon the Crystal report screens give their report tables: the database of the V3 settings' connection.
    Public ReadOnly Property CRYSTAL_DB_SERVER As String
        Get
            ' Each of these four properties builds a new SqlConnectionStringBuilder per read. A
            ' key missing from the string comes back as an empty string, and a malformed
            ' connection string throws ArgumentException on every read.
            Return New SqlClient.SqlConnectionStringBuilder(Cfg.PelviriaConnectionString).DataSource
        End Get
    End Property
    Public ReadOnly Property CRYSTAL_DB_LOGIN_NAME As String
        Get
            Return New SqlClient.SqlConnectionStringBuilder(Cfg.PelviriaConnectionString).UserID
        End Get
    End Property
    Public ReadOnly Property CRYSTAL_DB_PASSWORD As String
        Get
            Return New SqlClient.SqlConnectionStringBuilder(Cfg.PelviriaConnectionString).Password
        End Get
    End Property
    Public ReadOnly Property CRYSTAL_DB_NAME As String
        Get
            Return New SqlClient.SqlConnectionStringBuilder(Cfg.PelviriaConnectionString).InitialCatalog
        End Get
    End Property

    'Security permissions constants
    Public Const PERMISSIONS_MANAGE_USERS_ID As Integer = 2

    'Tax rates
    Public Const VAT_NOT_REGISTERED_RATE As Integer = 1
    Public Const VAT_STANDARD_RATE As Integer = 2

    'Paperwork Designer
    Public Const REPORT_DESIGNER_SECTION_LEFT_MARGIN_WIDTH As Integer = 110

    'ListViews
    Public Const LIST_VIEWS_MIN_COLUMN_WIDTH As Integer = 10

    'Accounts Constants
    'Nb. These constants must agree with the Readonly collections on the GUI
    '   or problems will occur with the display of accounts
    '   For this reason they were set to start from one only
    'nb: only touch this if the db is set up and can recognise the
    'new primary keys..
    Public Const ACCOUNTS_SALE_TRANSACTION_TYPE As Integer = 1
    ''' <summary>
    ''' The payment-type constants and PaymentTypes below share the same numbers: 1 sale, 2
    ''' purchase, 3 transfer.
    ''' </summary>
    Public Const ACCOUNTS_PURCHASE_TRANSACTION_TYPE As Integer = 2
    Public Const ACCOUNTS_TRANSFER_TRANSACTION_TYPE As Integer = 3

    ' Two line breaks: a blank line between paragraphs of a message.
    Public Const vbNewLine2 As String = vbCrLf & vbCrLf

    ''' <summary>
    ''' These codes do not line up with PaymentMethodTypes: cheque is 2 here but pmtCheque is 3, and
    ''' card is 6 or 7 here but pmtCard is 2. A value of one set therefore cannot be cast straight
    ''' to the other.
    ''' </summary>
    Public Const ACCOUNTS_PAYMENT_METHOD_CASH As Integer = 1
    Public Const ACCOUNTS_PAYMENT_METHOD_CHEQUE As Integer = 2
    Public Const ACCOUNTS_PAYMENT_METHOD_BANK_TRANSFER As Integer = 3
    Public Const ACCOUNTS_PAYMENT_METHOD_DIRECT_DEBIT As Integer = 4
    Public Const ACCOUNTS_PAYMENT_METHOD_STANDING_ORDER As Integer = 5
    Public Const ACCOUNTS_PAYMENT_METHOD_DEBIT_CARD As Integer = 6
    Public Const ACCOUNTS_PAYMENT_METHOD_CREDIT_CARD As Integer = 7
    Public Const ACCOUNTS_PAYMENT_METHOD_OTHER As Integer = 8


    Public Const ACCOUNTS_DISCREPANCY_ACCT As Integer = 6

    'Stock Constants
    Public Const STOCK_ROOT_NODE_IMAGE As Integer = 6

    ''' <summary>
    ''' Unknown is 0, so an unassigned Integer or enum field reads as dtUnknown and not as dtNone. A
    ''' missing value is kept apart from "no discrepancy".
    ''' </summary>
    Public Enum DiscrepancyTypes
        dtUnknown = 0
        dtNone = 1
        dtUnderPayment = 2
        dtOverPayment = 3
    End Enum

    Public Enum FormCreateReasons
        fcrUnknown = 0
        fcrEdit = 1
        fcrNew = 2
    End Enum

    ''' <summary>
    ''' ptUnknown is the default 0, and members 1 to 3 equal the ACCOUNTS_*_TRANSACTION_TYPE
    ''' constants.
    ''' </summary>
    Public Enum PaymentTypes
        ptUnknown = 0
        ptSale = 1
        ptPurchase = 2
        ptTransfer = 3
    End Enum

    Public Enum PaymentMethodTypes
        pmtUnknown = 0
        pmtCash = 1
        pmtCard = 2
        pmtCheque = 3
        pmtOther = 4
    End Enum

    ''' <summary>
    ''' PublishTypes and PublishSubTypes use the same member names with different numbers
    ''' (ptPublished is 1 in one and 4 in the other), so an integer from one never equals a member
    ''' of the other.
    ''' </summary>
    Public Enum PublishTypes
        ptNotPublished = 0
        ptPublished = 1
        ptPartPublished = 2
    End Enum

    Public Enum PublishSubTypes
        ptNotPublished = 3
        ptPublished = 4
        ptPartPublished = 5
    End Enum

    ''' <summary>
    ''' There is no member for 0, so a default HistoryEventType has no name.
    ''' </summary>
    Public Enum HistoryEventType
        htInformation = 1
        htWarning = 2
        htError = 3
        htSecurity = 4
    End Enum

    Public gMainForm As Form = Nothing

    'Security objects
    Public gCurrentUser As Pelviria.Pro.WPF.Security.User = Nothing
    Public gCurrentConnection As Pelviria.Pro.WPF.Connections.Connection = Nothing

    'oData service endpoint
    Public gODataContextURI As String = "http://localhost:8090/"


    'Pelviria Web Service Key
    Public gPelviriaWebsitePK As String = "YOUR_WEBSITE_KEY"
    Public gRenvaTraPK As String = "YOUR_SERVER_KEY"

    Public gOrdersPresent As Boolean = False
    Public gCustomersPresent As Boolean = False
    Public gProductsPresent As Boolean = False
    Public gPurchasesPresent As Boolean = False

    Public gIsDemoMode As Boolean = False

    'Use this as there is a performance increase over retrieving this from the database
    'each time
    Public gPaperworkCache As IXTETOR.PaperworkCache = Nothing

    ''' <summary>
    ''' A value of 1 means no scaling.
    ''' </summary>
    Public gScreenScaling As Double = 1
    Public gEncryptedLicense As String = String.Empty

    Public gReceipt As ReceiptPrinter = Nothing

    Public gPostCodeLookupPK As String = "YOUR_POSTCODE_LOOKUP_KEY"

    ''' <summary>
    ''' In the shown module only the CompanyNameTrimmed setter writes this field, so it holds only
    ''' ASCII letters and digits.
    ''' </summary>
    Private _CompanyNameTrimmed As String = String.Empty

    'this is a UI synchronous issue.
    Public gClient As Integer = 0

    ''' <summary>
    ''' A single shared wrapper. Each Show call builds its own dialog, so the instance keeps no
    ''' dialog state between calls.
    ''' </summary>
    Public PelviriaDlg As New PelviriaDlgWrapper

    Public Property CompanyNameTrimmed() As String
        Get
            Return _CompanyNameTrimmed
        End Get
        Set(ByVal value As String)

            ' Removes everything except ASCII letters and digits, for example "Smith & Sons Ltd."
            ' becomes "SmithSonsLtd" and "Café" becomes "Caf". Setting Nothing throws
            ' ArgumentNullException from Regex.Replace.
            _CompanyNameTrimmed = Regex.Replace(value, "[^A-Za-z0-9]", "")

        End Set
    End Property


    Public Function CapFirstChar(ByVal str As String) As String
        Try
            ' Only the first character changes and the rest is kept as is, so "hELLO" gives
            ' "HELLO". An empty string makes Substring throw and Nothing causes a null reference;
            ' both are caught and return the input unchanged.
            Return str.Substring(0, 1).ToUpper() + str.Substring(1)
        Catch e As Exception
            Return str
        End Try
    End Function


    Public Function ConvertDateFirstThing(dt As DateTime) As DateTime

        ' Drops the time of day: 14:35 on a date becomes 00:00 on the same date. It pairs with
        ' ConvertDateLastThing to form an inclusive day range.
        Return dt.[Date]

    End Function

    Public Function ConvertDateLastThing(dt As DateTime) As DateTime
        ' Midnight plus one day minus one second gives 23:59:59 of the same day. A time such as
        ' 23:59:59.5 falls after this bound. On the date of DateTime.MaxValue, AddDays(1) throws
        ' ArgumentOutOfRangeException.
        Dim d As DateTime = dt.[Date]
        d = d.AddDays(1)
        d = d.AddSeconds(-1)

        Return d
    End Function


    Public Function GetExtensionfromFileFormat(ByVal FileFormat As System.Drawing.Imaging.ImageFormat) As String


        ' ImageFormat.Equals compares the format Guid. JPEG and TIFF map to the three-letter
        ' forms, and any other format, such as Icon or Emf, gives ".unknown". A Nothing argument
        ' throws.
        If FileFormat.Equals(ImageFormat.Bmp) Then

            Return ".bmp"

        ElseIf FileFormat.Equals(ImageFormat.Gif) Then

            Return ".gif"

        ElseIf FileFormat.Equals(ImageFormat.Jpeg) Then

            Return ".jpg"

        ElseIf FileFormat.Equals(ImageFormat.Png) Then

            Return ".png"

        ElseIf FileFormat.Equals(ImageFormat.Tiff) Then

            Return ".tif"

        Else

            Return ".unknown"

        End If

    End Function

    Public Function GetFullMenuPath(ByVal Menu As Object) As String

        Try

            Dim MenuName As String = String.Empty

            ' Only ToolStripItem arguments produce a path, in the form "FormName.ItemName". For
            ' example, item mnuPrint on form frmOrders gives "frmOrders.mnuPrint". Any other
            ' argument returns "".
            If TypeOf (Menu) Is ToolStripItem Then
                MenuName = CType(Menu, ToolStripItem).Name
                ' Menu is typed Object, so .owner is resolved late-bound at run time. If no form
                ' is found, the result reads "Parent form not found.mnuPrint". Exceptions from the
                ' walk are shown in a message box and give "".
                Return GetParentFormName(Menu.owner) + "." + MenuName
            End If


        Catch ex As Exception
            MessageBox.Show(ex.ToString())
            Return ""
        End Try


        Return ""

    End Function

    'Return the name of the root form for a menu item so that it can be validated
    'The object passed in the parameter should be a toolstripmenuitem
    Public Function GetParentFormName(ByVal parent As Object) As String

        Try

            ' The order of the checks matters. ToolStripDropDownButton is a ToolStripItem and
            ' ToolStripDropDownMenu is a ToolStrip, so each must be tested before its base type. A
            ' drop-down menu has no form parent, so the walk climbs through the OwnerItem that
            ' opened it. A ToolStrip climbs through its control Parent. Nothing, or a parent such
            ' as a Panel that is not a Form, ends at the "not found" text. Any exception is
            ' replaced with a generic one.
            If TypeOf (parent) Is Form Then
                Return CType(parent, Form).Name
            ElseIf TypeOf (parent) Is ToolStripDropDownMenu Then
                Return GetParentFormName(CType(parent, ToolStripDropDownMenu).OwnerItem)
            ElseIf TypeOf (parent) Is ToolStripDropDownButton Then
                Return GetParentFormName(CType(parent, ToolStripDropDownButton).Owner)
            ElseIf TypeOf (parent) Is ToolStripItem Then
                Return GetParentFormName(CType(parent, ToolStripItem).Owner)
            ElseIf TypeOf (parent) Is ToolStrip Then

                Return GetParentFormName(CType(parent, ToolStrip).Parent)

            End If

            Return "Parent form not found"

        Catch ex As Exception
            Throw New Exception("Type of parent object not coded for, add type cast for missing type to GetParentFormName() in Globals.vb!")

        End Try

    End Function

    Public Function PropName(Of T)(expression As Expression(Of Func(Of T))) As String
        ' Reads the member name from a lambda such as Function() item.ReportDescription, which
        ' gives "ReportDescription". The lambda is only inspected as an expression tree and never
        ' run. If the body is not a member access, TryCast gives Nothing and a
        ' NullReferenceException follows.
        Return TryCast(expression.Body, MemberExpression).Member.Name
    End Function

    ''' <summary>
    ''' Creates a structure from the item the predicate is passed along the collection with. It returns the number of items before the predicate is true
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="items"></param>
    ''' <param name="predicate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.Runtime.CompilerServices.Extension()>
    Public Function FindIndex(Of T)(ByVal items As IEnumerable(Of T), ByVal predicate As Predicate(Of T)) As Integer

        ' Counts the items before the first match. If nothing matches it returns the count of all
        ' items, not -1: for {5, 7, 9}, a test for 7 gives 1 and a test for 4 gives 3.
        Return items.TakeWhile(Function(item) Not predicate(CType(item, T))).Count()


    End Function

    ''' <summary>
    ''' returns the value of a given property based on the property name from the entity passed as the parameter
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="entity"></param>
    ''' <param name="propertyName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PropertyValue(Of T)(ByVal entity As Object, ByVal propertyName As String) As Object
        ' Matches public properties by exact, case-sensitive name. Single throws
        ' InvalidOperationException when no property, or more than one property, has that name.
        Return entity.[GetType]().GetProperties().Single(Function(x) x.Name = propertyName).GetValue(entity, Nothing)
    End Function

    ''' <param name="data">Generic list to convert to a data table</param>
    <System.Runtime.CompilerServices.Extension()> _
    Public Function ToDataTable(Of T)(data As List(Of T)) As DataTable
        ' An empty list gives Nothing, not an empty table, so callers must check for it. Columns
        ' come from T's declared properties, not from the runtime type of the items.
        If data.Count = 0 Then Return Nothing

        Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(GetType(T))

        Dim table As New DataTable()

        For i As Integer = 0 To props.Count - 1
            Dim prop As PropertyDescriptor = props(i)
            ' DataTable columns cannot be Nullable(Of X), so such properties get a column of X.
            ' Null values fall back to the column default, DBNull, which IsFlagSet treats as
            ' False.
            If Nullable.GetUnderlyingType(prop.PropertyType) IsNot Nothing Then
                table.Columns.Add(prop.Name, Nullable.GetUnderlyingType(prop.PropertyType))
            Else

                table.Columns.Add(prop.Name, prop.PropertyType)

            End If
        Next
        ' One array is reused for every row. Rows.Add copies its values into the new row, so the
        ' next iteration does not disturb rows already added.
        Dim values As Object() = New Object(props.Count - 1) {}
        For Each item As T In data
            For i As Integer = 0 To values.Length - 1
                values(i) = props(i).GetValue(item)
            Next
            table.Rows.Add(values)
        Next
        ' Marks every row as Unchanged, so the table reads as loaded data and not as pending
        ' inserts.
        table.AcceptChanges()
        Return table
    End Function

    ''' <summary>
    ''' Populates the Reports (paperwork) Run menu with the paperwork that can be printed
    ''' </summary>
    ''' <remarks></remarks>
    <System.Runtime.CompilerServices.Extension>
    Public Sub PopulateMenu(Menu As ToolStripMenuItem, MenuName As String, OnClickHandler As EventHandler)

        ' This overload does not clear the menu first, so each call appends items. An empty list
        ' shows guidance and adds nothing.
        Dim menuItems = Menus.List(MenuName, Nothing)

        If menuItems.Count = 0 Then
            MessageBox.Show(
                Nothing,
                "No paperwork was found that can be printed from this menu." & vbCrLf & vbCrLf & "In the PaperWork Designer, select the paperwork that you want to print from this menu and click the 'Choose which menu this report will appear under'  button to assign the paperwork to the menu.",
                "No Paperwork Assigned",
                MessageBoxButtons.OK,
                MessageBoxIcon.Information
            )
            Exit Sub
        End If

        ' The list has at least one item here, so ToDataTable returns a table.
        Dim dt As DataTable =
            ToDataTable(menuItems)

        For Each dr As DataRow In dt.Rows

            ' menuItems(0) appears only inside PropName lambdas to get column names that match the
            ' property names ToDataTable used. It is never evaluated.
            Dim mi As New ToolStripMenuItem(
                CStr(dr(PropName(Function() menuItems(0).ReportDescription))),
                Nothing,
                OnClickHandler
            )
            ' The shared click handler reads the report's settings from this row.
            mi.Tag = dr

            ' Reports with the same ReportTypeDescription are grouped under one submenu. The
            ' header is created on the first occurrence and found by its text afterwards,
            ' searching only top-level menu items.
            If IsFlagSet(dr(PropName(Function() menuItems(0).FlyOutMenu))) Then

                Dim flyoutHeaderName = CStr(dr(PropName(Function() menuItems(0).ReportTypeDescription)))
                Dim flyoutHeader As ToolStripMenuItem = Nothing

                For Each x In Menu.DropDownItems
                    If TypeOf x Is ToolStripMenuItem AndAlso CType(x, ToolStripMenuItem).Text = flyoutHeaderName Then
                        flyoutHeader = CType(x, ToolStripMenuItem)
                        Exit For
                    End If
                Next

                If flyoutHeader Is Nothing Then
                    flyoutHeader = New ToolStripMenuItem(flyoutHeaderName)
                    Menu.DropDownItems.Add(flyoutHeader)
                End If

                ' For grouped reports, separators go inside the submenu; otherwise they go into
                ' the top menu.
                If IsFlagSet(dr(PropName(Function() menuItems(0).DividerBefore))) Then flyoutHeader.DropDownItems.Add(New ToolStripSeparator)
                flyoutHeader.DropDownItems.Add(mi)
                If IsFlagSet(dr(PropName(Function() menuItems(0).DividerAfter))) Then flyoutHeader.DropDownItems.Add(New ToolStripSeparator)


            Else

                If IsFlagSet(dr(PropName(Function() menuItems(0).DividerBefore))) Then Menu.DropDownItems.Add(New ToolStripSeparator)
                Menu.DropDownItems.Add(mi)
                If IsFlagSet(dr(PropName(Function() menuItems(0).DividerAfter))) Then Menu.DropDownItems.Add(New ToolStripSeparator)

            End If
        Next

    End Sub

    ''' <summary>
    ''' Empties the drop-down items of each top-level item, then removes and disposes the top-level
    ''' items themselves.
    ''' </summary>
    Private Sub ClearMenuItems(menu As ToolStripDropDownButton)

        For Each x In menu.DropDownItems

            If TypeOf x Is ToolStripDropDownItem Then

                Dim y = CType(x, ToolStripDropDownItem)

                If y.DropDownItems.Count > 0 Then DisposeMenuItems(y.DropDownItems)

            End If


        Next

        DisposeMenuItems(menu.DropDownItems)

    End Sub

    Private Sub DisposeMenuItems(items As ToolStripItemCollection)
        ' ToList takes a snapshot, because removing from the live collection during For Each would
        ' break the loop. Children are removed and disposed before their parent.
        For Each x In items.Cast(Of ToolStripItem)().ToList()
            If TypeOf x Is ToolStripDropDownItem Then DisposeMenuItems(CType(x, ToolStripDropDownItem).DropDownItems)
            items.Remove(x)
            x.Dispose()
        Next
    End Sub

    Private Function IsFlagSet(value As Object) As Boolean
        ' Nothing and DBNull give False. Other values go through CBool, so 1 gives True and 0
        ' gives False, "True" and "False" strings convert, and other strings throw
        ' InvalidCastException.
        Return value IsNot Nothing AndAlso Not Convert.IsDBNull(value) AndAlso CBool(value)
    End Function

    ''' <summary>
    ''' Populates the Reports (paperwork) Run menu with the paperwork that can be printed
    ''' </summary>
    ''' <remarks></remarks>
    <System.Runtime.CompilerServices.Extension>
    Public Sub PopulateMenu(menu As ToolStripDropDownButton, menuName As String, onClickHandler As EventHandler, pk As Integer?)

        ' Clearing first lets a repeat call replace the items instead of appending them.
        ClearMenuItems(menu)

        Dim dt As DataTable =
            ToDataTable(Menus.List(menuName, Nothing))

        ' An empty list leaves the menu empty with no message, unlike the other overload.
        If dt Is Nothing Then Exit Sub

        For Each dr As DataRow In dt.Rows

            ' Column names here are literals, so they must match the property names of the items
            ' Menus.List returns. IsInvoice and Arg must also exist as columns, or indexing the
            ' row throws.
            Dim mi As New ToolStripMenuItem(
                CStr(dr("ReportDescription")),
                Nothing,
                onClickHandler
            )

            mi.Tag = dr

            ' For an invoice report, the instalments for pk come from the IoC container. If there
            ' are any, the item becomes a parent only: its handler and Tag are removed, so
            ' clicking it opens the submenu and never prints.
            If IsFlagSet(dr("IsInvoice")) Then
                Dim plans = Pelviria.Pro.WPF.IoC.Container.Resolve(Of Pelviria.Pro.WPF.Classes.Finance.IPaymentPlansMenuGetter)().GetInstalments(pk)

                If plans.Count > 0 Then
                    RemoveHandler mi.Click, onClickHandler
                    mi.Tag = Nothing

                    'the user wants to print multiple
                    'hydrate a selection picker menu
                    For Each plan In plans
                        Console.WriteLine(plan.Value)

                        Dim x As New ToolStripMenuItem(
                            CStr(plan.Value),
                            Nothing,
                            onClickHandler
                        )

                        ' NewRow gives a row with the table's schema without adding it to dt.Rows.
                        ' The outer loop is therefore unaffected, and the copy can hold its own
                        ' Arg value while the original row keeps its own.
                        Dim d As DataRow = dt.NewRow()
                        d.ItemArray = CType(dr.ItemArray.Clone(), Object())

                        d("Arg") = CInt(plan.Key)

                        x.Tag = d

                        mi.DropDownItems.Add(x)

                    Next

                End If

            End If


            ' Grouping and separators follow the same rules as the other overload.
            If IsFlagSet(dr("FlyOutMenu")) Then

                Dim flyoutHeaderName = CStr(dr("ReportTypeDescription"))
                Dim flyoutHeader As ToolStripMenuItem = Nothing

                For Each x In menu.DropDownItems
                    If TypeOf x Is ToolStripMenuItem AndAlso CType(x, ToolStripMenuItem).Text = flyoutHeaderName Then
                        flyoutHeader = CType(x, ToolStripMenuItem)
                        Exit For
                    End If
                Next

                If flyoutHeader Is Nothing Then
                    flyoutHeader = New ToolStripMenuItem(flyoutHeaderName)
                    menu.DropDownItems.Add(flyoutHeader)
                End If

                If IsFlagSet(dr("DividerBefore")) Then flyoutHeader.DropDownItems.Add(New ToolStripSeparator)
                flyoutHeader.DropDownItems.Add(mi)
                If IsFlagSet(dr("DividerAfter")) Then flyoutHeader.DropDownItems.Add(New ToolStripSeparator)


            Else

                If IsFlagSet(dr("DividerBefore")) Then menu.DropDownItems.Add(New ToolStripSeparator)
                menu.DropDownItems.Add(mi)
                If IsFlagSet(dr("DividerAfter")) Then menu.DropDownItems.Add(New ToolStripSeparator)

            End If
        Next

    End Sub


    ''' <summary>
    ''' The values are powers of two from 128 to 8192, which fits the 0 to 65535 range the event log
    ''' accepts for entry IDs.
    ''' </summary>
    Public Enum EventId

        evUnknown = 0
        evBizLogic = 128
        evWinService = 256
        evLicence = 512
        evPump = 1024
        evWebService = 2048
        evHelper = 4096
        evTaskScheduler = 8192

    End Enum


    ''' <summary>
    ''' Returns True when the entry was written under the "Pelviria" source. If registering the
    ''' source or writing fails, for example because creating a source needs administrator rights,
    ''' the entry is written through the static WriteEntry overload, whose first argument is the
    ''' source, here named "Application". The error text is appended and False is returned. A
    ''' failure there propagates out of the Catch.
    ''' </summary>
    Public Function WriteEventLog(EventText As String, LogType As System.Diagnostics.EventLogEntryType, EventId As EventId) As Boolean

        Try

            Dim source As String = "Pelviria"
            Dim log As String = "Application"
            Dim compName As String = My.Computer.Name

            Dim m_EventLog As EventLog

            'Check if the event source is already registered
            'on this machine
            Dim esd As New EventSourceCreationData(source, log)

            ' Registers the source in the Application log of the local machine on first use only.
            If Not EventLog.SourceExists(source, compName) Then
                EventLog.CreateEventSource(esd)
            End If
            m_EventLog = New EventLog(log, compName, source)
            ' A new EventLog is opened per call, and Using releases it after the single write.
            Using m_EventLog
                m_EventLog.WriteEntry(EventText, LogType, CInt(EventId))
            End Using

            Return True

        Catch ex As Exception

            System.Diagnostics.EventLog.WriteEntry("Application", EventText & vbCrLf & ex.Message, LogType, CInt(EventId))

            Return False

        End Try

    End Function

    Public Sub CursorWaitStart()

        ' The wait cursor covers all application windows. DoEvents pumps pending messages so the
        ' cursor change paints before the caller's blocking work, and it also lets queued clicks
        ' run before that work starts.
        Application.UseWaitCursor = True
        Application.DoEvents()


    End Sub

    ''' <summary>
    ''' Must be paired with CursorWaitStart; otherwise the wait cursor stays on.
    ''' </summary>
    Public Sub CursorWaitEnd()

        Application.UseWaitCursor = False
        Application.DoEvents()


    End Sub

    ''' <summary>
    ''' Takes MessageBox-style arguments plus options for the custom dialog form.
    ''' </summary>
    Public Class PelviriaDlgWrapper
        Function Show(ByVal text As String, _
                      ByVal caption As String, _
                      ByVal buttons As System.Windows.Forms.MessageBoxButtons, _
                      ByVal icon As System.Windows.Forms.MessageBoxIcon, _
                      Optional ByVal DialogueId As String = "", _
                      Optional ByVal AllowDontShowAgain As Boolean = False, _
                      Optional ByVal AllowPrintText As Boolean = False, _
                      Optional ByVal HidementWarningMessage As String = "", _
                      Optional ByVal HelpTopicURL As String = "") As System.Windows.Forms.DialogResult

            ' The local variable shadows the module's PelviriaDlg field within this method. Each
            ' call builds a fresh form, and Using disposes it when the call returns.
            Using PelviriaDlg As New frmPelviriaDlg(text, caption, buttons, icon, _
                                              DialogueId, _
                                              AllowDontShowAgain, _
                                              AllowPrintText, _
                                              HidementWarningMessage, _
                                              HelpTopicURL)
            Try
                Return PelviriaDlg.ShowDialog
            Catch ex As ObjectDisposedException
                'Drop through to return result 
            End Try
            End Using

            ' Reached only when ShowDialog threw ObjectDisposedException; other exceptions
            ' propagate. None tells the caller that no button was chosen.
            Return Windows.Forms.DialogResult.None

        End Function

    End Class

End Module
