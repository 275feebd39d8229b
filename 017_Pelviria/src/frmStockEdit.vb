Partial Public Class frmStockEdit
    Inherits System.Windows.Forms.Form

#Region "Declarations"


#End Region

End Class
