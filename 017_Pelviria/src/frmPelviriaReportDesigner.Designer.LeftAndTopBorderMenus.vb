Partial Class frmPelviriaReportDesigner
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Being declared WithEvents, any method in this class with a Handles clause for one of these
    ''' items is attached when the field is assigned and detached when it is reassigned or set to
    ''' Nothing, so replacing an item object moves the handler to the new instance.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem66 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A ToolStripSeparator only draws a dividing line between neighbouring items and cannot be
    ''' selected by the user.
    ''' </summary>
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem67 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem68 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem69 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem70 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem71 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Each field holds Nothing until an instance is assigned, so reading a property such as Text
    ''' or Enabled before the menu items are created throws a NullReferenceException.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem72 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem73 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem74 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem75 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem76 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem77 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem78 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The numeric suffixes are only identifiers; an item's place in a menu comes from its position
    ''' in its parent's DropDownItems collection, not from the order or numbering of these fields.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem79 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem80 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem81 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem82 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem83 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem84 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem85 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem86 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem87 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem88 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem89 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem90 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem91 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem92 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem93 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Friend scope lets any code in the same assembly read or reassign these fields, and because
    ''' of WithEvents a reassignment made outside the form still moves this form's Handles-bound
    ''' handlers to the new object.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem94 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem95 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem96 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem97 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem98 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem99 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem100 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem101 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem102 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem103 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem104 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Removing a declaration makes every Handles clause that names it fail to compile, so retarget
    ''' or remove those handlers along with it.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem105 As System.Windows.Forms.ToolStripMenuItem
End Class
