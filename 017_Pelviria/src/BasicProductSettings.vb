''' <summary>
''' The product details OrderForm keeps for the line being entered (ProductDetailsCache); the
''' form clears it when the line changes.
''' </summary>
Public Class BasicProductSettings
End Class
