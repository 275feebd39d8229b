Partial Class frmPelviriaReportDesigner
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds form-level references to 41 menu items and 2 separators. Each is declared WithEvents,
    ''' so any handler in the form whose Handles clause names one of these fields is attached to
    ''' whatever object the field currently holds. Each field is Nothing until assigned, and
    ''' reassigning a field moves its Handles-bound handlers to the new object automatically.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem106 As ToolStripMenuItem
    ''' <summary>
    ''' A separator only draws a dividing line. Its place among the items comes from the order it is
    ''' added to a menu's item collection, not from where it is declared here.
    ''' </summary>
    Friend WithEvents ToolStripSeparator18 As ToolStripSeparator
    Friend WithEvents ToolStripMenuItem107 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem108 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem109 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem110 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem111 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem112 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem113 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem114 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem115 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem116 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem117 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem118 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem119 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem120 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem121 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem122 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem123 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem124 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem125 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem126 As ToolStripMenuItem
    ''' <summary>
    ''' Friend access lets any code in the same assembly reach these controls, not just this form.
    ''' </summary>
    Friend WithEvents ToolStripSeparator19 As ToolStripSeparator
    Friend WithEvents ToolStripMenuItem127 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem128 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem129 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem130 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem131 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem132 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem133 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem134 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem135 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem136 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem137 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem138 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem139 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem140 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem141 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem142 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem143 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem144 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem145 As ToolStripMenuItem
    ''' <summary>
    ''' Setting any of these fields to Nothing detaches its Handles-bound handlers without disposing
    ''' the item itself.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem146 As ToolStripMenuItem
End Class
