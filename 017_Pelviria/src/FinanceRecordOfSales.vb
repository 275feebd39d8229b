''' <summary>
''' Wraps an embedded Crystal Reports layout with StartDate and EndDate parameters, and adds a
''' component that serves it through the report caching interface. FinanceRecordOfSales points the
''' engine at its layout through two fixed resource names. It exposes nine sections and two
''' parameters purely by their index in ReportDefinition.Sections and
''' DataDefinition.ParameterFields. CachedFinanceRecordOfSales creates a new FinanceRecordOfSales on
''' each CreateReport call, copies its Site across, and reports constant caching settings whose
''' setters ignore assignment.
''' </summary>
Public Class FinanceRecordOfSales
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Returns a constant and drops any assigned value, as do NewGenerator and FullResourceName.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            ' Must match the embedded .rpt file name that the engine loads.
            Return "FinanceRecordOfSales.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    Public Overrides Property NewGenerator() As Boolean
        Get
            Return true
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    Public Overrides Property FullResourceName() As String
        Get
            ' Qualified resource name that goes with ResourceName. Renaming the .rpt or moving its
            ' namespace requires updating this string as well.
            Return "Pelviria.FinanceRecordOfSales.rpt"
        End Get
        Set
            'do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' These attributes hide each accessor from the property grid and keep the designer from
    ''' serializing it.
    ''' </summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property ReportHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Sections are fetched by position, starting with the report header at 0. A change in
            ' the layout's section order changes what every accessor below returns.
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property PageHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property GroupHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' This layout has a single group header, at index 2.
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property DetailSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Three detail sections follow at indexes 3, 4 and 5, named 1, 4 and 3 in that order.
            ' Rely on the index, not the digit, when matching them to the layout.
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
    
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property DetailSection4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property DetailSection3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property GroupFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' The single group footer closes the group at index 6, right after the last detail
            ' section.
            Return Me.ReportDefinition.Sections(6)
        End Get
    End Property
    
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property ReportFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' The report footer at 7 and the page footer at 8 end the list, for nine sections in
            ' total.
            Return Me.ReportDefinition.Sections(7)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property PageFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(8)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property Parameter_StartDate() As CrystalDecisions.[Shared].IParameterField
        Get
            ' Parameters are read by position: StartDate at 0 and EndDate at 1. Both have the same
            ' type, so swapping them in the layout would not be caught at compile time.
            Return Me.DataDefinition.ParameterFields(0)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property Parameter_EndDate() As CrystalDecisions.[Shared].IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(1)
        End Get
    End Property
End Class

''' <summary>
''' Caching component for FinanceRecordOfSales. Every property is constant with an ignored setter,
''' so other settings require overriding the Overridable members.
''' </summary>
<System.Drawing.ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")>  _
Public Class CachedFinanceRecordOfSales
    Inherits System.ComponentModel.Component
    Implements CrystalDecisions.ReportSource.ICachedReport
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return true
        End Get
        Set
            'do nothing;
        End Set
    End Property
    
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return false
        End Get
        Set
            'do nothing;
        End Set
    End Property
    
    Public Overridable Property CacheTimeOut() As System.TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            ' Relies on the library's default timeout constant.
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set
            'do nothing;
        End Set
    End Property
    
    ''' <summary>
    ''' This method returns an instance of the report that is ready to export or view.
    ''' </summary>
    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        ' A fresh report is built for every call, and the component holds on to none of them.
        Dim rpt As FinanceRecordOfSales = New FinanceRecordOfSales()
        ' Passes this component's Site to the report. If the component is unsited, the report gets
        ' Nothing.
        rpt.Site = Me.Site
        Return rpt
    End Function
    
    ''' <summary>
    ''' This method returns the CacheKey string used to uniquely identify an instance of the CachedReport for Report Caching.
    ''' By default, it returns Nothing which indicates do not perform report caching.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' The request parameter is not read, so the result is Nothing whatever the request.
        Dim key As String = Nothing
        Return key
    End Function
End Class
