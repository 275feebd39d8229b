' Holds the nested types and text-change handlers of the product bulk editor. Once `_initalised`
' is set, editing a field's text box switches that field's button to the edit image through
' `SetButtonImage`. `ControlEditInfo` records a control's value at the moment the control is
' attached, and can later put that value back or blank the control. `TaxStore` pairs a tax id with
' its rate, and `BulkEditFormCreateReasons` lists why the form was opened.
Partial Public Class frmProductBulkEditor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Text changes made while `_initalised` is False, such as values loaded into the box, leave
    ''' the button image alone. Only later edits mark the condition notes as changed.
    ''' </summary>
    Private Sub txtProductConditionNotes_TextChanged(sender As Object, e As EventArgs) Handles txtProductConditionNotes.TextChanged
        If _initalised Then
            SetButtonImage(btnConditionNotes, ButtonImageStates.bisEdit)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same `_initalised` guard as the condition notes handler, so only edits made after
    ''' initialisation set `btnTags` to the edit image.
    ''' </summary>
    Private Sub txtTags_TextChanged(sender As Object, e As EventArgs) Handles txtTags.TextChanged
        If _initalised Then
            SetButtonImage(btnTags, ButtonImageStates.bisEdit)
        End If
    End Sub

#Region " Classes "

    ''' <summary>
    ''' Image states passed to `SetButtonImage`; the handlers above select `bisEdit` whenever a
    ''' field's text changes.
    ''' </summary>
    Private Enum ButtonImageStates
        bisNoChange
        bisEdit
        bisZero
    End Enum

    Private Class TaxStore
        Public TaxId As Integer
        Public TaxRate As Double
        ''' <summary>
        ''' The rate arrives as a Decimal and is stored as a Double, so a rate such as 17.5 becomes
        ''' 17.5 but may lose exact decimal precision.
        ''' </summary>
        Public Sub New(Id As Integer, Rate As Decimal)
            TaxId = Id
            TaxRate = Convert.ToDouble(Rate)
        End Sub
    End Class

    Private Class ControlEditInfo

        Private _OriginalControlValue As Object
        Private _AssociatedControl As Control

        Public Property OriginalControlValue() As Object
            Get
                Return _OriginalControlValue
            End Get
            Set(ByVal Value As Object)
                _OriginalControlValue = Value
            End Set
        End Property

        ''' <summary>
        ''' The setter takes a snapshot of the control's value as the original: Text for a TextBox,
        ''' SelectedValue for a ComboBox, CheckState for a CheckBox. Any other control type throws,
        ''' and a snapshot taken after the user edits would restore the edited value.
        ''' </summary>
        Public Property AssociatedControl() As Control
            Get
                Return _AssociatedControl
            End Get
            Set(value As Control)
                _AssociatedControl = value
                If TypeOf value Is TextBox Then
                    OriginalControlValue = CType(value, TextBox).Text
                ElseIf TypeOf value Is ComboBox Then
                    OriginalControlValue = CType(value, ComboBox).SelectedValue
                ElseIf TypeOf value Is CheckBox Then
                    OriginalControlValue = CType(value, CheckBox).CheckState
                Else
                    Throw New Exception("Prpoerty AssociatedControl() - unknown control type!")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigns through the property so that the original value is captured at construction.
        ''' </summary>
        Public Sub New(ControlAssociatedWithButton As Control)
            AssociatedControl = ControlAssociatedWithButton
        End Sub

        ''' <summary>
        ''' For a ComboBox, a snapshot of Nothing (no selection) is restored as SelectedValue 0.
        ''' </summary>
        Public Sub RestoreValue()
            If TypeOf AssociatedControl Is TextBox Then
                AssociatedControl.Text = OriginalControlValue
            ElseIf TypeOf AssociatedControl Is ComboBox Then
                CType(AssociatedControl, ComboBox).SelectedValue = IIf(OriginalControlValue Is Nothing, 0, OriginalControlValue)
            ElseIf TypeOf AssociatedControl Is CheckBox Then
                CType(AssociatedControl, CheckBox).CheckState = OriginalControlValue
            Else
                Throw New Exception("RestoreValue() - unknown control type!")
            End If
        End Sub

        ''' <summary>
        ''' Text boxes and combo boxes are blanked through their Text, and check boxes are set
        ''' unchecked.
        ''' </summary>
        Public Sub ZeroValue()
            If TypeOf AssociatedControl Is TextBox Then
                AssociatedControl.Text = String.Empty
            ElseIf TypeOf AssociatedControl Is ComboBox Then
                AssociatedControl.Text = String.Empty
            ElseIf TypeOf AssociatedControl Is CheckBox Then
                CType(AssociatedControl, CheckBox).Checked = False
            Else
                Throw New Exception("ZeroValue() - unknown control type!")
            End If
        End Sub
    End Class
#End Region

    ''' <summary>
    ''' `befcrUnknown` is 0, so an unset variable of this enum reads as unknown.
    ''' </summary>
    Enum BulkEditFormCreateReasons
        befcrUnknown = 0
        befcrEditProducts = 1
        befcrEditCategory = 2
        befcrEditSubcategory = 3
    End Enum


End Class
