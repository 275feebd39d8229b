Option Strict On
Option Explicit On

Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.10.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property UsernameMRU() As String
            Get
                Return CType(Me("UsernameMRU"),String)
            End Get
            Set
                Me("UsernameMRU") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property ProductImportFilenameMRU() As String
            Get
                Return CType(Me("ProductImportFilenameMRU"),String)
            End Get
            Set
                Me("ProductImportFilenameMRU") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property UseAdvancedPaymentMRU() As Boolean
            Get
                Return CType(Me("UseAdvancedPaymentMRU"),Boolean)
            End Get
            Set
                Me("UseAdvancedPaymentMRU") = value
            End Set
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString)>  _
        Public ReadOnly Property PelviriaDemoConnectionString() As String
            Get
                Return CType(Me("PelviriaDemoConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://www.pos-vendor.example/PostcodeLookup/PostcodeLookup.asmx")>  _
        Public ReadOnly Property Pelviria_localhost_PostcodeLookup() As String
            Get
                Return CType(Me("Pelviria_localhost_PostcodeLookup"),String)
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property AddressesConvertToUpperCase() As Boolean
            Get
                Return CType(Me("AddressesConvertToUpperCase"),Boolean)
            End Get
            Set
                Me("AddressesConvertToUpperCase") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("3, 50")>  _
        Public Property CashbookToolStripReconciliation() As Global.System.Drawing.Point
            Get
                Return CType(Me("CashbookToolStripReconciliation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("CashbookToolStripReconciliation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("196, 0")>  _
        Public Property CashBookToolStripSearch() As Global.System.Drawing.Point
            Get
                Return CType(Me("CashBookToolStripSearch"),Global.System.Drawing.Point)
            End Get
            Set
                Me("CashBookToolStripSearch") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("3, 0")>  _
        Public Property CashBookToolStripDateRange() As Global.System.Drawing.Point
            Get
                Return CType(Me("CashBookToolStripDateRange"),Global.System.Drawing.Point)
            End Get
            Set
                Me("CashBookToolStripDateRange") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("767, 499")>  _
        Public Property CashBookClientSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("CashBookClientSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("CashBookClientSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property CashBookClientLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("CashBookClientLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("CashBookClientLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost/pelviria/internal/PelviriaInternalControl.asmx")>  _
        Public ReadOnly Property Pelviria_wsCALDARIAInternalControl_PelviriaInternalControl1() As String
            Get
                Return CType(Me("Pelviria_wsCALDARIAInternalControl_PelviriaInternalControl1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost/pelviria/Outbound/PelviriaOutboundProducts.asmx")>  _
        Public ReadOnly Property Pelviria_wsCALDARIAOutboundProducts_PelviriaOutboundProducts() As String
            Get
                Return CType(Me("Pelviria_wsCALDARIAOutboundProducts_PelviriaOutboundProducts"),String)
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OrderDetailsTakePaymentPrintReceipt() As Boolean
            Get
                Return CType(Me("OrderDetailsTakePaymentPrintReceipt"),Boolean)
            End Get
            Set
                Me("OrderDetailsTakePaymentPrintReceipt") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")>  _
        Public Property CashBookWindowState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("CashBookWindowState"),Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("CashBookWindowState") = value
            End Set
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.pos-vendor.example/downloads/updates/updatewebservice.asmx")>  _
        Public ReadOnly Property Pelviria_WSPelviriaUpdates_Update() As String
            Get
                Return CType(Me("Pelviria_WSPelviriaUpdates_Update"),String)
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property CustomerImportFilenameMRU() As String
            Get
                Return CType(Me("CustomerImportFilenameMRU"),String)
            End Get
            Set
                Me("CustomerImportFilenameMRU") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ProductInfoPaneVisible() As Boolean
            Get
                Return CType(Me("ProductInfoPaneVisible"),Boolean)
            End Get
            Set
                Me("ProductInfoPaneVisible") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property CustomerInfoPaneVisible() As Boolean
            Get
                Return CType(Me("CustomerInfoPaneVisible"),Boolean)
            End Get
            Set
                Me("CustomerInfoPaneVisible") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SupplierInfoPaneVisible() As Boolean
            Get
                Return CType(Me("SupplierInfoPaneVisible"),Boolean)
            End Get
            Set
                Me("SupplierInfoPaneVisible") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ReportDesignerSnapToObjects() As String
            Get
                Return CType(Me("ReportDesignerSnapToObjects"),String)
            End Get
            Set
                Me("ReportDesignerSnapToObjects") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmMainWindowLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("frmMainWindowLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("frmMainWindowLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmMainWindowSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("frmMainWindowSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("frmMainWindowSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property frmMainWindowSettingsSavedForFirstTime() As Boolean
            Get
                Return CType(Me("frmMainWindowSettingsSavedForFirstTime"),Boolean)
            End Get
            Set
                Me("frmMainWindowSettingsSavedForFirstTime") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")>  _
        Public Property frmMainWindowState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("frmMainWindowState"),Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("frmMainWindowState") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmOrdersWindowLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("frmOrdersWindowLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("frmOrdersWindowLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmOrdersWindowSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("frmOrdersWindowSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("frmOrdersWindowSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property frmOrdersWindowsettingsSavedForFirstTime() As Boolean
            Get
                Return CType(Me("frmOrdersWindowsettingsSavedForFirstTime"),Boolean)
            End Get
            Set
                Me("frmOrdersWindowsettingsSavedForFirstTime") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")>  _
        Public Property frmOrdersWindowState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("frmOrdersWindowState"),Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("frmOrdersWindowState") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmOrderWindowLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("frmOrderWindowLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("frmOrderWindowLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmOrderWindowSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("frmOrderWindowSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("frmOrderWindowSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property frmOrderWindowsettingsSavedForFirstTime() As Boolean
            Get
                Return CType(Me("frmOrderWindowsettingsSavedForFirstTime"),Boolean)
            End Get
            Set
                Me("frmOrderWindowsettingsSavedForFirstTime") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")>  _
        Public Property frmOrderWindowState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("frmOrderWindowState"),Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("frmOrderWindowState") = value
            End Set
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("5432")>  _
        Public ReadOnly Property ClientDiscoveryStartIPPort() As Integer
            Get
                Return CType(Me("ClientDiscoveryStartIPPort"),Integer)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("5532")>  _
        Public ReadOnly Property ClientDiscoveryEndIPPort() As Integer
            Get
                Return CType(Me("ClientDiscoveryEndIPPort"),Integer)
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property NeedsUpgrade() As Boolean
            Get
                Return CType(Me("NeedsUpgrade"),Boolean)
            End Get
            Set
                Me("NeedsUpgrade") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OrderInfoPaneVisible() As Boolean
            Get
                Return CType(Me("OrderInfoPaneVisible"),Boolean)
            End Get
            Set
                Me("OrderInfoPaneVisible") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("200")>  _
        Public Property OrderInfoPaneHeight() As Integer
            Get
                Return CType(Me("OrderInfoPaneHeight"),Integer)
            End Get
            Set
                Me("OrderInfoPaneHeight") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("200")>  _
        Public Property SupplierInfoPaneHeight() As Integer
            Get
                Return CType(Me("SupplierInfoPaneHeight"),Integer)
            End Get
            Set
                Me("SupplierInfoPaneHeight") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("200")>  _
        Public Property ProductsInfoPaneHeight() As Integer
            Get
                Return CType(Me("ProductsInfoPaneHeight"),Integer)
            End Get
            Set
                Me("ProductsInfoPaneHeight") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("200")>  _
        Public Property CustomersInfoPaneHeight() As Integer
            Get
                Return CType(Me("CustomersInfoPaneHeight"),Integer)
            End Get
            Set
                Me("CustomersInfoPaneHeight") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("801, 500")>  _
        Public Property SuppliersViewSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("SuppliersViewSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("SuppliersViewSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property SuppliersViewLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("SuppliersViewLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("SuppliersViewLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property CustomersViewLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("CustomersViewLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("CustomersViewLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1018, 524")>  _
        Public Property CustomersViewSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("CustomersViewSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("CustomersViewSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("277")>  _
        Public Property CustomersViewNotesPaneWidth() As Integer
            Get
                Return CType(Me("CustomersViewNotesPaneWidth"),Integer)
            End Get
            Set
                Me("CustomersViewNotesPaneWidth") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("265")>  _
        Public Property SuppliersViewNotesPaneWidth() As Integer
            Get
                Return CType(Me("SuppliersViewNotesPaneWidth"),Integer)
            End Get
            Set
                Me("SuppliersViewNotesPaneWidth") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1028, 568")>  _
        Public Property ProductsViewSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("ProductsViewSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("ProductsViewSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property ProductsViewLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("ProductsViewLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("ProductsViewLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("184")>  _
        Public Property ProductsViewTreeWidth() As Integer
            Get
                Return CType(Me("ProductsViewTreeWidth"),Integer)
            End Get
            Set
                Me("ProductsViewTreeWidth") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("277")>  _
        Public Property ProductsViewNotesPaneWidth() As Integer
            Get
                Return CType(Me("ProductsViewNotesPaneWidth"),Integer)
            End Get
            Set
                Me("ProductsViewNotesPaneWidth") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("280")>  _
        Public Property PosTouchOrderDetailsPanelWidth() As Integer
            Get
                Return CType(Me("PosTouchOrderDetailsPanelWidth"),Integer)
            End Get
            Set
                Me("PosTouchOrderDetailsPanelWidth") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Setting() As String
            Get
                Return CType(Me("Setting"),String)
            End Get
            Set
                Me("Setting") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property POSProductPickerViewSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("POSProductPickerViewSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("POSProductPickerViewSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property POSProductPickerViewLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("POSProductPickerViewLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("POSProductPickerViewLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property POSCustomerPickerViewSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("POSCustomerPickerViewSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("POSCustomerPickerViewSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property POSCustomerPickerViewLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("POSCustomerPickerViewLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("POSCustomerPickerViewLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=.\Pelviria;Initial Catalog=CyleVik;Integrated Security=True")>  _
        Public ReadOnly Property CyleVikConnectionString() As String
            Get
                Return CType(Me("CyleVikConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=.\PELVIRIA;Initial Catalog=Pelviria;Integrated Security=True")>  _
        Public ReadOnly Property AQUILAConnectionString() As String
            Get
                Return CType(Me("AQUILAConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=.\PELVIRIA;Initial Catalog=Pelviria;Integrated Security=True")>  _
        Public ReadOnly Property AquilaV3ConnectionString() As String
            Get
                Return CType(Me("AquilaV3ConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=.\PELVIRIA;Initial Catalog=Pelviria;Integrated Security=True")>  _
        Public ReadOnly Property PelviriaDevelopmentConnectionString() As String
            Get
                Return CType(Me("PelviriaDevelopmentConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=.;Initial Catalog=370Beta;Integrated Security=True")>  _
        Public ReadOnly Property PelviriaConnectionString() As String
            Get
                Return CType(Me("PelviriaConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmPurchaseWindowLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("frmPurchaseWindowLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("frmPurchaseWindowLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmPurchaseWindowSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("frmPurchaseWindowSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("frmPurchaseWindowSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property frmPurchaseWindowsettingsSavedForFirstTime() As Boolean
            Get
                Return CType(Me("frmPurchaseWindowsettingsSavedForFirstTime"),Boolean)
            End Get
            Set
                Me("frmPurchaseWindowsettingsSavedForFirstTime") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")>  _
        Public Property frmPurchaseWindowState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("frmPurchaseWindowState"),Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("frmPurchaseWindowState") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmPurchasesWindowLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("frmPurchasesWindowLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("frmPurchasesWindowLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmPurchasesWindowSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("frmPurchasesWindowSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("frmPurchasesWindowSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property frmPurchasesWindowsettingsSavedForFirstTime() As Boolean
            Get
                Return CType(Me("frmPurchasesWindowsettingsSavedForFirstTime"),Boolean)
            End Get
            Set
                Me("frmPurchasesWindowsettingsSavedForFirstTime") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")>  _
        Public Property frmPurchasesWindowState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("frmPurchasesWindowState"),Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("frmPurchasesWindowState") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmReportFormWindowLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("frmReportFormWindowLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("frmReportFormWindowLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmReportFormWindowSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("frmReportFormWindowSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("frmReportFormWindowSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property frmReportFormWindowsettingsSavedForFirstTime() As Boolean
            Get
                Return CType(Me("frmReportFormWindowsettingsSavedForFirstTime"),Boolean)
            End Get
            Set
                Me("frmReportFormWindowsettingsSavedForFirstTime") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")>  _
        Public Property frmReportFormWindowState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("frmReportFormWindowState"),Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("frmReportFormWindowState") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("194")>  _
        Public Property frmMainSideBarWidth() As Integer
            Get
                Return CType(Me("frmMainSideBarWidth"),Integer)
            End Get
            Set
                Me("frmMainSideBarWidth") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")>  _
        Public Property CustomersViewState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("CustomersViewState"),Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("CustomersViewState") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")>  _
        Public Property SuppliersViewState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("SuppliersViewState"),Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("SuppliersViewState") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property KnowledgebaseViewSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("KnowledgebaseViewSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("KnowledgebaseViewSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property KnowledgebaseViewLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("KnowledgebaseViewLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("KnowledgebaseViewLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")>  _
        Public Property KnowledgebaseViewState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("KnowledgebaseViewState"),Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("KnowledgebaseViewState") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property OptionsFormLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("OptionsFormLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("OptionsFormLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")>  _
        Public Property ProductsViewState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("ProductsViewState"),Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("ProductsViewState") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ProductsViewSettingsSavedForFirstTime() As Boolean
            Get
                Return CType(Me("ProductsViewSettingsSavedForFirstTime"),Boolean)
            End Get
            Set
                Me("ProductsViewSettingsSavedForFirstTime") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property CustomerDetailsFormSavedForFirstTime() As Boolean
            Get
                Return CType(Me("CustomerDetailsFormSavedForFirstTime"),Boolean)
            End Get
            Set
                Me("CustomerDetailsFormSavedForFirstTime") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property CustomerDetailsFormWindowSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("CustomerDetailsFormWindowSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("CustomerDetailsFormWindowSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property CustomerDetailsFormWindowLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("CustomerDetailsFormWindowLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("CustomerDetailsFormWindowLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")>  _
        Public Property CustomerDetailsFormWindowState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("CustomerDetailsFormWindowState"),Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("CustomerDetailsFormWindowState") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmBulkInvoicingWindowLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("frmBulkInvoicingWindowLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("frmBulkInvoicingWindowLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmBulkInvoicingWindowSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("frmBulkInvoicingWindowSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("frmBulkInvoicingWindowSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")>  _
        Public Property frmBulkInvoicingWindowState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("frmBulkInvoicingWindowState"),Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("frmBulkInvoicingWindowState") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property frmBulkInvoicingWindowSettingsSavedForFirstTime() As Boolean
            Get
                Return CType(Me("frmBulkInvoicingWindowSettingsSavedForFirstTime"),Boolean)
            End Get
            Set
                Me("frmBulkInvoicingWindowSettingsSavedForFirstTime") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmBulkStatementsWindowLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("frmBulkStatementsWindowLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("frmBulkStatementsWindowLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")>  _
        Public Property frmBulkStatementsWindowState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("frmBulkStatementsWindowState"),Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("frmBulkStatementsWindowState") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmBulkStatementsWindowSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("frmBulkStatementsWindowSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("frmBulkStatementsWindowSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property frmBulkStatementsWindowSettingsSavedForFirstTime() As Boolean
            Get
                Return CType(Me("frmBulkStatementsWindowSettingsSavedForFirstTime"),Boolean)
            End Get
            Set
                Me("frmBulkStatementsWindowSettingsSavedForFirstTime") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property POSProductPickerWindowsettingsSavedForFirstTime() As Boolean
            Get
                Return CType(Me("POSProductPickerWindowsettingsSavedForFirstTime"),Boolean)
            End Get
            Set
                Me("POSProductPickerWindowsettingsSavedForFirstTime") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.Pelviria.My.MySettings
            Get
                Return Global.Pelviria.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
