''' <summary>
''' Typed Crystal report class bound to the Holding.rpt resource embedded in the assembly.
''' ResourceName and FullResourceName tell the base class which resource to load. Their setters
''' ignore assignments, so the report stays tied to that one resource. The read-only section
''' properties return the report definition's sections by position and are hidden from the property
''' grid and from designer serialization.
''' </summary>
Public Class Holding
  Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

  Public Sub New()
    MyBase.New()
  End Sub

  Public Overrides Property ResourceName() As String
    Get
      Return "Holding.rpt"
    End Get
    Set(ByVal value As String)
      ' Do nothing
    End Set
  End Property

    ''' <summary>
    ''' Always True; the setter ignores assignments, so the base class reads the same value every
    ''' time.
    ''' </summary>
    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
            ' Do nothing
        End Set
    End Property

  Public Overrides Property FullResourceName() As String
    Get
      ' This must match the full name of the embedded resource, which is the Pelviria namespace
      ' plus the file name. Otherwise the report cannot be found.
      Return "Pelviria.Holding.rpt"
    End Get
    Set(ByVal value As String)
      ' Do nothing
    End Set
  End Property

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
  Public ReadOnly Property ReportHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      ' Sections are fetched by zero-based index, so each property relies on the section order
      ' stored in Holding.rpt. Adding, removing or reordering sections in that file shifts which
      ' section each name returns. An index past the last section fails only when the property is
      ' read.
      Return Me.ReportDefinition.Sections(0)
    End Get
  End Property
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
  Public ReadOnly Property PageHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      Return Me.ReportDefinition.Sections(1)
    End Get
  End Property
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
  Public ReadOnly Property GroupHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      Return Me.ReportDefinition.Sections(2)
    End Get
  End Property
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
  Public ReadOnly Property DetailSection1() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      Return Me.ReportDefinition.Sections(3)
    End Get
  End Property
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
  Public ReadOnly Property GroupFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      Return Me.ReportDefinition.Sections(4)
    End Get
  End Property
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
  Public ReadOnly Property GroupFooterSection3() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      ' The name ends in 3, but the index is 5, straight after GroupFooterSection1 at 4, so go by
      ' the index rather than the number in the name.
      Return Me.ReportDefinition.Sections(5)
    End Get
  End Property
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
  Public ReadOnly Property ReportFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      Return Me.ReportDefinition.Sections(6)
    End Get
  End Property
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
  Public ReadOnly Property PageFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      ' Index 7 is the last mapped section, so the page footer follows the report footer in the
      ' section list.
      Return Me.ReportDefinition.Sections(7)
    End Get
  End Property
End Class
