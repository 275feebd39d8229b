<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTask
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTask))
        Me.pnTask = New System.Windows.Forms.Panel()
        Me.PelviriaHelpButton1 = New AquilaControls.PelviriaHelpButton()
        Me.lblExDate = New System.Windows.Forms.Label()
        Me.btnExDate = New System.Windows.Forms.Button()
        Me.txtComment = New System.Windows.Forms.TextBox()
        Me.lblComment = New System.Windows.Forms.Label()
        Me.chkSkippable = New System.Windows.Forms.CheckBox()
        Me.chkActive = New System.Windows.Forms.CheckBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.gbEnd = New System.Windows.Forms.GroupBox()
        Me.lblExpireOr = New System.Windows.Forms.Label()
        Me.rbExpireOccurrence = New System.Windows.Forms.RadioButton()
        Me.lblExpireOccurrence = New System.Windows.Forms.Label()
        Me.nudExpireOccurrence = New System.Windows.Forms.NumericUpDown()
        Me.rbExpireOnDate = New System.Windows.Forms.RadioButton()
        Me.lblExpireOnDate = New System.Windows.Forms.Label()
        Me.dtpExpireTime = New System.Windows.Forms.DateTimePicker()
        Me.dtpExpireDate = New System.Windows.Forms.DateTimePicker()
        Me.chkExpire = New System.Windows.Forms.CheckBox()
        Me.gbSettings = New System.Windows.Forms.GroupBox()
        Me.pnSettings = New System.Windows.Forms.Panel()
        Me.pnDays = New System.Windows.Forms.Panel()
        Me.lblDays = New System.Windows.Forms.Label()
        Me.cblDaysOfWeek = New System.Windows.Forms.CheckedListBox()
        Me.pnWeek = New System.Windows.Forms.Panel()
        Me.chkWeeksInMonthSelectAll = New System.Windows.Forms.CheckBox()
        Me.cblWeeksInMonth = New System.Windows.Forms.CheckedListBox()
        Me.lblOnWeekNo = New System.Windows.Forms.Label()
        Me.pnDayMonth = New System.Windows.Forms.Panel()
        Me.flpDaysInMonth = New System.Windows.Forms.FlowLayoutPanel()
        Me.chk1 = New System.Windows.Forms.CheckBox()
        Me.chk2 = New System.Windows.Forms.CheckBox()
        Me.chk3 = New System.Windows.Forms.CheckBox()
        Me.chk4 = New System.Windows.Forms.CheckBox()
        Me.chk5 = New System.Windows.Forms.CheckBox()
        Me.chk6 = New System.Windows.Forms.CheckBox()
        Me.chk7 = New System.Windows.Forms.CheckBox()
        Me.chk8 = New System.Windows.Forms.CheckBox()
        Me.chk9 = New System.Windows.Forms.CheckBox()
        Me.chk10 = New System.Windows.Forms.CheckBox()
        Me.chk11 = New System.Windows.Forms.CheckBox()
        Me.chk12 = New System.Windows.Forms.CheckBox()
        Me.chk13 = New System.Windows.Forms.CheckBox()
        Me.chk14 = New System.Windows.Forms.CheckBox()
        Me.chk15 = New System.Windows.Forms.CheckBox()
        Me.chk16 = New System.Windows.Forms.CheckBox()
        Me.chk17 = New System.Windows.Forms.CheckBox()
        Me.chk18 = New System.Windows.Forms.CheckBox()
        Me.chk19 = New System.Windows.Forms.CheckBox()
        Me.chk20 = New System.Windows.Forms.CheckBox()
        Me.chk21 = New System.Windows.Forms.CheckBox()
        Me.chk22 = New System.Windows.Forms.CheckBox()
        Me.chk23 = New System.Windows.Forms.CheckBox()
        Me.chk24 = New System.Windows.Forms.CheckBox()
        Me.chk25 = New System.Windows.Forms.CheckBox()
        Me.chk26 = New System.Windows.Forms.CheckBox()
        Me.chk27 = New System.Windows.Forms.CheckBox()
        Me.chk28 = New System.Windows.Forms.CheckBox()
        Me.chk29 = New System.Windows.Forms.CheckBox()
        Me.chk30 = New System.Windows.Forms.CheckBox()
        Me.chk31 = New System.Windows.Forms.CheckBox()
        Me.chkLast = New System.Windows.Forms.CheckBox()
        Me.chkDaysInMonthSelectAll = New System.Windows.Forms.CheckBox()
        Me.lblDayMonth = New System.Windows.Forms.Label()
        Me.pnMonths = New System.Windows.Forms.Panel()
        Me.lblMonths = New System.Windows.Forms.Label()
        Me.chkMonthsSelectAll = New System.Windows.Forms.CheckBox()
        Me.cblMonths = New System.Windows.Forms.CheckedListBox()
        Me.pnMonthChoice = New System.Windows.Forms.Panel()
        Me.lblMonthChoice = New System.Windows.Forms.Label()
        Me.rbDayMonth = New System.Windows.Forms.RadioButton()
        Me.rbDayWeek = New System.Windows.Forms.RadioButton()
        Me.pnInterval = New System.Windows.Forms.Panel()
        Me.nudInterval = New System.Windows.Forms.NumericUpDown()
        Me.lblIntervalPeriod = New System.Windows.Forms.Label()
        Me.lblInterval = New System.Windows.Forms.Label()
        Me.pnStart = New System.Windows.Forms.Panel()
        Me.dtpStarTime = New System.Windows.Forms.DateTimePicker()
        Me.lblStart = New System.Windows.Forms.Label()
        Me.dtpStartDate = New System.Windows.Forms.DateTimePicker()
        Me.lblScheduleType = New System.Windows.Forms.Label()
        Me.ddlScheduleTypes = New System.Windows.Forms.ComboBox()
        Me.pnTask.SuspendLayout()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbEnd.SuspendLayout()
        CType(Me.nudExpireOccurrence, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbSettings.SuspendLayout()
        Me.pnSettings.SuspendLayout()
        Me.pnDays.SuspendLayout()
        Me.pnWeek.SuspendLayout()
        Me.pnDayMonth.SuspendLayout()
        Me.flpDaysInMonth.SuspendLayout()
        Me.pnMonths.SuspendLayout()
        Me.pnMonthChoice.SuspendLayout()
        Me.pnInterval.SuspendLayout()
        CType(Me.nudInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnStart.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnTask
        '
        Me.pnTask.Controls.Add(Me.PelviriaHelpButton1)
        Me.pnTask.Controls.Add(Me.lblExDate)
        Me.pnTask.Controls.Add(Me.btnExDate)
        Me.pnTask.Controls.Add(Me.txtComment)
        Me.pnTask.Controls.Add(Me.lblComment)
        Me.pnTask.Controls.Add(Me.chkSkippable)
        Me.pnTask.Controls.Add(Me.chkActive)
        Me.pnTask.Controls.Add(Me.btnCancel)
        Me.pnTask.Controls.Add(Me.btnOK)
        Me.pnTask.Controls.Add(Me.gbEnd)
        Me.pnTask.Controls.Add(Me.gbSettings)
        Me.pnTask.Controls.Add(Me.lblScheduleType)
        Me.pnTask.Controls.Add(Me.ddlScheduleTypes)
        Me.pnTask.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnTask.Location = New System.Drawing.Point(0, 0)
        Me.pnTask.Name = "pnTask"
        Me.pnTask.Size = New System.Drawing.Size(419, 681)
        Me.pnTask.TabIndex = 1
        '
        'PelviriaHelpButton1
        '
        Me.PelviriaHelpButton1.HelpTopicUrl = "https://help.example/Help/scheduling_creating_scheduled_tasks"
        Me.PelviriaHelpButton1.Image = CType(resources.GetObject("PelviriaHelpButton1.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton1.Location = New System.Drawing.Point(396, 7)
        Me.PelviriaHelpButton1.Name = "PelviriaHelpButton1"
        Me.PelviriaHelpButton1.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton1.TabIndex = 80
        Me.PelviriaHelpButton1.TabStop = False
        '
        'lblExDate
        '
        Me.lblExDate.AutoSize = True
        Me.lblExDate.Location = New System.Drawing.Point(293, 19)
        Me.lblExDate.Name = "lblExDate"
        Me.lblExDate.Size = New System.Drawing.Size(0, 13)
        Me.lblExDate.TabIndex = 10
        Me.lblExDate.Visible = False
        '
        'btnExDate
        '
        Me.btnExDate.Location = New System.Drawing.Point(212, 14)
        Me.btnExDate.Name = "btnExDate"
        Me.btnExDate.Size = New System.Drawing.Size(75, 23)
        Me.btnExDate.TabIndex = 3
        Me.btnExDate.Text = "Ex Date"
        Me.btnExDate.UseVisualStyleBackColor = True
        Me.btnExDate.Visible = False
        '
        'txtComment
        '
        Me.txtComment.Location = New System.Drawing.Point(76, 45)
        Me.txtComment.MaxLength = 50
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(325, 20)
        Me.txtComment.TabIndex = 5
        '
        'lblComment
        '
        Me.lblComment.AutoSize = True
        Me.lblComment.Location = New System.Drawing.Point(14, 47)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Size = New System.Drawing.Size(51, 13)
        Me.lblComment.TabIndex = 4
        Me.lblComment.Text = "Comment"
        '
        'chkSkippable
        '
        Me.chkSkippable.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkSkippable.AutoSize = True
        Me.chkSkippable.Location = New System.Drawing.Point(16, 606)
        Me.chkSkippable.Name = "chkSkippable"
        Me.chkSkippable.Size = New System.Drawing.Size(150, 17)
        Me.chkSkippable.TabIndex = 76
        Me.chkSkippable.Text = "Skip this task if it is missed"
        Me.chkSkippable.UseVisualStyleBackColor = True
        '
        'chkActive
        '
        Me.chkActive.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkActive.AutoSize = True
        Me.chkActive.Checked = True
        Me.chkActive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkActive.Location = New System.Drawing.Point(16, 629)
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Size = New System.Drawing.Size(101, 17)
        Me.chkActive.TabIndex = 77
        Me.chkActive.Text = "Enable this task"
        Me.chkActive.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(332, 646)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 79
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(251, 646)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 78
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'gbEnd
        '
        Me.gbEnd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbEnd.Controls.Add(Me.lblExpireOr)
        Me.gbEnd.Controls.Add(Me.rbExpireOccurrence)
        Me.gbEnd.Controls.Add(Me.lblExpireOccurrence)
        Me.gbEnd.Controls.Add(Me.nudExpireOccurrence)
        Me.gbEnd.Controls.Add(Me.rbExpireOnDate)
        Me.gbEnd.Controls.Add(Me.lblExpireOnDate)
        Me.gbEnd.Controls.Add(Me.dtpExpireTime)
        Me.gbEnd.Controls.Add(Me.dtpExpireDate)
        Me.gbEnd.Controls.Add(Me.chkExpire)
        Me.gbEnd.Location = New System.Drawing.Point(12, 495)
        Me.gbEnd.Name = "gbEnd"
        Me.gbEnd.Size = New System.Drawing.Size(395, 96)
        Me.gbEnd.TabIndex = 66
        Me.gbEnd.TabStop = False
        Me.gbEnd.Text = "Expires"
        '
        'lblExpireOr
        '
        Me.lblExpireOr.AutoSize = True
        Me.lblExpireOr.Enabled = False
        Me.lblExpireOr.Location = New System.Drawing.Point(40, 50)
        Me.lblExpireOr.Name = "lblExpireOr"
        Me.lblExpireOr.Size = New System.Drawing.Size(16, 13)
        Me.lblExpireOr.TabIndex = 71
        Me.lblExpireOr.Text = "or"
        '
        'rbExpireOccurrence
        '
        Me.rbExpireOccurrence.AutoSize = True
        Me.rbExpireOccurrence.Enabled = False
        Me.rbExpireOccurrence.Location = New System.Drawing.Point(62, 36)
        Me.rbExpireOccurrence.Name = "rbExpireOccurrence"
        Me.rbExpireOccurrence.Size = New System.Drawing.Size(14, 13)
        Me.rbExpireOccurrence.TabIndex = 68
        Me.rbExpireOccurrence.TabStop = True
        Me.rbExpireOccurrence.UseVisualStyleBackColor = True
        '
        'lblExpireOccurrence
        '
        Me.lblExpireOccurrence.AutoSize = True
        Me.lblExpireOccurrence.Enabled = False
        Me.lblExpireOccurrence.Location = New System.Drawing.Point(218, 36)
        Me.lblExpireOccurrence.Name = "lblExpireOccurrence"
        Me.lblExpireOccurrence.Size = New System.Drawing.Size(137, 13)
        Me.lblExpireOccurrence.TabIndex = 70
        Me.lblExpireOccurrence.Text = "after this many occurrences"
        '
        'nudExpireOccurrence
        '
        Me.nudExpireOccurrence.Enabled = False
        Me.nudExpireOccurrence.Location = New System.Drawing.Point(82, 34)
        Me.nudExpireOccurrence.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudExpireOccurrence.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudExpireOccurrence.Name = "nudExpireOccurrence"
        Me.nudExpireOccurrence.Size = New System.Drawing.Size(130, 20)
        Me.nudExpireOccurrence.TabIndex = 69
        Me.nudExpireOccurrence.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'rbExpireOnDate
        '
        Me.rbExpireOnDate.AutoSize = True
        Me.rbExpireOnDate.Enabled = False
        Me.rbExpireOnDate.Location = New System.Drawing.Point(62, 66)
        Me.rbExpireOnDate.Name = "rbExpireOnDate"
        Me.rbExpireOnDate.Size = New System.Drawing.Size(14, 13)
        Me.rbExpireOnDate.TabIndex = 72
        Me.rbExpireOnDate.TabStop = True
        Me.rbExpireOnDate.UseVisualStyleBackColor = True
        '
        'lblExpireOnDate
        '
        Me.lblExpireOnDate.AutoSize = True
        Me.lblExpireOnDate.Enabled = False
        Me.lblExpireOnDate.Location = New System.Drawing.Point(310, 66)
        Me.lblExpireOnDate.Name = "lblExpireOnDate"
        Me.lblExpireOnDate.Size = New System.Drawing.Size(62, 13)
        Me.lblExpireOnDate.TabIndex = 75
        Me.lblExpireOnDate.Text = "on this date"
        '
        'dtpExpireTime
        '
        Me.dtpExpireTime.Enabled = False
        Me.dtpExpireTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtpExpireTime.Location = New System.Drawing.Point(218, 63)
        Me.dtpExpireTime.Name = "dtpExpireTime"
        Me.dtpExpireTime.ShowUpDown = True
        Me.dtpExpireTime.Size = New System.Drawing.Size(86, 20)
        Me.dtpExpireTime.TabIndex = 74
        '
        'dtpExpireDate
        '
        Me.dtpExpireDate.Enabled = False
        Me.dtpExpireDate.Location = New System.Drawing.Point(82, 63)
        Me.dtpExpireDate.Name = "dtpExpireDate"
        Me.dtpExpireDate.Size = New System.Drawing.Size(130, 20)
        Me.dtpExpireDate.TabIndex = 73
        '
        'chkExpire
        '
        Me.chkExpire.AutoSize = True
        Me.chkExpire.Location = New System.Drawing.Point(10, 19)
        Me.chkExpire.Name = "chkExpire"
        Me.chkExpire.Size = New System.Drawing.Size(58, 17)
        Me.chkExpire.TabIndex = 67
        Me.chkExpire.Text = "Expire:"
        Me.chkExpire.UseVisualStyleBackColor = True
        '
        'gbSettings
        '
        Me.gbSettings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbSettings.Controls.Add(Me.pnSettings)
        Me.gbSettings.Location = New System.Drawing.Point(13, 75)
        Me.gbSettings.Name = "gbSettings"
        Me.gbSettings.Size = New System.Drawing.Size(394, 414)
        Me.gbSettings.TabIndex = 6
        Me.gbSettings.TabStop = False
        Me.gbSettings.Text = "Settings"
        '
        'pnSettings
        '
        Me.pnSettings.Controls.Add(Me.pnDays)
        Me.pnSettings.Controls.Add(Me.pnWeek)
        Me.pnSettings.Controls.Add(Me.pnDayMonth)
        Me.pnSettings.Controls.Add(Me.pnMonths)
        Me.pnSettings.Controls.Add(Me.pnMonthChoice)
        Me.pnSettings.Controls.Add(Me.pnInterval)
        Me.pnSettings.Controls.Add(Me.pnStart)
        Me.pnSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnSettings.Location = New System.Drawing.Point(3, 16)
        Me.pnSettings.Name = "pnSettings"
        Me.pnSettings.Size = New System.Drawing.Size(388, 395)
        Me.pnSettings.TabIndex = 6
        '
        'pnDays
        '
        Me.pnDays.Controls.Add(Me.lblDays)
        Me.pnDays.Controls.Add(Me.cblDaysOfWeek)
        Me.pnDays.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnDays.Location = New System.Drawing.Point(0, 348)
        Me.pnDays.Name = "pnDays"
        Me.pnDays.Size = New System.Drawing.Size(388, 47)
        Me.pnDays.TabIndex = 63
        Me.pnDays.Visible = False
        '
        'lblDays
        '
        Me.lblDays.AutoSize = True
        Me.lblDays.Location = New System.Drawing.Point(5, 6)
        Me.lblDays.Name = "lblDays"
        Me.lblDays.Size = New System.Drawing.Size(49, 13)
        Me.lblDays.TabIndex = 64
        Me.lblDays.Text = "On days:"
        '
        'cblDaysOfWeek
        '
        Me.cblDaysOfWeek.BackColor = System.Drawing.SystemColors.Control
        Me.cblDaysOfWeek.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cblDaysOfWeek.CheckOnClick = True
        Me.cblDaysOfWeek.ColumnWidth = 78
        Me.cblDaysOfWeek.FormattingEnabled = True
        Me.cblDaysOfWeek.Items.AddRange(New Object() {"Select All", "Wednesday", "Sunday", "Thursday", "Monday", "Friday", "Tuesday", "Saturday"})
        Me.cblDaysOfWeek.Location = New System.Drawing.Point(69, 6)
        Me.cblDaysOfWeek.MultiColumn = True
        Me.cblDaysOfWeek.Name = "cblDaysOfWeek"
        Me.cblDaysOfWeek.Size = New System.Drawing.Size(317, 30)
        Me.cblDaysOfWeek.TabIndex = 65
        '
        'pnWeek
        '
        Me.pnWeek.Controls.Add(Me.chkWeeksInMonthSelectAll)
        Me.pnWeek.Controls.Add(Me.cblWeeksInMonth)
        Me.pnWeek.Controls.Add(Me.lblOnWeekNo)
        Me.pnWeek.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnWeek.Location = New System.Drawing.Point(0, 300)
        Me.pnWeek.Name = "pnWeek"
        Me.pnWeek.Size = New System.Drawing.Size(388, 48)
        Me.pnWeek.TabIndex = 59
        Me.pnWeek.Visible = False
        '
        'chkWeeksInMonthSelectAll
        '
        Me.chkWeeksInMonthSelectAll.AutoSize = True
        Me.chkWeeksInMonthSelectAll.Location = New System.Drawing.Point(69, 6)
        Me.chkWeeksInMonthSelectAll.Name = "chkWeeksInMonthSelectAll"
        Me.chkWeeksInMonthSelectAll.Size = New System.Drawing.Size(70, 17)
        Me.chkWeeksInMonthSelectAll.TabIndex = 61
        Me.chkWeeksInMonthSelectAll.Text = "Select All"
        Me.chkWeeksInMonthSelectAll.UseVisualStyleBackColor = True
        '
        'cblWeeksInMonth
        '
        Me.cblWeeksInMonth.BackColor = System.Drawing.SystemColors.Control
        Me.cblWeeksInMonth.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cblWeeksInMonth.CheckOnClick = True
        Me.cblWeeksInMonth.ColumnWidth = 38
        Me.cblWeeksInMonth.FormattingEnabled = True
        Me.cblWeeksInMonth.Items.AddRange(New Object() {"1", "2", "3", "4", "Last"})
        Me.cblWeeksInMonth.Location = New System.Drawing.Point(68, 22)
        Me.cblWeeksInMonth.MultiColumn = True
        Me.cblWeeksInMonth.Name = "cblWeeksInMonth"
        Me.cblWeeksInMonth.Size = New System.Drawing.Size(317, 15)
        Me.cblWeeksInMonth.TabIndex = 62
        '
        'lblOnWeekNo
        '
        Me.lblOnWeekNo.Location = New System.Drawing.Point(5, 6)
        Me.lblOnWeekNo.Name = "lblOnWeekNo"
        Me.lblOnWeekNo.Size = New System.Drawing.Size(61, 33)
        Me.lblOnWeekNo.TabIndex = 60
        Me.lblOnWeekNo.Text = "On week" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "number:"
        '
        'pnDayMonth
        '
        Me.pnDayMonth.Controls.Add(Me.flpDaysInMonth)
        Me.pnDayMonth.Controls.Add(Me.chkDaysInMonthSelectAll)
        Me.pnDayMonth.Controls.Add(Me.lblDayMonth)
        Me.pnDayMonth.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnDayMonth.Location = New System.Drawing.Point(0, 192)
        Me.pnDayMonth.Name = "pnDayMonth"
        Me.pnDayMonth.Size = New System.Drawing.Size(388, 108)
        Me.pnDayMonth.TabIndex = 23
        Me.pnDayMonth.Visible = False
        '
        'flpDaysInMonth
        '
        Me.flpDaysInMonth.Controls.Add(Me.chk1)
        Me.flpDaysInMonth.Controls.Add(Me.chk2)
        Me.flpDaysInMonth.Controls.Add(Me.chk3)
        Me.flpDaysInMonth.Controls.Add(Me.chk4)
        Me.flpDaysInMonth.Controls.Add(Me.chk5)
        Me.flpDaysInMonth.Controls.Add(Me.chk6)
        Me.flpDaysInMonth.Controls.Add(Me.chk7)
        Me.flpDaysInMonth.Controls.Add(Me.chk8)
        Me.flpDaysInMonth.Controls.Add(Me.chk9)
        Me.flpDaysInMonth.Controls.Add(Me.chk10)
        Me.flpDaysInMonth.Controls.Add(Me.chk11)
        Me.flpDaysInMonth.Controls.Add(Me.chk12)
        Me.flpDaysInMonth.Controls.Add(Me.chk13)
        Me.flpDaysInMonth.Controls.Add(Me.chk14)
        Me.flpDaysInMonth.Controls.Add(Me.chk15)
        Me.flpDaysInMonth.Controls.Add(Me.chk16)
        Me.flpDaysInMonth.Controls.Add(Me.chk17)
        Me.flpDaysInMonth.Controls.Add(Me.chk18)
        Me.flpDaysInMonth.Controls.Add(Me.chk19)
        Me.flpDaysInMonth.Controls.Add(Me.chk20)
        Me.flpDaysInMonth.Controls.Add(Me.chk21)
        Me.flpDaysInMonth.Controls.Add(Me.chk22)
        Me.flpDaysInMonth.Controls.Add(Me.chk23)
        Me.flpDaysInMonth.Controls.Add(Me.chk24)
        Me.flpDaysInMonth.Controls.Add(Me.chk25)
        Me.flpDaysInMonth.Controls.Add(Me.chk26)
        Me.flpDaysInMonth.Controls.Add(Me.chk27)
        Me.flpDaysInMonth.Controls.Add(Me.chk28)
        Me.flpDaysInMonth.Controls.Add(Me.chk29)
        Me.flpDaysInMonth.Controls.Add(Me.chk30)
        Me.flpDaysInMonth.Controls.Add(Me.chk31)
        Me.flpDaysInMonth.Controls.Add(Me.chkLast)
        Me.flpDaysInMonth.Location = New System.Drawing.Point(69, 23)
        Me.flpDaysInMonth.Name = "flpDaysInMonth"
        Me.flpDaysInMonth.Size = New System.Drawing.Size(286, 79)
        Me.flpDaysInMonth.TabIndex = 26
        '
        'chk1
        '
        Me.chk1.Location = New System.Drawing.Point(0, 0)
        Me.chk1.Margin = New System.Windows.Forms.Padding(0)
        Me.chk1.Name = "chk1"
        Me.chk1.Size = New System.Drawing.Size(38, 15)
        Me.chk1.TabIndex = 27
        Me.chk1.Text = "1"
        Me.chk1.UseVisualStyleBackColor = True
        '
        'chk2
        '
        Me.chk2.Location = New System.Drawing.Point(38, 0)
        Me.chk2.Margin = New System.Windows.Forms.Padding(0)
        Me.chk2.Name = "chk2"
        Me.chk2.Size = New System.Drawing.Size(38, 15)
        Me.chk2.TabIndex = 28
        Me.chk2.Text = "2"
        Me.chk2.UseVisualStyleBackColor = True
        '
        'chk3
        '
        Me.chk3.Location = New System.Drawing.Point(76, 0)
        Me.chk3.Margin = New System.Windows.Forms.Padding(0)
        Me.chk3.Name = "chk3"
        Me.chk3.Size = New System.Drawing.Size(38, 15)
        Me.chk3.TabIndex = 29
        Me.chk3.Text = "3"
        Me.chk3.UseVisualStyleBackColor = True
        '
        'chk4
        '
        Me.chk4.Location = New System.Drawing.Point(114, 0)
        Me.chk4.Margin = New System.Windows.Forms.Padding(0)
        Me.chk4.Name = "chk4"
        Me.chk4.Size = New System.Drawing.Size(38, 15)
        Me.chk4.TabIndex = 30
        Me.chk4.Text = "4"
        Me.chk4.UseVisualStyleBackColor = True
        '
        'chk5
        '
        Me.chk5.Location = New System.Drawing.Point(152, 0)
        Me.chk5.Margin = New System.Windows.Forms.Padding(0)
        Me.chk5.Name = "chk5"
        Me.chk5.Size = New System.Drawing.Size(38, 15)
        Me.chk5.TabIndex = 31
        Me.chk5.Text = "5"
        Me.chk5.UseVisualStyleBackColor = True
        '
        'chk6
        '
        Me.chk6.Location = New System.Drawing.Point(190, 0)
        Me.chk6.Margin = New System.Windows.Forms.Padding(0)
        Me.chk6.Name = "chk6"
        Me.chk6.Size = New System.Drawing.Size(38, 15)
        Me.chk6.TabIndex = 32
        Me.chk6.Text = "6"
        Me.chk6.UseVisualStyleBackColor = True
        '
        'chk7
        '
        Me.chk7.Location = New System.Drawing.Point(228, 0)
        Me.chk7.Margin = New System.Windows.Forms.Padding(0)
        Me.chk7.Name = "chk7"
        Me.chk7.Size = New System.Drawing.Size(38, 15)
        Me.chk7.TabIndex = 33
        Me.chk7.Text = "7"
        Me.chk7.UseVisualStyleBackColor = True
        '
        'chk8
        '
        Me.chk8.Location = New System.Drawing.Point(0, 15)
        Me.chk8.Margin = New System.Windows.Forms.Padding(0)
        Me.chk8.Name = "chk8"
        Me.chk8.Size = New System.Drawing.Size(38, 15)
        Me.chk8.TabIndex = 34
        Me.chk8.Text = "8"
        Me.chk8.UseVisualStyleBackColor = True
        '
        'chk9
        '
        Me.chk9.Location = New System.Drawing.Point(38, 15)
        Me.chk9.Margin = New System.Windows.Forms.Padding(0)
        Me.chk9.Name = "chk9"
        Me.chk9.Size = New System.Drawing.Size(38, 15)
        Me.chk9.TabIndex = 35
        Me.chk9.Text = "9"
        Me.chk9.UseVisualStyleBackColor = True
        '
        'chk10
        '
        Me.chk10.Location = New System.Drawing.Point(76, 15)
        Me.chk10.Margin = New System.Windows.Forms.Padding(0)
        Me.chk10.Name = "chk10"
        Me.chk10.Size = New System.Drawing.Size(38, 15)
        Me.chk10.TabIndex = 36
        Me.chk10.Text = "10"
        Me.chk10.UseVisualStyleBackColor = True
        '
        'chk11
        '
        Me.chk11.Location = New System.Drawing.Point(114, 15)
        Me.chk11.Margin = New System.Windows.Forms.Padding(0)
        Me.chk11.Name = "chk11"
        Me.chk11.Size = New System.Drawing.Size(38, 15)
        Me.chk11.TabIndex = 37
        Me.chk11.Text = "11"
        Me.chk11.UseVisualStyleBackColor = True
        '
        'chk12
        '
        Me.chk12.Location = New System.Drawing.Point(152, 15)
        Me.chk12.Margin = New System.Windows.Forms.Padding(0)
        Me.chk12.Name = "chk12"
        Me.chk12.Size = New System.Drawing.Size(38, 15)
        Me.chk12.TabIndex = 38
        Me.chk12.Text = "12"
        Me.chk12.UseVisualStyleBackColor = True
        '
        'chk13
        '
        Me.chk13.Location = New System.Drawing.Point(190, 15)
        Me.chk13.Margin = New System.Windows.Forms.Padding(0)
        Me.chk13.Name = "chk13"
        Me.chk13.Size = New System.Drawing.Size(38, 15)
        Me.chk13.TabIndex = 39
        Me.chk13.Text = "13"
        Me.chk13.UseVisualStyleBackColor = True
        '
        'chk14
        '
        Me.chk14.Location = New System.Drawing.Point(228, 15)
        Me.chk14.Margin = New System.Windows.Forms.Padding(0)
        Me.chk14.Name = "chk14"
        Me.chk14.Size = New System.Drawing.Size(38, 15)
        Me.chk14.TabIndex = 40
        Me.chk14.Text = "14"
        Me.chk14.UseVisualStyleBackColor = True
        '
        'chk15
        '
        Me.chk15.Location = New System.Drawing.Point(0, 30)
        Me.chk15.Margin = New System.Windows.Forms.Padding(0)
        Me.chk15.Name = "chk15"
        Me.chk15.Size = New System.Drawing.Size(38, 15)
        Me.chk15.TabIndex = 41
        Me.chk15.Text = "15"
        Me.chk15.UseVisualStyleBackColor = True
        '
        'chk16
        '
        Me.chk16.Location = New System.Drawing.Point(38, 30)
        Me.chk16.Margin = New System.Windows.Forms.Padding(0)
        Me.chk16.Name = "chk16"
        Me.chk16.Size = New System.Drawing.Size(38, 15)
        Me.chk16.TabIndex = 42
        Me.chk16.Text = "16"
        Me.chk16.UseVisualStyleBackColor = True
        '
        'chk17
        '
        Me.chk17.Location = New System.Drawing.Point(76, 30)
        Me.chk17.Margin = New System.Windows.Forms.Padding(0)
        Me.chk17.Name = "chk17"
        Me.chk17.Size = New System.Drawing.Size(38, 15)
        Me.chk17.TabIndex = 43
        Me.chk17.Text = "17"
        Me.chk17.UseVisualStyleBackColor = True
        '
        'chk18
        '
        Me.chk18.Location = New System.Drawing.Point(114, 30)
        Me.chk18.Margin = New System.Windows.Forms.Padding(0)
        Me.chk18.Name = "chk18"
        Me.chk18.Size = New System.Drawing.Size(38, 15)
        Me.chk18.TabIndex = 44
        Me.chk18.Text = "18"
        Me.chk18.UseVisualStyleBackColor = True
        '
        'chk19
        '
        Me.chk19.Location = New System.Drawing.Point(152, 30)
        Me.chk19.Margin = New System.Windows.Forms.Padding(0)
        Me.chk19.Name = "chk19"
        Me.chk19.Size = New System.Drawing.Size(38, 15)
        Me.chk19.TabIndex = 45
        Me.chk19.Text = "19"
        Me.chk19.UseVisualStyleBackColor = True
        '
        'chk20
        '
        Me.chk20.Location = New System.Drawing.Point(190, 30)
        Me.chk20.Margin = New System.Windows.Forms.Padding(0)
        Me.chk20.Name = "chk20"
        Me.chk20.Size = New System.Drawing.Size(38, 15)
        Me.chk20.TabIndex = 46
        Me.chk20.Text = "20"
        Me.chk20.UseVisualStyleBackColor = True
        '
        'chk21
        '
        Me.chk21.Location = New System.Drawing.Point(228, 30)
        Me.chk21.Margin = New System.Windows.Forms.Padding(0)
        Me.chk21.Name = "chk21"
        Me.chk21.Size = New System.Drawing.Size(38, 15)
        Me.chk21.TabIndex = 47
        Me.chk21.Text = "21"
        Me.chk21.UseVisualStyleBackColor = True
        '
        'chk22
        '
        Me.chk22.Location = New System.Drawing.Point(0, 45)
        Me.chk22.Margin = New System.Windows.Forms.Padding(0)
        Me.chk22.Name = "chk22"
        Me.chk22.Size = New System.Drawing.Size(38, 15)
        Me.chk22.TabIndex = 48
        Me.chk22.Text = "22"
        Me.chk22.UseVisualStyleBackColor = True
        '
        'chk23
        '
        Me.chk23.Location = New System.Drawing.Point(38, 45)
        Me.chk23.Margin = New System.Windows.Forms.Padding(0)
        Me.chk23.Name = "chk23"
        Me.chk23.Size = New System.Drawing.Size(38, 15)
        Me.chk23.TabIndex = 49
        Me.chk23.Text = "23"
        Me.chk23.UseVisualStyleBackColor = True
        '
        'chk24
        '
        Me.chk24.Location = New System.Drawing.Point(76, 45)
        Me.chk24.Margin = New System.Windows.Forms.Padding(0)
        Me.chk24.Name = "chk24"
        Me.chk24.Size = New System.Drawing.Size(38, 15)
        Me.chk24.TabIndex = 50
        Me.chk24.Text = "24"
        Me.chk24.UseVisualStyleBackColor = True
        '
        'chk25
        '
        Me.chk25.Location = New System.Drawing.Point(114, 45)
        Me.chk25.Margin = New System.Windows.Forms.Padding(0)
        Me.chk25.Name = "chk25"
        Me.chk25.Size = New System.Drawing.Size(38, 15)
        Me.chk25.TabIndex = 51
        Me.chk25.Text = "25"
        Me.chk25.UseVisualStyleBackColor = True
        '
        'chk26
        '
        Me.chk26.Location = New System.Drawing.Point(152, 45)
        Me.chk26.Margin = New System.Windows.Forms.Padding(0)
        Me.chk26.Name = "chk26"
        Me.chk26.Size = New System.Drawing.Size(38, 15)
        Me.chk26.TabIndex = 52
        Me.chk26.Text = "26"
        Me.chk26.UseVisualStyleBackColor = True
        '
        'chk27
        '
        Me.chk27.Location = New System.Drawing.Point(190, 45)
        Me.chk27.Margin = New System.Windows.Forms.Padding(0)
        Me.chk27.Name = "chk27"
        Me.chk27.Size = New System.Drawing.Size(38, 15)
        Me.chk27.TabIndex = 53
        Me.chk27.Text = "27"
        Me.chk27.UseVisualStyleBackColor = True
        '
        'chk28
        '
        Me.chk28.Location = New System.Drawing.Point(228, 45)
        Me.chk28.Margin = New System.Windows.Forms.Padding(0)
        Me.chk28.Name = "chk28"
        Me.chk28.Size = New System.Drawing.Size(38, 15)
        Me.chk28.TabIndex = 54
        Me.chk28.Text = "28"
        Me.chk28.UseVisualStyleBackColor = True
        '
        'chk29
        '
        Me.chk29.Location = New System.Drawing.Point(0, 60)
        Me.chk29.Margin = New System.Windows.Forms.Padding(0)
        Me.chk29.Name = "chk29"
        Me.chk29.Size = New System.Drawing.Size(38, 15)
        Me.chk29.TabIndex = 55
        Me.chk29.Text = "29"
        Me.chk29.UseVisualStyleBackColor = True
        '
        'chk30
        '
        Me.chk30.Location = New System.Drawing.Point(38, 60)
        Me.chk30.Margin = New System.Windows.Forms.Padding(0)
        Me.chk30.Name = "chk30"
        Me.chk30.Size = New System.Drawing.Size(38, 15)
        Me.chk30.TabIndex = 56
        Me.chk30.Text = "30"
        Me.chk30.UseVisualStyleBackColor = True
        '
        'chk31
        '
        Me.chk31.Location = New System.Drawing.Point(76, 60)
        Me.chk31.Margin = New System.Windows.Forms.Padding(0)
        Me.chk31.Name = "chk31"
        Me.chk31.Size = New System.Drawing.Size(38, 15)
        Me.chk31.TabIndex = 57
        Me.chk31.Text = "31"
        Me.chk31.UseVisualStyleBackColor = True
        '
        'chkLast
        '
        Me.chkLast.Location = New System.Drawing.Point(114, 60)
        Me.chkLast.Margin = New System.Windows.Forms.Padding(0)
        Me.chkLast.Name = "chkLast"
        Me.chkLast.Size = New System.Drawing.Size(46, 15)
        Me.chkLast.TabIndex = 58
        Me.chkLast.Text = "Last"
        Me.chkLast.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkLast.UseVisualStyleBackColor = True
        '
        'chkDaysInMonthSelectAll
        '
        Me.chkDaysInMonthSelectAll.AutoSize = True
        Me.chkDaysInMonthSelectAll.Location = New System.Drawing.Point(69, 6)
        Me.chkDaysInMonthSelectAll.Name = "chkDaysInMonthSelectAll"
        Me.chkDaysInMonthSelectAll.Size = New System.Drawing.Size(70, 17)
        Me.chkDaysInMonthSelectAll.TabIndex = 25
        Me.chkDaysInMonthSelectAll.Text = "Select All"
        Me.chkDaysInMonthSelectAll.UseVisualStyleBackColor = True
        '
        'lblDayMonth
        '
        Me.lblDayMonth.Location = New System.Drawing.Point(5, 6)
        Me.lblDayMonth.Name = "lblDayMonth"
        Me.lblDayMonth.Size = New System.Drawing.Size(60, 39)
        Me.lblDayMonth.TabIndex = 24
        Me.lblDayMonth.Text = "On days of the month:"
        '
        'pnMonths
        '
        Me.pnMonths.Controls.Add(Me.lblMonths)
        Me.pnMonths.Controls.Add(Me.chkMonthsSelectAll)
        Me.pnMonths.Controls.Add(Me.cblMonths)
        Me.pnMonths.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnMonths.Location = New System.Drawing.Point(0, 115)
        Me.pnMonths.Name = "pnMonths"
        Me.pnMonths.Size = New System.Drawing.Size(388, 77)
        Me.pnMonths.TabIndex = 19
        Me.pnMonths.Visible = False
        '
        'lblMonths
        '
        Me.lblMonths.AutoSize = True
        Me.lblMonths.Location = New System.Drawing.Point(4, 6)
        Me.lblMonths.Name = "lblMonths"
        Me.lblMonths.Size = New System.Drawing.Size(61, 13)
        Me.lblMonths.TabIndex = 20
        Me.lblMonths.Text = "On months:"
        '
        'chkMonthsSelectAll
        '
        Me.chkMonthsSelectAll.AutoSize = True
        Me.chkMonthsSelectAll.Location = New System.Drawing.Point(70, 6)
        Me.chkMonthsSelectAll.Name = "chkMonthsSelectAll"
        Me.chkMonthsSelectAll.Size = New System.Drawing.Size(70, 17)
        Me.chkMonthsSelectAll.TabIndex = 21
        Me.chkMonthsSelectAll.Text = "Select All"
        Me.chkMonthsSelectAll.UseVisualStyleBackColor = True
        '
        'cblMonths
        '
        Me.cblMonths.BackColor = System.Drawing.SystemColors.Control
        Me.cblMonths.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cblMonths.CheckOnClick = True
        Me.cblMonths.ColumnWidth = 75
        Me.cblMonths.FormattingEnabled = True
        Me.cblMonths.Items.AddRange(New Object() {"January", "May", "September", "February", "June", "October", "March", "July", "November", "April", "August", "December"})
        Me.cblMonths.Location = New System.Drawing.Point(69, 22)
        Me.cblMonths.MultiColumn = True
        Me.cblMonths.Name = "cblMonths"
        Me.cblMonths.Size = New System.Drawing.Size(316, 45)
        Me.cblMonths.TabIndex = 22
        '
        'pnMonthChoice
        '
        Me.pnMonthChoice.Controls.Add(Me.lblMonthChoice)
        Me.pnMonthChoice.Controls.Add(Me.rbDayMonth)
        Me.pnMonthChoice.Controls.Add(Me.rbDayWeek)
        Me.pnMonthChoice.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnMonthChoice.Location = New System.Drawing.Point(0, 67)
        Me.pnMonthChoice.Name = "pnMonthChoice"
        Me.pnMonthChoice.Size = New System.Drawing.Size(388, 48)
        Me.pnMonthChoice.TabIndex = 15
        Me.pnMonthChoice.Visible = False
        '
        'lblMonthChoice
        '
        Me.lblMonthChoice.AutoSize = True
        Me.lblMonthChoice.Location = New System.Drawing.Point(4, 8)
        Me.lblMonthChoice.Name = "lblMonthChoice"
        Me.lblMonthChoice.Size = New System.Drawing.Size(169, 13)
        Me.lblMonthChoice.TabIndex = 16
        Me.lblMonthChoice.Text = "Schedule monthly tasks based on:"
        '
        'rbDayMonth
        '
        Me.rbDayMonth.AutoSize = True
        Me.rbDayMonth.Location = New System.Drawing.Point(68, 24)
        Me.rbDayMonth.Name = "rbDayMonth"
        Me.rbDayMonth.Size = New System.Drawing.Size(107, 17)
        Me.rbDayMonth.TabIndex = 17
        Me.rbDayMonth.TabStop = True
        Me.rbDayMonth.Text = "Day of the Month"
        Me.rbDayMonth.UseVisualStyleBackColor = True
        '
        'rbDayWeek
        '
        Me.rbDayWeek.AutoSize = True
        Me.rbDayWeek.Location = New System.Drawing.Point(195, 24)
        Me.rbDayWeek.Name = "rbDayWeek"
        Me.rbDayWeek.Size = New System.Drawing.Size(106, 17)
        Me.rbDayWeek.TabIndex = 18
        Me.rbDayWeek.TabStop = True
        Me.rbDayWeek.Text = "Day of the Week"
        Me.rbDayWeek.UseVisualStyleBackColor = True
        '
        'pnInterval
        '
        Me.pnInterval.Controls.Add(Me.nudInterval)
        Me.pnInterval.Controls.Add(Me.lblIntervalPeriod)
        Me.pnInterval.Controls.Add(Me.lblInterval)
        Me.pnInterval.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnInterval.Location = New System.Drawing.Point(0, 35)
        Me.pnInterval.Name = "pnInterval"
        Me.pnInterval.Size = New System.Drawing.Size(388, 32)
        Me.pnInterval.TabIndex = 11
        Me.pnInterval.Visible = False
        '
        'nudInterval
        '
        Me.nudInterval.Location = New System.Drawing.Point(80, 6)
        Me.nudInterval.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudInterval.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudInterval.Name = "nudInterval"
        Me.nudInterval.Size = New System.Drawing.Size(60, 20)
        Me.nudInterval.TabIndex = 13
        Me.nudInterval.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblIntervalPeriod
        '
        Me.lblIntervalPeriod.AutoSize = True
        Me.lblIntervalPeriod.Location = New System.Drawing.Point(146, 8)
        Me.lblIntervalPeriod.Name = "lblIntervalPeriod"
        Me.lblIntervalPeriod.Size = New System.Drawing.Size(29, 13)
        Me.lblIntervalPeriod.TabIndex = 14
        Me.lblIntervalPeriod.Text = "days"
        '
        'lblInterval
        '
        Me.lblInterval.AutoSize = True
        Me.lblInterval.Location = New System.Drawing.Point(4, 8)
        Me.lblInterval.Name = "lblInterval"
        Me.lblInterval.Size = New System.Drawing.Size(74, 13)
        Me.lblInterval.TabIndex = 12
        Me.lblInterval.Text = "Repeat every:"
        '
        'pnStart
        '
        Me.pnStart.Controls.Add(Me.dtpStarTime)
        Me.pnStart.Controls.Add(Me.lblStart)
        Me.pnStart.Controls.Add(Me.dtpStartDate)
        Me.pnStart.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnStart.Location = New System.Drawing.Point(0, 0)
        Me.pnStart.Name = "pnStart"
        Me.pnStart.Size = New System.Drawing.Size(388, 35)
        Me.pnStart.TabIndex = 7
        '
        'dtpStarTime
        '
        Me.dtpStarTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtpStarTime.Location = New System.Drawing.Point(258, 9)
        Me.dtpStarTime.Name = "dtpStarTime"
        Me.dtpStarTime.ShowUpDown = True
        Me.dtpStarTime.Size = New System.Drawing.Size(86, 20)
        Me.dtpStarTime.TabIndex = 10
        '
        'lblStart
        '
        Me.lblStart.AutoSize = True
        Me.lblStart.Location = New System.Drawing.Point(4, 12)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.Size = New System.Drawing.Size(32, 13)
        Me.lblStart.TabIndex = 8
        Me.lblStart.Text = "Start:"
        '
        'dtpStartDate
        '
        Me.dtpStartDate.Location = New System.Drawing.Point(56, 9)
        Me.dtpStartDate.Name = "dtpStartDate"
        Me.dtpStartDate.Size = New System.Drawing.Size(196, 20)
        Me.dtpStartDate.TabIndex = 9
        '
        'lblScheduleType
        '
        Me.lblScheduleType.AutoSize = True
        Me.lblScheduleType.Location = New System.Drawing.Point(13, 17)
        Me.lblScheduleType.Name = "lblScheduleType"
        Me.lblScheduleType.Size = New System.Drawing.Size(58, 13)
        Me.lblScheduleType.TabIndex = 1
        Me.lblScheduleType.Text = "Scheduled"
        '
        'ddlScheduleTypes
        '
        Me.ddlScheduleTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlScheduleTypes.FormattingEnabled = True
        Me.ddlScheduleTypes.Location = New System.Drawing.Point(76, 14)
        Me.ddlScheduleTypes.Name = "ddlScheduleTypes"
        Me.ddlScheduleTypes.Size = New System.Drawing.Size(130, 21)
        Me.ddlScheduleTypes.TabIndex = 2
        '
        'frmTask
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(419, 681)
        Me.Controls.Add(Me.pnTask)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTask"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "New Task"
        Me.pnTask.ResumeLayout(False)
        Me.pnTask.PerformLayout()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbEnd.ResumeLayout(False)
        Me.gbEnd.PerformLayout()
        CType(Me.nudExpireOccurrence, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSettings.ResumeLayout(False)
        Me.pnSettings.ResumeLayout(False)
        Me.pnDays.ResumeLayout(False)
        Me.pnDays.PerformLayout()
        Me.pnWeek.ResumeLayout(False)
        Me.pnWeek.PerformLayout()
        Me.pnDayMonth.ResumeLayout(False)
        Me.pnDayMonth.PerformLayout()
        Me.flpDaysInMonth.ResumeLayout(False)
        Me.pnMonths.ResumeLayout(False)
        Me.pnMonths.PerformLayout()
        Me.pnMonthChoice.ResumeLayout(False)
        Me.pnMonthChoice.PerformLayout()
        Me.pnInterval.ResumeLayout(False)
        Me.pnInterval.PerformLayout()
        CType(Me.nudInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnStart.ResumeLayout(False)
        Me.pnStart.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnTask As System.Windows.Forms.Panel
    Friend WithEvents lblScheduleType As System.Windows.Forms.Label
    Friend WithEvents ddlScheduleTypes As System.Windows.Forms.ComboBox
    Friend WithEvents gbEnd As System.Windows.Forms.GroupBox
    Friend WithEvents chkActive As System.Windows.Forms.CheckBox
    Friend WithEvents chkExpire As System.Windows.Forms.CheckBox
    Friend WithEvents gbSettings As System.Windows.Forms.GroupBox
    Friend WithEvents dtpExpireDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents pnInterval As System.Windows.Forms.Panel
    Friend WithEvents lblInterval As System.Windows.Forms.Label
    Friend WithEvents pnStart As System.Windows.Forms.Panel
    Friend WithEvents lblStart As System.Windows.Forms.Label
    Friend WithEvents dtpStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblIntervalPeriod As System.Windows.Forms.Label
    Friend WithEvents dtpExpireTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpStarTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents pnDays As System.Windows.Forms.Panel
    Friend WithEvents lblDays As System.Windows.Forms.Label
    Friend WithEvents cblDaysOfWeek As System.Windows.Forms.CheckedListBox
    Friend WithEvents pnWeek As System.Windows.Forms.Panel
    Friend WithEvents lblOnWeekNo As System.Windows.Forms.Label
    Friend WithEvents cblWeeksInMonth As System.Windows.Forms.CheckedListBox
    Friend WithEvents pnDayMonth As System.Windows.Forms.Panel
    Friend WithEvents lblDayMonth As System.Windows.Forms.Label
    Friend WithEvents chkDaysInMonthSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkWeeksInMonthSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents pnMonthChoice As System.Windows.Forms.Panel
    Friend WithEvents rbDayWeek As System.Windows.Forms.RadioButton
    Friend WithEvents rbDayMonth As System.Windows.Forms.RadioButton
    Friend WithEvents lblMonthChoice As System.Windows.Forms.Label
    Friend WithEvents pnMonths As System.Windows.Forms.Panel
    Friend WithEvents lblMonths As System.Windows.Forms.Label
    Friend WithEvents chkMonthsSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents cblMonths As System.Windows.Forms.CheckedListBox
    Friend WithEvents pnSettings As System.Windows.Forms.Panel
    Friend WithEvents flpDaysInMonth As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents chk1 As System.Windows.Forms.CheckBox
    Friend WithEvents chk2 As System.Windows.Forms.CheckBox
    Friend WithEvents chk3 As System.Windows.Forms.CheckBox
    Friend WithEvents chk4 As System.Windows.Forms.CheckBox
    Friend WithEvents chk5 As System.Windows.Forms.CheckBox
    Friend WithEvents chk6 As System.Windows.Forms.CheckBox
    Friend WithEvents chk7 As System.Windows.Forms.CheckBox
    Friend WithEvents chk8 As System.Windows.Forms.CheckBox
    Friend WithEvents chk9 As System.Windows.Forms.CheckBox
    Friend WithEvents chk10 As System.Windows.Forms.CheckBox
    Friend WithEvents chk11 As System.Windows.Forms.CheckBox
    Friend WithEvents chk12 As System.Windows.Forms.CheckBox
    Friend WithEvents chk13 As System.Windows.Forms.CheckBox
    Friend WithEvents chk14 As System.Windows.Forms.CheckBox
    Friend WithEvents chk15 As System.Windows.Forms.CheckBox
    Friend WithEvents chk16 As System.Windows.Forms.CheckBox
    Friend WithEvents chk17 As System.Windows.Forms.CheckBox
    Friend WithEvents chk18 As System.Windows.Forms.CheckBox
    Friend WithEvents chk19 As System.Windows.Forms.CheckBox
    Friend WithEvents chk20 As System.Windows.Forms.CheckBox
    Friend WithEvents chk21 As System.Windows.Forms.CheckBox
    Friend WithEvents chk22 As System.Windows.Forms.CheckBox
    Friend WithEvents chk23 As System.Windows.Forms.CheckBox
    Friend WithEvents chk24 As System.Windows.Forms.CheckBox
    Friend WithEvents chk25 As System.Windows.Forms.CheckBox
    Friend WithEvents chk26 As System.Windows.Forms.CheckBox
    Friend WithEvents chk27 As System.Windows.Forms.CheckBox
    Friend WithEvents chk28 As System.Windows.Forms.CheckBox
    Friend WithEvents chk29 As System.Windows.Forms.CheckBox
    Friend WithEvents chk30 As System.Windows.Forms.CheckBox
    Friend WithEvents chk31 As System.Windows.Forms.CheckBox
    Friend WithEvents chkLast As System.Windows.Forms.CheckBox
    Friend WithEvents lblExpireOnDate As System.Windows.Forms.Label
    Friend WithEvents lblExpireOr As System.Windows.Forms.Label
    Friend WithEvents rbExpireOccurrence As System.Windows.Forms.RadioButton
    Friend WithEvents lblExpireOccurrence As System.Windows.Forms.Label
    Friend WithEvents nudExpireOccurrence As System.Windows.Forms.NumericUpDown
    Friend WithEvents rbExpireOnDate As System.Windows.Forms.RadioButton
    Friend WithEvents chkSkippable As System.Windows.Forms.CheckBox
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents lblComment As System.Windows.Forms.Label
    Friend WithEvents nudInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblExDate As System.Windows.Forms.Label
    Friend WithEvents btnExDate As System.Windows.Forms.Button
    Friend WithEvents PelviriaHelpButton1 As AquilaControls.PelviriaHelpButton

End Class
