''' <summary>
''' Wraps one embedded Crystal Reports layout as a typed report object, and adds a component that
''' serves it through the report caching interface. ActiveJobsList finds its layout through two
''' fixed resource names. It reaches its six sections only by position in ReportDefinition.Sections,
''' so indexes 0 to 5 must stay in step with the layout's section order. CachedActiveJobsList builds
''' a fresh ActiveJobsList on each CreateReport call and hands over its own Site. Its caching
''' settings are constants, and their setters drop any assigned value.
''' </summary>
Public Class ActiveJobsList
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Like the other overrides here, this returns a constant and ignores assignment, so this
    ''' instance cannot be pointed at another layout at run time.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            ' Must stay equal to the .rpt file name, because the engine uses it together with
            ' FullResourceName to locate the embedded layout.
            Return "ActiveJobsList.rpt"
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
            ' Qualified form of ResourceName. The prefix has to match the namespace the .rpt is
            ' embedded under, or the layout cannot be loaded.
            Return "Pelviria.ActiveJobsList.rpt"
        End Get
        Set
            'do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' The two attributes keep each section accessor out of the property browser and out of
    ''' designer serialization, so these properties are for code use only.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property ReportHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Sections are looked up by position, not by name. Adding, removing or reordering
            ' sections in the layout silently changes what each accessor returns.
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
    
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property PageHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property DetailSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property DetailSection3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' DetailSection3 sits right after DetailSection1, at index 3. The digit in a name does
            ' not follow its index, so map by index when editing the layout.
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property ReportFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
    
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property PageFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' The page footer is the last section, at index 5, after the report footer at index 4.
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property
End Class

''' <summary>
''' Every member returns either a constant or a new report, and setting the properties has no
''' effect. Different caching settings need a subclass that overrides these Overridable members.
''' </summary>
<System.Drawing.ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")>  _
Public Class CachedActiveJobsList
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
            ' Uses the library's default timeout constant instead of a value of its own.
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
        ' Builds a new report on every call, and the component keeps no reference to it.
        Dim rpt As ActiveJobsList = New ActiveJobsList()
        ' Copies this component's Site to the report. When the component is not sited, both are
        ' Nothing.
        rpt.Site = Me.Site
        Return rpt
    End Function
    
    ''' <summary>
    ''' This method returns the CacheKey string used to uniquely identify an instance of the CachedReport for Report Caching.
    ''' By default, it returns Nothing which indicates do not perform report caching.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' The request argument is never read, so every request yields the same Nothing key.
        Dim key As String = Nothing
        Return key
    End Function
End Class
