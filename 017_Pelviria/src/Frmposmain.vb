' Declares the main point-of-sale window as a partial Windows Forms form. The shown declaration
' holds the form's controls as WithEvents fields, a shared list that outlives any single form
' instance, an unassigned card terminal reference and a drag flag exposed as a property.
' WithEvents fields let handler methods attach through Handles clauses that refer to those field
' names, so renaming a field breaks every Handles clause that uses it. The regions group payment,
' menu and message members by topic but hold no code in this declaration.
Imports System.Threading
Imports Pelviria.helpers
Imports System.Data.SqlClient
Imports IXTETOR.Logging.FileLogger
Imports IXTETOR.Logging
Imports Pelviria.PaymentSense.UI
Imports Pelviria.helpers.forms
Imports Pelviria.PaymentSense
Imports IXTETOR.Orders

Partial Public Class frmPOSMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared and created once when the class is first used, so every frmPOSMain instance reads and
    ''' writes the same list, and its contents persist after a form closes. ArrayList is untyped:
    ''' items come back as Object and need a cast, and nothing prevents elements of different types
    ''' being mixed.
    ''' </summary>
    Public Shared OriginalList As New ArrayList()

    ' smooth scroll

    ' has a details been scrolled off to the left

    ' is an order loaded

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

    ' used for customer orders

    ' Determines if a key has been handled (e.g. end of barcode) or if standad keypress action should be used

    ''' <summary>
    ''' Holds order Lines for total calculation
    ''' </summary>
    ''' <remarks>Need to be a in a central location - requirement for Test Harness</remarks>
    Private OrderDetailsForTotals As List(Of OrderDetails.SummaryData)

    ''' <summary>
    ''' Holds order Lines that will not change for display on the main screen
    ''' </summary>
    ''' <remarks>Need to be a in a central location - requirement for Test </remarks>
    Private OrderDetailsForDisplay As List(Of OrderDetails.SummaryData)

    ''' <summary>
    ''' Has no initialiser, so the field holds Nothing until it is assigned. Calling any member on
    ''' it before that throws a NullReferenceException. The Terminal type is resolved through the
    ''' imported namespaces.
    ''' </summary>
    Private CardTerminal As Terminal


    ''' <summary>
    ''' Each WithEvents field lets methods subscribe through Handles clauses. Assigning a different
    ''' control to the field detaches those handlers from the old control and attaches them to the
    ''' new one.
    ''' </summary>
    Friend WithEvents lblDiscountLabel As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnRefund As Button
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents pnButtons As Panel
    Friend WithEvents btnZero As Button
    Friend WithEvents btnFloat As Button
    Friend WithEvents pnHideButtonPanelScrollBar As Panel
    Friend WithEvents btnOpen As Button
    Friend WithEvents btnScrollLeft As Button
    Friend WithEvents btnScrollRight As Button
    Friend WithEvents timScrollAnimate As System.Windows.Forms.Timer
    Friend WithEvents pnHelp As Panel
    ''' <summary>
    ''' ShapeContainer is the PowerPacks host that draws shapes such as RectangleShape1. A shape
    ''' appears only after it is parented to a container.
    ''' </summary>
    Friend WithEvents ShapeContainer1 As PowerPacks.ShapeContainer
    Friend WithEvents RectangleShape1 As PowerPacks.RectangleShape
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents PictureBox4 As PictureBox
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents PictureBox6 As PictureBox
    Friend WithEvents PictureBox5 As PictureBox
    Friend WithEvents Label12 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents PictureBox7 As PictureBox
    Friend WithEvents Label14 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents PictureBox9 As PictureBox
    Friend WithEvents PictureBox8 As PictureBox
    Friend WithEvents Label18 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Panel4 As Panel
    Friend WithEvents PictureBox11 As PictureBox
    Friend WithEvents PictureBox12 As PictureBox
    Friend WithEvents PictureBox13 As PictureBox
    Friend WithEvents PictureBox14 As PictureBox
    Friend WithEvents PictureBox15 As PictureBox
    Friend WithEvents PictureBox16 As PictureBox
    Friend WithEvents Label20 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents Label29 As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents Label32 As Label
    Friend WithEvents btnPrint As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents btnQty As Button
    Friend WithEvents btnWindow As Button
    Friend WithEvents PictureBox10 As PictureBox
    Friend WithEvents Label25 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents PictureBox17 As PictureBox
    Friend WithEvents Label34 As Label
    Friend WithEvents Label33 As Label
    Friend WithEvents btnCancelSale As Button
    Friend WithEvents PictureBox18 As PictureBox
    Friend WithEvents Label36 As Label
    Friend WithEvents Label35 As Label
    Friend WithEvents lblClock As Label
    ''' <summary>
    ''' Windows Forms timers raise Tick on the UI thread, so their handlers can update labels such
    ''' as lblClock without Invoke. A slow handler freezes the whole window while it runs.
    ''' </summary>
    Friend WithEvents timClock As System.Windows.Forms.Timer
    Friend WithEvents hlCancellableWarning As LinkLabel
    Friend WithEvents tlpCancellableWarnings As TableLayoutPanel
    Friend WithEvents tlpWarnings As TableLayoutPanel
    Friend WithEvents imgWarning3 As PictureBox
    Friend WithEvents lblRemainingLabel As Label
    Friend WithEvents lblRemaining As Label
    Friend WithEvents imgWarning4 As PictureBox
    ''' <summary>
    ''' Components the form adds to this container are disposed when the container is disposed. This
    ''' covers non-control components such as timers and tooltips that are not in the form's
    ''' Controls collection.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnEnter As System.Windows.Forms.Button
    Friend WithEvents btnTotal As System.Windows.Forms.Button
    Friend WithEvents txtSku As System.Windows.Forms.TextBox
    Friend WithEvents gbStandard As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' In Details view, each ColumnHeader maps by position to an item's text and subitems.
    ''' Reordering the headers therefore changes which value appears under which heading.
    ''' </summary>
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblPriceEach As System.Windows.Forms.Label
    Friend WithEvents btnCustomer As System.Windows.Forms.Button
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents imgWarning As System.Windows.Forms.PictureBox
    Friend WithEvents lblWarning As System.Windows.Forms.Label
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
    Friend WithEvents lblSkuColumnHeading As System.Windows.Forms.Label
    Friend WithEvents lblDescriptionColumnHeading As System.Windows.Forms.Label
    Friend WithEvents lblTotalColumnHeading As System.Windows.Forms.Label
    Friend WithEvents lblTotalWithDeposit As System.Windows.Forms.Label
    Friend WithEvents lblTotalWithDepositLabel As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnEditNotes As System.Windows.Forms.Button
    Friend WithEvents btnModifyOrder As System.Windows.Forms.Button
    Friend WithEvents lblQty As System.Windows.Forms.Label
    Friend WithEvents txtGenHelp As System.Windows.Forms.TextBox
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader

    ''' <summary>
    ''' Thin wrapper over _PanelDragged with no validation or change notification. Setting it runs
    ''' no other code, so code that must react to a drag has to read the value itself.
    ''' </summary>
    Public Property PanelDragged As Boolean
        Get
            Return _PanelDragged
        End Get
        Set(value As Boolean)
            _PanelDragged = value
        End Set
    End Property

#Region "Order Flow Constants, properties and methods"


#End Region

#Region "Paymentsense Constants"


#End Region


#Region "Payment Handling Properties and methods"


#End Region

#Region "Menu Messages"



#End Region

#Region "Menu Transaction Undos"


#End Region

#Region "Message"


#End Region

#Region "MenuExitCheckFuntionality"


#End Region

#Region "Paymentsense Properties and methods"


#End Region

#Region "Jscript Properties and methods"


#End Region

End Class
