Partial Class frmPOSZeroTill
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPOSZeroTill))
        Me.gbCashAdder = New System.Windows.Forms.GroupBox()
        Me.PictureBox14 = New System.Windows.Forms.PictureBox()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txt2p = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PictureBox13 = New System.Windows.Forms.PictureBox()
        Me.txt1p = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txt5p = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txt10p = New System.Windows.Forms.TextBox()
        Me.txt50Pound = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txt20p = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txt50p = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txt20Pound = New System.Windows.Forms.TextBox()
        Me.txt1Pound = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txt2Pound = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txt10Pound = New System.Windows.Forms.TextBox()
        Me.txt5Pound = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.imgCashCheck = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtCashTotal = New System.Windows.Forms.TextBox()
        Me.txtAddReceipt = New System.Windows.Forms.TextBox()
        Me.gbEnterReceipts = New System.Windows.Forms.GroupBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.imgToggleReceipts = New System.Windows.Forms.PictureBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.pnReceiptsList = New System.Windows.Forms.Panel()
        Me.lvReceipts = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.pnReceiptsAdd = New System.Windows.Forms.Panel()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.btnAddReceipt = New System.Windows.Forms.Button()
        Me.btnSubtractReceipt = New System.Windows.Forms.Button()
        Me.ShapeContainer3 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.pnReceiptsEnter = New System.Windows.Forms.Panel()
        Me.txtReceiptTotal = New System.Windows.Forms.TextBox()
        Me.imgReceiptsCheck = New System.Windows.Forms.PictureBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.gbEnterCheques = New System.Windows.Forms.GroupBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.imgToggleCheques = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.pnChequesList = New System.Windows.Forms.Panel()
        Me.lvCheques = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.pnChequesAdd = New System.Windows.Forms.Panel()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txtAddCheque = New System.Windows.Forms.TextBox()
        Me.btnSubtractCheque = New System.Windows.Forms.Button()
        Me.btnAddCheque = New System.Windows.Forms.Button()
        Me.ShapeContainer4 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape3 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.pnChequesDiscrepancy = New System.Windows.Forms.Panel()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.lblExpectedCheques = New System.Windows.Forms.Label()
        Me.lblDifferenceCheques = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.pnChequesEnter = New System.Windows.Forms.Panel()
        Me.txtChequeTotal = New System.Windows.Forms.TextBox()
        Me.imgChequesCheck = New System.Windows.Forms.PictureBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.gbEnterCards = New System.Windows.Forms.GroupBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.imgToggleCards = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.pnCardsList = New System.Windows.Forms.Panel()
        Me.lvCards = New System.Windows.Forms.ListView()
        Me.chOrderNo = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chAmount = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.pnCardsAdd = New System.Windows.Forms.Panel()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.txtAddCard = New System.Windows.Forms.TextBox()
        Me.btnAddCard = New System.Windows.Forms.Button()
        Me.btnSubtractCard = New System.Windows.Forms.Button()
        Me.ShapeContainer5 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape4 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.pnCardsDiscrepancy = New System.Windows.Forms.Panel()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.lblExpectedCards = New System.Windows.Forms.Label()
        Me.lblDifferenceCards = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.pnCardsEnter = New System.Windows.Forms.Panel()
        Me.txtCardTotal = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.imgCardsCheck = New System.Windows.Forms.PictureBox()
        Me.gbEnterOther = New System.Windows.Forms.GroupBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.imgToggleOther = New System.Windows.Forms.PictureBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.pnOtherList = New System.Windows.Forms.Panel()
        Me.lvOther = New System.Windows.Forms.ListView()
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.pnOtherAdd = New System.Windows.Forms.Panel()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txtAddOther = New System.Windows.Forms.TextBox()
        Me.btnSubtractOther = New System.Windows.Forms.Button()
        Me.btnAddOther = New System.Windows.Forms.Button()
        Me.ShapeContainer6 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape5 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.pnOtherDiscrepancy = New System.Windows.Forms.Panel()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.lblExpectedOther = New System.Windows.Forms.Label()
        Me.lblDifferenceOther = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.pnOtherEnter = New System.Windows.Forms.Panel()
        Me.txtOtherTotal = New System.Windows.Forms.TextBox()
        Me.imgOtherCheck = New System.Windows.Forms.PictureBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.LineShape17 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape14 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape9 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape8 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape7 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape22 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape25 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape29 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape30 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape31 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.gbTotal = New System.Windows.Forms.GroupBox()
        Me.pnDiscrepancyTotal = New System.Windows.Forms.Panel()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.txtExpectedTotal = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.txtDifferenceTotal = New System.Windows.Forms.TextBox()
        Me.PictureBox12 = New System.Windows.Forms.PictureBox()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.PictureBox11 = New System.Windows.Forms.PictureBox()
        Me.txtTotal = New System.Windows.Forms.TextBox()
        Me.imgTotalCheck = New System.Windows.Forms.PictureBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.lvCash = New System.Windows.Forms.ListView()
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnSubtractCash = New System.Windows.Forms.Button()
        Me.btnAddCash = New System.Windows.Forms.Button()
        Me.txtAddCash = New System.Windows.Forms.TextBox()
        Me.gbEnterCash = New System.Windows.Forms.GroupBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.imgToggleCash = New System.Windows.Forms.PictureBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pnCashList = New System.Windows.Forms.Panel()
        Me.pnCashAdd = New System.Windows.Forms.Panel()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.ShapeContainer2 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.pnCashDiscrepancy = New System.Windows.Forms.Panel()
        Me.lblDifferenceCash = New System.Windows.Forms.Label()
        Me.lblExpectedCash = New System.Windows.Forms.Label()
        Me.pnCashEnter = New System.Windows.Forms.Panel()
        Me.btnShowHideCashAdder = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnCashAdder = New System.Windows.Forms.Panel()
        Me.pnMainButtons = New System.Windows.Forms.Panel()
        Me.pnMain = New System.Windows.Forms.Panel()
        Me.gbCashAdder.SuspendLayout()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel7.SuspendLayout()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCashCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbEnterReceipts.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.imgToggleReceipts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnReceiptsList.SuspendLayout()
        Me.pnReceiptsAdd.SuspendLayout()
        Me.pnReceiptsEnter.SuspendLayout()
        CType(Me.imgReceiptsCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbEnterCheques.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.imgToggleCheques, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnChequesList.SuspendLayout()
        Me.pnChequesAdd.SuspendLayout()
        Me.pnChequesDiscrepancy.SuspendLayout()
        Me.pnChequesEnter.SuspendLayout()
        CType(Me.imgChequesCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbEnterCards.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.imgToggleCards, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnCardsList.SuspendLayout()
        Me.pnCardsAdd.SuspendLayout()
        Me.pnCardsDiscrepancy.SuspendLayout()
        Me.pnCardsEnter.SuspendLayout()
        CType(Me.imgCardsCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbEnterOther.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.imgToggleOther, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnOtherList.SuspendLayout()
        Me.pnOtherAdd.SuspendLayout()
        Me.pnOtherDiscrepancy.SuspendLayout()
        Me.pnOtherEnter.SuspendLayout()
        CType(Me.imgOtherCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTotal.SuspendLayout()
        Me.pnDiscrepancyTotal.SuspendLayout()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgTotalCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbEnterCash.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.imgToggleCash, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnCashList.SuspendLayout()
        Me.pnCashAdd.SuspendLayout()
        Me.pnCashDiscrepancy.SuspendLayout()
        Me.pnCashEnter.SuspendLayout()
        Me.pnCashAdder.SuspendLayout()
        Me.pnMainButtons.SuspendLayout()
        Me.pnMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbCashAdder
        '
        Me.gbCashAdder.Controls.Add(Me.PictureBox14)
        Me.gbCashAdder.Controls.Add(Me.Panel7)
        Me.gbCashAdder.Controls.Add(Me.txt2p)
        Me.gbCashAdder.Controls.Add(Me.Label3)
        Me.gbCashAdder.Controls.Add(Me.PictureBox13)
        Me.gbCashAdder.Controls.Add(Me.txt1p)
        Me.gbCashAdder.Controls.Add(Me.Label8)
        Me.gbCashAdder.Controls.Add(Me.Label9)
        Me.gbCashAdder.Controls.Add(Me.txt5p)
        Me.gbCashAdder.Controls.Add(Me.Label10)
        Me.gbCashAdder.Controls.Add(Me.txt10p)
        Me.gbCashAdder.Controls.Add(Me.txt50Pound)
        Me.gbCashAdder.Controls.Add(Me.Label11)
        Me.gbCashAdder.Controls.Add(Me.txt20p)
        Me.gbCashAdder.Controls.Add(Me.Label12)
        Me.gbCashAdder.Controls.Add(Me.Label18)
        Me.gbCashAdder.Controls.Add(Me.txt50p)
        Me.gbCashAdder.Controls.Add(Me.Label13)
        Me.gbCashAdder.Controls.Add(Me.txt20Pound)
        Me.gbCashAdder.Controls.Add(Me.txt1Pound)
        Me.gbCashAdder.Controls.Add(Me.Label14)
        Me.gbCashAdder.Controls.Add(Me.Label17)
        Me.gbCashAdder.Controls.Add(Me.txt2Pound)
        Me.gbCashAdder.Controls.Add(Me.Label15)
        Me.gbCashAdder.Controls.Add(Me.txt10Pound)
        Me.gbCashAdder.Controls.Add(Me.txt5Pound)
        Me.gbCashAdder.Controls.Add(Me.Label16)
        Me.gbCashAdder.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbCashAdder.Location = New System.Drawing.Point(16, 12)
        Me.gbCashAdder.Name = "gbCashAdder"
        Me.gbCashAdder.Size = New System.Drawing.Size(94, 349)
        Me.gbCashAdder.TabIndex = 7
        Me.gbCashAdder.TabStop = False
        '
        'PictureBox14
        '
        Me.PictureBox14.Image = CType(resources.GetObject("PictureBox14.Image"), System.Drawing.Image)
        Me.PictureBox14.Location = New System.Drawing.Point(85, 6)
        Me.PictureBox14.Name = "PictureBox14"
        Me.PictureBox14.Size = New System.Drawing.Size(9, 19)
        Me.PictureBox14.TabIndex = 35
        Me.PictureBox14.TabStop = False
        '
        'Panel7
        '
        Me.Panel7.BackgroundImage = CType(resources.GetObject("Panel7.BackgroundImage"), System.Drawing.Image)
        Me.Panel7.Controls.Add(Me.Label30)
        Me.Panel7.Location = New System.Drawing.Point(8, 6)
        Me.Panel7.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(77, 19)
        Me.Panel7.TabIndex = 34
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.Color.White
        Me.Label30.Location = New System.Drawing.Point(1, 3)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(74, 13)
        Me.Label30.TabIndex = 26
        Me.Label30.Text = "AdderUpper"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt2p
        '
        Me.txt2p.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt2p.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt2p.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt2p.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt2p.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt2p.Location = New System.Drawing.Point(36, 59)
        Me.txt2p.Name = "txt2p"
        Me.txt2p.Size = New System.Drawing.Size(50, 20)
        Me.txt2p.TabIndex = 1
        Me.txt2p.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(10, 35)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(25, 17)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "1p"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureBox13
        '
        Me.PictureBox13.Image = CType(resources.GetObject("PictureBox13.Image"), System.Drawing.Image)
        Me.PictureBox13.Location = New System.Drawing.Point(0, 6)
        Me.PictureBox13.Name = "PictureBox13"
        Me.PictureBox13.Size = New System.Drawing.Size(8, 19)
        Me.PictureBox13.TabIndex = 32
        Me.PictureBox13.TabStop = False
        '
        'txt1p
        '
        Me.txt1p.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt1p.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt1p.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt1p.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt1p.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt1p.Location = New System.Drawing.Point(36, 33)
        Me.txt1p.Name = "txt1p"
        Me.txt1p.Size = New System.Drawing.Size(50, 20)
        Me.txt1p.TabIndex = 0
        Me.txt1p.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(10, 61)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(25, 17)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "2p"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(10, 87)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(25, 17)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "5p"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt5p
        '
        Me.txt5p.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt5p.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt5p.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt5p.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt5p.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt5p.Location = New System.Drawing.Point(36, 85)
        Me.txt5p.Name = "txt5p"
        Me.txt5p.Size = New System.Drawing.Size(50, 20)
        Me.txt5p.TabIndex = 2
        Me.txt5p.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(10, 113)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(25, 17)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "10p"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt10p
        '
        Me.txt10p.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt10p.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt10p.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt10p.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt10p.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt10p.Location = New System.Drawing.Point(36, 111)
        Me.txt10p.Name = "txt10p"
        Me.txt10p.Size = New System.Drawing.Size(50, 20)
        Me.txt10p.TabIndex = 3
        Me.txt10p.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt50Pound
        '
        Me.txt50Pound.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt50Pound.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt50Pound.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt50Pound.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt50Pound.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt50Pound.Location = New System.Drawing.Point(36, 319)
        Me.txt50Pound.Name = "txt50Pound"
        Me.txt50Pound.Size = New System.Drawing.Size(50, 20)
        Me.txt50Pound.TabIndex = 11
        Me.txt50Pound.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(10, 139)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(25, 17)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "20p"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt20p
        '
        Me.txt20p.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt20p.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt20p.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt20p.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt20p.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt20p.Location = New System.Drawing.Point(36, 137)
        Me.txt20p.Name = "txt20p"
        Me.txt20p.Size = New System.Drawing.Size(50, 20)
        Me.txt20p.TabIndex = 4
        Me.txt20p.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(10, 165)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(25, 17)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "50p"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(10, 321)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(25, 17)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "£50"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt50p
        '
        Me.txt50p.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt50p.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt50p.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt50p.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt50p.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt50p.Location = New System.Drawing.Point(36, 163)
        Me.txt50p.Name = "txt50p"
        Me.txt50p.Size = New System.Drawing.Size(50, 20)
        Me.txt50p.TabIndex = 5
        Me.txt50p.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label13
        '
        Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(10, 191)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(25, 17)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "£1"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt20Pound
        '
        Me.txt20Pound.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt20Pound.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt20Pound.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt20Pound.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt20Pound.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt20Pound.Location = New System.Drawing.Point(36, 293)
        Me.txt20Pound.Name = "txt20Pound"
        Me.txt20Pound.Size = New System.Drawing.Size(50, 20)
        Me.txt20Pound.TabIndex = 10
        Me.txt20Pound.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt1Pound
        '
        Me.txt1Pound.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt1Pound.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt1Pound.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt1Pound.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt1Pound.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt1Pound.Location = New System.Drawing.Point(36, 189)
        Me.txt1Pound.Name = "txt1Pound"
        Me.txt1Pound.Size = New System.Drawing.Size(50, 20)
        Me.txt1Pound.TabIndex = 6
        Me.txt1Pound.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(10, 217)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(25, 17)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "£2"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label17
        '
        Me.Label17.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(10, 295)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(25, 17)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "£20"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt2Pound
        '
        Me.txt2Pound.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt2Pound.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt2Pound.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt2Pound.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt2Pound.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt2Pound.Location = New System.Drawing.Point(36, 215)
        Me.txt2Pound.Name = "txt2Pound"
        Me.txt2Pound.Size = New System.Drawing.Size(50, 20)
        Me.txt2Pound.TabIndex = 7
        Me.txt2Pound.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(10, 243)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(25, 17)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "£5"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt10Pound
        '
        Me.txt10Pound.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt10Pound.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt10Pound.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt10Pound.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt10Pound.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt10Pound.Location = New System.Drawing.Point(36, 267)
        Me.txt10Pound.Name = "txt10Pound"
        Me.txt10Pound.Size = New System.Drawing.Size(50, 20)
        Me.txt10Pound.TabIndex = 9
        Me.txt10Pound.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt5Pound
        '
        Me.txt5Pound.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt5Pound.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt5Pound.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt5Pound.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt5Pound.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt5Pound.Location = New System.Drawing.Point(36, 241)
        Me.txt5Pound.Name = "txt5Pound"
        Me.txt5Pound.Size = New System.Drawing.Size(50, 20)
        Me.txt5Pound.TabIndex = 8
        Me.txt5Pound.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(10, 269)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(25, 17)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "£10"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(2, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(66, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Discrepancy"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'imgCashCheck
        '
        Me.imgCashCheck.Image = CType(resources.GetObject("imgCashCheck.Image"), System.Drawing.Image)
        Me.imgCashCheck.Location = New System.Drawing.Point(55, 32)
        Me.imgCashCheck.Name = "imgCashCheck"
        Me.imgCashCheck.Size = New System.Drawing.Size(16, 16)
        Me.imgCashCheck.TabIndex = 23
        Me.imgCashCheck.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(2, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Should be"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label19.ForeColor = System.Drawing.Color.White
        Me.Label19.Location = New System.Drawing.Point(3, 13)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label19.Size = New System.Drawing.Size(103, 13)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Total Cash in Till"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCashTotal
        '
        Me.txtCashTotal.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtCashTotal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCashTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCashTotal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCashTotal.Location = New System.Drawing.Point(74, 30)
        Me.txtCashTotal.Name = "txtCashTotal"
        Me.txtCashTotal.Size = New System.Drawing.Size(63, 20)
        Me.txtCashTotal.TabIndex = 0
        Me.txtCashTotal.Text = "0.00"
        Me.txtCashTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAddReceipt
        '
        Me.txtAddReceipt.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtAddReceipt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAddReceipt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddReceipt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAddReceipt.Location = New System.Drawing.Point(5, 64)
        Me.txtAddReceipt.Name = "txtAddReceipt"
        Me.txtAddReceipt.Size = New System.Drawing.Size(83, 20)
        Me.txtAddReceipt.TabIndex = 0
        Me.txtAddReceipt.TabStop = False
        Me.txtAddReceipt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'gbEnterReceipts
        '
        Me.gbEnterReceipts.AutoSize = True
        Me.gbEnterReceipts.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gbEnterReceipts.Controls.Add(Me.PictureBox2)
        Me.gbEnterReceipts.Controls.Add(Me.Panel2)
        Me.gbEnterReceipts.Controls.Add(Me.PictureBox4)
        Me.gbEnterReceipts.Controls.Add(Me.pnReceiptsList)
        Me.gbEnterReceipts.Controls.Add(Me.pnReceiptsAdd)
        Me.gbEnterReceipts.Controls.Add(Me.pnReceiptsEnter)
        Me.gbEnterReceipts.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbEnterReceipts.Location = New System.Drawing.Point(163, 12)
        Me.gbEnterReceipts.MaximumSize = New System.Drawing.Size(148, 2000)
        Me.gbEnterReceipts.MinimumSize = New System.Drawing.Size(148, 20)
        Me.gbEnterReceipts.Name = "gbEnterReceipts"
        Me.gbEnterReceipts.Size = New System.Drawing.Size(148, 185)
        Me.gbEnterReceipts.TabIndex = 1
        Me.gbEnterReceipts.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(139, 6)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(9, 19)
        Me.PictureBox2.TabIndex = 37
        Me.PictureBox2.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.BackgroundImage = CType(resources.GetObject("Panel2.BackgroundImage"), System.Drawing.Image)
        Me.Panel2.Controls.Add(Me.imgToggleReceipts)
        Me.Panel2.Controls.Add(Me.Label23)
        Me.Panel2.Location = New System.Drawing.Point(8, 6)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(131, 19)
        Me.Panel2.TabIndex = 36
        '
        'imgToggleReceipts
        '
        Me.imgToggleReceipts.BackColor = System.Drawing.Color.Transparent
        Me.imgToggleReceipts.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgToggleReceipts.Image = My.Resources.Resources.arrow2_down_green
        Me.imgToggleReceipts.Location = New System.Drawing.Point(117, 1)
        Me.imgToggleReceipts.Name = "imgToggleReceipts"
        Me.imgToggleReceipts.Size = New System.Drawing.Size(16, 16)
        Me.imgToggleReceipts.TabIndex = 27
        Me.imgToggleReceipts.TabStop = False
        Me.ToolTip1.SetToolTip(Me.imgToggleReceipts, "Click to enter individual receipts")
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.White
        Me.Label23.Location = New System.Drawing.Point(1, 1)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(71, 17)
        Me.Label23.TabIndex = 26
        Me.Label23.Text = "Receipts"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(0, 6)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(8, 19)
        Me.PictureBox4.TabIndex = 35
        Me.PictureBox4.TabStop = False
        '
        'pnReceiptsList
        '
        Me.pnReceiptsList.AutoSize = True
        Me.pnReceiptsList.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnReceiptsList.Controls.Add(Me.lvReceipts)
        Me.pnReceiptsList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnReceiptsList.Location = New System.Drawing.Point(3, 159)
        Me.pnReceiptsList.Name = "pnReceiptsList"
        Me.pnReceiptsList.Size = New System.Drawing.Size(142, 23)
        Me.pnReceiptsList.TabIndex = 40
        '
        'lvReceipts
        '
        Me.lvReceipts.BackColor = System.Drawing.Color.White
        Me.lvReceipts.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.ColumnHeader6})
        Me.lvReceipts.FullRowSelect = True
        Me.lvReceipts.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvReceipts.Location = New System.Drawing.Point(5, 3)
        Me.lvReceipts.MultiSelect = False
        Me.lvReceipts.Name = "lvReceipts"
        Me.lvReceipts.Size = New System.Drawing.Size(132, 17)
        Me.lvReceipts.TabIndex = 27
        Me.lvReceipts.TabStop = False
        Me.lvReceipts.UseCompatibleStateImageBehavior = False
        Me.lvReceipts.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Width = 50
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader6.Width = 80
        '
        'pnReceiptsAdd
        '
        Me.pnReceiptsAdd.Controls.Add(Me.Label31)
        Me.pnReceiptsAdd.Controls.Add(Me.txtAddReceipt)
        Me.pnReceiptsAdd.Controls.Add(Me.btnAddReceipt)
        Me.pnReceiptsAdd.Controls.Add(Me.btnSubtractReceipt)
        Me.pnReceiptsAdd.Controls.Add(Me.ShapeContainer3)
        Me.pnReceiptsAdd.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnReceiptsAdd.Location = New System.Drawing.Point(3, 71)
        Me.pnReceiptsAdd.Name = "pnReceiptsAdd"
        Me.pnReceiptsAdd.Size = New System.Drawing.Size(142, 88)
        Me.pnReceiptsAdd.TabIndex = 39
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label31.ForeColor = System.Drawing.Color.White
        Me.Label31.Location = New System.Drawing.Point(5, 47)
        Me.Label31.Name = "Label31"
        Me.Label31.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label31.Size = New System.Drawing.Size(71, 13)
        Me.Label31.TabIndex = 22
        Me.Label31.Text = "Add Receipts"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnAddReceipt
        '
        Me.btnAddReceipt.Image = CType(resources.GetObject("btnAddReceipt.Image"), System.Drawing.Image)
        Me.btnAddReceipt.Location = New System.Drawing.Point(90, 62)
        Me.btnAddReceipt.Name = "btnAddReceipt"
        Me.btnAddReceipt.Size = New System.Drawing.Size(24, 24)
        Me.btnAddReceipt.TabIndex = 21
        Me.btnAddReceipt.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnAddReceipt, "Add receipt")
        Me.btnAddReceipt.UseVisualStyleBackColor = True
        '
        'btnSubtractReceipt
        '
        Me.btnSubtractReceipt.Enabled = False
        Me.btnSubtractReceipt.Image = CType(resources.GetObject("btnSubtractReceipt.Image"), System.Drawing.Image)
        Me.btnSubtractReceipt.Location = New System.Drawing.Point(114, 62)
        Me.btnSubtractReceipt.Name = "btnSubtractReceipt"
        Me.btnSubtractReceipt.Size = New System.Drawing.Size(24, 24)
        Me.btnSubtractReceipt.TabIndex = 21
        Me.btnSubtractReceipt.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnSubtractReceipt, "Delete selected receipt")
        Me.btnSubtractReceipt.UseVisualStyleBackColor = True
        '
        'ShapeContainer3
        '
        Me.ShapeContainer3.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer3.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer3.Name = "ShapeContainer3"
        Me.ShapeContainer3.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape2})
        Me.ShapeContainer3.Size = New System.Drawing.Size(142, 88)
        Me.ShapeContainer3.TabIndex = 23
        Me.ShapeContainer3.TabStop = False
        '
        'LineShape2
        '
        Me.LineShape2.BorderColor = System.Drawing.Color.White
        Me.LineShape2.Name = "LineShape2"
        Me.LineShape2.X1 = -1
        Me.LineShape2.X2 = 142
        Me.LineShape2.Y1 = 41
        Me.LineShape2.Y2 = 41
        '
        'pnReceiptsEnter
        '
        Me.pnReceiptsEnter.Controls.Add(Me.txtReceiptTotal)
        Me.pnReceiptsEnter.Controls.Add(Me.imgReceiptsCheck)
        Me.pnReceiptsEnter.Controls.Add(Me.Label32)
        Me.pnReceiptsEnter.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnReceiptsEnter.Location = New System.Drawing.Point(3, 16)
        Me.pnReceiptsEnter.Name = "pnReceiptsEnter"
        Me.pnReceiptsEnter.Size = New System.Drawing.Size(142, 55)
        Me.pnReceiptsEnter.TabIndex = 38
        '
        'txtReceiptTotal
        '
        Me.txtReceiptTotal.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtReceiptTotal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtReceiptTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReceiptTotal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtReceiptTotal.Location = New System.Drawing.Point(74, 30)
        Me.txtReceiptTotal.Name = "txtReceiptTotal"
        Me.txtReceiptTotal.Size = New System.Drawing.Size(63, 20)
        Me.txtReceiptTotal.TabIndex = 0
        Me.txtReceiptTotal.Text = "0.00"
        Me.txtReceiptTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'imgReceiptsCheck
        '
        Me.imgReceiptsCheck.Image = CType(resources.GetObject("imgReceiptsCheck.Image"), System.Drawing.Image)
        Me.imgReceiptsCheck.Location = New System.Drawing.Point(55, 32)
        Me.imgReceiptsCheck.Name = "imgReceiptsCheck"
        Me.imgReceiptsCheck.Size = New System.Drawing.Size(16, 16)
        Me.imgReceiptsCheck.TabIndex = 23
        Me.imgReceiptsCheck.TabStop = False
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label32.ForeColor = System.Drawing.Color.White
        Me.Label32.Location = New System.Drawing.Point(3, 13)
        Me.Label32.Name = "Label32"
        Me.Label32.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label32.Size = New System.Drawing.Size(125, 13)
        Me.Label32.TabIndex = 24
        Me.Label32.Text = "Total Receipts in Till"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'gbEnterCheques
        '
        Me.gbEnterCheques.AutoSize = True
        Me.gbEnterCheques.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gbEnterCheques.BackColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.gbEnterCheques.Controls.Add(Me.Panel3)
        Me.gbEnterCheques.Controls.Add(Me.PictureBox5)
        Me.gbEnterCheques.Controls.Add(Me.PictureBox6)
        Me.gbEnterCheques.Controls.Add(Me.pnChequesList)
        Me.gbEnterCheques.Controls.Add(Me.pnChequesAdd)
        Me.gbEnterCheques.Controls.Add(Me.pnChequesDiscrepancy)
        Me.gbEnterCheques.Controls.Add(Me.pnChequesEnter)
        Me.gbEnterCheques.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbEnterCheques.Location = New System.Drawing.Point(317, 12)
        Me.gbEnterCheques.MaximumSize = New System.Drawing.Size(148, 2000)
        Me.gbEnterCheques.MinimumSize = New System.Drawing.Size(148, 20)
        Me.gbEnterCheques.Name = "gbEnterCheques"
        Me.gbEnterCheques.Size = New System.Drawing.Size(148, 185)
        Me.gbEnterCheques.TabIndex = 2
        Me.gbEnterCheques.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.BackgroundImage = CType(resources.GetObject("Panel3.BackgroundImage"), System.Drawing.Image)
        Me.Panel3.Controls.Add(Me.imgToggleCheques)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Location = New System.Drawing.Point(8, 6)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(131, 19)
        Me.Panel3.TabIndex = 39
        '
        'imgToggleCheques
        '
        Me.imgToggleCheques.BackColor = System.Drawing.Color.Transparent
        Me.imgToggleCheques.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgToggleCheques.Image = My.Resources.Resources.arrow2_down_green
        Me.imgToggleCheques.Location = New System.Drawing.Point(117, 1)
        Me.imgToggleCheques.Name = "imgToggleCheques"
        Me.imgToggleCheques.Size = New System.Drawing.Size(16, 16)
        Me.imgToggleCheques.TabIndex = 28
        Me.imgToggleCheques.TabStop = False
        Me.ToolTip1.SetToolTip(Me.imgToggleCheques, "Click to enter individual receipts")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(1, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 17)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "Cheques"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(0, 6)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(8, 19)
        Me.PictureBox5.TabIndex = 38
        Me.PictureBox5.TabStop = False
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(139, 6)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(9, 19)
        Me.PictureBox6.TabIndex = 40
        Me.PictureBox6.TabStop = False
        '
        'pnChequesList
        '
        Me.pnChequesList.AutoSize = True
        Me.pnChequesList.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnChequesList.Controls.Add(Me.lvCheques)
        Me.pnChequesList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnChequesList.Location = New System.Drawing.Point(3, 159)
        Me.pnChequesList.Name = "pnChequesList"
        Me.pnChequesList.Size = New System.Drawing.Size(142, 23)
        Me.pnChequesList.TabIndex = 41
        '
        'lvCheques
        '
        Me.lvCheques.BackColor = System.Drawing.Color.White
        Me.lvCheques.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader3})
        Me.lvCheques.FullRowSelect = True
        Me.lvCheques.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvCheques.Location = New System.Drawing.Point(5, 3)
        Me.lvCheques.MultiSelect = False
        Me.lvCheques.Name = "lvCheques"
        Me.lvCheques.Size = New System.Drawing.Size(132, 17)
        Me.lvCheques.TabIndex = 26
        Me.lvCheques.TabStop = False
        Me.lvCheques.UseCompatibleStateImageBehavior = False
        Me.lvCheques.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 50
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader3.Width = 80
        '
        'pnChequesAdd
        '
        Me.pnChequesAdd.Controls.Add(Me.Label35)
        Me.pnChequesAdd.Controls.Add(Me.txtAddCheque)
        Me.pnChequesAdd.Controls.Add(Me.btnSubtractCheque)
        Me.pnChequesAdd.Controls.Add(Me.btnAddCheque)
        Me.pnChequesAdd.Controls.Add(Me.ShapeContainer4)
        Me.pnChequesAdd.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnChequesAdd.Location = New System.Drawing.Point(3, 110)
        Me.pnChequesAdd.Name = "pnChequesAdd"
        Me.pnChequesAdd.Size = New System.Drawing.Size(142, 49)
        Me.pnChequesAdd.TabIndex = 42
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label35.ForeColor = System.Drawing.Color.White
        Me.Label35.Location = New System.Drawing.Point(3, 8)
        Me.Label35.Name = "Label35"
        Me.Label35.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label35.Size = New System.Drawing.Size(113, 13)
        Me.Label35.TabIndex = 24
        Me.Label35.Text = "Add / Check Cheques"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAddCheque
        '
        Me.txtAddCheque.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtAddCheque.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAddCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddCheque.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAddCheque.Location = New System.Drawing.Point(5, 25)
        Me.txtAddCheque.Name = "txtAddCheque"
        Me.txtAddCheque.Size = New System.Drawing.Size(83, 20)
        Me.txtAddCheque.TabIndex = 0
        Me.txtAddCheque.TabStop = False
        Me.txtAddCheque.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnSubtractCheque
        '
        Me.btnSubtractCheque.Enabled = False
        Me.btnSubtractCheque.Image = CType(resources.GetObject("btnSubtractCheque.Image"), System.Drawing.Image)
        Me.btnSubtractCheque.Location = New System.Drawing.Point(114, 23)
        Me.btnSubtractCheque.Name = "btnSubtractCheque"
        Me.btnSubtractCheque.Size = New System.Drawing.Size(24, 24)
        Me.btnSubtractCheque.TabIndex = 23
        Me.btnSubtractCheque.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnSubtractCheque, "Delete selected cheque, or unmark selected cheque as checked")
        Me.btnSubtractCheque.UseVisualStyleBackColor = True
        '
        'btnAddCheque
        '
        Me.btnAddCheque.Image = CType(resources.GetObject("btnAddCheque.Image"), System.Drawing.Image)
        Me.btnAddCheque.Location = New System.Drawing.Point(90, 23)
        Me.btnAddCheque.Name = "btnAddCheque"
        Me.btnAddCheque.Size = New System.Drawing.Size(24, 24)
        Me.btnAddCheque.TabIndex = 22
        Me.btnAddCheque.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnAddCheque, "Add new cheque, or mark existing cheque as checked")
        Me.btnAddCheque.UseVisualStyleBackColor = True
        '
        'ShapeContainer4
        '
        Me.ShapeContainer4.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer4.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer4.Name = "ShapeContainer4"
        Me.ShapeContainer4.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape3})
        Me.ShapeContainer4.Size = New System.Drawing.Size(142, 49)
        Me.ShapeContainer4.TabIndex = 25
        Me.ShapeContainer4.TabStop = False
        '
        'LineShape3
        '
        Me.LineShape3.BorderColor = System.Drawing.Color.White
        Me.LineShape3.Name = "LineShape3"
        Me.LineShape3.X1 = -1
        Me.LineShape3.X2 = 142
        Me.LineShape3.Y1 = 2
        Me.LineShape3.Y2 = 2
        '
        'pnChequesDiscrepancy
        '
        Me.pnChequesDiscrepancy.Controls.Add(Me.Label26)
        Me.pnChequesDiscrepancy.Controls.Add(Me.lblExpectedCheques)
        Me.pnChequesDiscrepancy.Controls.Add(Me.lblDifferenceCheques)
        Me.pnChequesDiscrepancy.Controls.Add(Me.Label25)
        Me.pnChequesDiscrepancy.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnChequesDiscrepancy.Location = New System.Drawing.Point(3, 71)
        Me.pnChequesDiscrepancy.Name = "pnChequesDiscrepancy"
        Me.pnChequesDiscrepancy.Size = New System.Drawing.Size(142, 39)
        Me.pnChequesDiscrepancy.TabIndex = 0
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label26.ForeColor = System.Drawing.Color.White
        Me.Label26.Location = New System.Drawing.Point(2, 4)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(55, 13)
        Me.Label26.TabIndex = 14
        Me.Label26.Text = "Should be"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblExpectedCheques
        '
        Me.lblExpectedCheques.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblExpectedCheques.ForeColor = System.Drawing.Color.White
        Me.lblExpectedCheques.Location = New System.Drawing.Point(69, 4)
        Me.lblExpectedCheques.Name = "lblExpectedCheques"
        Me.lblExpectedCheques.Size = New System.Drawing.Size(70, 13)
        Me.lblExpectedCheques.TabIndex = 14
        Me.lblExpectedCheques.Text = "£0.00"
        Me.lblExpectedCheques.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDifferenceCheques
        '
        Me.lblDifferenceCheques.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblDifferenceCheques.ForeColor = System.Drawing.Color.White
        Me.lblDifferenceCheques.Location = New System.Drawing.Point(69, 21)
        Me.lblDifferenceCheques.Name = "lblDifferenceCheques"
        Me.lblDifferenceCheques.Size = New System.Drawing.Size(70, 13)
        Me.lblDifferenceCheques.TabIndex = 14
        Me.lblDifferenceCheques.Text = "£0.00"
        Me.lblDifferenceCheques.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label25.ForeColor = System.Drawing.Color.White
        Me.Label25.Location = New System.Drawing.Point(2, 21)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(66, 13)
        Me.Label25.TabIndex = 14
        Me.Label25.Text = "Discrepancy"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnChequesEnter
        '
        Me.pnChequesEnter.Controls.Add(Me.txtChequeTotal)
        Me.pnChequesEnter.Controls.Add(Me.imgChequesCheck)
        Me.pnChequesEnter.Controls.Add(Me.Label33)
        Me.pnChequesEnter.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnChequesEnter.Location = New System.Drawing.Point(3, 16)
        Me.pnChequesEnter.Name = "pnChequesEnter"
        Me.pnChequesEnter.Size = New System.Drawing.Size(142, 55)
        Me.pnChequesEnter.TabIndex = 0
        '
        'txtChequeTotal
        '
        Me.txtChequeTotal.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtChequeTotal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtChequeTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtChequeTotal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtChequeTotal.Location = New System.Drawing.Point(74, 30)
        Me.txtChequeTotal.Name = "txtChequeTotal"
        Me.txtChequeTotal.Size = New System.Drawing.Size(63, 20)
        Me.txtChequeTotal.TabIndex = 0
        Me.txtChequeTotal.Text = "0.00"
        Me.txtChequeTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'imgChequesCheck
        '
        Me.imgChequesCheck.Image = CType(resources.GetObject("imgChequesCheck.Image"), System.Drawing.Image)
        Me.imgChequesCheck.Location = New System.Drawing.Point(55, 32)
        Me.imgChequesCheck.Name = "imgChequesCheck"
        Me.imgChequesCheck.Size = New System.Drawing.Size(16, 16)
        Me.imgChequesCheck.TabIndex = 23
        Me.imgChequesCheck.TabStop = False
        Me.imgChequesCheck.Visible = False
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label33.ForeColor = System.Drawing.Color.White
        Me.Label33.Location = New System.Drawing.Point(3, 13)
        Me.Label33.Name = "Label33"
        Me.Label33.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label33.Size = New System.Drawing.Size(124, 13)
        Me.Label33.TabIndex = 25
        Me.Label33.Text = "Total Cheques in Till"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'gbEnterCards
        '
        Me.gbEnterCards.AutoSize = True
        Me.gbEnterCards.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gbEnterCards.BackColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.gbEnterCards.Controls.Add(Me.Panel4)
        Me.gbEnterCards.Controls.Add(Me.PictureBox7)
        Me.gbEnterCards.Controls.Add(Me.PictureBox8)
        Me.gbEnterCards.Controls.Add(Me.pnCardsList)
        Me.gbEnterCards.Controls.Add(Me.pnCardsAdd)
        Me.gbEnterCards.Controls.Add(Me.pnCardsDiscrepancy)
        Me.gbEnterCards.Controls.Add(Me.pnCardsEnter)
        Me.gbEnterCards.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbEnterCards.Location = New System.Drawing.Point(471, 12)
        Me.gbEnterCards.MaximumSize = New System.Drawing.Size(148, 2000)
        Me.gbEnterCards.MinimumSize = New System.Drawing.Size(148, 20)
        Me.gbEnterCards.Name = "gbEnterCards"
        Me.gbEnterCards.Size = New System.Drawing.Size(148, 185)
        Me.gbEnterCards.TabIndex = 3
        Me.gbEnterCards.TabStop = False
        '
        'Panel4
        '
        Me.Panel4.BackgroundImage = CType(resources.GetObject("Panel4.BackgroundImage"), System.Drawing.Image)
        Me.Panel4.Controls.Add(Me.imgToggleCards)
        Me.Panel4.Controls.Add(Me.Label7)
        Me.Panel4.Location = New System.Drawing.Point(8, 6)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(131, 19)
        Me.Panel4.TabIndex = 42
        '
        'imgToggleCards
        '
        Me.imgToggleCards.BackColor = System.Drawing.Color.Transparent
        Me.imgToggleCards.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgToggleCards.Image = My.Resources.Resources.arrow2_down_green
        Me.imgToggleCards.Location = New System.Drawing.Point(117, 1)
        Me.imgToggleCards.Name = "imgToggleCards"
        Me.imgToggleCards.Size = New System.Drawing.Size(16, 16)
        Me.imgToggleCards.TabIndex = 29
        Me.imgToggleCards.TabStop = False
        Me.ToolTip1.SetToolTip(Me.imgToggleCards, "Click to enter individual receipts")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(1, 1)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(50, 17)
        Me.Label7.TabIndex = 26
        Me.Label7.Text = "Cards"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(0, 6)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(8, 19)
        Me.PictureBox7.TabIndex = 41
        Me.PictureBox7.TabStop = False
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = CType(resources.GetObject("PictureBox8.Image"), System.Drawing.Image)
        Me.PictureBox8.Location = New System.Drawing.Point(139, 6)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(9, 19)
        Me.PictureBox8.TabIndex = 43
        Me.PictureBox8.TabStop = False
        '
        'pnCardsList
        '
        Me.pnCardsList.AutoSize = True
        Me.pnCardsList.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnCardsList.Controls.Add(Me.lvCards)
        Me.pnCardsList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnCardsList.Location = New System.Drawing.Point(3, 159)
        Me.pnCardsList.Name = "pnCardsList"
        Me.pnCardsList.Size = New System.Drawing.Size(142, 23)
        Me.pnCardsList.TabIndex = 46
        '
        'lvCards
        '
        Me.lvCards.BackColor = System.Drawing.Color.White
        Me.lvCards.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chOrderNo, Me.chAmount})
        Me.lvCards.FullRowSelect = True
        Me.lvCards.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvCards.Location = New System.Drawing.Point(5, 3)
        Me.lvCards.MultiSelect = False
        Me.lvCards.Name = "lvCards"
        Me.lvCards.Size = New System.Drawing.Size(132, 17)
        Me.lvCards.TabIndex = 24
        Me.lvCards.TabStop = False
        Me.lvCards.UseCompatibleStateImageBehavior = False
        Me.lvCards.View = System.Windows.Forms.View.Details
        '
        'chOrderNo
        '
        Me.chOrderNo.Width = 50
        '
        'chAmount
        '
        Me.chAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chAmount.Width = 80
        '
        'pnCardsAdd
        '
        Me.pnCardsAdd.Controls.Add(Me.Label40)
        Me.pnCardsAdd.Controls.Add(Me.txtAddCard)
        Me.pnCardsAdd.Controls.Add(Me.btnAddCard)
        Me.pnCardsAdd.Controls.Add(Me.btnSubtractCard)
        Me.pnCardsAdd.Controls.Add(Me.ShapeContainer5)
        Me.pnCardsAdd.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnCardsAdd.Location = New System.Drawing.Point(3, 110)
        Me.pnCardsAdd.Name = "pnCardsAdd"
        Me.pnCardsAdd.Size = New System.Drawing.Size(142, 49)
        Me.pnCardsAdd.TabIndex = 45
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label40.ForeColor = System.Drawing.Color.White
        Me.Label40.Location = New System.Drawing.Point(3, 8)
        Me.Label40.Name = "Label40"
        Me.Label40.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label40.Size = New System.Drawing.Size(98, 13)
        Me.Label40.TabIndex = 24
        Me.Label40.Text = "Add / Check Cards"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAddCard
        '
        Me.txtAddCard.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtAddCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAddCard.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddCard.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAddCard.Location = New System.Drawing.Point(5, 25)
        Me.txtAddCard.Name = "txtAddCard"
        Me.txtAddCard.Size = New System.Drawing.Size(83, 20)
        Me.txtAddCard.TabIndex = 0
        Me.txtAddCard.TabStop = False
        Me.txtAddCard.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnAddCard
        '
        Me.btnAddCard.Image = CType(resources.GetObject("btnAddCard.Image"), System.Drawing.Image)
        Me.btnAddCard.Location = New System.Drawing.Point(90, 23)
        Me.btnAddCard.Name = "btnAddCard"
        Me.btnAddCard.Size = New System.Drawing.Size(24, 24)
        Me.btnAddCard.TabIndex = 21
        Me.btnAddCard.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnAddCard, "Add new card payment, or mark existing card payment as checked")
        Me.btnAddCard.UseVisualStyleBackColor = True
        '
        'btnSubtractCard
        '
        Me.btnSubtractCard.Enabled = False
        Me.btnSubtractCard.Image = CType(resources.GetObject("btnSubtractCard.Image"), System.Drawing.Image)
        Me.btnSubtractCard.Location = New System.Drawing.Point(114, 23)
        Me.btnSubtractCard.Name = "btnSubtractCard"
        Me.btnSubtractCard.Size = New System.Drawing.Size(24, 24)
        Me.btnSubtractCard.TabIndex = 21
        Me.btnSubtractCard.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnSubtractCard, "Delete selected card payment, or unmark selected card payment as checked")
        Me.btnSubtractCard.UseVisualStyleBackColor = True
        '
        'ShapeContainer5
        '
        Me.ShapeContainer5.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer5.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer5.Name = "ShapeContainer5"
        Me.ShapeContainer5.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape4})
        Me.ShapeContainer5.Size = New System.Drawing.Size(142, 49)
        Me.ShapeContainer5.TabIndex = 25
        Me.ShapeContainer5.TabStop = False
        '
        'LineShape4
        '
        Me.LineShape4.BorderColor = System.Drawing.Color.White
        Me.LineShape4.Name = "LineShape4"
        Me.LineShape4.X1 = -1
        Me.LineShape4.X2 = 142
        Me.LineShape4.Y1 = 2
        Me.LineShape4.Y2 = 2
        '
        'pnCardsDiscrepancy
        '
        Me.pnCardsDiscrepancy.Controls.Add(Me.Label22)
        Me.pnCardsDiscrepancy.Controls.Add(Me.lblExpectedCards)
        Me.pnCardsDiscrepancy.Controls.Add(Me.lblDifferenceCards)
        Me.pnCardsDiscrepancy.Controls.Add(Me.Label27)
        Me.pnCardsDiscrepancy.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnCardsDiscrepancy.Location = New System.Drawing.Point(3, 71)
        Me.pnCardsDiscrepancy.Name = "pnCardsDiscrepancy"
        Me.pnCardsDiscrepancy.Size = New System.Drawing.Size(142, 39)
        Me.pnCardsDiscrepancy.TabIndex = 44
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label22.ForeColor = System.Drawing.Color.White
        Me.Label22.Location = New System.Drawing.Point(2, 4)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(55, 13)
        Me.Label22.TabIndex = 15
        Me.Label22.Text = "Should be"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblExpectedCards
        '
        Me.lblExpectedCards.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblExpectedCards.ForeColor = System.Drawing.Color.White
        Me.lblExpectedCards.Location = New System.Drawing.Point(69, 4)
        Me.lblExpectedCards.Name = "lblExpectedCards"
        Me.lblExpectedCards.Size = New System.Drawing.Size(70, 13)
        Me.lblExpectedCards.TabIndex = 15
        Me.lblExpectedCards.Text = "£0.00"
        Me.lblExpectedCards.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDifferenceCards
        '
        Me.lblDifferenceCards.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblDifferenceCards.ForeColor = System.Drawing.Color.White
        Me.lblDifferenceCards.Location = New System.Drawing.Point(69, 21)
        Me.lblDifferenceCards.Name = "lblDifferenceCards"
        Me.lblDifferenceCards.Size = New System.Drawing.Size(70, 13)
        Me.lblDifferenceCards.TabIndex = 15
        Me.lblDifferenceCards.Text = "£0.00"
        Me.lblDifferenceCards.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label27.ForeColor = System.Drawing.Color.White
        Me.Label27.Location = New System.Drawing.Point(2, 21)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(66, 13)
        Me.Label27.TabIndex = 15
        Me.Label27.Text = "Discrepancy"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnCardsEnter
        '
        Me.pnCardsEnter.Controls.Add(Me.txtCardTotal)
        Me.pnCardsEnter.Controls.Add(Me.Label34)
        Me.pnCardsEnter.Controls.Add(Me.imgCardsCheck)
        Me.pnCardsEnter.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnCardsEnter.Location = New System.Drawing.Point(3, 16)
        Me.pnCardsEnter.Name = "pnCardsEnter"
        Me.pnCardsEnter.Size = New System.Drawing.Size(142, 55)
        Me.pnCardsEnter.TabIndex = 0
        '
        'txtCardTotal
        '
        Me.txtCardTotal.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtCardTotal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCardTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCardTotal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCardTotal.Location = New System.Drawing.Point(74, 30)
        Me.txtCardTotal.Name = "txtCardTotal"
        Me.txtCardTotal.Size = New System.Drawing.Size(63, 20)
        Me.txtCardTotal.TabIndex = 0
        Me.txtCardTotal.Text = "0.00"
        Me.txtCardTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label34.ForeColor = System.Drawing.Color.White
        Me.Label34.Location = New System.Drawing.Point(3, 13)
        Me.Label34.Name = "Label34"
        Me.Label34.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label34.Size = New System.Drawing.Size(107, 13)
        Me.Label34.TabIndex = 25
        Me.Label34.Text = "Total Cards in Till"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'imgCardsCheck
        '
        Me.imgCardsCheck.Image = CType(resources.GetObject("imgCardsCheck.Image"), System.Drawing.Image)
        Me.imgCardsCheck.Location = New System.Drawing.Point(55, 32)
        Me.imgCardsCheck.Name = "imgCardsCheck"
        Me.imgCardsCheck.Size = New System.Drawing.Size(16, 16)
        Me.imgCardsCheck.TabIndex = 23
        Me.imgCardsCheck.TabStop = False
        Me.imgCardsCheck.Visible = False
        '
        'gbEnterOther
        '
        Me.gbEnterOther.AutoSize = True
        Me.gbEnterOther.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gbEnterOther.Controls.Add(Me.Panel5)
        Me.gbEnterOther.Controls.Add(Me.PictureBox9)
        Me.gbEnterOther.Controls.Add(Me.PictureBox10)
        Me.gbEnterOther.Controls.Add(Me.pnOtherList)
        Me.gbEnterOther.Controls.Add(Me.pnOtherAdd)
        Me.gbEnterOther.Controls.Add(Me.pnOtherDiscrepancy)
        Me.gbEnterOther.Controls.Add(Me.pnOtherEnter)
        Me.gbEnterOther.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbEnterOther.Location = New System.Drawing.Point(625, 12)
        Me.gbEnterOther.MaximumSize = New System.Drawing.Size(148, 2000)
        Me.gbEnterOther.MinimumSize = New System.Drawing.Size(148, 20)
        Me.gbEnterOther.Name = "gbEnterOther"
        Me.gbEnterOther.Size = New System.Drawing.Size(148, 185)
        Me.gbEnterOther.TabIndex = 4
        Me.gbEnterOther.TabStop = False
        '
        'Panel5
        '
        Me.Panel5.BackgroundImage = CType(resources.GetObject("Panel5.BackgroundImage"), System.Drawing.Image)
        Me.Panel5.Controls.Add(Me.imgToggleOther)
        Me.Panel5.Controls.Add(Me.Label4)
        Me.Panel5.Location = New System.Drawing.Point(8, 6)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(131, 19)
        Me.Panel5.TabIndex = 45
        '
        'imgToggleOther
        '
        Me.imgToggleOther.BackColor = System.Drawing.Color.Transparent
        Me.imgToggleOther.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgToggleOther.Image = My.Resources.Resources.arrow2_down_green
        Me.imgToggleOther.Location = New System.Drawing.Point(117, 1)
        Me.imgToggleOther.Name = "imgToggleOther"
        Me.imgToggleOther.Size = New System.Drawing.Size(16, 16)
        Me.imgToggleOther.TabIndex = 30
        Me.imgToggleOther.TabStop = False
        Me.ToolTip1.SetToolTip(Me.imgToggleOther, "Click to enter individual other payments")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(1, 1)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 17)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "Other"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox9
        '
        Me.PictureBox9.Image = CType(resources.GetObject("PictureBox9.Image"), System.Drawing.Image)
        Me.PictureBox9.Location = New System.Drawing.Point(0, 6)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(8, 19)
        Me.PictureBox9.TabIndex = 44
        Me.PictureBox9.TabStop = False
        '
        'PictureBox10
        '
        Me.PictureBox10.Image = CType(resources.GetObject("PictureBox10.Image"), System.Drawing.Image)
        Me.PictureBox10.Location = New System.Drawing.Point(139, 6)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(9, 19)
        Me.PictureBox10.TabIndex = 46
        Me.PictureBox10.TabStop = False
        '
        'pnOtherList
        '
        Me.pnOtherList.AutoSize = True
        Me.pnOtherList.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnOtherList.Controls.Add(Me.lvOther)
        Me.pnOtherList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnOtherList.Location = New System.Drawing.Point(3, 159)
        Me.pnOtherList.Name = "pnOtherList"
        Me.pnOtherList.Size = New System.Drawing.Size(142, 23)
        Me.pnOtherList.TabIndex = 47
        '
        'lvOther
        '
        Me.lvOther.BackColor = System.Drawing.Color.White
        Me.lvOther.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, Me.ColumnHeader5})
        Me.lvOther.FullRowSelect = True
        Me.lvOther.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvOther.Location = New System.Drawing.Point(5, 3)
        Me.lvOther.MultiSelect = False
        Me.lvOther.Name = "lvOther"
        Me.lvOther.Size = New System.Drawing.Size(132, 17)
        Me.lvOther.TabIndex = 26
        Me.lvOther.TabStop = False
        Me.lvOther.UseCompatibleStateImageBehavior = False
        Me.lvOther.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Width = 50
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader5.Width = 80
        '
        'pnOtherAdd
        '
        Me.pnOtherAdd.Controls.Add(Me.Label41)
        Me.pnOtherAdd.Controls.Add(Me.txtAddOther)
        Me.pnOtherAdd.Controls.Add(Me.btnSubtractOther)
        Me.pnOtherAdd.Controls.Add(Me.btnAddOther)
        Me.pnOtherAdd.Controls.Add(Me.ShapeContainer6)
        Me.pnOtherAdd.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnOtherAdd.Location = New System.Drawing.Point(3, 110)
        Me.pnOtherAdd.Name = "pnOtherAdd"
        Me.pnOtherAdd.Size = New System.Drawing.Size(142, 49)
        Me.pnOtherAdd.TabIndex = 48
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label41.ForeColor = System.Drawing.Color.White
        Me.Label41.Location = New System.Drawing.Point(3, 8)
        Me.Label41.Name = "Label41"
        Me.Label41.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label41.Size = New System.Drawing.Size(97, 13)
        Me.Label41.TabIndex = 24
        Me.Label41.Text = "Add / Check Other"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAddOther
        '
        Me.txtAddOther.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtAddOther.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAddOther.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddOther.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAddOther.Location = New System.Drawing.Point(5, 25)
        Me.txtAddOther.Name = "txtAddOther"
        Me.txtAddOther.Size = New System.Drawing.Size(83, 20)
        Me.txtAddOther.TabIndex = 0
        Me.txtAddOther.TabStop = False
        Me.txtAddOther.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnSubtractOther
        '
        Me.btnSubtractOther.Enabled = False
        Me.btnSubtractOther.Image = CType(resources.GetObject("btnSubtractOther.Image"), System.Drawing.Image)
        Me.btnSubtractOther.Location = New System.Drawing.Point(114, 23)
        Me.btnSubtractOther.Name = "btnSubtractOther"
        Me.btnSubtractOther.Size = New System.Drawing.Size(24, 24)
        Me.btnSubtractOther.TabIndex = 21
        Me.btnSubtractOther.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnSubtractOther, "Delete selected other payment, or unmark selected other payment as checked")
        Me.btnSubtractOther.UseVisualStyleBackColor = True
        '
        'btnAddOther
        '
        Me.btnAddOther.Image = CType(resources.GetObject("btnAddOther.Image"), System.Drawing.Image)
        Me.btnAddOther.Location = New System.Drawing.Point(90, 23)
        Me.btnAddOther.Name = "btnAddOther"
        Me.btnAddOther.Size = New System.Drawing.Size(24, 24)
        Me.btnAddOther.TabIndex = 21
        Me.btnAddOther.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnAddOther, "Add new other payment, or mark existing other payment as checked")
        Me.btnAddOther.UseVisualStyleBackColor = True
        '
        'ShapeContainer6
        '
        Me.ShapeContainer6.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer6.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer6.Name = "ShapeContainer6"
        Me.ShapeContainer6.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape5})
        Me.ShapeContainer6.Size = New System.Drawing.Size(142, 49)
        Me.ShapeContainer6.TabIndex = 22
        Me.ShapeContainer6.TabStop = False
        '
        'LineShape5
        '
        Me.LineShape5.BorderColor = System.Drawing.Color.White
        Me.LineShape5.Name = "LineShape5"
        Me.LineShape5.X1 = 0
        Me.LineShape5.X2 = 143
        Me.LineShape5.Y1 = 2
        Me.LineShape5.Y2 = 2
        '
        'pnOtherDiscrepancy
        '
        Me.pnOtherDiscrepancy.Controls.Add(Me.Label29)
        Me.pnOtherDiscrepancy.Controls.Add(Me.lblExpectedOther)
        Me.pnOtherDiscrepancy.Controls.Add(Me.lblDifferenceOther)
        Me.pnOtherDiscrepancy.Controls.Add(Me.Label28)
        Me.pnOtherDiscrepancy.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnOtherDiscrepancy.Location = New System.Drawing.Point(3, 71)
        Me.pnOtherDiscrepancy.Name = "pnOtherDiscrepancy"
        Me.pnOtherDiscrepancy.Size = New System.Drawing.Size(142, 39)
        Me.pnOtherDiscrepancy.TabIndex = 0
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label29.ForeColor = System.Drawing.Color.White
        Me.Label29.Location = New System.Drawing.Point(2, 4)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(55, 13)
        Me.Label29.TabIndex = 15
        Me.Label29.Text = "Should be"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblExpectedOther
        '
        Me.lblExpectedOther.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblExpectedOther.ForeColor = System.Drawing.Color.White
        Me.lblExpectedOther.Location = New System.Drawing.Point(69, 4)
        Me.lblExpectedOther.Name = "lblExpectedOther"
        Me.lblExpectedOther.Size = New System.Drawing.Size(70, 13)
        Me.lblExpectedOther.TabIndex = 15
        Me.lblExpectedOther.Text = "£0.00"
        Me.lblExpectedOther.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDifferenceOther
        '
        Me.lblDifferenceOther.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblDifferenceOther.ForeColor = System.Drawing.Color.White
        Me.lblDifferenceOther.Location = New System.Drawing.Point(69, 21)
        Me.lblDifferenceOther.Name = "lblDifferenceOther"
        Me.lblDifferenceOther.Size = New System.Drawing.Size(70, 13)
        Me.lblDifferenceOther.TabIndex = 15
        Me.lblDifferenceOther.Text = "£0.00"
        Me.lblDifferenceOther.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label28.ForeColor = System.Drawing.Color.White
        Me.Label28.Location = New System.Drawing.Point(2, 21)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(66, 13)
        Me.Label28.TabIndex = 16
        Me.Label28.Text = "Discrepancy"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnOtherEnter
        '
        Me.pnOtherEnter.Controls.Add(Me.txtOtherTotal)
        Me.pnOtherEnter.Controls.Add(Me.imgOtherCheck)
        Me.pnOtherEnter.Controls.Add(Me.Label36)
        Me.pnOtherEnter.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnOtherEnter.Location = New System.Drawing.Point(3, 16)
        Me.pnOtherEnter.Name = "pnOtherEnter"
        Me.pnOtherEnter.Size = New System.Drawing.Size(142, 55)
        Me.pnOtherEnter.TabIndex = 0
        '
        'txtOtherTotal
        '
        Me.txtOtherTotal.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtOtherTotal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtOtherTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOtherTotal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOtherTotal.Location = New System.Drawing.Point(74, 30)
        Me.txtOtherTotal.Name = "txtOtherTotal"
        Me.txtOtherTotal.Size = New System.Drawing.Size(63, 20)
        Me.txtOtherTotal.TabIndex = 0
        Me.txtOtherTotal.Text = "0.00"
        Me.txtOtherTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'imgOtherCheck
        '
        Me.imgOtherCheck.Image = CType(resources.GetObject("imgOtherCheck.Image"), System.Drawing.Image)
        Me.imgOtherCheck.Location = New System.Drawing.Point(55, 32)
        Me.imgOtherCheck.Name = "imgOtherCheck"
        Me.imgOtherCheck.Size = New System.Drawing.Size(16, 16)
        Me.imgOtherCheck.TabIndex = 23
        Me.imgOtherCheck.TabStop = False
        Me.imgOtherCheck.Visible = False
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label36.ForeColor = System.Drawing.Color.White
        Me.Label36.Location = New System.Drawing.Point(3, 13)
        Me.Label36.Name = "Label36"
        Me.Label36.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label36.Size = New System.Drawing.Size(106, 13)
        Me.Label36.TabIndex = 25
        Me.Label36.Text = "Total Other in Till"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LineShape17
        '
        Me.LineShape17.BorderColor = System.Drawing.Color.White
        Me.LineShape17.BorderWidth = 2
        Me.LineShape17.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineShape17.Name = "LineShape17"
        Me.LineShape17.X1 = 761
        Me.LineShape17.X2 = 761
        Me.LineShape17.Y1 = -9
        Me.LineShape17.Y2 = -27
        '
        'LineShape14
        '
        Me.LineShape14.BorderColor = System.Drawing.Color.White
        Me.LineShape14.BorderWidth = 2
        Me.LineShape14.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineShape14.Name = "LineShape14"
        Me.LineShape14.X1 = 44
        Me.LineShape14.X2 = 44
        Me.LineShape14.Y1 = -5
        Me.LineShape14.Y2 = -23
        '
        'LineShape9
        '
        Me.LineShape9.BorderColor = System.Drawing.Color.White
        Me.LineShape9.BorderWidth = 2
        Me.LineShape9.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineShape9.Name = "LineShape9"
        Me.LineShape9.X1 = 608
        Me.LineShape9.X2 = 608
        Me.LineShape9.Y1 = -7
        Me.LineShape9.Y2 = -25
        '
        'LineShape8
        '
        Me.LineShape8.BorderColor = System.Drawing.Color.White
        Me.LineShape8.BorderWidth = 2
        Me.LineShape8.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineShape8.Name = "LineShape8"
        Me.LineShape8.X1 = 456
        Me.LineShape8.X2 = 456
        Me.LineShape8.Y1 = -7
        Me.LineShape8.Y2 = -25
        '
        'LineShape7
        '
        Me.LineShape7.BorderColor = System.Drawing.Color.White
        Me.LineShape7.BorderWidth = 2
        Me.LineShape7.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineShape7.Name = "LineShape7"
        Me.LineShape7.X1 = 302
        Me.LineShape7.X2 = 302
        Me.LineShape7.Y1 = -8
        Me.LineShape7.Y2 = -26
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape22, Me.LineShape25, Me.LineShape29, Me.LineShape30, Me.LineShape31, Me.LineShape17, Me.LineShape14, Me.LineShape9, Me.LineShape8, Me.LineShape7})
        Me.ShapeContainer1.Size = New System.Drawing.Size(1008, 376)
        Me.ShapeContainer1.TabIndex = 22
        Me.ShapeContainer1.TabStop = False
        '
        'LineShape22
        '
        Me.LineShape22.BorderColor = System.Drawing.Color.White
        Me.LineShape22.BorderWidth = 2
        Me.LineShape22.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineShape22.Name = "LineShape17"
        Me.LineShape22.X1 = 761
        Me.LineShape22.X2 = 761
        Me.LineShape22.Y1 = -9
        Me.LineShape22.Y2 = -27
        '
        'LineShape25
        '
        Me.LineShape25.BorderColor = System.Drawing.Color.White
        Me.LineShape25.BorderWidth = 2
        Me.LineShape25.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineShape25.Name = "LineShape14"
        Me.LineShape25.X1 = 44
        Me.LineShape25.X2 = 44
        Me.LineShape25.Y1 = -5
        Me.LineShape25.Y2 = -23
        '
        'LineShape29
        '
        Me.LineShape29.BorderColor = System.Drawing.Color.White
        Me.LineShape29.BorderWidth = 2
        Me.LineShape29.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineShape29.Name = "LineShape9"
        Me.LineShape29.X1 = 608
        Me.LineShape29.X2 = 608
        Me.LineShape29.Y1 = -7
        Me.LineShape29.Y2 = -25
        '
        'LineShape30
        '
        Me.LineShape30.BorderColor = System.Drawing.Color.White
        Me.LineShape30.BorderWidth = 2
        Me.LineShape30.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineShape30.Name = "LineShape8"
        Me.LineShape30.X1 = 456
        Me.LineShape30.X2 = 456
        Me.LineShape30.Y1 = -7
        Me.LineShape30.Y2 = -25
        '
        'LineShape31
        '
        Me.LineShape31.BorderColor = System.Drawing.Color.White
        Me.LineShape31.BorderWidth = 2
        Me.LineShape31.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineShape31.Name = "LineShape7"
        Me.LineShape31.X1 = 302
        Me.LineShape31.X2 = 302
        Me.LineShape31.Y1 = -8
        Me.LineShape31.Y2 = -26
        '
        'gbTotal
        '
        Me.gbTotal.Controls.Add(Me.pnDiscrepancyTotal)
        Me.gbTotal.Controls.Add(Me.PictureBox12)
        Me.gbTotal.Controls.Add(Me.Panel6)
        Me.gbTotal.Controls.Add(Me.PictureBox11)
        Me.gbTotal.Controls.Add(Me.txtTotal)
        Me.gbTotal.Controls.Add(Me.imgTotalCheck)
        Me.gbTotal.Controls.Add(Me.Label37)
        Me.gbTotal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbTotal.Location = New System.Drawing.Point(780, 12)
        Me.gbTotal.Name = "gbTotal"
        Me.gbTotal.Size = New System.Drawing.Size(98, 169)
        Me.gbTotal.TabIndex = 0
        Me.gbTotal.TabStop = False
        '
        'pnDiscrepancyTotal
        '
        Me.pnDiscrepancyTotal.Controls.Add(Me.Label38)
        Me.pnDiscrepancyTotal.Controls.Add(Me.txtExpectedTotal)
        Me.pnDiscrepancyTotal.Controls.Add(Me.Label39)
        Me.pnDiscrepancyTotal.Controls.Add(Me.txtDifferenceTotal)
        Me.pnDiscrepancyTotal.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnDiscrepancyTotal.Location = New System.Drawing.Point(3, 72)
        Me.pnDiscrepancyTotal.Name = "pnDiscrepancyTotal"
        Me.pnDiscrepancyTotal.Size = New System.Drawing.Size(92, 94)
        Me.pnDiscrepancyTotal.TabIndex = 0
        '
        'Label38
        '
        Me.Label38.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label38.ForeColor = System.Drawing.Color.White
        Me.Label38.Location = New System.Drawing.Point(1, 5)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(64, 13)
        Me.Label38.TabIndex = 15
        Me.Label38.Text = "Should be"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtExpectedTotal
        '
        Me.txtExpectedTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtExpectedTotal.BackColor = System.Drawing.Color.Gainsboro
        Me.txtExpectedTotal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtExpectedTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExpectedTotal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtExpectedTotal.Location = New System.Drawing.Point(26, 20)
        Me.txtExpectedTotal.Name = "txtExpectedTotal"
        Me.txtExpectedTotal.ReadOnly = True
        Me.txtExpectedTotal.Size = New System.Drawing.Size(63, 20)
        Me.txtExpectedTotal.TabIndex = 13
        Me.txtExpectedTotal.TabStop = False
        Me.txtExpectedTotal.Text = "0.00"
        Me.txtExpectedTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label39
        '
        Me.Label39.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label39.ForeColor = System.Drawing.Color.White
        Me.Label39.Location = New System.Drawing.Point(1, 51)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(77, 13)
        Me.Label39.TabIndex = 16
        Me.Label39.Text = "Discrepancy"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDifferenceTotal
        '
        Me.txtDifferenceTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtDifferenceTotal.BackColor = System.Drawing.Color.Gainsboro
        Me.txtDifferenceTotal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDifferenceTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDifferenceTotal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDifferenceTotal.Location = New System.Drawing.Point(26, 67)
        Me.txtDifferenceTotal.Name = "txtDifferenceTotal"
        Me.txtDifferenceTotal.ReadOnly = True
        Me.txtDifferenceTotal.Size = New System.Drawing.Size(63, 20)
        Me.txtDifferenceTotal.TabIndex = 13
        Me.txtDifferenceTotal.TabStop = False
        Me.txtDifferenceTotal.Text = "0.00"
        Me.txtDifferenceTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PictureBox12
        '
        Me.PictureBox12.Image = CType(resources.GetObject("PictureBox12.Image"), System.Drawing.Image)
        Me.PictureBox12.Location = New System.Drawing.Point(89, 6)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.Size = New System.Drawing.Size(9, 19)
        Me.PictureBox12.TabIndex = 47
        Me.PictureBox12.TabStop = False
        '
        'Panel6
        '
        Me.Panel6.BackgroundImage = CType(resources.GetObject("Panel6.BackgroundImage"), System.Drawing.Image)
        Me.Panel6.Controls.Add(Me.Label6)
        Me.Panel6.Location = New System.Drawing.Point(8, 6)
        Me.Panel6.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(81, 19)
        Me.Panel6.TabIndex = 46
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(1, 1)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 17)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "Totals"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox11
        '
        Me.PictureBox11.Image = CType(resources.GetObject("PictureBox11.Image"), System.Drawing.Image)
        Me.PictureBox11.Location = New System.Drawing.Point(0, 6)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(8, 19)
        Me.PictureBox11.TabIndex = 44
        Me.PictureBox11.TabStop = False
        '
        'txtTotal
        '
        Me.txtTotal.BackColor = System.Drawing.Color.Gainsboro
        Me.txtTotal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTotal.Location = New System.Drawing.Point(29, 46)
        Me.txtTotal.Name = "txtTotal"
        Me.txtTotal.ReadOnly = True
        Me.txtTotal.Size = New System.Drawing.Size(63, 20)
        Me.txtTotal.TabIndex = 0
        Me.txtTotal.TabStop = False
        Me.txtTotal.Text = "0.00"
        Me.txtTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'imgTotalCheck
        '
        Me.imgTotalCheck.Image = CType(resources.GetObject("imgTotalCheck.Image"), System.Drawing.Image)
        Me.imgTotalCheck.Location = New System.Drawing.Point(10, 48)
        Me.imgTotalCheck.Name = "imgTotalCheck"
        Me.imgTotalCheck.Size = New System.Drawing.Size(16, 16)
        Me.imgTotalCheck.TabIndex = 23
        Me.imgTotalCheck.TabStop = False
        Me.imgTotalCheck.Visible = False
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label37.ForeColor = System.Drawing.Color.White
        Me.Label37.Location = New System.Drawing.Point(4, 29)
        Me.Label37.Name = "Label37"
        Me.Label37.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label37.Size = New System.Drawing.Size(71, 13)
        Me.Label37.TabIndex = 25
        Me.Label37.Text = "Total in Till"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label24
        '
        Me.Label24.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.White
        Me.Label24.Location = New System.Drawing.Point(598, -373)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label24.Size = New System.Drawing.Size(58, 14)
        Me.Label24.TabIndex = 1
        Me.Label24.Text = "(Inc. Float)"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCancel.Location = New System.Drawing.Point(811, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 64)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Esc"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.BackColor = System.Drawing.SystemColors.Control
        Me.btnOk.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnOk.Image = CType(resources.GetObject("btnOk.Image"), System.Drawing.Image)
        Me.btnOk.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOk.Location = New System.Drawing.Point(730, 6)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 64)
        Me.btnOk.TabIndex = 5
        Me.btnOk.Text = "Enter"
        Me.btnOk.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'lvCash
        '
        Me.lvCash.BackColor = System.Drawing.Color.White
        Me.lvCash.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7, Me.ColumnHeader8})
        Me.lvCash.FullRowSelect = True
        Me.lvCash.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvCash.Location = New System.Drawing.Point(5, 3)
        Me.lvCash.MultiSelect = False
        Me.lvCash.Name = "lvCash"
        Me.lvCash.Size = New System.Drawing.Size(132, 17)
        Me.lvCash.TabIndex = 31
        Me.lvCash.TabStop = False
        Me.lvCash.UseCompatibleStateImageBehavior = False
        Me.lvCash.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Width = 50
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader8.Width = 80
        '
        'btnSubtractCash
        '
        Me.btnSubtractCash.Enabled = False
        Me.btnSubtractCash.Image = CType(resources.GetObject("btnSubtractCash.Image"), System.Drawing.Image)
        Me.btnSubtractCash.Location = New System.Drawing.Point(114, 23)
        Me.btnSubtractCash.Name = "btnSubtractCash"
        Me.btnSubtractCash.Size = New System.Drawing.Size(24, 24)
        Me.btnSubtractCash.TabIndex = 30
        Me.btnSubtractCash.TabStop = False
        Me.btnSubtractCash.UseVisualStyleBackColor = True
        '
        'btnAddCash
        '
        Me.btnAddCash.Image = CType(resources.GetObject("btnAddCash.Image"), System.Drawing.Image)
        Me.btnAddCash.Location = New System.Drawing.Point(90, 23)
        Me.btnAddCash.Name = "btnAddCash"
        Me.btnAddCash.Size = New System.Drawing.Size(24, 24)
        Me.btnAddCash.TabIndex = 29
        Me.btnAddCash.TabStop = False
        Me.btnAddCash.UseVisualStyleBackColor = True
        '
        'txtAddCash
        '
        Me.txtAddCash.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtAddCash.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAddCash.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddCash.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAddCash.Location = New System.Drawing.Point(5, 25)
        Me.txtAddCash.Name = "txtAddCash"
        Me.txtAddCash.Size = New System.Drawing.Size(83, 20)
        Me.txtAddCash.TabIndex = 0
        Me.txtAddCash.TabStop = False
        Me.txtAddCash.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'gbEnterCash
        '
        Me.gbEnterCash.AutoSize = True
        Me.gbEnterCash.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gbEnterCash.Controls.Add(Me.PictureBox3)
        Me.gbEnterCash.Controls.Add(Me.Panel1)
        Me.gbEnterCash.Controls.Add(Me.PictureBox1)
        Me.gbEnterCash.Controls.Add(Me.pnCashList)
        Me.gbEnterCash.Controls.Add(Me.pnCashAdd)
        Me.gbEnterCash.Controls.Add(Me.pnCashDiscrepancy)
        Me.gbEnterCash.Controls.Add(Me.pnCashEnter)
        Me.gbEnterCash.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbEnterCash.Location = New System.Drawing.Point(9, 12)
        Me.gbEnterCash.MaximumSize = New System.Drawing.Size(148, 2000)
        Me.gbEnterCash.MinimumSize = New System.Drawing.Size(148, 20)
        Me.gbEnterCash.Name = "gbEnterCash"
        Me.gbEnterCash.Size = New System.Drawing.Size(148, 185)
        Me.gbEnterCash.TabIndex = 0
        Me.gbEnterCash.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(139, 6)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(9, 19)
        Me.PictureBox3.TabIndex = 34
        Me.PictureBox3.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.Controls.Add(Me.imgToggleCash)
        Me.Panel1.Controls.Add(Me.Label20)
        Me.Panel1.Location = New System.Drawing.Point(8, 6)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(131, 19)
        Me.Panel1.TabIndex = 33
        '
        'imgToggleCash
        '
        Me.imgToggleCash.BackColor = System.Drawing.Color.Transparent
        Me.imgToggleCash.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgToggleCash.Image = My.Resources.Resources.arrow2_down_green
        Me.imgToggleCash.Location = New System.Drawing.Point(117, 1)
        Me.imgToggleCash.Name = "imgToggleCash"
        Me.imgToggleCash.Size = New System.Drawing.Size(16, 16)
        Me.imgToggleCash.TabIndex = 28
        Me.imgToggleCash.TabStop = False
        Me.ToolTip1.SetToolTip(Me.imgToggleCash, "Click to enter individual receipts")
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.White
        Me.Label20.Location = New System.Drawing.Point(1, 1)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(44, 17)
        Me.Label20.TabIndex = 26
        Me.Label20.Text = "Cash"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 6)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(8, 19)
        Me.PictureBox1.TabIndex = 32
        Me.PictureBox1.TabStop = False
        '
        'pnCashList
        '
        Me.pnCashList.AutoSize = True
        Me.pnCashList.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnCashList.Controls.Add(Me.lvCash)
        Me.pnCashList.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnCashList.Location = New System.Drawing.Point(3, 159)
        Me.pnCashList.Name = "pnCashList"
        Me.pnCashList.Size = New System.Drawing.Size(142, 23)
        Me.pnCashList.TabIndex = 35
        '
        'pnCashAdd
        '
        Me.pnCashAdd.Controls.Add(Me.Label21)
        Me.pnCashAdd.Controls.Add(Me.txtAddCash)
        Me.pnCashAdd.Controls.Add(Me.btnSubtractCash)
        Me.pnCashAdd.Controls.Add(Me.btnAddCash)
        Me.pnCashAdd.Controls.Add(Me.ShapeContainer2)
        Me.pnCashAdd.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnCashAdd.Location = New System.Drawing.Point(3, 110)
        Me.pnCashAdd.Name = "pnCashAdd"
        Me.pnCashAdd.Size = New System.Drawing.Size(142, 49)
        Me.pnCashAdd.TabIndex = 36
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label21.ForeColor = System.Drawing.Color.White
        Me.Label21.Location = New System.Drawing.Point(3, 8)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label21.Size = New System.Drawing.Size(112, 13)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Add Cash Transaction"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ShapeContainer2
        '
        Me.ShapeContainer2.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer2.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer2.Name = "ShapeContainer2"
        Me.ShapeContainer2.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape1})
        Me.ShapeContainer2.Size = New System.Drawing.Size(142, 49)
        Me.ShapeContainer2.TabIndex = 31
        Me.ShapeContainer2.TabStop = False
        '
        'LineShape1
        '
        Me.LineShape1.BorderColor = System.Drawing.Color.White
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.X1 = -1
        Me.LineShape1.X2 = 142
        Me.LineShape1.Y1 = 2
        Me.LineShape1.Y2 = 2
        '
        'pnCashDiscrepancy
        '
        Me.pnCashDiscrepancy.Controls.Add(Me.Label2)
        Me.pnCashDiscrepancy.Controls.Add(Me.lblDifferenceCash)
        Me.pnCashDiscrepancy.Controls.Add(Me.lblExpectedCash)
        Me.pnCashDiscrepancy.Controls.Add(Me.Label5)
        Me.pnCashDiscrepancy.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnCashDiscrepancy.Location = New System.Drawing.Point(3, 71)
        Me.pnCashDiscrepancy.Name = "pnCashDiscrepancy"
        Me.pnCashDiscrepancy.Size = New System.Drawing.Size(142, 39)
        Me.pnCashDiscrepancy.TabIndex = 0
        '
        'lblDifferenceCash
        '
        Me.lblDifferenceCash.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblDifferenceCash.ForeColor = System.Drawing.Color.White
        Me.lblDifferenceCash.Location = New System.Drawing.Point(69, 21)
        Me.lblDifferenceCash.Name = "lblDifferenceCash"
        Me.lblDifferenceCash.Size = New System.Drawing.Size(70, 13)
        Me.lblDifferenceCash.TabIndex = 14
        Me.lblDifferenceCash.Text = "£0.00"
        Me.lblDifferenceCash.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblExpectedCash
        '
        Me.lblExpectedCash.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblExpectedCash.ForeColor = System.Drawing.Color.White
        Me.lblExpectedCash.Location = New System.Drawing.Point(69, 4)
        Me.lblExpectedCash.Name = "lblExpectedCash"
        Me.lblExpectedCash.Size = New System.Drawing.Size(70, 13)
        Me.lblExpectedCash.TabIndex = 14
        Me.lblExpectedCash.Text = "£0.00"
        Me.lblExpectedCash.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnCashEnter
        '
        Me.pnCashEnter.Controls.Add(Me.btnShowHideCashAdder)
        Me.pnCashEnter.Controls.Add(Me.imgCashCheck)
        Me.pnCashEnter.Controls.Add(Me.Label19)
        Me.pnCashEnter.Controls.Add(Me.txtCashTotal)
        Me.pnCashEnter.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnCashEnter.Location = New System.Drawing.Point(3, 16)
        Me.pnCashEnter.Name = "pnCashEnter"
        Me.pnCashEnter.Size = New System.Drawing.Size(142, 55)
        Me.pnCashEnter.TabIndex = 0
        '
        'btnShowHideCashAdder
        '
        Me.btnShowHideCashAdder.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnShowHideCashAdder.Image = CType(resources.GetObject("btnShowHideCashAdder.Image"), System.Drawing.Image)
        Me.btnShowHideCashAdder.Location = New System.Drawing.Point(5, 28)
        Me.btnShowHideCashAdder.Name = "btnShowHideCashAdder"
        Me.btnShowHideCashAdder.Size = New System.Drawing.Size(24, 24)
        Me.btnShowHideCashAdder.TabIndex = 8
        Me.btnShowHideCashAdder.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnShowHideCashAdder, "Show the cash AdderUpper...")
        Me.btnShowHideCashAdder.UseVisualStyleBackColor = True
        '
        'pnCashAdder
        '
        Me.pnCashAdder.Controls.Add(Me.gbCashAdder)
        Me.pnCashAdder.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnCashAdder.Location = New System.Drawing.Point(0, 0)
        Me.pnCashAdder.Name = "pnCashAdder"
        Me.pnCashAdder.Size = New System.Drawing.Size(114, 376)
        Me.pnCashAdder.TabIndex = 23
        Me.pnCashAdder.Visible = False
        '
        'pnMainButtons
        '
        Me.pnMainButtons.Controls.Add(Me.btnOk)
        Me.pnMainButtons.Controls.Add(Me.btnCancel)
        Me.pnMainButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnMainButtons.Location = New System.Drawing.Point(114, 300)
        Me.pnMainButtons.Name = "pnMainButtons"
        Me.pnMainButtons.Size = New System.Drawing.Size(894, 76)
        Me.pnMainButtons.TabIndex = 24
        '
        'pnMain
        '
        Me.pnMain.AutoSize = True
        Me.pnMain.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnMain.Controls.Add(Me.gbEnterCash)
        Me.pnMain.Controls.Add(Me.gbEnterOther)
        Me.pnMain.Controls.Add(Me.gbEnterCards)
        Me.pnMain.Controls.Add(Me.gbEnterCheques)
        Me.pnMain.Controls.Add(Me.gbTotal)
        Me.pnMain.Controls.Add(Me.gbEnterReceipts)
        Me.pnMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnMain.Location = New System.Drawing.Point(114, 0)
        Me.pnMain.MinimumSize = New System.Drawing.Size(894, 0)
        Me.pnMain.Name = "pnMain"
        Me.pnMain.Size = New System.Drawing.Size(894, 300)
        Me.pnMain.TabIndex = 25
        '
        'frmPOSZeroTill
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(1008, 376)
        Me.Controls.Add(Me.pnMain)
        Me.Controls.Add(Me.pnMainButtons)
        Me.Controls.Add(Me.pnCashAdder)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPOSZeroTill"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cash Up Till"
        Me.gbCashAdder.ResumeLayout(False)
        Me.gbCashAdder.PerformLayout()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCashCheck, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbEnterReceipts.ResumeLayout(False)
        Me.gbEnterReceipts.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.imgToggleReceipts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnReceiptsList.ResumeLayout(False)
        Me.pnReceiptsAdd.ResumeLayout(False)
        Me.pnReceiptsAdd.PerformLayout()
        Me.pnReceiptsEnter.ResumeLayout(False)
        Me.pnReceiptsEnter.PerformLayout()
        CType(Me.imgReceiptsCheck, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbEnterCheques.ResumeLayout(False)
        Me.gbEnterCheques.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.imgToggleCheques, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnChequesList.ResumeLayout(False)
        Me.pnChequesAdd.ResumeLayout(False)
        Me.pnChequesAdd.PerformLayout()
        Me.pnChequesDiscrepancy.ResumeLayout(False)
        Me.pnChequesDiscrepancy.PerformLayout()
        Me.pnChequesEnter.ResumeLayout(False)
        Me.pnChequesEnter.PerformLayout()
        CType(Me.imgChequesCheck, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbEnterCards.ResumeLayout(False)
        Me.gbEnterCards.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.imgToggleCards, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnCardsList.ResumeLayout(False)
        Me.pnCardsAdd.ResumeLayout(False)
        Me.pnCardsAdd.PerformLayout()
        Me.pnCardsDiscrepancy.ResumeLayout(False)
        Me.pnCardsDiscrepancy.PerformLayout()
        Me.pnCardsEnter.ResumeLayout(False)
        Me.pnCardsEnter.PerformLayout()
        CType(Me.imgCardsCheck, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbEnterOther.ResumeLayout(False)
        Me.gbEnterOther.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        CType(Me.imgToggleOther, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnOtherList.ResumeLayout(False)
        Me.pnOtherAdd.ResumeLayout(False)
        Me.pnOtherAdd.PerformLayout()
        Me.pnOtherDiscrepancy.ResumeLayout(False)
        Me.pnOtherDiscrepancy.PerformLayout()
        Me.pnOtherEnter.ResumeLayout(False)
        Me.pnOtherEnter.PerformLayout()
        CType(Me.imgOtherCheck, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTotal.ResumeLayout(False)
        Me.gbTotal.PerformLayout()
        Me.pnDiscrepancyTotal.ResumeLayout(False)
        Me.pnDiscrepancyTotal.PerformLayout()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgTotalCheck, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbEnterCash.ResumeLayout(False)
        Me.gbEnterCash.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.imgToggleCash, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnCashList.ResumeLayout(False)
        Me.pnCashAdd.ResumeLayout(False)
        Me.pnCashAdd.PerformLayout()
        Me.pnCashDiscrepancy.ResumeLayout(False)
        Me.pnCashDiscrepancy.PerformLayout()
        Me.pnCashEnter.ResumeLayout(False)
        Me.pnCashEnter.PerformLayout()
        Me.pnCashAdder.ResumeLayout(False)
        Me.pnMainButtons.ResumeLayout(False)
        Me.pnMain.ResumeLayout(False)
        Me.pnMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
