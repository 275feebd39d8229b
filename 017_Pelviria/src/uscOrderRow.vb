''' <summary>
''' Shows one order line as six side-by-side column panels. Each property setter stores its value in
''' a backing field and pushes it straight into the matching child control. The width setters resize
''' the panels so rows can line up. PriceEach computes the total from the stored Quantity, so
''' Quantity must be set first. All six columns share one pen for their borders.
''' </summary>
Public Class uscOrderRow
    ''' <summary>
    ''' A single pen is used by every paint handler, so changing its colour or width restyles all
    ''' column borders at once.
    ''' </summary>
    Dim BorderPen As New Pen(Color.Gainsboro, 2)

    Private _SKU As Integer
    Private _Description As String
    Private _Quantity As Single
    Private _PriceEach As Single
    Private _Status As String

    Private _Col1Width As Integer
    Private _Col2Width As Integer
    Private _Col3Width As Integer
    Private _Col4Width As Integer
    Private _Col5Width As Integer
    Private _Col6Width As Integer
    Property SKU() As Integer
        Get
            Return _SKU
        End Get
        Set(value As Integer)
            _SKU = value
            ' The Integer becomes label text by implicit conversion.
            Me.lblSKU.Text = value
        End Set
    End Property

    Property Description() As String
        Get
            Return _Description
        End Get
        Set(value As String)
            _Description = value
            Me.lblDescription.Text = value
        End Set
    End Property

    Property Quantity() As Single
        Get
            Return _Quantity
        End Get
        Set(value As Single)
            _Quantity = value
            ' NumericUpDown.Value is Decimal, so the Single is converted implicitly. A value
            ' outside the control's Minimum and Maximum makes this throw
            ' ArgumentOutOfRangeException after _Quantity is already stored. This setter does not
            ' refresh lblTotal.
            Me.NumericUpDown1.Value = value

        End Set
    End Property

    Property PriceEach() As Single
        Get
            Return _PriceEach
        End Get
        Set(value As Single)
            _PriceEach = value
            Me.txtPriceEach.Text = value
            ' The total uses the Quantity already stored. With Quantity 3 and then PriceEach 2.5,
            ' the label reads 7.5. Setting PriceEach before Quantity shows 0, and a later Quantity
            ' change leaves that stale total in place.
            Me.lblTotal.Text = Quantity * value

        End Set
    End Property

    Property Col1Width() As Integer
        Get
            Return _Col1Width
        End Get
        Set(value As Integer)
            _Col1Width = value
            ' Each width setter resizes only its own panel, so aligning rows depends on the caller
            ' giving every row the same six widths.
            Me.Panel1.Width = _Col1Width
        End Set
    End Property

    Property Col2Width() As Integer
        Get
            Return _Col2Width
        End Get
        Set(value As Integer)
            _Col2Width = value
            Me.Panel2.Width = _Col2Width
        End Set
    End Property

    Property Col3Width() As Integer
        Get
            Return _Col3Width
        End Get
        Set(value As Integer)
            _Col3Width = value
            Me.Panel3.Width = _Col3Width
        End Set
    End Property

    Property Col4Width() As Integer
        Get
            Return _Col4Width
        End Get
        Set(value As Integer)
            _Col4Width = value
            Me.Panel4.Width = _Col4Width
        End Set
    End Property

    Property Col5Width() As Integer
        Get
            Return _Col5Width
        End Get
        Set(value As Integer)
            _Col5Width = value
            Me.Panel5.Width = _Col5Width
        End Set
    End Property

    Property Col6Width() As Integer
        Get
            Return _Col6Width
        End Get
        Set(value As Integer)
            _Col6Width = value
            Me.Panel6.Width = _Col6Width
        End Set
    End Property

    ''' <summary>
    ''' Copies the row colour into every column panel so the whole row changes colour together.
    ''' </summary>
    Private Sub uscBasketRow_BackColorChanged(sender As Object, e As EventArgs) Handles MyBase.BackColorChanged
        Me.Panel1.BackColor = Me.BackColor
        Me.Panel2.BackColor = Me.BackColor
        Me.Panel3.BackColor = Me.BackColor
        Me.Panel4.BackColor = Me.BackColor
        Me.Panel5.BackColor = Me.BackColor
        Me.Panel6.BackColor = Me.BackColor
    End Sub

    ''' <summary>
    ''' Draws a bottom line and a right-hand line on the label's surface, but sizes both from
    ''' Panel1. The border therefore fits only while the label fills its panel.
    ''' </summary>
    Private Sub lblSKU_Paint(sender As Object, e As PaintEventArgs) Handles lblSKU.Paint
        Dim objGraphics As Graphics
        objGraphics = e.Graphics
        objGraphics.DrawLine(BorderPen, 0, Panel1.Height, Panel1.Width, Panel1.Height)
        objGraphics.DrawLine(BorderPen, Panel1.Width, Panel1.Top, Panel1.Width, Panel1.Height)
    End Sub

    Private Sub lblDescription_Paint(sender As Object, e As PaintEventArgs) Handles lblDescription.Paint
        Dim objGraphics As Graphics
        objGraphics = e.Graphics
        objGraphics.DrawLine(BorderPen, 0, Panel2.Height, Panel2.Width, Panel2.Height)
        objGraphics.DrawLine(BorderPen, Panel2.Width, Panel2.Top, Panel2.Width, Panel2.Height)
    End Sub

    ''' <summary>
    ''' Columns three and four paint on the panel itself rather than on a label inside it.
    ''' </summary>
    Private Sub Panel3_Paint(sender As Object, e As PaintEventArgs) Handles Panel3.Paint
        Dim objGraphics As Graphics
        objGraphics = e.Graphics
        objGraphics.DrawLine(BorderPen, 0, Panel3.Height, Panel3.Width, Panel3.Height)
        objGraphics.DrawLine(BorderPen, Panel3.Width, Panel3.Top, Panel3.Width, Panel3.Height)
    End Sub

    Private Sub Panel4_Paint(sender As Object, e As PaintEventArgs) Handles Panel4.Paint
        Dim objGraphics As Graphics
        objGraphics = e.Graphics
        objGraphics.DrawLine(BorderPen, 0, Panel4.Height, Panel4.Width, Panel4.Height)
        objGraphics.DrawLine(BorderPen, Panel4.Width, Panel4.Top, Panel4.Width, Panel4.Height)
    End Sub

    Private Sub lblTotal_Paint(sender As Object, e As PaintEventArgs) Handles lblTotal.Paint
        Dim objGraphics As Graphics
        objGraphics = e.Graphics
        objGraphics.DrawLine(BorderPen, 0, Panel5.Height, Panel5.Width, Panel5.Height)
        objGraphics.DrawLine(BorderPen, Panel5.Width, Panel5.Top, Panel5.Width, Panel5.Height)
    End Sub

    Private Sub lblStatus_Paint(sender As Object, e As PaintEventArgs) Handles lblStatus.Paint
        Dim objGraphics As Graphics
        objGraphics = e.Graphics
        objGraphics.DrawLine(BorderPen, 0, Panel6.Height, Panel6.Width, Panel6.Height)
        objGraphics.DrawLine(BorderPen, Panel6.Width, Panel6.Top, Panel6.Width, Panel6.Height)
    End Sub


End Class
