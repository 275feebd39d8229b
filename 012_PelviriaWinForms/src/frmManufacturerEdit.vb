''' <summary>
''' Adds only a help button; name entry comes from frmGeneralNameEdit.
''' </summary>
Public Class frmManufacturerEdit
    Inherits frmGeneralNameEdit

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub
End Class
