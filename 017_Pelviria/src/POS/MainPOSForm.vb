Imports Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.OrderStatus.Interfaces
Imports Pelviria.Pro.WPF.ViewModels.POS.Orders
Imports Pelviria.Pro.WPF.Views.POS
Imports Pelviria.Pro.WPF.Views.POS.Orders
Imports Pelviria.PaymentSense

Namespace POS
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class MainPOSForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each control field here is Friend WithEvents. Code anywhere in the same assembly can reach
    ''' it, and any Handles clause that names it binds to whatever instance the field holds at the
    ''' time. An ImageList is a component rather than a control, so it belongs to no Controls
    ''' collection.
    ''' </summary>
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Putting a new button into one of these fields moves its Handles handlers to the new
    ''' instance. The new button only appears on screen once it is added to a parent's Controls
    ''' collection.
    ''' </summary>
    Friend WithEvents btnRefund As System.Windows.Forms.Button
    ''' <summary>
    ''' This timer also raises Tick on the UI thread, as do Timer1 and timScrollAnimate.
    ''' </summary>
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    ''' <summary>
    ''' A Panel clips any child that lies outside its bounds, and it shows scroll bars only when
    ''' AutoScroll is set. Moving a child does not by itself change the area that is visible.
    ''' </summary>
    Friend WithEvents pnButtons As System.Windows.Forms.Panel
    Friend WithEvents btnZero As System.Windows.Forms.Button
    Friend WithEvents btnFloat As System.Windows.Forms.Button
    Friend WithEvents pnHideButtonPanelScrollBar As System.Windows.Forms.Panel
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    ''' <summary>
    ''' A Button raises Click for a mouse click and also for Space while it has focus. A Click
    ''' handler alone cannot tell which input caused it.
    ''' </summary>
    Friend WithEvents btnScrollLeft As System.Windows.Forms.Button
    Friend WithEvents btnScrollRight As System.Windows.Forms.Button
    Friend WithEvents timScrollAnimate As System.Windows.Forms.Timer
    Friend WithEvents pnHelp As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox11 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox12 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox13 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox14 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox15 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox16 As System.Windows.Forms.PictureBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnQty As System.Windows.Forms.Button
    Friend WithEvents btnWindow As System.Windows.Forms.Button
    Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents PictureBox17 As System.Windows.Forms.PictureBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents btnCancelSale As System.Windows.Forms.Button
    Friend WithEvents PictureBox18 As System.Windows.Forms.PictureBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents lblClock As System.Windows.Forms.Label
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so a Tick handler can update controls
    ''' such as lblClock without Invoke. It does not tick while that thread is busy.
    ''' </summary>
    Friend WithEvents timClock As System.Windows.Forms.Timer
    ''' <summary>
    ''' A LinkLabel reports a click on its link text through LinkClicked, not through Click alone.
    ''' It does not mark the link as visited unless code sets LinkVisited.
    ''' </summary>
    Friend WithEvents hlCancellableWarning As System.Windows.Forms.LinkLabel
    ''' <summary>
    ''' A TableLayoutPanel places each child in a row and column cell. Hiding a child shrinks its
    ''' row only when that row is AutoSize; a fixed or percent row keeps its space.
    ''' </summary>
    Friend WithEvents tlpCancellableWarnings As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpWarnings As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents imgWarning3 As System.Windows.Forms.PictureBox
    Friend WithEvents lblRemainingLabel As System.Windows.Forms.Label
    Friend WithEvents lblRemaining As System.Windows.Forms.Label
    Friend WithEvents imgWarning4 As System.Windows.Forms.PictureBox
    Friend WithEvents lblDiscountLabel As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Timers, the tooltip and the image list are components, not controls, so disposing the form's
    ''' controls does not reach them. They are released only through a container such as this one or
    ''' by disposing them directly.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents btnClose As System.Windows.Forms.Button
    ''' <summary>
    ''' A ToolTip keeps its text per control through SetToolTip and GetToolTip. To read or change a
    ''' control's tip, call this component rather than the control.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnEnter As System.Windows.Forms.Button
    Friend WithEvents btnTotal As System.Windows.Forms.Button
    ''' <summary>
    ''' TextChanged fires for every change to Text, including changes made in code. A handler that
    ''' sets Text itself can therefore raise the event again.
    ''' </summary>
    Friend WithEvents txtSku As System.Windows.Forms.TextBox
    Friend WithEvents btnCustomer As System.Windows.Forms.Button
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents imgWarning As System.Windows.Forms.PictureBox
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    ''' <summary>
    ''' Interval is in milliseconds and defaults to 100, so an unchanged timer ticks about ten times
    ''' a second. Tick fires only while Enabled is True, and Enabled starts as False.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents imgWarning2 As System.Windows.Forms.PictureBox
    Friend WithEvents btnLoadSaveOrder As System.Windows.Forms.Button
    Friend WithEvents lblOrderNumber As System.Windows.Forms.Label
    Friend WithEvents lblCustomerName As System.Windows.Forms.Label
    Friend WithEvents lblDeposit As System.Windows.Forms.Label
    Friend WithEvents lblDiscount As System.Windows.Forms.Label
    Friend WithEvents lblDepositLabel As System.Windows.Forms.Label
    Friend WithEvents lblSearchBoxHeading As System.Windows.Forms.Label
    Friend WithEvents lblTotalLabel As System.Windows.Forms.Label
    Friend WithEvents lblTotalWithDeposit As System.Windows.Forms.Label
    Friend WithEvents lblTotalWithDepositLabel As System.Windows.Forms.Label
    Friend WithEvents NotesTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnEditNotes As System.Windows.Forms.Button
    Friend WithEvents btnModifyOrder As System.Windows.Forms.Button
    ''' <summary>
    ''' With ReadOnly set, a TextBox can still be focused, selected and copied. With Enabled set to
    ''' False, it is greyed out and cannot take focus.
    ''' </summary>
    Friend WithEvents txtGenHelp As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Controls docked to the same edge are laid out in reverse z-order. The order in which
    ''' children are added to a panel decides which one sits nearest that edge.
    ''' </summary>
    Friend WithEvents MainPanel As System.Windows.Forms.Panel
    Friend WithEvents NotesHeaderPanel As System.Windows.Forms.Panel
    Friend WithEvents SaleHeaderPanel As System.Windows.Forms.Panel
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents btnTouchScreen As System.Windows.Forms.Button
    Friend WithEvents TouchButtonsPanel As System.Windows.Forms.Panel
    ''' <summary>
    ''' ElementHost places WPF content inside this Windows Forms form. OrderItemsElementHost and
    ''' OrderDetailsWpfElementHost do the same.
    ''' </summary>
    Friend WithEvents TouchButtonsElementHost As System.Windows.Forms.Integration.ElementHost
    ''' <summary>
    ''' A Splitter resizes the control docked just before it in the docking order. It only works
    ''' when it and that control share a dock edge and sit in that order.
    ''' </summary>
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    ''' <summary>
    ''' An ElementHost shows a single WPF element through its Child property. Setting Child replaces
    ''' whatever element it showed before.
    ''' </summary>
    Friend WithEvents OrderItemsElementHost As System.Windows.Forms.Integration.ElementHost
    Friend WithEvents ClassicPOSContainer As System.Windows.Forms.Panel
    Friend WithEvents PictureBox19 As System.Windows.Forms.PictureBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents OrderDetailsWpfElementHost As System.Windows.Forms.Integration.ElementHost
    ''' <summary>
    ''' This field and the ones below it are not WithEvents, so no Handles clause can reach events
    ''' raised by the objects they hold. Handlers for those objects need AddHandler and
    ''' RemoveHandler.
    ''' </summary>
    Private _orderStatusContextFactory As IOrderStatusContextFactory
    ''' <summary>
    ''' Declared WithEvents, so any Handles clauses on the order's events follow this field.
    ''' Assigning a new order moves those handlers to it, and assigning Nothing detaches them from
    ''' the old one.
    ''' </summary>
    Friend WithEvents _posOrder As IPosOrder
    ''' <summary>
    ''' Holds False until code sets it.
    ''' </summary>
    Private _polePresent As Boolean
    ''' <summary>
    ''' Until assigned this holds the enum member whose value is 0.
    ''' </summary>
    Private _stockControlMode As IXTETOR.Config.Products.StockControlModes
    ''' <summary>
    ''' PosOrderDetailsView comes from the WPF views namespace. Inside this form it can be shown
    ''' only as the Child of an ElementHost, such as OrderDetailsWpfElementHost.
    ''' </summary>
    Private _orderDetailsProductsView As PosOrderDetailsView
    ''' <summary>
    ''' Terminal comes from the PaymentSense namespace. Handlers attached to it with AddHandler stay
    ''' on the old object when this field is reassigned, unless they are removed first.
    ''' </summary>
    Private _cardTerminal As Terminal
    ''' <summary>
    ''' Starts as False. The field is not tied to the Visible property of ClassicPOSContainer, so
    ''' the two can differ unless code keeps them in step.
    ''' </summary>
    Private _classicPosPanelVisible As Boolean
    ''' <summary>
    ''' A WPF element has only one logical parent. This view can therefore be the Child of only one
    ''' ElementHost at a time, and the same holds for the line items view below.
    ''' </summary>
    Private _posButtonsView As POSButtonsView
    ''' <summary>
    ''' Because it is a separate WPF element from the buttons view, it can be hosted, replaced or
    ''' left empty independently of that view.
    ''' </summary>
    Private _posButtonsLineItemsView As PosButtonsLineItemsView
End Class

End Namespace
