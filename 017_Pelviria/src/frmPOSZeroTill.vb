Imports IXTETOR.Payments

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPOSZeroTill
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these controls are declared WithEvents, assigning a new control to one of these
    ''' fields detaches any Handles-clause handlers from the old instance and attaches them to the
    ''' new one, so replacing a control at run time keeps its event wiring; until a field is
    ''' assigned it is Nothing and raises nothing.
    ''' </summary>
    Friend WithEvents btnOk As System.Windows.Forms.Button
    ''' <summary>
    ''' The five check images run one per section (Cheques, Cash, Cards, Other, Receipts), and code
    ''' that refers to a section's check image must pick the matching field by name, since the
    ''' declaration order here does not follow the section order used elsewhere in the file.
    ''' </summary>
    Friend WithEvents imgChequesCheck As System.Windows.Forms.PictureBox
    Friend WithEvents imgCashCheck As System.Windows.Forms.PictureBox
    Friend WithEvents imgCardsCheck As System.Windows.Forms.PictureBox
    Friend WithEvents imgOtherCheck As System.Windows.Forms.PictureBox
    Friend WithEvents imgReceiptsCheck As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Only lvCards uses named column headers. The other list views use the designer's numbered
    ''' ColumnHeader names.
    ''' </summary>
    Friend WithEvents lvCards As System.Windows.Forms.ListView
    ''' <summary>
    ''' A ColumnHeader field only keeps a reference to a column, and the column appears in a list
    ''' view only once it is in that list view's Columns collection, so renaming or removing one of
    ''' these fields does not by itself change what the list shows.
    ''' </summary>
    Friend WithEvents chOrderNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents chAmount As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' Label numbers are neither consecutive nor in order, and the order of these declarations sets
    ''' neither the layout nor the tab order, so find a label by its text or position, not by its
    ''' number.
    ''' </summary>
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    ''' <summary>
    ''' Each of the lvCheques, lvReceipts, lvOther and lvCash lists is followed by two numbered
    ''' headers, matching the two named headers of lvCards.
    ''' </summary>
    Friend WithEvents lvCheques As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvReceipts As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvOther As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvCash As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnSubtractCash As System.Windows.Forms.Button
    Friend WithEvents btnAddCash As System.Windows.Forms.Button
    ''' <summary>
    ''' TextBox.Text is a String, so any amount typed here has to be converted before the add or
    ''' subtract buttons can use it, and the text may be empty or not a number at all.
    ''' </summary>
    Friend WithEvents txtAddCash As System.Windows.Forms.TextBox
    Friend WithEvents gbEnterCash As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' The numbered panels Panel1 to Panel7 are each declared with a numbered label and one or two
    ''' numbered picture boxes; the numbers of the picture boxes do not follow the numbers of their
    ''' panels.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox12 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PictureBox11 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox14 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents PictureBox13 As System.Windows.Forms.PictureBox
    Friend WithEvents imgToggleReceipts As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' One ToolTip component serves every control on the form, with its text set for each control
    ''' separately, so removing this field removes the tips from all of them at once.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' The toggle images are PictureBoxes, which raise Click but have no Checked state, so unlike
    ''' btnShowHideCashAdder any on or off state for them has to be kept somewhere other than the
    ''' control.
    ''' </summary>
    Friend WithEvents imgToggleCheques As System.Windows.Forms.PictureBox
    Friend WithEvents imgToggleCards As System.Windows.Forms.PictureBox
    Friend WithEvents imgToggleOther As System.Windows.Forms.PictureBox
    Friend WithEvents imgToggleCash As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Panel names combine a section (Cash, Receipts, Cheques, Cards, Other) with a role (Enter,
    ''' List, Add, Discrepancy). Keep this pattern when adding a section, so that each part can be
    ''' found by its name.
    ''' </summary>
    Friend WithEvents pnChequesDiscrepancy As System.Windows.Forms.Panel
    Friend WithEvents pnOtherDiscrepancy As System.Windows.Forms.Panel
    ''' <summary>
    ''' pnDiscrepancyTotal names no section, so it does not follow the section and role pattern
    ''' described above; it stands for the whole till rather than for one section.
    ''' </summary>
    Friend WithEvents pnDiscrepancyTotal As System.Windows.Forms.Panel
    Friend WithEvents pnChequesEnter As System.Windows.Forms.Panel
    Friend WithEvents pnCardsEnter As System.Windows.Forms.Panel
    Friend WithEvents pnCardsDiscrepancy As System.Windows.Forms.Panel
    Friend WithEvents pnCardsAdd As System.Windows.Forms.Panel
    Friend WithEvents pnCardsList As System.Windows.Forms.Panel
    Friend WithEvents pnOtherEnter As System.Windows.Forms.Panel
    Friend WithEvents pnCashDiscrepancy As System.Windows.Forms.Panel
    Friend WithEvents pnCashEnter As System.Windows.Forms.Panel
    ''' <summary>
    ''' This is a CheckBox despite its prefix, so it carries a Checked state and raises
    ''' CheckedChanged as well as Click.
    ''' </summary>
    Friend WithEvents btnShowHideCashAdder As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' This sits alongside the per-section check images from imgCashCheck to imgOtherCheck, but it
    ''' belongs to the grand total in gbTotal.
    ''' </summary>
    Friend WithEvents imgTotalCheck As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Expected and Difference labels are declared as pairs for Cards, Other, Cheques and Cash;
    ''' none of the fields shown here gives Receipts such a pair or a Discrepancy panel.
    ''' </summary>
    Friend WithEvents lblExpectedCards As System.Windows.Forms.Label
    Friend WithEvents lblDifferenceCards As System.Windows.Forms.Label
    Friend WithEvents pnOtherList As System.Windows.Forms.Panel
    Friend WithEvents pnOtherAdd As System.Windows.Forms.Panel
    Friend WithEvents lblExpectedOther As System.Windows.Forms.Label
    Friend WithEvents lblDifferenceOther As System.Windows.Forms.Label
    Friend WithEvents pnChequesList As System.Windows.Forms.Panel
    Friend WithEvents pnChequesAdd As System.Windows.Forms.Panel
    Friend WithEvents lblExpectedCheques As System.Windows.Forms.Label
    Friend WithEvents lblDifferenceCheques As System.Windows.Forms.Label
    Friend WithEvents pnReceiptsEnter As System.Windows.Forms.Panel
    Friend WithEvents pnReceiptsList As System.Windows.Forms.Panel
    Friend WithEvents pnReceiptsAdd As System.Windows.Forms.Panel
    Friend WithEvents pnCashList As System.Windows.Forms.Panel
    Friend WithEvents pnCashAdd As System.Windows.Forms.Panel
    Friend WithEvents lblDifferenceCash As System.Windows.Forms.Label
    Friend WithEvents lblExpectedCash As System.Windows.Forms.Label
    ''' <summary>
    ''' pnCashAdder is separate from pnCashAdd; going by its name, it is the panel that
    ''' btnShowHideCashAdder shows or hides.
    ''' </summary>
    Friend WithEvents pnCashAdder As System.Windows.Forms.Panel
    Friend WithEvents pnMainButtons As System.Windows.Forms.Panel
    Friend WithEvents pnMain As System.Windows.Forms.Panel
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label

    ''' <summary>
    ''' A Decimal field starts at zero, so reading it before anything is stored gives a total of 0
    ''' rather than an error; Decimal also stores base-10 amounts such as 0.10 exactly, which Double
    ''' cannot.
    ''' </summary>
    Private _TotalChequeValue As Decimal

    ''' <summary>
    ''' A Dim at class level is Private. Both of these are Nothing until assigned, so anything that
    ''' uses them must run after they are created.
    ''' </summary>
    Dim Payments As List(Of PaymentsListView)
    ''' <summary>
    ''' Because this field is not declared WithEvents, no Handles clause can bind to the DataTable's
    ''' events through it, and any handler for them has to be attached with AddHandler.
    ''' </summary>
    Dim dtPayments As DataTable

End Class
