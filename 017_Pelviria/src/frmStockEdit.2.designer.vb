Partial Class frmStockEdit
     Inherits System.Windows.Forms.Form

End Class
