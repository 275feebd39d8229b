Namespace dsOrderTypesLookup2TableAdapters

    ''' <summary>
    ''' The table adapter of dsOrderTypesLookup2 as OrderForm's designer places it: a component whose
    ''' ClearBeforeFill says whether a fill empties the table first.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    Partial Public Class OrderTypesTableAdapter
        Inherits System.ComponentModel.Component

        Public Property ClearBeforeFill As Boolean = True

    End Class

End Namespace
