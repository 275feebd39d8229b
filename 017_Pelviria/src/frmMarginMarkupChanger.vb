Imports Cats = IXTETOR.Products.Categories

''' <summary>
''' Changes the default retail and trade margins (%) of a product category or subcategory, and
''' optionally applies them to the products already in it. OK saves; the products list is then
''' rebuilt by the caller.
''' </summary>
Public Class frmMarginMarkupChanger
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Picks which group of Cats methods Load and OK use.
    ''' </summary>
    Public Enum CategoryTypes
        ctCategory
        ctSubcategory
    End Enum

    ''' <summary>
    ''' The caller must set these three properties before showing the form. Load reads them, and
    ''' CategoryId is a category or subcategory id depending on CategoryType.
    ''' </summary>
    Public Property CategoryType As CategoryTypes
    Public Property CategoryId As Integer
    Public Property CategoryName As String

    ''' <summary>
    ''' Margins range from 0 to 99.99 with two decimals. Setting Value outside that range throws, so
    ''' a stored default outside it makes Load fail.
    ''' </summary>
    Friend WithEvents nudRetailMargin As New NumericUpDown With {.DecimalPlaces = 2, .Minimum = 0, .Maximum = 99.99D, .Width = 90}
    Friend WithEvents nudTradeMargin As New NumericUpDown With {.DecimalPlaces = 2, .Minimum = 0, .Maximum = 99.99D, .Width = 90}
    Friend WithEvents cbApplyToProducts As New CheckBox With {.AutoSize = True, .Text = "Apply these margins to the products already in it"}
    Friend WithEvents btnOK As New Button With {.Text = "OK"}
    ''' <summary>
    ''' Only Cancel closes the form by itself. OK closes it only once btnOK_Click has saved and set
    ''' DialogResult.
    ''' </summary>
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        AcceptButton = btnOK
        CancelButton = btnCancel
        ' Two columns filled row by row: each label sits beside its box, the checkbox spans a full
        ' row, and OK and Cancel share the last row.
        Dim layout As New TableLayoutPanel With {.ColumnCount = 2, .AutoSize = True, .Padding = New Padding(8)}
        layout.Controls.Add(New Label With {.Text = "Retail margin %", .AutoSize = True})
        layout.Controls.Add(nudRetailMargin)
        layout.Controls.Add(New Label With {.Text = "Trade margin %", .AutoSize = True})
        layout.Controls.Add(nudTradeMargin)
        layout.Controls.Add(cbApplyToProducts)
        layout.SetColumnSpan(cbApplyToProducts, 2)
        layout.Controls.Add(btnOK)
        layout.Controls.Add(btnCancel)
        Controls.Add(layout)
    End Sub

    Private Sub frmMarginMarkupChanger_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' This runs at Load, after the caller has set the properties, not in the constructor.
        Text = "Margins - " & CategoryName
        If CategoryType = CategoryTypes.ctCategory Then
            nudRetailMargin.Value = CDec(Cats.DefaultRetailMargin(CategoryId, Nothing))
            nudTradeMargin.Value = CDec(Cats.DefaultTradeMargin(CategoryId, Nothing))
        Else
            ' Subcategory defaults may be Nothing, and If(..., 0) shows them as 0. For example, a
            ' subcategory with no retail default opens at 0.00.
            nudRetailMargin.Value = CDec(If(Cats.Subcategories.DefaultRetailMargin(CategoryId, Nothing), 0))
            nudTradeMargin.Value = CDec(If(Cats.Subcategories.DefaultTradeMargin(CategoryId, Nothing), 0))
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' The boxes hold Decimal values, but the update methods take Double.
        Dim retail As Double = CDbl(nudRetailMargin.Value)
        Dim trade As Double = CDbl(nudTradeMargin.Value)
        If CategoryType = CategoryTypes.ctCategory Then
            ' The defaults are always saved. Products are changed only when the checkbox is
            ' ticked.
            Cats.UpdateDefaultRetailMargin(CategoryId, retail, Nothing)
            Cats.UpdateDefaultTradeMargin(CategoryId, trade, Nothing)
            If cbApplyToProducts.Checked Then
                Cats.UpdateProductsRetailMargin(CategoryId, retail, Nothing)
                Cats.UpdateProductsTradeMargin(CategoryId, trade, Nothing)
            End If
        Else
            ' This is the same sequence against the subcategory methods, using CategoryId as the
            ' subcategory id.
            Cats.Subcategories.UpdateDefaultRetailMargin(CategoryId, retail, Nothing)
            Cats.Subcategories.UpdateDefaultTradeMargin(CategoryId, trade, Nothing)
            If cbApplyToProducts.Checked Then
                Cats.Subcategories.UpdateProductsRetailMargin(CategoryId, retail, Nothing)
                Cats.Subcategories.UpdateProductsTradeMargin(CategoryId, trade, Nothing)
            End If
        End If
        ' This line is reached only after every update returns. If one throws, the form stays open
        ' and the caller does not get OK.
        DialogResult = DialogResult.OK
    End Sub

End Class
