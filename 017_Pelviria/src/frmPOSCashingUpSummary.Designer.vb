<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPOSCashingUpSummary
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPOSCashingUpSummary))
        Me.pnMainButtons = New System.Windows.Forms.Panel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.lblCash = New System.Windows.Forms.Label()
        Me.lblCheques = New System.Windows.Forms.Label()
        Me.lblCards = New System.Windows.Forms.Label()
        Me.lblOther = New System.Windows.Forms.Label()
        Me.imgCashTick = New System.Windows.Forms.PictureBox()
        Me.imgChequesTick = New System.Windows.Forms.PictureBox()
        Me.imgCardsTick = New System.Windows.Forms.PictureBox()
        Me.imgOtherTick = New System.Windows.Forms.PictureBox()
        Me.imgCashCross = New System.Windows.Forms.PictureBox()
        Me.imgChequesCross = New System.Windows.Forms.PictureBox()
        Me.imgCardsCross = New System.Windows.Forms.PictureBox()
        Me.imgOtherCross = New System.Windows.Forms.PictureBox()
        Me.PictureBox13 = New System.Windows.Forms.PictureBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtCashDiscrepancyNotes = New System.Windows.Forms.TextBox()
        Me.lblCashDiscrepancyNotes = New System.Windows.Forms.Label()
        Me.txtChequesDiscrepancyNotes = New System.Windows.Forms.TextBox()
        Me.lblChequesDiscrepancyNotes = New System.Windows.Forms.Label()
        Me.txtCardsDiscrepancyNotes = New System.Windows.Forms.TextBox()
        Me.lblCardsDiscrepancyNotes = New System.Windows.Forms.Label()
        Me.txtOtherDiscrepancyNotes = New System.Windows.Forms.TextBox()
        Me.lblOtherDiscrepancyNotes = New System.Windows.Forms.Label()
        Me.lblCashRouting = New System.Windows.Forms.Label()
        Me.lblChequesRouting = New System.Windows.Forms.Label()
        Me.lblCardsRouting = New System.Windows.Forms.Label()
        Me.lblOtherRouting = New System.Windows.Forms.Label()
        Me.pnMainButtons.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCashTick, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgChequesTick, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCardsTick, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgOtherTick, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCashCross, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgChequesCross, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCardsCross, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgOtherCross, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnMainButtons
        '
        Me.pnMainButtons.Controls.Add(Me.btnOk)
        Me.pnMainButtons.Controls.Add(Me.btnCancel)
        Me.pnMainButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnMainButtons.Location = New System.Drawing.Point(0, 654)
        Me.pnMainButtons.Name = "pnMainButtons"
        Me.pnMainButtons.Size = New System.Drawing.Size(1008, 76)
        Me.pnMainButtons.TabIndex = 25
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.BackColor = System.Drawing.SystemColors.Control
        Me.btnOk.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnOk.Image = CType(resources.GetObject("btnOk.Image"), System.Drawing.Image)
        Me.btnOk.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOk.Location = New System.Drawing.Point(844, 6)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 64)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "Enter"
        Me.btnOk.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCancel.Location = New System.Drawing.Point(925, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 64)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Esc"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(192, 205)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox1.TabIndex = 26
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(192, 319)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox2.TabIndex = 26
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(192, 445)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox3.TabIndex = 26
        Me.PictureBox3.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(192, 569)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox4.TabIndex = 26
        Me.PictureBox4.TabStop = False
        '
        'lblCash
        '
        Me.lblCash.AutoSize = True
        Me.lblCash.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCash.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblCash.Location = New System.Drawing.Point(273, 205)
        Me.lblCash.Name = "lblCash"
        Me.lblCash.Size = New System.Drawing.Size(63, 26)
        Me.lblCash.TabIndex = 27
        Me.lblCash.Text = "Cash"
        '
        'lblCheques
        '
        Me.lblCheques.AutoSize = True
        Me.lblCheques.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCheques.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblCheques.Location = New System.Drawing.Point(273, 319)
        Me.lblCheques.Name = "lblCheques"
        Me.lblCheques.Size = New System.Drawing.Size(99, 26)
        Me.lblCheques.TabIndex = 27
        Me.lblCheques.Text = "Cheques"
        '
        'lblCards
        '
        Me.lblCards.AutoSize = True
        Me.lblCards.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCards.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblCards.Location = New System.Drawing.Point(273, 445)
        Me.lblCards.Name = "lblCards"
        Me.lblCards.Size = New System.Drawing.Size(70, 26)
        Me.lblCards.TabIndex = 27
        Me.lblCards.Text = "Cards"
        '
        'lblOther
        '
        Me.lblOther.AutoSize = True
        Me.lblOther.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOther.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblOther.Location = New System.Drawing.Point(273, 569)
        Me.lblOther.Name = "lblOther"
        Me.lblOther.Size = New System.Drawing.Size(66, 26)
        Me.lblOther.TabIndex = 27
        Me.lblOther.Text = "Other"
        '
        'imgCashTick
        '
        Me.imgCashTick.Image = CType(resources.GetObject("imgCashTick.Image"), System.Drawing.Image)
        Me.imgCashTick.Location = New System.Drawing.Point(109, 205)
        Me.imgCashTick.Name = "imgCashTick"
        Me.imgCashTick.Size = New System.Drawing.Size(48, 48)
        Me.imgCashTick.TabIndex = 28
        Me.imgCashTick.TabStop = False
        '
        'imgChequesTick
        '
        Me.imgChequesTick.Image = CType(resources.GetObject("imgChequesTick.Image"), System.Drawing.Image)
        Me.imgChequesTick.Location = New System.Drawing.Point(109, 319)
        Me.imgChequesTick.Name = "imgChequesTick"
        Me.imgChequesTick.Size = New System.Drawing.Size(48, 48)
        Me.imgChequesTick.TabIndex = 28
        Me.imgChequesTick.TabStop = False
        '
        'imgCardsTick
        '
        Me.imgCardsTick.Image = CType(resources.GetObject("imgCardsTick.Image"), System.Drawing.Image)
        Me.imgCardsTick.Location = New System.Drawing.Point(109, 445)
        Me.imgCardsTick.Name = "imgCardsTick"
        Me.imgCardsTick.Size = New System.Drawing.Size(48, 48)
        Me.imgCardsTick.TabIndex = 28
        Me.imgCardsTick.TabStop = False
        '
        'imgOtherTick
        '
        Me.imgOtherTick.Image = CType(resources.GetObject("imgOtherTick.Image"), System.Drawing.Image)
        Me.imgOtherTick.Location = New System.Drawing.Point(109, 569)
        Me.imgOtherTick.Name = "imgOtherTick"
        Me.imgOtherTick.Size = New System.Drawing.Size(48, 48)
        Me.imgOtherTick.TabIndex = 28
        Me.imgOtherTick.TabStop = False
        '
        'imgCashCross
        '
        Me.imgCashCross.Image = CType(resources.GetObject("imgCashCross.Image"), System.Drawing.Image)
        Me.imgCashCross.Location = New System.Drawing.Point(109, 205)
        Me.imgCashCross.Name = "imgCashCross"
        Me.imgCashCross.Size = New System.Drawing.Size(48, 48)
        Me.imgCashCross.TabIndex = 28
        Me.imgCashCross.TabStop = False
        '
        'imgChequesCross
        '
        Me.imgChequesCross.Image = CType(resources.GetObject("imgChequesCross.Image"), System.Drawing.Image)
        Me.imgChequesCross.Location = New System.Drawing.Point(109, 319)
        Me.imgChequesCross.Name = "imgChequesCross"
        Me.imgChequesCross.Size = New System.Drawing.Size(48, 48)
        Me.imgChequesCross.TabIndex = 28
        Me.imgChequesCross.TabStop = False
        '
        'imgCardsCross
        '
        Me.imgCardsCross.Image = CType(resources.GetObject("imgCardsCross.Image"), System.Drawing.Image)
        Me.imgCardsCross.Location = New System.Drawing.Point(109, 445)
        Me.imgCardsCross.Name = "imgCardsCross"
        Me.imgCardsCross.Size = New System.Drawing.Size(48, 48)
        Me.imgCardsCross.TabIndex = 28
        Me.imgCardsCross.TabStop = False
        '
        'imgOtherCross
        '
        Me.imgOtherCross.Image = CType(resources.GetObject("imgOtherCross.Image"), System.Drawing.Image)
        Me.imgOtherCross.Location = New System.Drawing.Point(109, 569)
        Me.imgOtherCross.Name = "imgOtherCross"
        Me.imgOtherCross.Size = New System.Drawing.Size(48, 48)
        Me.imgOtherCross.TabIndex = 28
        Me.imgOtherCross.TabStop = False
        '
        'PictureBox13
        '
        Me.PictureBox13.Image = CType(resources.GetObject("PictureBox13.Image"), System.Drawing.Image)
        Me.PictureBox13.Location = New System.Drawing.Point(29, 22)
        Me.PictureBox13.Name = "PictureBox13"
        Me.PictureBox13.Size = New System.Drawing.Size(128, 128)
        Me.PictureBox13.TabIndex = 29
        Me.PictureBox13.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(187, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(288, 26)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "CASHING UP SUMMARY"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(192, 43)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(779, 153)
        Me.Label6.TabIndex = 30
        Me.Label6.Text = resources.GetString("Label6.Text")
        '
        'txtCashDiscrepancyNotes
        '
        Me.txtCashDiscrepancyNotes.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtCashDiscrepancyNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCashDiscrepancyNotes.Location = New System.Drawing.Point(714, 246)
        Me.txtCashDiscrepancyNotes.MaxLength = 200
        Me.txtCashDiscrepancyNotes.Name = "txtCashDiscrepancyNotes"
        Me.txtCashDiscrepancyNotes.Size = New System.Drawing.Size(257, 23)
        Me.txtCashDiscrepancyNotes.TabIndex = 0
        Me.txtCashDiscrepancyNotes.Visible = False
        '
        'lblCashDiscrepancyNotes
        '
        Me.lblCashDiscrepancyNotes.AutoSize = True
        Me.lblCashDiscrepancyNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCashDiscrepancyNotes.ForeColor = System.Drawing.Color.White
        Me.lblCashDiscrepancyNotes.Location = New System.Drawing.Point(596, 249)
        Me.lblCashDiscrepancyNotes.Name = "lblCashDiscrepancyNotes"
        Me.lblCashDiscrepancyNotes.Size = New System.Drawing.Size(112, 17)
        Me.lblCashDiscrepancyNotes.TabIndex = 32
        Me.lblCashDiscrepancyNotes.Text = "Enter Comments"
        Me.lblCashDiscrepancyNotes.Visible = False
        '
        'txtChequesDiscrepancyNotes
        '
        Me.txtChequesDiscrepancyNotes.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtChequesDiscrepancyNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtChequesDiscrepancyNotes.Location = New System.Drawing.Point(714, 360)
        Me.txtChequesDiscrepancyNotes.MaxLength = 200
        Me.txtChequesDiscrepancyNotes.Name = "txtChequesDiscrepancyNotes"
        Me.txtChequesDiscrepancyNotes.Size = New System.Drawing.Size(257, 23)
        Me.txtChequesDiscrepancyNotes.TabIndex = 1
        Me.txtChequesDiscrepancyNotes.Visible = False
        '
        'lblChequesDiscrepancyNotes
        '
        Me.lblChequesDiscrepancyNotes.AutoSize = True
        Me.lblChequesDiscrepancyNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChequesDiscrepancyNotes.ForeColor = System.Drawing.Color.White
        Me.lblChequesDiscrepancyNotes.Location = New System.Drawing.Point(596, 363)
        Me.lblChequesDiscrepancyNotes.Name = "lblChequesDiscrepancyNotes"
        Me.lblChequesDiscrepancyNotes.Size = New System.Drawing.Size(112, 17)
        Me.lblChequesDiscrepancyNotes.TabIndex = 32
        Me.lblChequesDiscrepancyNotes.Text = "Enter Comments"
        Me.lblChequesDiscrepancyNotes.Visible = False
        '
        'txtCardsDiscrepancyNotes
        '
        Me.txtCardsDiscrepancyNotes.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtCardsDiscrepancyNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCardsDiscrepancyNotes.Location = New System.Drawing.Point(714, 486)
        Me.txtCardsDiscrepancyNotes.MaxLength = 200
        Me.txtCardsDiscrepancyNotes.Name = "txtCardsDiscrepancyNotes"
        Me.txtCardsDiscrepancyNotes.Size = New System.Drawing.Size(257, 23)
        Me.txtCardsDiscrepancyNotes.TabIndex = 2
        Me.txtCardsDiscrepancyNotes.Visible = False
        '
        'lblCardsDiscrepancyNotes
        '
        Me.lblCardsDiscrepancyNotes.AutoSize = True
        Me.lblCardsDiscrepancyNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCardsDiscrepancyNotes.ForeColor = System.Drawing.Color.White
        Me.lblCardsDiscrepancyNotes.Location = New System.Drawing.Point(596, 489)
        Me.lblCardsDiscrepancyNotes.Name = "lblCardsDiscrepancyNotes"
        Me.lblCardsDiscrepancyNotes.Size = New System.Drawing.Size(112, 17)
        Me.lblCardsDiscrepancyNotes.TabIndex = 32
        Me.lblCardsDiscrepancyNotes.Text = "Enter Comments"
        Me.lblCardsDiscrepancyNotes.Visible = False
        '
        'txtOtherDiscrepancyNotes
        '
        Me.txtOtherDiscrepancyNotes.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtOtherDiscrepancyNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOtherDiscrepancyNotes.Location = New System.Drawing.Point(714, 610)
        Me.txtOtherDiscrepancyNotes.MaxLength = 200
        Me.txtOtherDiscrepancyNotes.Name = "txtOtherDiscrepancyNotes"
        Me.txtOtherDiscrepancyNotes.Size = New System.Drawing.Size(257, 23)
        Me.txtOtherDiscrepancyNotes.TabIndex = 3
        Me.txtOtherDiscrepancyNotes.Visible = False
        '
        'lblOtherDiscrepancyNotes
        '
        Me.lblOtherDiscrepancyNotes.AutoSize = True
        Me.lblOtherDiscrepancyNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOtherDiscrepancyNotes.ForeColor = System.Drawing.Color.White
        Me.lblOtherDiscrepancyNotes.Location = New System.Drawing.Point(596, 613)
        Me.lblOtherDiscrepancyNotes.Name = "lblOtherDiscrepancyNotes"
        Me.lblOtherDiscrepancyNotes.Size = New System.Drawing.Size(112, 17)
        Me.lblOtherDiscrepancyNotes.TabIndex = 32
        Me.lblOtherDiscrepancyNotes.Text = "Enter Comments"
        Me.lblOtherDiscrepancyNotes.Visible = False
        '
        'lblCashRouting
        '
        Me.lblCashRouting.AutoSize = True
        Me.lblCashRouting.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCashRouting.ForeColor = System.Drawing.Color.White
        Me.lblCashRouting.Location = New System.Drawing.Point(278, 249)
        Me.lblCashRouting.Name = "lblCashRouting"
        Me.lblCashRouting.Size = New System.Drawing.Size(240, 17)
        Me.lblCashRouting.TabIndex = 27
        Me.lblCashRouting.Text = "Cash goes into the cashbox account."
        '
        'lblChequesRouting
        '
        Me.lblChequesRouting.AutoSize = True
        Me.lblChequesRouting.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChequesRouting.ForeColor = System.Drawing.Color.White
        Me.lblChequesRouting.Location = New System.Drawing.Point(278, 363)
        Me.lblChequesRouting.Name = "lblChequesRouting"
        Me.lblChequesRouting.Size = New System.Drawing.Size(249, 17)
        Me.lblChequesRouting.TabIndex = 27
        Me.lblChequesRouting.Text = "Cheques go into the cashbox account."
        '
        'lblCardsRouting
        '
        Me.lblCardsRouting.AutoSize = True
        Me.lblCardsRouting.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCardsRouting.ForeColor = System.Drawing.Color.White
        Me.lblCardsRouting.Location = New System.Drawing.Point(278, 489)
        Me.lblCardsRouting.Name = "lblCardsRouting"
        Me.lblCardsRouting.Size = New System.Drawing.Size(225, 17)
        Me.lblCardsRouting.TabIndex = 27
        Me.lblCardsRouting.Text = "Cards go into the Current account."
        '
        'lblOtherRouting
        '
        Me.lblOtherRouting.AutoSize = True
        Me.lblOtherRouting.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOtherRouting.ForeColor = System.Drawing.Color.White
        Me.lblOtherRouting.Location = New System.Drawing.Point(278, 613)
        Me.lblOtherRouting.Name = "lblOtherRouting"
        Me.lblOtherRouting.Size = New System.Drawing.Size(289, 17)
        Me.lblOtherRouting.TabIndex = 27
        Me.lblOtherRouting.Text = "Other payments go into the Current account."
        '
        'frmPOSCashingUpSummary
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.lblOtherDiscrepancyNotes)
        Me.Controls.Add(Me.lblCardsDiscrepancyNotes)
        Me.Controls.Add(Me.lblChequesDiscrepancyNotes)
        Me.Controls.Add(Me.lblCashDiscrepancyNotes)
        Me.Controls.Add(Me.txtOtherDiscrepancyNotes)
        Me.Controls.Add(Me.txtCardsDiscrepancyNotes)
        Me.Controls.Add(Me.txtChequesDiscrepancyNotes)
        Me.Controls.Add(Me.txtCashDiscrepancyNotes)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.PictureBox13)
        Me.Controls.Add(Me.imgCashTick)
        Me.Controls.Add(Me.lblOther)
        Me.Controls.Add(Me.lblCards)
        Me.Controls.Add(Me.lblCheques)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblOtherRouting)
        Me.Controls.Add(Me.lblCardsRouting)
        Me.Controls.Add(Me.lblChequesRouting)
        Me.Controls.Add(Me.lblCashRouting)
        Me.Controls.Add(Me.lblCash)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.pnMainButtons)
        Me.Controls.Add(Me.imgOtherTick)
        Me.Controls.Add(Me.imgChequesTick)
        Me.Controls.Add(Me.imgCardsTick)
        Me.Controls.Add(Me.imgOtherCross)
        Me.Controls.Add(Me.imgCardsCross)
        Me.Controls.Add(Me.imgChequesCross)
        Me.Controls.Add(Me.imgCashCross)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPOSCashingUpSummary"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cashing up Summary"
        Me.pnMainButtons.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCashTick, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgChequesTick, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCardsTick, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgOtherTick, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCashCross, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgChequesCross, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCardsCross, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgOtherCross, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnMainButtons As System.Windows.Forms.Panel
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents lblCash As System.Windows.Forms.Label
    Friend WithEvents lblCheques As System.Windows.Forms.Label
    Friend WithEvents lblCards As System.Windows.Forms.Label
    Friend WithEvents lblOther As System.Windows.Forms.Label
    Friend WithEvents imgCashTick As System.Windows.Forms.PictureBox
    Friend WithEvents imgChequesTick As System.Windows.Forms.PictureBox
    Friend WithEvents imgCardsTick As System.Windows.Forms.PictureBox
    Friend WithEvents imgOtherTick As System.Windows.Forms.PictureBox
    Friend WithEvents imgCashCross As System.Windows.Forms.PictureBox
    Friend WithEvents imgChequesCross As System.Windows.Forms.PictureBox
    Friend WithEvents imgCardsCross As System.Windows.Forms.PictureBox
    Friend WithEvents imgOtherCross As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox13 As System.Windows.Forms.PictureBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblCashDiscrepancyNotes As Label
    Friend WithEvents lblChequesDiscrepancyNotes As Label
    Friend WithEvents lblCardsDiscrepancyNotes As Label
    Friend WithEvents lblOtherDiscrepancyNotes As Label
    Public WithEvents txtCashDiscrepancyNotes As TextBox
    Public WithEvents txtChequesDiscrepancyNotes As TextBox
    Public WithEvents txtCardsDiscrepancyNotes As TextBox
    Public WithEvents txtOtherDiscrepancyNotes As TextBox
    Friend WithEvents lblCashRouting As Label
    Friend WithEvents lblChequesRouting As Label
    Friend WithEvents lblCardsRouting As Label
    Friend WithEvents lblOtherRouting As Label
End Class
