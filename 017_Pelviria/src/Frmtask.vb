' Edits one scheduled task and its optional day, week and month child records through a form whose
' visible panels change with the chosen schedule type. On load the form either builds a new task
' entity or fetches the stored task and its children through a tracking context, then pushes each
' stored value into the controls while keeping a snapshot of the originals. Schedule selections
' are held as brace-wrapped comma lists such as "{2,4}", which Tasks.GetDateArray splits on load
' and the Get...Array functions rebuild on save. OK validates, copies the controls back into the
' entities, recalculates the next run when needed and saves; Cancel compares the controls with the
' snapshot before closing. A shared _Init flag makes the cascading event handlers return at once
' while code itself changes checkboxes and radio buttons.
Imports IXTETOR.Tasks
Imports IXTETOR.db
Imports IXTETOR
Public Class frmTask

    ''' <summary>
    ''' Chosen by the caller before the form loads; on load it sets the window title and whether
    ''' Skippable can be changed, and InitNew stores its underlying value (0 to 3 in declaration
    ''' order) in the new task's TaskTypeId.
    ''' </summary>
    Public Enum TaskSchedulerModes
        tsmUnknown
        tsmBackups
        tsmOrders
        tsmPurchases
    End Enum

    ''' <summary>
    ''' tmNew selects InitNew on load and Tasks.Add on save, and forces a next-run calculation in
    ''' CopyFormDataIntoEntities; tmEdit selects InitEdit plus LoadControlData on load and
    ''' Tasks.Update on save.
    ''' </summary>
    Public Enum TaskModes
        tmNew
        tmEdit
    End Enum

    ''' <summary>
    ''' Tracking context created in frmTask_Load; task and child reads and the task Add/Update go
    ''' through it, while DeleteChildren and the child Add calls are passed Nothing instead.
    ''' </summary>
    Private ctx As PelviriaEntities = Nothing
    Private PelviriaTask As PelviriaTask = Nothing
    ''' <summary>
    ''' The three child entities hold the schedule lists; in edit mode they come from the store and
    ''' may be Nothing, and CopyFormDataIntoEntities replaces them with new objects built from the
    ''' controls.
    ''' </summary>
    Private TaskMonths As TaskScheduleMonth = Nothing
    Private TaskWeeks As TaskScheduleWeek = Nothing
    Private TaskDays As TaskScheduleDay = Nothing
    Private _TaskId As Integer
    ''' <summary>
    ''' Re-entrancy guard: every event handler returns at once while it is True, so code can change
    ''' linked controls without each change triggering another. Whoever sets it must reset it to
    ''' False, or later user clicks are ignored.
    ''' </summary>
    Private _Init As Boolean = False
    Private _ScheduleTypeId As Integer
    Private _ScheduleType As String
    Private _Comment As String
    Private _DateStart As DateTime
    ''' <summary>
    ''' Filled from the task's DateNext by btnExDate_Click and shown in lblExDate.
    ''' </summary>
    Private _DateNext As DateTime
    Private _Expires As String
    Private _Interval As Integer
    Private _DayMonthArray As String
    Private _WeekDayArray As String
    Private _WeekMonthArray As String
    Private _MonthArray As String
    Private _Skippable As Boolean
    Private _Active As Boolean
    Private _TaskSchedulerMode As TaskSchedulerModes = TaskSchedulerModes.tsmUnknown
    Private _TaskMode As TaskModes = TaskModes.tmNew
    Private _TaskData As TaskListViewData
    Private _OurRef As Integer = 0

    ''' <summary>
    ''' Snapshot of the loaded values, compared with the controls by HasTaskChanged and by the
    ''' recalculation checks in CopyFormDataIntoEntities. In new mode they keep these defaults.
    ''' </summary>
    Private _OriginalWeekDays As String = String.Empty
    Private _OriginalWeekMonths As String = String.Empty
    Private _OriginalDayMonth As String = String.Empty
    Private _OriginalMonths As String = String.Empty
    Private _OriginalExpire As String = String.Empty
    ''' <summary>
    ''' Both this and _OriginalStartTime receive the whole DateStart value, date and time together,
    ''' so each is compared with the full GetStartDate result.
    ''' </summary>
    Private _OriginalStartDate As Date = Nothing
    Private _OriginalStartTime As Date = Nothing
    Private _OriginalComment As String = String.Empty
    Private _OriginalInterval As Integer = 0
    Private _OriginalSkippable As Boolean = False
    Private _OriginalActive As Boolean = False
    Private _OriginalScheduleType As Integer = -1

    ''' <summary>
    ''' The public properties must be set before the form is shown, because frmTask_Load reads them
    ''' to pick the mode, the title and which task InitEdit fetches.
    ''' </summary>
    Public Property TaskId As Integer
        Get
            Return _TaskId
        End Get
        Set(ByVal Value As Integer)
            _TaskId = Value
        End Set
    End Property

    Public Property TaskSchedulerMode As TaskSchedulerModes
        Get
            Return _TaskSchedulerMode
        End Get
        Set(ByVal Value As TaskSchedulerModes)
            _TaskSchedulerMode = Value
        End Set
    End Property

    Public Property TaskMode As TaskModes
        Get
            Return _TaskMode
        End Get
        Set(ByVal Value As TaskModes)
            _TaskMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Receives the values UpdateTaskData copies from the private fields, so it must not be Nothing
    ''' when that method runs.
    ''' </summary>
    Public Property TaskData As TaskListViewData
        Get
            Return _TaskData
        End Get
        Set(ByVal Value As TaskListViewData)
            _TaskData = Value
        End Set
    End Property

    ''' <summary>
    ''' Copied into a new task by InitNew and shown in the window title for the backup, order and
    ''' purchase modes.
    ''' </summary>
    Public Property OurRef As Integer
        Get
            Return _OurRef
        End Get
        Set(ByVal Value As Integer)
            _OurRef = Value
        End Set
    End Property

    ''' <summary>
    ''' Fills the schedule type drop-down from ScheduleTypes.List; it must run before
    ''' LoadScheduleType sets SelectedValue, which only works against the bound list.
    ''' </summary>
    Private Sub PopulateScheduleTypes()
        Dim ScheduleTypes = IXTETOR.Tasks.ScheduleTypes.List(Nothing)
        Me.ddlScheduleTypes.Items.Clear()
        ' Binding ValueMember to TaskScheduleTypeId makes SelectedValue the type id that every
        ' check in the form compares with TaskScheduleTypeLookup values.
        Me.ddlScheduleTypes.ValueMember = PropName(Function() ScheduleTypes(0).TaskScheduleTypeId)
        Me.ddlScheduleTypes.DisplayMember = PropName(Function() ScheduleTypes(0).ScheduleType)
        ' DataSource is set after both member names, so the binding already knows which property
        ' supplies the value and which the text.
        Me.ddlScheduleTypes.DataSource = ScheduleTypes
    End Sub

    ''' <summary>
    ''' Clears both month-choice radio buttons under _Init, so their CheckedChanged handlers neither
    ''' flip each other nor rebuild the panels.
    ''' </summary>
    Private Sub InitMonthChoice()
        _Init = True
        Me.rbDayMonth.Checked = False
        Me.rbDayWeek.Checked = False
        _Init = False
    End Sub

    ''' <summary>
    ''' ClearSelected only removes the highlight; the loop is what removes the check marks.
    ''' </summary>
    Private Sub InitMonths()
        Me.cblMonths.ClearSelected()
        For m = 0 To Me.cblMonths.Items.Count - 1
            Me.cblMonths.SetItemChecked(m, False)
        Next
    End Sub

    Private Sub InitDayMonth()
        ' The cast in this loop requires every control in flpDaysInMonth to be a CheckBox, or it
        ' throws InvalidCastException.
        For Each ctrl As CheckBox In flpDaysInMonth.Controls
            ctrl.Checked = False
        Next
    End Sub

    Private Sub InitWeekMonth()
        Me.cblWeeksInMonth.ClearSelected()
        For d = 0 To Me.cblWeeksInMonth.Items.Count - 1
            Me.cblWeeksInMonth.SetItemChecked(d, False)
        Next
    End Sub

    Private Sub InitDayWeek()
        Me.cblDaysOfWeek.ClearSelected()
        For d = 0 To Me.cblDaysOfWeek.Items.Count - 1
            Me.cblDaysOfWeek.SetItemChecked(d, False)
        Next
    End Sub

    ''' <summary>
    ''' Called on every schedule type change, so switching type resets the interval to 1 and
    ''' discards all day, week and month picks made earlier.
    ''' </summary>
    Private Sub InitControls()
        Me.nudInterval.Value = 1
        InitMonthChoice()
        InitDayMonth()
        InitWeekMonth()
        InitDayWeek()
    End Sub

    ''' <summary>
    ''' Hides every settings panel; the caller then shows and re-sends to back only those its mode
    ''' needs, and the order of SendToBack calls decides their final z-order.
    ''' </summary>
    Private Sub InitSettingControls()
        Me.pnDays.Visible = False
        Me.pnWeek.Visible = False
        Me.pnDayMonth.Visible = False
        Me.pnMonths.Visible = False
        Me.pnMonthChoice.Visible = False
        Me.pnInterval.Visible = False
        Me.pnStart.Visible = False
        Me.pnDays.SendToBack()
        Me.pnWeek.SendToBack()
        Me.pnDayMonth.SendToBack()
        Me.pnMonths.SendToBack()
        Me.pnMonthChoice.SendToBack()
        Me.pnInterval.SendToBack()
        Me.pnStart.SendToBack()
    End Sub

    ''' <summary>
    ''' These day boxes have no Handles clause, so the shared handler is attached here; removing
    ''' before adding keeps a second Load from attaching it twice to the same box, chkLast included.
    ''' </summary>
    Private Sub InitDaysInMonthHandlers()
        RemoveHandler chk1.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk1.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk2.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk2.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk3.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk3.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk4.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk4.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk5.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk5.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk6.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk6.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk7.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk7.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk8.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk8.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk9.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk9.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk10.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk10.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk11.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk11.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk12.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk12.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk13.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk13.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk14.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk14.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk15.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk15.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk16.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk16.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk17.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk17.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk18.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk18.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk19.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk19.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk20.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk20.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk21.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk21.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk22.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk22.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk23.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk23.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk24.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk24.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk25.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk25.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk26.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk26.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk27.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk27.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk28.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk28.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk29.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk29.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk30.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk30.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chk31.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chk31.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        RemoveHandler chkLast.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
        AddHandler chkLast.CheckedChanged, AddressOf flpDaysInMonth_CheckedChanged
    End Sub

    ''' <summary>
    ''' Each number from the stored list goes through GetDayOfWeekNameFromNumber and checks the item
    ''' whose text equals that name, so values 2 and 4 check Monday and Wednesday. It only checks
    ''' items, relying on the list having been cleared before.
    ''' </summary>
    Private Sub LoadWeekDays()
        _OriginalWeekDays = TaskWeeks.WeekDay
        Dim tw = Tasks.GetDateArray(_OriginalWeekDays)
        Me.cblDaysOfWeek.ClearSelected()
        For d = 0 To Me.cblDaysOfWeek.Items.Count - 1
            For Each wd As Integer In tw
                If GetDayOfWeekNameFromNumber(wd) = Me.cblDaysOfWeek.Items(d) Then
                    Me.cblDaysOfWeek.SetItemChecked(d, True)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Stored week-of-month values are compared with the item text directly, because
    ''' GetWeekMonthArray saves the checked item text itself rather than a number.
    ''' </summary>
    Private Sub LoadWeekMonths()
        _OriginalWeekMonths = TaskWeeks.WeekMonth
        Dim tw = Tasks.GetDateArray(_OriginalWeekMonths)
        Me.cblWeeksInMonth.ClearSelected()
        For d = 0 To Me.cblWeeksInMonth.Items.Count - 1
            For Each wd In tw
                If wd = Me.cblWeeksInMonth.Items(d) Then
                    Me.cblWeeksInMonth.SetItemChecked(d, True)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Clears every day box, then checks each box whose Text equals a stored value. Saving uses the
    ''' box Name without "chk" (chk15 gives "15", chkLast gives "Last"), so a value round-trips only
    ''' when a box's Text equals its name suffix.
    ''' </summary>
    Private Sub LoadDayMonth()
        _OriginalDayMonth = TaskDays.DayMonth
        Dim td = Tasks.GetDateArray(_OriginalDayMonth)
        InitDayMonth()
        For Each ctrl As Control In flpDaysInMonth.Controls
            For Each wd In td
                If CType(ctrl, CheckBox).Text = wd Then
                    CType(ctrl, CheckBox).Checked = True
                End If
            Next
        Next
    End Sub

    Private Sub LoadMonths()
        ' With no stored month list the month checkboxes stay as they are and _OriginalMonths
        ' keeps its empty default.
        If String.IsNullOrEmpty(TaskMonths.Month) Then Return
        _OriginalMonths = TaskMonths.Month
        Dim tm = Tasks.GetDateArray(_OriginalMonths)
        Me.cblDaysOfWeek.ClearSelected()
        For m = 0 To Me.cblMonths.Items.Count - 1
            For Each wd As Integer In tm
                If GetMonthNameFromNumber(wd) = Me.cblMonths.Items(m) Then
                    Me.cblMonths.SetItemChecked(m, True)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' The Expires text has one of the forms GetExpires writes: a date, a count or "Never". A date
    ''' is tried first, then a number; any other text leaves the expiry controls unchanged. All
    ''' changes happen under _Init so the radio and checkbox handlers do not reset each other.
    ''' </summary>
    Private Sub LoadExpired()
        _Init = True
        _OriginalExpire = PelviriaTask.Expires
        If IsDate(PelviriaTask.Expires) Then
            chkExpire.Checked = True
            lblExpireOnDate.Enabled = True
            rbExpireOnDate.Checked = True
            rbExpireOnDate.Enabled = True
            dtpExpireDate.Enabled = True
            dtpExpireTime.Enabled = True
            ' The same stored value fills both pickers; GetExpireDate later takes the date from
            ' one and the time of day from the other.
            dtpExpireDate.Value = CDate(_OriginalExpire)
            dtpExpireTime.Value = CDate(_OriginalExpire)
            lblExpireOccurrence.Enabled = True
            rbExpireOccurrence.Checked = False
            rbExpireOccurrence.Enabled = True
            nudExpireOccurrence.Enabled = False
            nudExpireOccurrence.Value = 1
        Else
            If IsNumeric(PelviriaTask.Expires) Then
                chkExpire.Checked = True
                lblExpireOnDate.Enabled = False
                rbExpireOnDate.Enabled = True
                dtpExpireDate.Enabled = False
                dtpExpireTime.Enabled = False
                rbExpireOnDate.Checked = False
                lblExpireOccurrence.Enabled = True
                rbExpireOccurrence.Enabled = True
                nudExpireOccurrence.Enabled = True
                rbExpireOccurrence.Checked = True
                ' The text is converted implicitly to the NumericUpDown's Decimal value, and a
                ' count outside its Minimum to Maximum range makes this assignment throw
                ' ArgumentOutOfRangeException.
                nudExpireOccurrence.Value = _OriginalExpire
            ElseIf PelviriaTask.Expires = "Never" Then
                chkExpire.Checked = False
                lblExpireOnDate.Enabled = False
                rbExpireOnDate.Checked = False
                dtpExpireDate.Enabled = False
                dtpExpireTime.Enabled = False
                lblExpireOccurrence.Enabled = False
                rbExpireOccurrence.Checked = False
                nudExpireOccurrence.Enabled = False
                nudExpireOccurrence.Value = 1
            End If
        End If
        _Init = False
    End Sub

    ''' <summary>
    ''' Both pickers get the whole DateStart; GetStartDate later joins the date of the first with
    ''' the time of the second.
    ''' </summary>
    Private Sub LoadStartDate()
        _OriginalStartDate = PelviriaTask.DateStart
        _OriginalStartTime = PelviriaTask.DateStart
        Me.dtpStartDate.Value = _OriginalStartDate
        Me.dtpStarTime.Value = _OriginalStartTime
    End Sub

    Private Sub LoadComment()
        _OriginalComment = PelviriaTask.Comment
        Me.txtComment.Text = _OriginalComment
    End Sub

    Private Sub LoadInterval()
        _OriginalInterval = PelviriaTask.Interval
        Me.nudInterval.Value = _OriginalInterval
    End Sub

    Private Sub LoadSkippable()
        _OriginalSkippable = PelviriaTask.Skippable
        Me.chkSkippable.Checked = _OriginalSkippable
    End Sub

    Private Sub LoadActive()
        _OriginalActive = PelviriaTask.Active
        Me.chkActive.Checked = _OriginalActive
    End Sub

    ''' <summary>
    ''' Setting SelectedValue raises SelectedIndexChanged when the selection changes, which resets
    ''' the interval and every list and shows the type's panels, so the detail loads below must come
    ''' after it.
    ''' </summary>
    Private Sub LoadScheduleType()
        _OriginalScheduleType = PelviriaTask.TaskScheduleTypeId
        Me.ddlScheduleTypes.SelectedValue = _OriginalScheduleType

        Select Case PelviriaTask.TaskScheduleTypeId
            Case TaskScheduleTypeLookup.Daily
                ' Only need to handle interval and start - all done

            Case TaskScheduleTypeLookup.Weekly
                LoadWeekDays()

            Case TaskScheduleTypeLookup.Monthly
                ' The day-of-week pattern is loaded only when both the weekday and week-of-month
                ' lists are present and non-empty.
                If Not (TaskWeeks Is Nothing) _
                AndAlso (Not (TaskWeeks.WeekDay Is Nothing) _
                         And Not (TaskWeeks.WeekMonth Is Nothing)) _
                AndAlso (Not String.IsNullOrEmpty(TaskWeeks.WeekDay) _
                         And Not String.IsNullOrEmpty(TaskWeeks.WeekMonth)) _
                Then
                    ' Checking this radio outside _Init runs rbDayWeek_CheckedChanged, which
                    ' clears all lists including months and shows the week panels, so the loads
                    ' must follow it.
                    rbDayWeek.Checked = True
                    LoadWeekDays()
                    LoadWeekMonths()
                End If
                ' When both kinds of rows exist this branch runs after the week branch, and the
                ' radio handlers it triggers clear the week lists loaded just above.
                If Not (TaskDays Is Nothing) AndAlso Not (TaskDays.DayMonth Is Nothing) Then
                    If Not String.IsNullOrEmpty(TaskDays.DayMonth) Then
                        rbDayMonth.Checked = True
                        LoadDayMonth()
                    End If
                End If
                ' Months are loaded last because either radio handler above may already have
                ' cleared the month checkboxes.
                LoadMonths()

            Case TaskScheduleTypeLookup.Yearly
                ' Only need to handle interval and start - all done
        End Select
    End Sub

    ''' <summary>
    ''' Interval is loaded last because LoadScheduleType changes the drop-down, and its
    ''' SelectedIndexChanged handler sets nudInterval back to 1.
    ''' </summary>
    Private Sub LoadControlData()
        LoadExpired()
        LoadStartDate()
        LoadComment()
        LoadSkippable()
        LoadActive()
        LoadScheduleType()
        LoadInterval()
    End Sub

    ''' <summary>
    ''' True when d is earlier than now minus the configured tolerance in minutes; with a tolerance
    ''' of 5 at 10:00, 09:54 is missed and 09:56 is not.
    ''' </summary>
    Private Function IsDateMissed(ByVal d As DateTime) As Boolean

        If d < DateAdd(DateInterval.Minute, Global.IXTETOR.Config.SysSrvTaskSchedulerTolerance * -1, DateTime.Now) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns Nothing outside 1 to 12; the returned names must match the cblMonths item text
    ''' exactly, since LoadMonths compares by text.
    ''' </summary>
    Private Function GetMonthNameFromNumber(ByVal Month As Integer) As String
        Select Case Month
            Case 1
                Return "January"
            Case 2
                Return "February"
            Case 3
                Return "March"
            Case 4
                Return "April"
            Case 5
                Return "May"
            Case 6
                Return "June"
            Case 7
                Return "July"
            Case 8
                Return "August"
            Case 9
                Return "September"
            Case 10
                Return "October"
            Case 11
                Return "November"
            Case 12
                Return "December"
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Inverse of GetMonthNameFromNumber; any text that is not an exact month name gives 0.
    ''' </summary>
    Private Function GetMonthNumberFromName(ByVal Month As String) As Integer
        Select Case Month
            Case "January"
                Return 1
            Case "February"
                Return 2
            Case "March"
                Return 3
            Case "April"
                Return 4
            Case "May"
                Return 5
            Case "June"
                Return 6
            Case "July"
                Return 7
            Case "August"
                Return 8
            Case "September"
                Return 9
            Case "October"
                Return 10
            Case "November"
                Return 11
            Case "December"
                Return 12
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Only Monthly schedules store months. The counter i leaves out the comma after the last
    ''' checked item, so January and March give "{1,3}".
    ''' </summary>
    Private Function GetMonthArray() As String
        If Me.ddlScheduleTypes.SelectedValue = TaskScheduleTypeLookup.Monthly Then
            Dim MonthArray As String = Nothing
            Dim i As Integer = 1
            For Each checkeditem As String In Me.cblMonths.CheckedItems
                MonthArray = MonthArray & GetMonthNumberFromName(checkeditem) & IIf(i = Me.cblMonths.CheckedItems.Count, "", ",")
                i += 1
            Next
            ' With no month checked the result is Nothing rather than "{}", so
            ' CopyFormDataIntoEntities creates no month row.
            Return IIf(Not MonthArray Is Nothing, "{" & MonthArray & "}", Nothing)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the week-of-month list from the checked item text, only for Monthly schedules in
    ''' day-of-week mode; any other case returns Nothing.
    ''' </summary>
    Private Function GetWeekMonthArray() As String
        If Me.ddlScheduleTypes.SelectedValue = TaskScheduleTypeLookup.Monthly Then
            If Me.rbDayWeek.Checked = False Then Return Nothing
            Dim MonthArray As String = Nothing
            Dim i As Integer = 1
            For Each checkeditem As String In Me.cblWeeksInMonth.CheckedItems
                MonthArray = MonthArray & checkeditem & IIf(i = Me.cblWeeksInMonth.CheckedItems.Count, "", ",")
                i += 1
            Next
            Return IIf(Not MonthArray Is Nothing, "{" & MonthArray & "}", Nothing)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Numbering runs from 1 for Sunday to 7 for Saturday; other values give Nothing, which matches
    ''' no list item.
    ''' </summary>
    Private Function GetDayOfWeekNameFromNumber(ByVal Day As Integer) As String
        Select Case Day
            Case 1
                Return "Sunday"
            Case 2
                Return "Monday"
            Case 3
                Return "Tuesday"
            Case 4
                Return "Wednesday"
            Case 5
                Return "Thursday"
            Case 6
                Return "Friday"
            Case 7
                Return "Saturday"
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Inverse of GetDayOfWeekNameFromNumber; unknown text, such as the "Select All" item, gives 0.
    ''' </summary>
    Private Function GetDayOfWeekNumberFromName(ByVal Day As String) As Integer
        Select Case Day
            Case "Sunday"
                Return 1
            Case "Monday"
                Return 2
            Case "Tuesday"
                Return 3
            Case "Wednesday"
                Return 4
            Case "Thursday"
                Return 5
            Case "Friday"
                Return 6
            Case "Saturday"
                Return 7
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Weekly schedules always store weekdays; Monthly ones store them only in day-of-week mode.
    ''' </summary>
    Private Function GetWeekDayArray() As String
        If Me.ddlScheduleTypes.SelectedValue = TaskScheduleTypeLookup.Weekly _
        Or Me.ddlScheduleTypes.SelectedValue = TaskScheduleTypeLookup.Monthly Then
            If Me.ddlScheduleTypes.SelectedValue = TaskScheduleTypeLookup.Monthly Then
                If Me.rbDayWeek.Checked = False Then Return Nothing
            End If
            Dim DayArray As String = Nothing
            Dim i As Integer = 1
            For Each checkeditem As String In Me.cblDaysOfWeek.CheckedItems
                ' "Select All" is still counted in i so the comma test matches CheckedItems.Count:
                ' with Select All, Monday and Tuesday checked (count 3) it gives "2," then "2,3",
                ' so "{2,3}".
                If checkeditem = "Select All" Then
                    i += 1
                    Continue For
                End If
                DayArray = DayArray & GetDayOfWeekNumberFromName(checkeditem) & IIf(i = Me.cblDaysOfWeek.CheckedItems.Count, "", ",")
                i += 1
            Next
            Return IIf(Not DayArray Is Nothing, "{" & DayArray & "}", Nothing)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Counts the checked day boxes and reports whether any exist; every control in the panel is
    ''' cast to CheckBox.
    ''' </summary>
    Private Function AtLeastOneMonthDaySelected() As Boolean
        Dim cnt As Integer = 0
        For Each chk As CheckBox In flpDaysInMonth.Controls
            If chk.Checked Then
                cnt = cnt + 1
            End If
        Next
        Return cnt > 0
    End Function

    ''' <summary>
    ''' Used only for Monthly schedules in day-of-month mode.
    ''' </summary>
    Private Function GetDayMonthArray() As String
        If Me.ddlScheduleTypes.SelectedValue = TaskScheduleTypeLookup.Monthly Then
            If Me.rbDayMonth.Checked = False Then Return Nothing
            ' The first pass counts checked boxes so the second pass can leave out the comma after
            ' the last one.
            Dim cnt As Integer = 0
            For Each chk As CheckBox In flpDaysInMonth.Controls
                If chk.Checked Then
                    cnt = cnt + 1
                End If
            Next
            Dim DayArray As String = Nothing
            Dim i As Integer = 1
            For Each chk As CheckBox In flpDaysInMonth.Controls
                If chk.Checked Then
                    ' The value is the control Name without "chk", in the panel's control order,
                    ' so chk1, chk15 and chkLast checked give "{1,15,Last}".
                    DayArray = DayArray & chk.Name.Replace("chk", "") & IIf(i = cnt, "", ",")
                    i += 1
                End If
            Next
            Return IIf(Not DayArray Is Nothing, "{" & DayArray & "}", Nothing)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Monthly schedules always use 1, whatever nudInterval holds, because the Monthly layout shows
    ''' no interval panel.
    ''' </summary>
    Private Function GetInterval() As Integer
        If Me.ddlScheduleTypes.SelectedValue = TaskScheduleTypeLookup.Monthly Then
            Return 1
        End If
        Return Me.nudInterval.Value
    End Function

    ''' <summary>
    ''' Takes the date from the date picker and the time of day from the time
    ''' picker.
    ''' </summary>
    Private Function GetExpireDate() As Date
        Return Me.dtpExpireDate.Value.Date.Add(dtpExpireTime.Value.TimeOfDay)
    End Function

    ''' <summary>
    ''' Gives the occurrence count as text when that radio is chosen, the date and time text when
    ''' the date radio is chosen, and "Never" otherwise, including when chkExpire is ticked but
    ''' neither radio is.
    ''' </summary>
    Private Function GetExpires() As String
        If Me.chkExpire.Checked Then
            If Me.rbExpireOccurrence.Checked Then
                Return IIf(IsNumeric(Me.nudExpireOccurrence.Value), Me.nudExpireOccurrence.Value.ToString, 0)
            Else
                If Me.rbExpireOnDate.Checked Then
                    Return GetExpireDate().ToString
                End If
            End If
        End If
        Return "Never"
    End Function

    ''' <summary>
    ''' Joins the date part of dtpStartDate with the time of day of dtpStarTime, so a day picked in
    ''' the first and 14:30 in the second give that day at 14:30.
    ''' </summary>
    Private Function GetStartDate() As DateTime
        Return Me.dtpStartDate.Value.Date.Add(dtpStarTime.Value.TimeOfDay)
    End Function

    ''' <summary>
    ''' Checks run in order and stop at the first failure, which shows a message and returns False
    ''' so btnOK_Click neither saves nor closes the form.
    ''' </summary>
    Private Function ValidateControls() As Boolean
        If Me.txtComment.Text.Trim = String.Empty Then
            MessageBox.Show("Comment cannot be blank", "Invalid Task", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.txtComment.Focus()
            Return False
        End If
        ' Monthly schedules need at least one month, plus a week and a day in day-of-week mode or
        ' at least one day in day-of-month mode.
        If Me.ddlScheduleTypes.SelectedValue = TaskScheduleTypeLookup.Monthly Then
            If Me.cblMonths.CheckedItems.Count = 0 Then
                MessageBox.Show("Monthly scheduled tasks must run on at least one month of the year." & vbCrLf & vbCrLf & "Please select a month.", "Invalid Task", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
            If Me.rbDayWeek.Checked Then
                If Me.cblWeeksInMonth.CheckedItems.Count = 0 Then
                    MessageBox.Show("Monthly (Day of the Week) scheduled tasks must run on at least one week of the month." & vbCrLf & vbCrLf & "Please select a week.", "Invalid Task", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
                If Me.cblDaysOfWeek.CheckedItems.Count = 0 Then
                    MessageBox.Show("Monthly (Day of the Week) scheduled tasks must run on at least one day of the week." & vbCrLf & vbCrLf & "Please select a day.", "Invalid Task", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
            End If
            If Me.rbDayMonth.Checked Then
                If Not AtLeastOneMonthDaySelected() Then
                    MessageBox.Show("Monthly (Day of the Month) scheduled tasks must run on at least one day of the month." & vbCrLf & vbCrLf & "Please select a day.", "Invalid Task", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
                ' This check runs only in day-of-month mode, after the at-least-one-day check.
                If Not SelectedMonthsHaveEnoughDays() Then
                    MessageBox.Show("Some of the days you have selected do not exist in the months you have chosen. " & vbCrLf & vbCrLf & _
                                    "For example you cannot select February and the 30th day, as February does not have that many days." & vbCrLf & vbCrLf & _
                                    "Please make sure the day numbers that you select exist in the selected months.", _
                                    "Invalid Task", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
            End If
        End If
        If Me.ddlScheduleTypes.SelectedValue = TaskScheduleTypeLookup.Weekly Then
            If Me.cblDaysOfWeek.CheckedItems.Count = 0 Then
                MessageBox.Show("Weekly scheduled tasks must run on at least one day of the week" & vbCrLf & vbCrLf & "Please select a day.", "Invalid Task", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Rejects day 29 or 30 with February and day 31 with any month in the list below; March with
    ''' 31 passes, April with 31 fails. February 29 is refused whatever the year, and chkLast is
    ''' never checked here.
    ''' </summary>
    Private Function SelectedMonthsHaveEnoughDays() As Boolean
        Dim MonthList As List(Of Integer) = (From DataItem As String In Me.cblMonths.CheckedItems
                                             Select GetMonthNumberFromName(DataItem)).ToList
        Dim fb = chk29.Checked Or chk30.Checked
        If fb And MonthList.Any(Function(x) x = 2) Then
            Return False
        Else
            ' The month numbers that have fewer than 31 days.
            Dim qtrmn As New List(Of Integer) From {2, 4, 6, 9, 11}
            If chk31.Checked And MonthList.Any(Function(x) qtrmn.Contains(x)) Then
                Return False
            Else
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Writes the controls into the task, rebuilds the child entities and decides whether to
    ''' compute a new DateNext. In new mode the task id is not known yet, which is why SaveChanges
    ''' stamps the ids again after Add.
    ''' </summary>
    Private Sub CopyFormDataIntoEntities()

        PelviriaTask.Expires = GetExpires()
        PelviriaTask.DateStart = GetStartDate()
        PelviriaTask.TaskScheduleTypeId = CInt(Me.ddlScheduleTypes.SelectedValue)
        PelviriaTask.Interval = GetInterval()
        PelviriaTask.Active = Me.chkActive.Checked
        PelviriaTask.Skippable = Me.chkSkippable.Checked
        PelviriaTask.Comment = Me.txtComment.Text

        ' Dropping the loaded children means only the lists that now have values get rows;
        ' SaveChanges deletes the stored rows before adding these.
        TaskDays = Nothing
        TaskWeeks = Nothing
        TaskMonths = Nothing

        Dim dmArray As String = GetDayMonthArray()
        If Not String.IsNullOrEmpty(dmArray) Then
            TaskDays = New TaskScheduleDay
            TaskDays.TaskId = PelviriaTask.TaskId
            TaskDays.DayMonth = dmArray
        End If

        ' Weekday and week-of-month values share one TaskScheduleWeek row; the week-month step
        ' reuses the row when the weekday step has already created it.
        Dim wdArray As String = GetWeekDayArray()
        If Not String.IsNullOrEmpty(wdArray) Then
            TaskWeeks = New TaskScheduleWeek
            TaskWeeks.TaskId = PelviriaTask.TaskId
            TaskWeeks.WeekDay = wdArray
        End If

        Dim wmArray As String = GetWeekMonthArray()
        If Not String.IsNullOrEmpty(wmArray) Then
            If TaskWeeks Is Nothing Then
                TaskWeeks = New TaskScheduleWeek
                TaskWeeks.TaskId = PelviriaTask.TaskId
            End If
            TaskWeeks.WeekMonth = wmArray
        End If

        Dim mArray As String = GetMonthArray()
        If Not String.IsNullOrEmpty(mArray) Then
            TaskMonths = New TaskScheduleMonth
            TaskMonths.TaskId = PelviriaTask.TaskId
            TaskMonths.Month = mArray
        End If

        ' If the task has changed enough - recalculate next executedate
        Dim Recalculate As Boolean = False

        ' A stored DateNext is recalculated when it has passed, or when the schedule type,
        ' interval, any list or the start has changed; for the last three it is first reset to the
        ' new DateStart before NextExecuteDate runs.
        If PelviriaTask.DateNext.HasValue Then
            If PelviriaTask.DateNext < DateTime.Now Then
                Recalculate = True
            ElseIf _OriginalScheduleType <> Me.ddlScheduleTypes.SelectedValue Then
                PelviriaTask.DateNext = PelviriaTask.DateStart
                Recalculate = True
            ElseIf _OriginalInterval <> GetInterval() _
            Or _OriginalWeekDays <> GetWeekDayArray() _
            Or _OriginalWeekMonths <> GetWeekMonthArray() _
            Or _OriginalDayMonth <> GetDayMonthArray() _
            Or _OriginalMonths <> GetMonthArray() Then
                PelviriaTask.DateNext = PelviriaTask.DateStart
                Recalculate = True
            ElseIf _OriginalStartDate <> GetStartDate() _
            Or _OriginalStartTime <> GetStartDate() Then
                PelviriaTask.DateNext = PelviriaTask.DateStart
                Recalculate = True
            End If
        End If
        ' A new task always gets a computed DateNext; an edited task whose schedule is unchanged
        ' keeps its stored DateNext, as changes to comment, expiry, Active or Skippable alone do
        ' not trigger a recalculation.
        If Recalculate Or TaskMode = TaskModes.tmNew Then
            PelviriaTask.DateNext = NextExecuteDate(PelviriaTask, TaskDays, TaskWeeks, TaskMonths)
        End If

    End Sub

    ''' <summary>
    ''' Copies the private field values into TaskData, one TaskData property per field, DateNext
    ''' included.
    ''' </summary>
    Private Sub UpdateTaskData()
        TaskData.Expires = _Expires
        TaskData.DateStart = _DateStart
        TaskData.Active = _Active
        TaskData.TaskScheduleTypeId = _ScheduleTypeId
        TaskData.Comment = _Comment
        TaskData.Interval = _Interval
        TaskData.DayMonth = _DayMonthArray
        TaskData.WeekDay = _WeekDayArray
        TaskData.WeekMonth = _WeekMonthArray
        TaskData.Month = _MonthArray
        TaskData.Skippable = _Skippable
        TaskData.DateNext = _DateNext
    End Sub

    ''' <summary>
    ''' VB string comparison treats Nothing and "" as equal, so an empty snapshot against a Nothing
    ''' list from a Get...Array function does not count as a change. In new mode the default
    ''' snapshots are compared, so for example any typed comment counts as a change.
    ''' </summary>
    Private Function HasTaskChanged() As Boolean

        If _OriginalScheduleType <> Me.ddlScheduleTypes.SelectedValue Or
            _OriginalComment <> Me.txtComment.Text Or
            _OriginalStartDate <> GetStartDate() Or
            _OriginalStartTime <> GetStartDate() Or
            _OriginalInterval <> GetInterval() Or
            _OriginalWeekDays <> GetWeekDayArray() Or
            _OriginalWeekMonths <> GetWeekMonthArray() Or
            _OriginalDayMonth <> GetDayMonthArray() Or
            _OriginalMonths <> GetMonthArray() Or
            _OriginalExpire <> GetExpires() Or
            _OriginalSkippable <> Me.chkSkippable.Checked Or
            _OriginalActive <> Me.chkActive.Checked Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' _Init stays True for the whole loop so each item's ItemCheck handler returns without
    ''' touching the select-all box.
    ''' </summary>
    Private Sub chkWeeksInMonthSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkWeeksInMonthSelectAll.CheckedChanged
        If _Init Then Return
        _Init = True
        Dim CheckAll = CType(sender, CheckBox).Checked
        For d = 0 To Me.cblWeeksInMonth.Items.Count - 1
            Me.cblWeeksInMonth.SetItemChecked(d, CheckAll)
        Next
        _Init = False
    End Sub

    Private Sub chkMonthsSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkMonthsSelectAll.CheckedChanged
        If _Init Then Return
        _Init = True
        Dim CheckAll = CType(sender, CheckBox).Checked
        For m = 0 To Me.cblMonths.Items.Count - 1
            Me.cblMonths.SetItemChecked(m, CheckAll)
        Next
        _Init = False
    End Sub

    Private Sub chkDaysInMonthSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkDaysInMonthSelectAll.CheckedChanged
        If _Init Then Return
        _Init = True
        Dim CheckAll = CType(sender, CheckBox).Checked
        For Each ctrl As CheckBox In flpDaysInMonth.Controls
            ctrl.Checked = CheckAll
        Next
        _Init = False
    End Sub


    ''' <summary>
    ''' Item 0 is "Select All". ItemCheck fires before the state changes, so GetItemChecked
    ''' returning False means the box is being ticked, and items 1 onward are set to match. The test
    ''' uses SelectedItem, so it relies on the clicked item being the selected one.
    ''' </summary>
    Private Sub cblDaysOfWeek_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) _
    Handles cblDaysOfWeek.ItemCheck
        If _Init Then Return
        If sender.SelectedItem = "Select All" Then
            Dim CheckAll = Me.cblDaysOfWeek.GetItemChecked(e.Index) = False
            For m = 1 To Me.cblDaysOfWeek.Items.Count - 1
                _Init = True
                Me.cblDaysOfWeek.SetItemChecked(m, CheckAll)
                _Init = False
            Next
        Else
            ' The other items set item 0 under _Init so this handler does not run again for it.
            _Init = True
            If Not e.NewValue Then
                Me.cblDaysOfWeek.SetItemChecked(0, False)
            End If
            _Init = False
        End If
    End Sub

    Private Sub cblMonths_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) _
    Handles cblMonths.ItemCheck
        If _Init Then Return
        If Not e.NewValue Then
            _Init = True
            ' Set under _Init so the select-all CheckedChanged handler returns at once instead of
            ' looping over every month again.
            chkMonthsSelectAll.Checked = False
            _Init = False
        End If
    End Sub

    Private Sub cblWeeksInMonth_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) _
    Handles cblWeeksInMonth.ItemCheck
        If _Init Then Return
        If Not e.NewValue Then
            _Init = True
            chkWeeksInMonthSelectAll.Checked = False
            _Init = False
        End If
    End Sub

    ''' <summary>
    ''' Attached in code to every day box, and those boxes are also changed by code, hence the _Init
    ''' guard; chkDaysInMonthSelectAll_CheckedChanged holds _Init during its own loop.
    ''' </summary>
    Private Sub flpDaysInMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _Init Then Return
        If Not (sender.CheckState) Then
            _Init = True
            chkDaysInMonthSelectAll.Checked = False
            _Init = False
        End If
    End Sub


    ''' <summary>
    ''' CheckedChanged fires on both checking and unchecking, and the line below changes the other
    ''' radio outside _Init, so its handler runs as well.
    ''' </summary>
    Private Sub rbDayWeek_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbDayWeek.CheckedChanged
        If _Init Then Return
        rbDayMonth.Checked = Not rbDayWeek.Checked

        ' pnSettings is hidden while panels are rearranged and shown again at the end.
        Me.pnSettings.Visible = False
        Me.nudInterval.Value = 1

        InitDayMonth()
        InitWeekMonth()
        InitDayWeek()
        InitMonths()

        InitSettingControls()

        ' Day-of-week mode clears every list, months included, then shows the weekday, week, month
        ' and start panels.
        Me.pnDays.Visible = True
        Me.pnWeek.Visible = True
        Me.pnMonths.Visible = True
        Me.pnStart.Visible = True
        Me.pnMonthChoice.Visible = True

        Me.pnDays.SendToBack()
        Me.pnWeek.SendToBack()
        Me.pnMonths.SendToBack()
        Me.pnMonthChoice.SendToBack()
        Me.pnStart.SendToBack()

        Me.pnSettings.Visible = True
    End Sub

    ''' <summary>
    ''' Unlike the day-of-week handler this one does not clear the month checkboxes, so month picks
    ''' survive a switch to day-of-month mode.
    ''' </summary>
    Private Sub rbDayMonth_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbDayMonth.CheckedChanged
        If _Init Then Return

        rbDayWeek.Checked = Not rbDayMonth.Checked

        Me.pnSettings.Visible = False
        Me.nudInterval.Value = 1

        InitDayMonth()
        InitWeekMonth()
        InitDayWeek()

        InitSettingControls()
        Me.pnDayMonth.Visible = True
        Me.pnMonths.Visible = True
        Me.pnStart.Visible = True
        Me.pnMonthChoice.Visible = True

        Me.pnDayMonth.SendToBack()
        Me.pnMonths.SendToBack()
        Me.pnMonthChoice.SendToBack()
        Me.pnStart.SendToBack()

        Me.pnSettings.Visible = True
    End Sub

    ''' <summary>
    ''' Every type change resets the interval and all selections, then shows the panels for the new
    ''' type and sets the interval unit and start label.
    ''' </summary>
    Private Sub ddlScheduleTypes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlScheduleTypes.SelectedIndexChanged
        Dim cb As ComboBox = CType(sender, ComboBox)

        Me.pnSettings.Visible = False
        InitControls()
        InitSettingControls()

        Select Case cb.SelectedValue
            Case TaskScheduleTypeLookup.Daily
                Me.lblIntervalPeriod.Text = "days"
                Me.pnInterval.Visible = True
                Me.pnStart.Visible = True
                Me.pnInterval.SendToBack()
                Me.pnStart.SendToBack()
                Me.lblStart.Text = "On"
            Case TaskScheduleTypeLookup.Weekly
                Me.lblIntervalPeriod.Text = "weeks"
                Me.pnDays.Visible = True
                Me.pnInterval.Visible = True
                Me.pnStart.Visible = True
                Me.pnDays.SendToBack()
                Me.pnInterval.SendToBack()
                Me.pnStart.SendToBack()
                Me.lblStart.Text = "As from"
            ' Monthly shows only the choice radios and the start panel; the day or week panels
            ' appear once one of the radios is chosen.
            Case TaskScheduleTypeLookup.Monthly
                Me.lblIntervalPeriod.Text = "months"
                Me.pnStart.Visible = True
                Me.pnMonthChoice.Visible = True
                Me.pnMonthChoice.SendToBack()
                Me.pnStart.SendToBack()
                Me.lblStart.Text = "As from"
            Case TaskScheduleTypeLookup.Yearly
                Me.lblIntervalPeriod.Text = "years"
                Me.pnInterval.Visible = True
                Me.pnStart.Visible = True
                Me.pnInterval.SendToBack()
                Me.pnStart.SendToBack()
                Me.lblStart.Text = "On"
            ' Used when no known type id is selected; only the start panel is shown.
            Case Else
                Me.pnStart.Visible = True
                Me.pnStart.SendToBack()
        End Select

        Me.pnSettings.Visible = True
    End Sub

    ''' <summary>
    ''' The two expiry radios mirror each other; setting the other radio outside _Init runs its
    ''' handler, which disables the controls of the option not chosen.
    ''' </summary>
    Private Sub rbExpireOccurrence_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles rbExpireOccurrence.CheckedChanged
        If _Init Then Return
        Me.rbExpireOnDate.Checked = Not Me.rbExpireOccurrence.Checked
        If Me.rbExpireOccurrence.Checked Then
            Me.rbExpireOccurrence.Enabled = True
            Me.nudExpireOccurrence.Enabled = True
            Me.lblExpireOccurrence.Enabled = True
        Else
            Me.nudExpireOccurrence.Enabled = False
            Me.lblExpireOccurrence.Enabled = False
        End If
    End Sub

    Private Sub rbExpireOnDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles rbExpireOnDate.CheckedChanged
        If _Init Then Return
        Me.rbExpireOccurrence.Checked = Not Me.rbExpireOnDate.Checked
        If Me.rbExpireOnDate.Checked Then
            Me.rbExpireOnDate.Enabled = True
            Me.dtpExpireDate.Enabled = True
            Me.dtpExpireTime.Enabled = True
            Me.lblExpireOnDate.Enabled = True
        Else
            Me.dtpExpireDate.Enabled = False
            Me.dtpExpireTime.Enabled = False
            Me.lblExpireOnDate.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Ticking the box makes the occurrence count the default option; unticking it disables every
    ''' expiry control and clears both radios.
    ''' </summary>
    Private Sub chkExpire_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkExpire.CheckedChanged
        If _Init Then Return
        If CType(sender, CheckBox).Checked = True Then
            Me.rbExpireOnDate.Enabled = True
            Me.lblExpireOr.Enabled = True
            rbExpireOccurrence.Checked = True
        Else
            Me.rbExpireOnDate.Enabled = False
            Me.dtpExpireDate.Enabled = False
            Me.dtpExpireTime.Enabled = False
            Me.lblExpireOnDate.Enabled = False
            Me.lblExpireOr.Enabled = False
            Me.rbExpireOccurrence.Enabled = False
            Me.nudExpireOccurrence.Enabled = False
            Me.lblExpireOccurrence.Enabled = False
            ' The radios are cleared under _Init so their handlers do not tick each other back on.
            _Init = True
            Me.rbExpireOccurrence.Checked = False
            Me.rbExpireOnDate.Checked = False
            _Init = False
        End If
    End Sub

    ''' <summary>
    ''' Order matters: validation first, then entity copy and next-run calculation, then saving,
    ''' then closing.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If ValidateControls() Then
            CopyFormDataIntoEntities()
            SaveChanges()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Asks only when HasTaskChanged reports a difference; answering No keeps the form open, and
    ''' nothing is saved on either path.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If HasTaskChanged() Then
            If MessageBox.Show("You have modified this task, are you sure you want to cancel?", "Save Changes?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Return
            End If
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' The context is created before InitEdit reads through it, and the schedule types are bound
    ''' before LoadControlData sets SelectedValue. The mode switch runs after the data load, so in
    ''' backup mode Skippable is forced on over the stored value.
    ''' </summary>
    Private Sub frmTask_Load(sender As Object, e As EventArgs) Handles Me.Load

        ctx = RenvaTraConnector.ContextWithTracking(Nothing)

        ' Shows the current time until btnExDate replaces it with the task's next run.
        lblExDate.Text = DateTime.Now

        Dim TitleString As String = Nothing
        ' The base size is multiplied by gScreenScaling.
        Me.Size = New Size(430 * gScreenScaling, 585 * gScreenScaling)
        PopulateScheduleTypes()
        InitDaysInMonthHandlers()

        If _TaskMode = TaskModes.tmNew Then
            TitleString = "New"
            InitNew()
        Else
            TitleString = "Edit"
            InitEdit()
            LoadControlData()
        End If

        Select Case _TaskSchedulerMode
            Case TaskSchedulerModes.tsmBackups
                Me.Text = TitleString & " Backup Task Ref. " & _OurRef
                Me.chkSkippable.Enabled = False
                Me.chkSkippable.Checked = True
            Case TaskSchedulerModes.tsmOrders
                Me.Text = TitleString & " Repeat Order Task Ref. " & _OurRef
                Me.chkSkippable.Enabled = True
            Case TaskSchedulerModes.tsmPurchases
                Me.Text = TitleString & " Repeat Purchase Task Ref. " & _OurRef
                Me.chkSkippable.Enabled = True
            Case Else
                Me.Text = TitleString & " Task"
                Me.chkSkippable.Enabled = True
        End Select
    End Sub

    Private Sub InitNew()
        ' TaskTypeId receives the numeric value of the scheduler mode enum; the task gets no id
        ' until SaveChanges calls Tasks.Add.
        PelviriaTask = New PelviriaTask() With {.OurRef = _OurRef, .TaskTypeId = _TaskSchedulerMode, .DateCreation = DateTime.Now}
    End Sub

    Private Sub InitEdit()
        ' Each child getter may return Nothing when the task has no row of that kind;
        ' LoadScheduleType checks this for weeks and days.
        PelviriaTask = IXTETOR.Tasks.Task(_TaskId, ctx)
        TaskMonths = IXTETOR.Tasks.ScheduleMonth.Months(_TaskId, ctx)
        TaskWeeks = IXTETOR.Tasks.ScheduleWeek.Weeks(_TaskId, ctx)
        TaskDays = IXTETOR.Tasks.ScheduleDay.Days(_TaskId, ctx)
    End Sub

    ''' <summary>
    ''' Adds or updates the task, then removes all its child rows and adds back only the children
    ''' CopyFormDataIntoEntities built, each stamped with the task id.
    ''' </summary>
    Private Sub SaveChanges()
        If _TaskMode = TaskModes.tmNew Then
            ' For a new task, the id returned by Add is stored before the children are written, so
            ' they refer to the new task.
            PelviriaTask.TaskId = IXTETOR.Tasks.Add(PelviriaTask, ctx)
        Else
            IXTETOR.Tasks.Update(PelviriaTask, ctx)
        End If
        IXTETOR.Tasks.DeleteChildren(PelviriaTask.TaskId, Nothing)
        If Not TaskDays Is Nothing Then
            TaskDays.TaskId = PelviriaTask.TaskId
            IXTETOR.Tasks.ScheduleDay.Add(TaskDays, Nothing)
        End If
        If Not TaskWeeks Is Nothing Then
            TaskWeeks.TaskId = PelviriaTask.TaskId
            IXTETOR.Tasks.ScheduleWeek.Add(TaskWeeks, Nothing)
        End If
        If Not TaskMonths Is Nothing Then
            TaskMonths.TaskId = PelviriaTask.TaskId
            IXTETOR.Tasks.ScheduleMonth.Add(TaskMonths, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Shows the task's stored DateNext when it has a value; otherwise the label repeats whatever
    ''' _DateNext already holds, which starts as the default DateTime.
    ''' </summary>
    Private Sub btnExDate_Click(sender As System.Object, e As System.EventArgs) Handles btnExDate.Click
        If PelviriaTask IsNot Nothing AndAlso PelviriaTask.DateNext.HasValue Then
            _DateNext = PelviriaTask.DateNext.Value
        End If
        lblExDate.Text = _DateNext
    End Sub
End Class
