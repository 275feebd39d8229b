' Base class for the report elements of an on-screen designer. It holds each element's layout and
' styling in world units (mm), turns them into pixel bounds through ScreenDPM and Zoom, and paints
' the background, borders, resize handles and highlight for subclasses that implement
' RenderToGraphics. Mouse input runs in three steps: MouseDown selects the control and records the
' grab point and ClickZone, MouseMove moves or resizes by zone and then works out the mm size and
' (after a debounce) X and Y again, and MouseUp clears ClickZone. Selection adds
' RESIZE_HANDLE_SIZE of pixel border on every side to make room for handles and deselection
' removes it, so while selected the pixel bounds and the world values differ by that border. Most
' setters set HasChanges, which stays False until Initialised is True and raises
' OnControlHasChanged. SaveToDatabase hands CreateReportElement's record to Paperwork.Elements.Add
' and then clears the flag.
Imports System.Runtime.InteropServices
Imports IXTETOR

Public MustInherit Class PelviriaReportControlBase
    Inherits System.Windows.Forms.UserControl

    ' Internal logging control
    ' False = no logging
    ' True = enable logging
    Private _enableControlLogging As Boolean = False
    ''' <summary>
    ''' Gates both LogControlProperty and Log; it is off by default, so nothing reaches the console
    ''' until a caller turns it on.
    ''' </summary>
    Public Property EnableControlLogging As Boolean
        Get
            Return _enableControlLogging
        End Get
        Set(ByVal value As Boolean)
            _enableControlLogging = value
        End Set
    End Property

    ''' <summary>
    ''' Writes one console line with the property name, its value (or "Nothing") and a chain of four
    ''' method names read from the stack. Frame 0 is this method and frame 1 is the setter that
    ''' called it, so frames 2 to 5 are the setter's caller and the three levels above it; they are
    ''' printed outermost first. On a shallow stack GetFrame returns Nothing for missing frames, and
    ''' those print as "Unknown".
    ''' </summary>
    Protected Sub LogControlProperty(propertyName As String, value As Object)
        If _enableControlLogging Then
            ' Get the caller's name using StackTrace
            Dim stackTrace As New StackTrace()
            Dim stackFrame As StackFrame = stackTrace.GetFrame(2) ' Get the frame two levels up (the caller's level)
            Dim callerName As String = If(stackFrame?.GetMethod()?.Name, "Unknown")

            Dim stackFrameOne As StackFrame = stackTrace.GetFrame(3)
            Dim callerNameOne As String = If(stackFrameOne?.GetMethod()?.Name, "Unknown")

            Dim stackFrameTwo As StackFrame = stackTrace.GetFrame(4)
            Dim callerNameTwo As String = If(stackFrameTwo?.GetMethod()?.Name, "Unknown")

            Dim stackFrameThree As StackFrame = stackTrace.GetFrame(5)
            Dim callerNameThree As String = If(stackFrameThree?.GetMethod()?.Name, "Unknown")

            ' Format and print the message with the caller's name
            Console.WriteLine($"[{Now:HH:mm:ss.fff}] {ControlName} ({Me.GetType().Name}): {String.Format("{0} = {1} (Caller: {2} -> {3} -> {4} -> {5})", propertyName, If(value?.ToString(), "Nothing"), callerNameThree, callerNameTwo, callerNameOne, callerName)}")
        End If
    End Sub

    ''' <summary>
    ''' Free-form console message gated by the same flag; it has a timestamp but no control name.
    ''' </summary>
    Protected Sub Log(message As String)
        If _enableControlLogging Then
            ' Format and print the message
            Console.WriteLine($"[{Now:HH:mm:ss.fff}] {message})")
        End If
    End Sub

    ''' <summary>
    ''' Sends WM_SETREDRAW with False so Windows stops repainting the target while its bounds change
    ''' in several steps. It must be paired with ResumeDrawing, or the control stops redrawing.
    ''' </summary>
    Public Shared Sub SuspendDrawing(target As Control)
        SendMessage(target.Handle, WM_SETREDRAW, False, 0)
    End Sub

    ''' <summary>
    ''' Turns redraw back on and then forces an immediate Refresh, because re-enabling WM_SETREDRAW
    ''' does not itself repaint what changed while it was off.
    ''' </summary>
    Public Shared Sub ResumeDrawing(target As Control)
        SendMessage(target.Handle, WM_SETREDRAW, True, 0)
        target.Refresh()
    End Sub

    ''' <summary>
    ''' Win32 SendMessage declared with a Boolean wParam, so True and False pass straight through
    ''' for WM_SETREDRAW.
    ''' </summary>
    <DllImport("user32.dll")>
    Public Shared Function SendMessage(hWnd As IntPtr, wMsg As Integer, wParam As Boolean, lParam As Integer) As Integer
    End Function

    ''' <summary>
    ''' Windows message id used only by SuspendDrawing and ResumeDrawing.
    ''' </summary>
    Private Const WM_SETREDRAW = &HB

    ''' <summary>
    ''' Regions of the control the cursor can be over. DetectClickZone picks one and MouseMove uses
    ''' it to choose between moving and resizing; czUnknown means no drag is in progress.
    ''' </summary>
    Protected Enum ClickZones
        czUnknown = 0
        czBody
        czTopLeft
        czMiddleTop
        czTopRight
        czMiddleRight
        czBottomRight
        czMiddleBottom
        czBottomLeft
        czMiddleLeft
    End Enum

    ''' <summary>
    ''' Kinds of report element. CreateReportElement stores the value as ReportElementTypeId, so
    ''' these explicit numbers are what get persisted.
    ''' </summary>
    Public Enum ReportElementTypes
        retUnknown = 0
        retTextbox = 1
        retPicture = 2
        retMergefield = 3
        retLine = 4
        retBox = 5
    End Enum

    ''' <summary>
    ''' UserClickedControl is True when selection came from a mouse click in MouseDown and False
    ''' when SelectControl was called from code.
    ''' </summary>
    Public Delegate Sub OnControlSelectedEventHandler(ByVal sender As Object, ByVal UserClickedControl As Boolean)
    Public Delegate Sub OnControlHasChangedEventHandler(ByVal sender As Object)
    Public Delegate Sub OnDeleteEventHandler(ByVal sender As Object)
    Public Delegate Sub OnFrontAndCenterEventHandler(ByVal sender As Object)
    Public Delegate Sub OnControlMovedEventHandler(ByVal sender As Object)

    ''' <summary>
    ''' OnControlSelected fires on selection, OnControlHasChanged on every assignment of True to
    ''' HasChanges after initialisation, and OnControlMoved on each drag step. OnDelete and
    ''' OnFrontAndCenter fire only from Delete and FrontAndCenter.
    ''' </summary>
    Public Event OnControlSelected As OnControlSelectedEventHandler
    Public Event OnControlHasChanged As OnControlHasChangedEventHandler
    Public Event OnDelete As OnDeleteEventHandler
    Public Event OnFrontAndCenter As OnFrontAndCenterEventHandler
    Public Event OnControlMoved As OnControlMovedEventHandler

    ' RESIZE DIAGRAM
    ' UL-U-UR
    '  |   |
    ' L-M-C-M-R
    '  |   |
    ' DL-M-DR

    Public ReadOnly RESIZE_HANDLE_SIZE As Integer = 6
    ''' <summary>
    ''' Three pixels for the default handle size of 6; it centres the middle handles and their hit
    ''' zones on the control's midlines.
    ''' </summary>
    Protected ReadOnly HALF_HANDLE_SIZE As Double = RESIZE_HANDLE_SIZE / 2
    Protected ReadOnly RESIZE_HANDLE_FILL_COLOUR As Brush = Brushes.LightCyan
    Protected ReadOnly RESIZE_HANDLE_PEN As Pen = Pens.DarkCyan
    Protected ReadOnly RESIZE_BORDER_PEN_COLOUR As Color = Color.DarkCyan
    Protected ReadOnly CONTROL_BORDER_PEN_COLOUR As Color = Color.Silver
    Protected ReadOnly HIGHLIGHT_BORDER_PEN_COLOUR As Color = Color.Red
    Protected ReadOnly HIGHLIGHT_BORDER_PEN_WIDTH As Integer = 1
    Protected ReadOnly HIGHLIGHT_BORDER_PEN_STYLE As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid

    ''' <summary>
    ''' Divisor applied to border thicknesses before they are scaled to pixels in
    ''' DrawControlBackground and DrawControlBorder.
    ''' </summary>
    Protected ReadOnly POINTS_TO_MM As Decimal = 2.83527076835838D
    ''' <summary>
    ''' Grab point in this control's client pixels, recorded on MouseDown. MouseMove subtracts it
    ''' from the cursor's position in the parent to place the control's Left and Top.
    ''' </summary>
    Protected MouseClickClientLocation As Point


    ''' <summary>
    ''' Zone captured at MouseDown and held until MouseUp resets it to czUnknown. MouseMove acts on
    ''' this zone, not on the zone under the cursor now.
    ''' </summary>
    Protected ClickZone As ClickZones
    ''' <summary>
    ''' One-shot flag: when True, the next MouseMove only clears it and returns, so a caller can
    ''' skip exactly one move step.
    ''' </summary>
    Public IgnoreMouseMoveEvent As Boolean = False
    ''' <summary>
    ''' Time of the last MouseDown. MouseMove records X and Y only once at least DebounceIntervalMs
    ''' (300 ms) has passed since then.
    ''' </summary>
    Private LastMouseDownTime As DateTime
    Private Const DebounceIntervalMs As Integer = 300
    Private LastMouseDownPosition As Point
    ''' <summary>
    ''' Width-to-height ratio used for resizing with Shift held. It stays 0 until SetAspectRatio
    ''' runs.
    ''' </summary>
    Private AspectRatio As Double = 0

    Public IAmBrisanix As Boolean = False
    ''' <summary>
    ''' True while selection code changes bounds. The X and Y setters and the Resize handler check
    ''' it, so these adjustments do not mark the element as changed.
    ''' </summary>
    Private _isSelecting As Boolean = False

#Region "Graphics"
    ' WINFORMS SPECIFIC VARIABLES
    Private TopLeftRadius As Single = 0
    ''' <summary>
    ''' Per-corner radii in pixels. They are recomputed at the start of each DrawControlBackground
    ''' and reused by DrawControlBorder, so within one paint the background must be drawn before the
    ''' border.
    ''' </summary>
    Private BottomLeftRadius As Single = 0
    Private TopRightRadius As Single = 0
    Private BottomRightRadius As Single = 0


#End Region

#Region "Properties"
    ' Real-world coordinates and dimensions (in mm?)
    Private _X As Double
    ''' <summary>
    ''' Left position in world units, excluding the handle border.
    ''' </summary>
    Public Property X As Double
        Get
            Return _X
        End Get
        Set(ByVal value As Double)
            ' Change detection compares with a one-handle offset whose direction depends on
            ' ControlSelected. Nothing is flagged while _isSelecting is True, and the check runs
            ' before _X is overwritten.
            If ControlSelected Then
                If _X - RESIZE_HANDLE_SIZE <> value And _isSelecting = False Then HasChanges = True
            Else
                If _X <> value - RESIZE_HANDLE_SIZE And _isSelecting = False Then HasChanges = True
            End If
            _X = value

            LogControlProperty("X", value)
        End Set
    End Property

    Private _Y As Double
    ''' <summary>
    ''' Top position in world units, with the same offset comparison and _isSelecting guard as X.
    ''' </summary>
    Public Property Y As Double
        Get
            Return _Y
        End Get
        Set(ByVal value As Double)
            If ControlSelected Then
                If _Y - RESIZE_HANDLE_SIZE <> value And _isSelecting = False Then HasChanges = True
            Else
                If _Y <> value - RESIZE_HANDLE_SIZE And _isSelecting = False Then HasChanges = True
            End If

            _Y = value
            Me.LogControlProperty("Y", value)
        End Set
    End Property


    ' Real-world to screen multiplier
    Private _WorldToScreenMultiplier As Double
    ''' <summary>
    ''' Pixels per world unit at zoom 1. ScreenDPM sets it together with ScreenToWorldMultiplier, so
    ''' assigning it alone leaves the two out of step.
    ''' </summary>
    Public Property WorldToScreenMultiplier As Double
        Get
            Return _WorldToScreenMultiplier
        End Get
        Set(ByVal value As Double)
            _WorldToScreenMultiplier = value
        End Set
    End Property

    ' Screen to real-world multiplier
    Private _ScreenToWorldMultiplier As Double
    Public Property ScreenToWorldMultiplier As Double
        Get
            Return _ScreenToWorldMultiplier
        End Get
        Set(ByVal value As Double)
            _ScreenToWorldMultiplier = value
        End Set
    End Property

    Private _ScreenDPM As Double
    Public Property ScreenDPM As Double
        Get
            Return _ScreenDPM
        End Get
        Set(ByVal value As Double)
            ' Derives both multipliers. For example, 4 gives WorldToScreenMultiplier 4 and
            ' ScreenToWorldMultiplier 0.25. With 0, the Double division gives Infinity rather than
            ' an exception.
            _ScreenDPM = value

            WorldToScreenMultiplier = ScreenDPM
            ScreenToWorldMultiplier = 1.0 / ScreenDPM
        End Set
    End Property

    ''' <summary>
    ''' Overrides the base property only to flag HasChanges when the colour really changes; the
    ''' value is still stored by the UserControl.
    ''' </summary>
    Public Overrides Property BackColor As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As Color)
            If MyBase.BackColor <> value Then HasChanges = True
            MyBase.BackColor = value
        End Set
    End Property

    Private _CornerRadius As Single
    ''' <summary>
    ''' Radius in world units. DrawControlBackground applies it only to corners where both adjoining
    ''' borders have a style other than None.
    ''' </summary>
    Public Property CornerRadius As Single
        Get
            Return _CornerRadius
        End Get
        Set(ByVal value As Single)
            If _CornerRadius <> value Then HasChanges = True
            _CornerRadius = value
        End Set
    End Property

    Private _LeftBorderStyle As Paperwork.BorderStyles
    ''' <summary>
    ''' Each side's style, thickness and colour follow one pattern: the setter flags HasChanges only
    ''' when the value differs. When drawn, the style is assigned directly to a Pen's DashStyle, and
    ''' the thickness is divided by POINTS_TO_MM and then scaled by Zoom and ScreenDPM.
    ''' </summary>
    Public Property LeftBorderStyle As Paperwork.BorderStyles
        Get
            Return _LeftBorderStyle
        End Get
        Set(ByVal value As Paperwork.BorderStyles)
            If _LeftBorderStyle <> value Then HasChanges = True
            _LeftBorderStyle = value
        End Set
    End Property

    Private _LeftBorderThickness As Single
    Public Property LeftBorderThickness As Single
        Get
            Return _LeftBorderThickness
        End Get
        Set(ByVal value As Single)
            If _LeftBorderThickness <> value Then HasChanges = True
            _LeftBorderThickness = value
        End Set
    End Property

    Private _LeftBorderColour As Color
    Public Property LeftBorderColour As Color
        Get
            Return _LeftBorderColour
        End Get
        Set(ByVal value As Color)
            If _LeftBorderColour <> value Then HasChanges = True
            _LeftBorderColour = value
        End Set
    End Property

    Private _TopBorderStyle As Paperwork.BorderStyles
    Public Property TopBorderStyle As Paperwork.BorderStyles
        Get
            Return _TopBorderStyle
        End Get
        Set(ByVal value As Paperwork.BorderStyles)
            If _TopBorderStyle <> value Then HasChanges = True
            _TopBorderStyle = value
        End Set
    End Property

    Private _TopBorderThickness As Single
    Public Property TopBorderThickness As Single
        Get
            Return _TopBorderThickness
        End Get
        Set(ByVal value As Single)
            If _TopBorderThickness <> value Then HasChanges = True
            _TopBorderThickness = value
        End Set
    End Property

    Private _TopBorderColour As Color
    Public Property TopBorderColour As Color
        Get
            Return _TopBorderColour
        End Get
        Set(ByVal value As Color)
            If _TopBorderColour <> value Then HasChanges = True
            _TopBorderColour = value
        End Set
    End Property

    Private _BottomBorderStyle As Paperwork.BorderStyles
    Public Property BottomBorderStyle As Paperwork.BorderStyles
        Get
            Return _BottomBorderStyle
        End Get
        Set(ByVal value As Paperwork.BorderStyles)
            If _BottomBorderStyle <> value Then HasChanges = True
            _BottomBorderStyle = value
        End Set
    End Property

    Private _BottomBorderThickness As Single
    Public Property BottomBorderThickness As Single
        Get
            Return _BottomBorderThickness
        End Get
        Set(ByVal value As Single)
            If _BottomBorderThickness <> value Then HasChanges = True
            _BottomBorderThickness = value
        End Set
    End Property

    Private _BottomBorderColour As Color
    Public Property BottomBorderColour As Color
        Get
            Return _BottomBorderColour
        End Get
        Set(ByVal value As Color)
            If _BottomBorderColour <> value Then HasChanges = True
            _BottomBorderColour = value
        End Set
    End Property

    Private _RightBorderStyle As Paperwork.BorderStyles
    Public Property RightBorderStyle As Paperwork.BorderStyles
        Get
            Return _RightBorderStyle
        End Get
        Set(ByVal value As Paperwork.BorderStyles)
            If _RightBorderStyle <> value Then HasChanges = True
            _RightBorderStyle = value
        End Set
    End Property

    Private _RightBorderThickness As Single
    Public Property RightBorderThickness As Single
        Get
            Return _RightBorderThickness
        End Get
        Set(ByVal value As Single)
            If _RightBorderThickness <> value Then HasChanges = True
            _RightBorderThickness = value
        End Set
    End Property

    Private _RightBorderColour As Color
    Public Property RightBorderColour As Color
        Get
            Return _RightBorderColour
        End Get
        Set(ByVal value As Color)
            If _RightBorderColour <> value Then HasChanges = True
            _RightBorderColour = value
        End Set
    End Property


#End Region

#Region "PelviriaControl Properties"
    ' PelviriaControl-specific
    Private _PreviousWidth As Double = 0
    ''' <summary>
    ''' Last ControlWidth_mm and ControlHeight_mm seen by the Resize handler, in mm rather than
    ''' pixels; a Resize flags a change only if these differ.
    ''' </summary>
    Private _PreviousHeight As Double = 0

    Private _Text As String
    ''' <summary>
    ''' Keeps its own backing field instead of the UserControl's text.
    ''' </summary>
    Public Overrides Property Text As String
        Get
            Return _Text
        End Get
        Set(ByVal value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so switching
            ' between them does not flag HasChanges.
            If _Text <> value Then HasChanges = True
            _Text = value
        End Set
    End Property

    Private _PrimaryKey As Integer
    ''' <summary>
    ''' Unlike most setters, PrimaryKey, ZOrder, ReportTypeId, HideFormula and ValueFormula never
    ''' flag HasChanges, so changing only these raises no OnControlHasChanged. PrimaryKey is also
    ''' left out of CreateReportElement.
    ''' </summary>
    Public Property PrimaryKey As Integer
        Get
            Return _PrimaryKey
        End Get
        Set(ByVal value As Integer)
            _PrimaryKey = value
        End Set
    End Property

    Private _HighlightBorder As Boolean
    Public Property HighlightBorder As Boolean
        Get
            Return _HighlightBorder
        End Get
        Set(ByVal value As Boolean)
            ' Invalidates so that DrawBorderHighlight uses the new value on the next paint; the
            ' flag is not part of the saved element.
            _HighlightBorder = value
            Invalidate()
        End Set
    End Property

    Private _HasChanges As Boolean = False

    ' As properties are changed, HasChanges should be set to True.
    ' Parent control (holds a reference to all controls) should loop through all controls and
    ' call SaveToDatabase() for all controls returning True
    ' Note: When a new control is created, HasChanges = True afterwards
    ' When initialising a new control from the database, set HasChanges = False
    Public Property HasChanges As Boolean
        Get
            Return _HasChanges
        End Get
        Set(ByVal value As Boolean)
            ' While Initialised is False, every assignment stores False. After that, each
            ' assignment of True raises OnControlHasChanged even if the flag was already True, so
            ' handlers can run many times for one edit.
            If Initialised Then
                _HasChanges = value
            Else
                ' While not yet initialised, changes are ignored
                _HasChanges = False
            End If

            If Initialised And _HasChanges Then
                RaiseEvent OnControlHasChanged(Me)
            End If
        End Set

    End Property

    Private _Initialised As Boolean = False
    Public Property Initialised As Boolean
        Get
            Return _Initialised
        End Get
        Set(ByVal value As Boolean)
            ' Assigning either value clears HasChanges without raising an event. Setting it to
            ' True after loading values means only later edits are tracked.
            _Initialised = value
            HasChanges = False
        End Set
    End Property

    Private _ControlName As String
    Public Property ControlName As String
        Get
            Return _ControlName
        End Get
        Set(ByVal value As String)
            ' The name is also copied into TooltipText and shown in log lines.
            If _ControlName <> value Then HasChanges = True
            _ControlName = value
            TooltipText = value
        End Set
    End Property

    Private _TooltipText As String
    Public Property TooltipText As String
        Get
            Return _TooltipText
        End Get
        Set(ByVal value As String)
            ' Each assignment creates a new ToolTip component and attaches the text to this
            ' control.
            _TooltipText = value

            Dim TT As New ToolTip
            TT.SetToolTip(Me, value)
        End Set
    End Property

    Private _SuspendPainting As Boolean
    Protected Property SuspendPainting As Boolean
        Get
            Return _SuspendPainting
        End Get
        Set(ByVal value As Boolean)
            _SuspendPainting = value
        End Set

    End Property

    Private _ZOrder As Integer
    Public Property ZOrder As Integer
        Get
            Return _ZOrder
        End Get
        Set(ByVal value As Integer)
            _ZOrder = value
        End Set
    End Property

    Private _SectionId As Integer
    Public Property SectionId As Integer
        Get
            Return _SectionId
        End Get
        Set(ByVal value As Integer)
            If _SectionId <> value Then HasChanges = True
            _SectionId = value
        End Set
    End Property

    Private _DataTypeId As Integer
    Public Property DataTypeId As Integer
        Get
            Return _DataTypeId
        End Get
        Set(ByVal value As Integer)
            If _DataTypeId <> value Then HasChanges = True
            _DataTypeId = value
        End Set
    End Property

    Private _IsBarcode As Boolean
    Public Property IsBarcode As Boolean
        Get
            Return _IsBarcode
        End Get
        Set(ByVal value As Boolean)
            If _IsBarcode <> value Then HasChanges = True
            _IsBarcode = value
        End Set
    End Property

    Private _CanGrow As Boolean = False
    Public Property CanGrow As Boolean
        Get
            Return _CanGrow
        End Get
        Set(ByVal value As Boolean)
            If _CanGrow <> value Then HasChanges = True
            _CanGrow = value
        End Set
    End Property

    Private _FormatString As String
    Public Property FormatString As String
        Get
            Return _FormatString
        End Get
        Set(ByVal value As String)
            If _FormatString <> value Then HasChanges = True
            _FormatString = value
        End Set
    End Property

    Private _ReportTypeId As Paperwork.ReportTypes
    Public Property ReportTypeId As Paperwork.ReportTypes
        Get
            Return _ReportTypeId
        End Get
        Set(ByVal value As Paperwork.ReportTypes)
            _ReportTypeId = value
        End Set
    End Property

    Private _ReportElementType As ReportElementTypes
    Public Property ReportElementType As ReportElementTypes
        Get
            Return _ReportElementType
        End Get
        Set(ByVal value As ReportElementTypes)
            If _ReportElementType <> value Then HasChanges = True
            _ReportElementType = value
        End Set
    End Property

    Private _MergeFieldName As String
    Public Property MergeFieldName As String
        Get
            Return _MergeFieldName
        End Get
        Set(ByVal value As String)
            If _MergeFieldName <> value Then HasChanges = True
            _MergeFieldName = value
        End Set
    End Property

    Private _ControlWidth As Double 'In mm
    ''' <summary>
    ''' Size in world units without the handle border. MouseMove works it out again from the pixel
    ''' width; Zoom, GotFocus and SelectControl use it to compute the pixel size.
    ''' </summary>
    Public Property ControlWidth_mm As Double
        Get
            Return _ControlWidth
        End Get
        Set(ByVal value As Double)
            If _ControlWidth <> value Then HasChanges = True
            _ControlWidth = value
        End Set
    End Property

    Private _ControlHeight As Double 'In mm
    Public Property ControlHeight_mm As Double
        Get
            Return _ControlHeight
        End Get
        Set(ByVal value As Double)
            If _ControlHeight <> value Then HasChanges = True
            _ControlHeight = value
        End Set
    End Property

    Private _controlSelected As Boolean = False
    ''' <summary>
    ''' Declared as Object but used as a Boolean. Deselection resets it to True and the next
    ''' MouseDown clears it.
    ''' </summary>
    Dim _firstMouseClick As Object = True
    Public Property ControlSelected As Boolean
        Get
            Return _controlSelected
        End Get
        Set(ByVal value As Boolean)
            ' Selecting only stores the flag, because GotFocus and SelectControl enlarge the
            ' bounds themselves.
            _controlSelected = value

            ' Deselecting moves Left and Top in and shrinks the size by RESIZE_HANDLE_SIZE on each
            ' side, so 212x112 at (94,44) becomes 200x100 at (100,50). The shrink runs on every
            ' assignment of False, undoing one earlier enlargement each time.
            If Not value Then
                _firstMouseClick = True

                Me.Left = Me.Left + RESIZE_HANDLE_SIZE
                Me.Top = Me.Top + RESIZE_HANDLE_SIZE
                Me.Width = Me.Width - (RESIZE_HANDLE_SIZE * 2)
                Me.Height = Me.Height - (RESIZE_HANDLE_SIZE * 2)

                Invalidate()
            End If

            LogControlProperty("ControlSelected", value)

        End Set
    End Property

    ' Zoom factor
    Protected ZoomFactor As Double = 1
    Public Property Zoom As Double
        Get
            Return ZoomFactor
        End Get
        Set(ByVal value As Double)
            ' Rebuilds the pixel bounds from world values: 50 mm at Zoom 1.5 with 4 px/mm gives
            ' 300 px. No handle border is added, so these are the unselected bounds.
            ZoomFactor = value
            Me.Width = ControlWidth_mm * ZoomFactor * WorldToScreenMultiplier
            Me.Height = ControlHeight_mm * ZoomFactor * WorldToScreenMultiplier
            Me.Left = X * ZoomFactor * WorldToScreenMultiplier
            Me.Top = Y * ZoomFactor * WorldToScreenMultiplier
            Invalidate()
        End Set
    End Property

    Private _Bold As Boolean
    Public Property Bold As Boolean
        Get
            Return _Bold
        End Get
        Set(ByVal value As Boolean)
            If _Bold <> value Then HasChanges = True
            _Bold = value
            Invalidate()
        End Set
    End Property

    Private _Underline As Boolean
    Public Property Underline As Boolean
        Get
            Return _Underline
        End Get
        Set(ByVal value As Boolean)
            If _Underline <> value Then HasChanges = True
            _Underline = value
            Invalidate()
        End Set
    End Property

    Private _Italics As Boolean
    Public Property Italics As Boolean
        Get
            Return _Italics
        End Get
        Set(ByVal value As Boolean)
            If _Italics <> value Then HasChanges = True
            _Italics = value
            Invalidate()
        End Set
    End Property

    Private _TextJustification As HorizontalAlignment
    Public Property TextJustification As HorizontalAlignment
        Get
            Return _TextJustification
        End Get
        Set(ByVal value As HorizontalAlignment)
            If _TextJustification <> value Then HasChanges = True
            _TextJustification = value
            Invalidate()
        End Set
    End Property

    Private _FontSize As Double
    Public Property FontSize As Double
        Get
            Return _FontSize
        End Get
        Set(ByVal value As Double)
            If _FontSize <> value Then HasChanges = True
            _FontSize = value
            Invalidate()
        End Set
    End Property

    Private _FontName As String
    Public Property FontName As String
        Get
            Return _FontName
        End Get
        Set(ByVal value As String)
            If _FontName <> value Then HasChanges = True
            _FontName = value
            Invalidate()
        End Set
    End Property

    Private _HideFormula As String
    Public Property HideFormula As String
        Get
            Return _HideFormula
        End Get
        Set(ByVal value As String)
            _HideFormula = value
        End Set
    End Property

    Private _ValueFormula As String
    Public Property ValueFormula As String
        Get
            Return _ValueFormula
        End Get
        Set(ByVal value As String)
            _ValueFormula = value
        End Set
    End Property

    ''' <summary>
    ''' SourceImage is saved as PNG bytes by CreateReportElement; Nothing is saved as Nothing.
    ''' </summary>
    Protected SourceImage As Image
#End Region

    Public Sub New(ByVal ZoomLevel As Double, ByVal ScreenResolutionDPM As Double)


        MyBase.New


        ' User painting with double buffering lets subclasses paint the whole control themselves.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)

        ' ScreenDPM is set before anything converts between mm and pixels, because it also fills
        ' both multipliers.
        Me.ScreenDPM = ScreenResolutionDPM
        ' This writes the field, not the Zoom property, so no bounds are computed here.
        ' Initialised starts False, so property assignments made while loading leave HasChanges
        ' False.
        Me.ZoomFactor = ZoomLevel

    End Sub

    ''' <summary>
    ''' Classifies the current cursor position in client pixels, read from MousePosition rather than
    ''' from an event argument. Corners and edge midpoints are tested first and the first match
    ''' wins; anything else is czBody. With Width 100, the top-middle zone is X strictly between 47
    ''' and 53 with Y below 6. The zones match the squares DrawResizeHandles paints, but they are
    ''' tested even when no handles are shown.
    ''' </summary>
    Protected Function DetectClickZone() As ClickZones
        If PointToClient(MousePosition).X < RESIZE_HANDLE_SIZE And PointToClient(MousePosition).Y < RESIZE_HANDLE_SIZE Then
            Return ClickZones.czTopLeft
        ElseIf _
            PointToClient(MousePosition).X > (Width / 2) - HALF_HANDLE_SIZE And
                PointToClient(MousePosition).X < (Width / 2) + HALF_HANDLE_SIZE And
                PointToClient(MousePosition).Y < RESIZE_HANDLE_SIZE Then
            Return ClickZones.czMiddleTop
        ElseIf _
            PointToClient(MousePosition).X > Width - RESIZE_HANDLE_SIZE And
                PointToClient(MousePosition).Y < RESIZE_HANDLE_SIZE Then
            Return ClickZones.czTopRight
        ElseIf _
            PointToClient(MousePosition).X > Width - RESIZE_HANDLE_SIZE And
                PointToClient(MousePosition).Y > (Height / 2) - HALF_HANDLE_SIZE And
                PointToClient(MousePosition).Y < (Height / 2) + HALF_HANDLE_SIZE Then
            Return ClickZones.czMiddleRight
        ElseIf PointToClient(MousePosition).X > Width - RESIZE_HANDLE_SIZE And
            PointToClient(MousePosition).Y > Height - RESIZE_HANDLE_SIZE Then
            Return ClickZones.czBottomRight
        ElseIf _
            PointToClient(MousePosition).X > (Width / 2) - HALF_HANDLE_SIZE And
                PointToClient(MousePosition).X < (Width / 2) + HALF_HANDLE_SIZE And
                PointToClient(MousePosition).Y > Height - RESIZE_HANDLE_SIZE Then
            Return ClickZones.czMiddleBottom
        ElseIf PointToClient(MousePosition).X < RESIZE_HANDLE_SIZE And
            PointToClient(MousePosition).Y > Height - RESIZE_HANDLE_SIZE Then
            Return ClickZones.czBottomLeft
        ElseIf _
            PointToClient(MousePosition).X < RESIZE_HANDLE_SIZE And
                PointToClient(MousePosition).Y > (Height / 2) - HALF_HANDLE_SIZE And
                PointToClient(MousePosition).Y < (Height / 2) + HALF_HANDLE_SIZE Then
            Return ClickZones.czMiddleLeft
        Else
            Return ClickZones.czBody
        End If
    End Function

    ''' <summary>
    ''' Paints white, then BackColor inside the content rectangle, then the rounded corners. For
    ''' each rounded corner it whitens the corner square and refills a quarter-disc wedge with
    ''' BackColor, so only the area outside the arc stays white. It also sets the four radii that
    ''' DrawControlBorder uses afterwards.
    ''' </summary>
    Protected Sub DrawControlBackground(ByVal g As Graphics)

        If LeftBorderStyle <> Paperwork.BorderStyles.None And TopBorderStyle <> Paperwork.BorderStyles.None Then
            ' Radius in pixels: CornerRadius 2 at Zoom 1 with ScreenDPM 4 gives 8, so each corner
            ' rectangle below is 16 by 16.
            TopLeftRadius = CornerRadius * Zoom * ScreenDPM
        Else
            TopLeftRadius = 0
        End If
        If LeftBorderStyle <> Paperwork.BorderStyles.None And BottomBorderStyle <> Paperwork.BorderStyles.None Then
            BottomLeftRadius = CornerRadius * Zoom * ScreenDPM
        Else
            BottomLeftRadius = 0
        End If
        If RightBorderStyle <> Paperwork.BorderStyles.None And TopBorderStyle <> Paperwork.BorderStyles.None Then
            TopRightRadius = CornerRadius * Zoom * ScreenDPM
        Else
            TopRightRadius = 0
        End If
        If RightBorderStyle <> Paperwork.BorderStyles.None And BottomBorderStyle <> Paperwork.BorderStyles.None Then
            BottomRightRadius = CornerRadius * Zoom * ScreenDPM
        Else
            BottomRightRadius = 0
        End If


        Dim BackBrush As SolidBrush

        ' Create White Base rectange
        BackBrush = New SolidBrush(Color.White)
        ' The white base covers the whole client area, including the handle ring around the
        ' content when selected.
        g.FillRectangle(BackBrush, 0, 0, Width, Height)

        ' Background
        BackBrush = New SolidBrush(Me.BackColor)
        Dim r As Rectangle
        ' A Boolean in arithmetic is -1 when True, so ControlSelected * RESIZE_HANDLE_SIZE * -1 is
        ' 6 when selected and 0 otherwise. That gives r = (6, 6, Width-13, Height-13) inside the
        ' handles, or (0, 0, Width-1, Height-1).
        r = New Rectangle(0 + Me.ControlSelected * RESIZE_HANDLE_SIZE * -1, 0 + Me.ControlSelected * RESIZE_HANDLE_SIZE * -1, Me.Width - (Me.ControlSelected * RESIZE_HANDLE_SIZE * 2 * -1) - 1, Me.Height - (Me.ControlSelected * RESIZE_HANDLE_SIZE * 2 * -1) - 1)
        g.FillRectangle(BackBrush, r)

        ' Background
        BackBrush = New SolidBrush(Me.BackColor)

        Dim pen As Pen = Nothing


        If TopLeftRadius > 0 Then
            pen = New Pen(LeftBorderColour)
            pen.DashStyle = LeftBorderStyle
            ' Pen width in pixels: thickness 1 at Zoom 1 with ScreenDPM 4 is about 1.41. Here the
            ' pen only sets how far the corner rectangle is inset, half its width, so the fill
            ' meets the border line's centre.
            pen.Width = LeftBorderThickness * Zoom / Convert.ToDouble(POINTS_TO_MM) * ScreenDPM
            Dim tlRect As New Rectangle(r.Left + pen.Width / 2, r.Top + pen.Width / 2, (TopLeftRadius * 2), (TopLeftRadius * 2))
            g.FillRectangle(Brushes.White, 0, 0, tlRect.Right, tlRect.Bottom)
            Dim tlGP As New Drawing2D.GraphicsPath
            tlGP.AddLine(tlRect.Right, tlRect.Top, tlRect.Right, tlRect.Bottom)
            tlGP.AddLine(tlRect.Right, tlRect.Bottom, tlRect.Left, tlRect.Bottom)
            ' The path runs up the right side, along the bottom, then around the arc from 180 to
            ' 270 degrees, closing into a wedge whose curved side is the rounded corner.
            tlGP.AddArc(tlRect, 180, 90)
            g.FillPath(BackBrush, tlGP)
        End If

        If BottomLeftRadius > 0 Then
            pen = New Pen(BottomBorderColour)
            pen.DashStyle = BottomBorderStyle
            pen.Width = BottomBorderThickness * Zoom / Convert.ToDouble(POINTS_TO_MM) * ScreenDPM
            Dim blRect As New Rectangle(r.Left + pen.Width / 2, r.Bottom - pen.Width / 2 - (BottomLeftRadius * 2), (BottomLeftRadius * 2), (BottomLeftRadius * 2))
            g.FillRectangle(Brushes.White, 0, blRect.Top, blRect.Right, r.Bottom)
            Dim blGP As New Drawing2D.GraphicsPath
            blGP.AddLine(blRect.Left, blRect.Top, blRect.Right, blRect.Top)
            blGP.AddLine(blRect.Right, blRect.Top, blRect.Right, blRect.Bottom)
            blGP.AddArc(blRect, 90, 90)
            g.FillPath(BackBrush, blGP)
        End If

        If TopRightRadius > 0 Then
            pen = New Pen(TopBorderColour)
            pen.DashStyle = TopBorderStyle
            pen.Width = TopBorderThickness * Zoom / Convert.ToDouble(POINTS_TO_MM) * ScreenDPM
            Dim trRect As New Rectangle(r.Right - pen.Width / 2 - (TopRightRadius * 2), r.Top + pen.Width / 2, (TopRightRadius * 2), (TopRightRadius * 2))
            g.FillRectangle(Brushes.White, trRect.Left, 0, r.Right, trRect.Bottom)
            Dim trGP As New Drawing2D.GraphicsPath
            trGP.AddLine(trRect.Right, trRect.Bottom, trRect.Left, trRect.Bottom)
            trGP.AddLine(trRect.Left, trRect.Bottom, trRect.Left, trRect.Top)
            trGP.AddArc(trRect, 270, 90)
            g.FillPath(BackBrush, trGP)
        End If

        If BottomRightRadius > 0 Then
            pen = New Pen(RightBorderColour)
            pen.DashStyle = RightBorderStyle
            pen.Width = RightBorderThickness * Zoom / Convert.ToDouble(POINTS_TO_MM) * ScreenDPM
            Dim brRect As New Rectangle(r.Right - pen.Width / 2 - (BottomRightRadius * 2), r.Bottom - pen.Width / 2 - (BottomRightRadius * 2), (BottomRightRadius * 2), (BottomRightRadius * 2))
            g.FillRectangle(Brushes.White, brRect.Left, brRect.Top, r.Right, r.Bottom)
            Dim brGP As New Drawing2D.GraphicsPath
            brGP.AddLine(brRect.Left, brRect.Bottom, brRect.Left, brRect.Top)
            brGP.AddLine(brRect.Left, brRect.Top, brRect.Right, brRect.Top)
            brGP.AddArc(brRect, 0, 90)
            g.FillPath(BackBrush, brGP)
        End If

    End Sub

    ''' <summary>
    ''' Draws a dashed silver outline of the content rectangle, then each styled side as a straight
    ''' line shortened by the radii of its corners, then the corner arcs. Each arc takes its pen
    ''' from one side: top-left from left, top-right from top, bottom-right from right, bottom-left
    ''' from bottom. It relies on the radii computed by DrawControlBackground in the same paint.
    ''' </summary>
    Protected Sub DrawControlBorder(ByVal g As Graphics)

        ' Draw Border
        Dim pen As Pen = Nothing

        pen = New Pen(CONTROL_BORDER_PEN_COLOUR)
        pen.DashStyle = Drawing2D.DashStyle.Dash

        Dim r As Rectangle
        r = New Rectangle(0 + Me.ControlSelected * RESIZE_HANDLE_SIZE * -1, 0 + Me.ControlSelected * RESIZE_HANDLE_SIZE * -1, Me.Width - (Me.ControlSelected * RESIZE_HANDLE_SIZE * 2 * -1) - 1, Me.Height - (Me.ControlSelected * RESIZE_HANDLE_SIZE * 2 * -1) - 1)
        g.DrawRectangle(pen, r)

        If LeftBorderStyle <> Paperwork.BorderStyles.None Then
            pen = New Pen(LeftBorderColour)
            pen.DashStyle = LeftBorderStyle
            pen.Width = LeftBorderThickness * Zoom / Convert.ToDouble(POINTS_TO_MM) * ScreenDPM
            ' Lines sit half a pen width inside r, so thick borders stay within the rectangle
            ' rather than being centred on its edge.
            g.DrawLine(pen, r.Left + pen.Width / 2, r.Top + TopLeftRadius, r.Left + pen.Width / 2, r.Bottom - BottomLeftRadius)
        End If

        If TopBorderStyle <> Paperwork.BorderStyles.None Then
            pen = New Pen(TopBorderColour)
            pen.DashStyle = TopBorderStyle
            pen.Width = TopBorderThickness * Zoom / Convert.ToDouble(POINTS_TO_MM) * ScreenDPM
            g.DrawLine(pen, r.Left + TopLeftRadius, r.Top + pen.Width / 2, r.Right - TopRightRadius, r.Top + pen.Width / 2)
        End If

        If RightBorderStyle <> Paperwork.BorderStyles.None Then
            pen = New Pen(RightBorderColour)
            pen.DashStyle = RightBorderStyle
            pen.Width = RightBorderThickness * Zoom / Convert.ToDouble(POINTS_TO_MM) * ScreenDPM
            g.DrawLine(pen, r.Right - pen.Width / 2, r.Top + TopRightRadius, r.Right - pen.Width / 2, r.Bottom - BottomRightRadius)
        End If

        If BottomBorderStyle <> Paperwork.BorderStyles.None Then
            pen = New Pen(BottomBorderColour)
            pen.DashStyle = BottomBorderStyle
            pen.Width = BottomBorderThickness * Zoom / Convert.ToDouble(POINTS_TO_MM) * ScreenDPM
            g.DrawLine(pen, r.Left + BottomLeftRadius, r.Bottom - pen.Width / 2, r.Right - BottomRightRadius, r.Bottom - pen.Width / 2)
        End If

        If TopLeftRadius > 0 Then
            pen = New Pen(LeftBorderColour)
            pen.DashStyle = LeftBorderStyle
            pen.Width = LeftBorderThickness * Zoom / Convert.ToDouble(POINTS_TO_MM) * ScreenDPM
            Dim tlRect As New Rectangle(r.Left + pen.Width / 2, r.Top + pen.Width / 2, (TopLeftRadius * 2), (TopLeftRadius * 2))
            g.DrawArc(pen, tlRect, 180, 90)
        End If

        If BottomLeftRadius > 0 Then
            pen = New Pen(BottomBorderColour)
            pen.DashStyle = BottomBorderStyle
            pen.Width = BottomBorderThickness * Zoom / Convert.ToDouble(POINTS_TO_MM) * ScreenDPM
            Dim blRect As New Rectangle(r.Left + pen.Width / 2, r.Bottom - pen.Width / 2 - (BottomLeftRadius * 2), (BottomLeftRadius * 2), (BottomLeftRadius * 2))
            g.DrawArc(pen, blRect, 90, 90)
        End If

        If TopRightRadius > 0 Then
            pen = New Pen(TopBorderColour)
            pen.DashStyle = TopBorderStyle
            pen.Width = TopBorderThickness * Zoom / Convert.ToDouble(POINTS_TO_MM) * ScreenDPM
            Dim trRect As New Rectangle(r.Right - pen.Width / 2 - (TopRightRadius * 2), r.Top + pen.Width / 2, (TopRightRadius * 2), (TopRightRadius * 2))
            g.DrawArc(pen, trRect, 270, 90)
        End If

        If BottomRightRadius > 0 Then
            pen = New Pen(RightBorderColour)
            pen.DashStyle = RightBorderStyle
            pen.Width = RightBorderThickness * Zoom / Convert.ToDouble(POINTS_TO_MM) * ScreenDPM
            Dim brRect As New Rectangle(r.Right - pen.Width / 2 - (BottomRightRadius * 2), r.Bottom - pen.Width / 2 - (BottomRightRadius * 2), (BottomRightRadius * 2), (BottomRightRadius * 2))
            g.DrawArc(pen, brRect, 0, 90)
        End If
    End Sub

    Protected Sub DrawResizeHandles(ByVal g As Graphics)
        ' Border
        Dim pen As Pen
        pen = New Pen(RESIZE_BORDER_PEN_COLOUR)
        pen.DashStyle = Drawing2D.DashStyle.Dot
        ' Dotted outline about half a handle in from the edge; with the default size it starts at
        ' (2, 2) and is Width-5 by Height-5.
        g.DrawRectangle(pen, CSng(HALF_HANDLE_SIZE - 1), CSng(HALF_HANDLE_SIZE - 1), Me.Width - CInt(HALF_HANDLE_SIZE + 1) - 1, Me.Height - CInt(HALF_HANDLE_SIZE + 1) - 1)

        ' Resize Handles (Shared)
        g.FillRectangle(RESIZE_HANDLE_FILL_COLOUR, 0, 0, RESIZE_HANDLE_SIZE, RESIZE_HANDLE_SIZE)
        g.FillRectangle(RESIZE_HANDLE_FILL_COLOUR, CInt((Width / 2) - HALF_HANDLE_SIZE), 0, RESIZE_HANDLE_SIZE, RESIZE_HANDLE_SIZE)
        g.FillRectangle(RESIZE_HANDLE_FILL_COLOUR, Width - RESIZE_HANDLE_SIZE - 1, 0, RESIZE_HANDLE_SIZE, RESIZE_HANDLE_SIZE)
        g.FillRectangle(RESIZE_HANDLE_FILL_COLOUR, Width - RESIZE_HANDLE_SIZE - 1, CInt((Height / 2) - HALF_HANDLE_SIZE), RESIZE_HANDLE_SIZE, RESIZE_HANDLE_SIZE)
        g.FillRectangle(RESIZE_HANDLE_FILL_COLOUR, Width - RESIZE_HANDLE_SIZE - 1, Height - RESIZE_HANDLE_SIZE - 1, RESIZE_HANDLE_SIZE, RESIZE_HANDLE_SIZE)
        g.FillRectangle(RESIZE_HANDLE_FILL_COLOUR, CInt((Width / 2) - HALF_HANDLE_SIZE), Height - RESIZE_HANDLE_SIZE - 1, RESIZE_HANDLE_SIZE, RESIZE_HANDLE_SIZE)
        g.FillRectangle(RESIZE_HANDLE_FILL_COLOUR, 0, Height - RESIZE_HANDLE_SIZE - 1, RESIZE_HANDLE_SIZE, RESIZE_HANDLE_SIZE)
        g.FillRectangle(RESIZE_HANDLE_FILL_COLOUR, 0, CInt((Height / 2) - HALF_HANDLE_SIZE), RESIZE_HANDLE_SIZE, RESIZE_HANDLE_SIZE)

        ' Resize Handle border (Shared)
        g.DrawRectangle(RESIZE_HANDLE_PEN, 0, 0, RESIZE_HANDLE_SIZE, RESIZE_HANDLE_SIZE)
        g.DrawRectangle(RESIZE_HANDLE_PEN, CInt((Width / 2) - HALF_HANDLE_SIZE), 0, RESIZE_HANDLE_SIZE, RESIZE_HANDLE_SIZE)
        g.DrawRectangle(RESIZE_HANDLE_PEN, Width - RESIZE_HANDLE_SIZE - 1, 0, RESIZE_HANDLE_SIZE, RESIZE_HANDLE_SIZE)
        g.DrawRectangle(RESIZE_HANDLE_PEN, Width - RESIZE_HANDLE_SIZE - 1, CInt((Height / 2) - HALF_HANDLE_SIZE), RESIZE_HANDLE_SIZE, RESIZE_HANDLE_SIZE)
        g.DrawRectangle(RESIZE_HANDLE_PEN, Width - RESIZE_HANDLE_SIZE - 1, Height - RESIZE_HANDLE_SIZE - 1, RESIZE_HANDLE_SIZE, RESIZE_HANDLE_SIZE)
        g.DrawRectangle(RESIZE_HANDLE_PEN, CInt((Width / 2) - HALF_HANDLE_SIZE), Height - RESIZE_HANDLE_SIZE - 1, RESIZE_HANDLE_SIZE, RESIZE_HANDLE_SIZE)
        g.DrawRectangle(RESIZE_HANDLE_PEN, 0, Height - RESIZE_HANDLE_SIZE - 1, RESIZE_HANDLE_SIZE, RESIZE_HANDLE_SIZE)
        g.DrawRectangle(RESIZE_HANDLE_PEN, 0, CInt((Height / 2) - HALF_HANDLE_SIZE), RESIZE_HANDLE_SIZE, RESIZE_HANDLE_SIZE)
    End Sub

    ' GOTFOCUS EVENT
    Private Sub PelviriaReportControlBase_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.GotFocus
        ' On focus, the pixel size is rebuilt from the mm size plus one handle on each side; Left
        ' and Top are not changed here. Drawing is suspended so the intermediate sizes are not
        ' painted.
        SuspendDrawing(Me)

        ' _isSelecting keeps the Resize events fired by these assignments from flagging a change.
        _isSelecting = True
        Me.Width = (ControlWidth_mm * WorldToScreenMultiplier * Zoom) + (RESIZE_HANDLE_SIZE * 2)
        Me.Height = (ControlHeight_mm * WorldToScreenMultiplier * Zoom) + (RESIZE_HANDLE_SIZE * 2)
        _isSelecting = False

        ResumeDrawing(Me)

        Me.Invalidate()

        ' The parent is repainted at once so the area around the resized control is redrawn.
        Me.Parent.Invalidate(True)
        Me.Parent.Update()

    End Sub

    Private Sub PelviriaDesignerControl_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
        ' Clears the designer form's AltPressed flag whenever the control loses focus.
        Globals.ReportDesignerForm.AltPressed = False

    End Sub

    Private Sub PelviriaDesignerControl_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        ' Start time for the DebounceIntervalMs check in MouseMove.
        LastMouseDownTime = DateTime.Now
        LastMouseDownPosition = e.Location

        MouseClickClientLocation.X = e.X
        MouseClickClientLocation.Y = e.Y

        If _firstMouseClick Then
            _firstMouseClick = False
        End If

        SuspendDrawing(Me)



        ' The first click on an unselected control selects it. The grab point shifts by one handle
        ' width to match the border selection adds around the content, and OnControlSelected gets
        ' True to mark a user click.
        If Not ControlSelected Then
            _isSelecting = True
            MouseClickClientLocation.X += RESIZE_HANDLE_SIZE
            MouseClickClientLocation.Y += RESIZE_HANDLE_SIZE

            ControlSelected = True
            RaiseEvent OnControlSelected(Me, True)
            _isSelecting = False
        End If

        ' The zone is taken after selection and stays in force until MouseUp.
        ClickZone = DetectClickZone()

        ResumeDrawing(Me)

    End Sub


    ' Call this method to select the control from outside the Designer Control Class
    Public Sub SelectControl()
        ' Selection from code: Left and Top move out by one handle and the size grows by two
        ' handles, so the content stays put and the handles fit around it. For example, 200x100 at
        ' (100,50) becomes 212x112 at (94,44). It does nothing if already selected and raises
        ' OnControlSelected with False.
        If Not ControlSelected Then
            SuspendDrawing(Me)

            _isSelecting = True
            Me.Left -= RESIZE_HANDLE_SIZE
            Me.Top -= RESIZE_HANDLE_SIZE
            ' The pixel size comes from the mm size, so any pixel size not yet carried into
            ' ControlWidth_mm or ControlHeight_mm is replaced here.
            Me.Width = (ControlWidth_mm * WorldToScreenMultiplier * Zoom) + (RESIZE_HANDLE_SIZE * 2)
            Me.Height = (ControlHeight_mm * WorldToScreenMultiplier * Zoom) + (RESIZE_HANDLE_SIZE * 2)

            ControlSelected = True
            Me.Invalidate()

            RaiseEvent OnControlSelected(Me, False)

            _isSelecting = False

            ResumeDrawing(Me)
        End If
    End Sub

    Private Sub PelviriaDesignerControl_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        ' Uses up the one-shot skip requested through IgnoreMouseMoveEvent.
        If IgnoreMouseMoveEvent Then
            IgnoreMouseMoveEvent = False
            Exit Sub
        End If

        Dim offX = Me.Left
        Dim offY = Me.Top

        ' Set mouse cursor depending on where the mouse is in the control
        Dim MouseClickZone As ClickZones
        MouseClickZone = DetectClickZone()
        ' The cursor shape follows the zone under the mouse now, while the action below follows
        ' the ClickZone captured at MouseDown.
        Select Case MouseClickZone
            Case ClickZones.czBody
                Cursor = Cursors.SizeAll
            Case ClickZones.czTopLeft
                Cursor = Cursors.SizeNWSE
            Case ClickZones.czMiddleTop
                Cursor = Cursors.SizeNS
            Case ClickZones.czTopRight
                Cursor = Cursors.SizeNESW
            Case ClickZones.czMiddleRight
                Cursor = Cursors.SizeWE
            Case ClickZones.czBottomRight
                Cursor = Cursors.SizeNWSE
            Case ClickZones.czMiddleBottom
                Cursor = Cursors.SizeNS
            Case ClickZones.czBottomLeft
                Cursor = Cursors.SizeNESW
            Case ClickZones.czMiddleLeft
                Cursor = Cursors.SizeWE
        End Select

        ' p is the cursor in parent coordinates. MouseMoveX and MouseMoveY are how far the left or
        ' top edge must move to keep the grab point under the cursor. Example: Left 100, grab X 10
        ' and cursor at parent X 95 give -15, so czMiddleLeft sets Left to 85 and widens by 15.
        Dim p As Point = Me.Parent.PointToClient(MousePosition)
        Dim MouseMoveX As Integer = (p.X - MouseClickClientLocation.X) - offX
        Dim MouseMoveY As Integer = (p.Y - MouseClickClientLocation.Y) - offY

        If ControlSelected Then

            ' Resize
            Select Case ClickZone
                ' After MouseUp, or before any MouseDown, ClickZone is czUnknown and the handler
                ' stops here, so only drags reach the code below.
                Case ClickZones.czUnknown
                    ' Nothing to move or resize
                    Exit Sub

                Case ClickZones.czTopLeft
                    ' Move Left/Top and Resize
                    Me.Left = p.X - MouseClickClientLocation.X
                    Me.Top = p.Y - MouseClickClientLocation.Y
                    Me.Width = Me.Width - MouseMoveX
                    Me.Height = Me.Height - MouseMoveY

                Case ClickZones.czMiddleTop
                    ' Move Top and resize
                    Me.Top = p.Y - MouseClickClientLocation.Y
                    Me.Height = Me.Height - MouseMoveY
                Case ClickZones.czTopRight
                    ' Move Top and resize
                    Me.Top = p.Y - MouseClickClientLocation.Y
                    Me.Height = Me.Height - MouseMoveY

                    ' Resize
                    If ModifierKeys = Keys.Shift Then
                        Me.Width = Me.Height * AspectRatio
                    Else
                        ' Right-edge drags size from the cursor, Width = cursor X - Left + 3, so
                        ' the edge lands just past the pointer; the grab point is not used.
                        Me.Width = (p.X - Me.Left) + 3
                    End If
                Case ClickZones.czMiddleRight
                    ' Resize
                    Me.Width = (p.X - Me.Left) + 3
                Case ClickZones.czBottomRight
                    ' Resize
                    Me.Width = (p.X - Me.Left) + 3
                    If ModifierKeys = Keys.Shift Then
                        Me.Height = Me.Width / AspectRatio
                    Else
                        Me.Height = (p.Y - Me.Top) + 3
                    End If
                Case ClickZones.czMiddleBottom
                    ' Resize
                    Me.Height = (p.Y - Me.Top) + 3
                Case ClickZones.czBottomLeft
                    ' Move Left and Resize
                    Me.Left = p.X - MouseClickClientLocation.X
                    Me.Width = Me.Width - MouseMoveX
                    If ModifierKeys = Keys.Shift Then
                        Me.Height = Me.Width / AspectRatio
                    Else
                        Me.Height = (p.Y - Me.Top) + 3
                    End If
                Case ClickZones.czMiddleLeft
                    ' Move Left and Resize
                    Me.Left = p.X - MouseClickClientLocation.X
                    Me.Width = Me.Width - MouseMoveX
                Case ClickZones.czBody
                    ' Move Left/Top
                    Dim mouseFirstClickOffset As Integer = 0
                    ' The extra offset applies only while _firstMouseClick is True. Focused is -1
                    ' as a number when True, so the offset is -6 and the control lands one handle
                    ' further right and down; when unfocused it is 0.
                    If _firstMouseClick Then
                        mouseFirstClickOffset = Me.Focused * RESIZE_HANDLE_SIZE
                        Log($"Is _firstMouseClick, RESIZE_HANDLE_SIZE: {RESIZE_HANDLE_SIZE}")
                    End If
                    Me.Left = p.X - MouseClickClientLocation.X - mouseFirstClickOffset
                    Me.Top = p.Y - MouseClickClientLocation.Y - mouseFirstClickOffset


            End Select

            Dim delta As TimeSpan = DateTime.Now - LastMouseDownTime

            ' X and Y are written only once 300 ms have passed since MouseDown, so a quick click
            ' does not rewrite the stored position. The mm size below is updated on every step
            ' regardless.
            If delta.TotalMilliseconds >= DebounceIntervalMs Then
                ' Record position to enable correct coordinate display
                RecordPosition()
            End If


            ' Prevent size from going below a certain value (RESIZE_HANDLE_SIZE * 3)
            If Me.Width < RESIZE_HANDLE_SIZE * 3 Then Width = (RESIZE_HANDLE_SIZE * 3) + 1
            ' The minimum pixel size is three handles (18 by default); anything smaller is set to
            ' 19.
            If Me.Height < RESIZE_HANDLE_SIZE * 3 Then Height = (RESIZE_HANDLE_SIZE * 3) + 1

            ' The handle border is removed before converting, which fits because this branch runs
            ' only when selected. Width 212 at Zoom 1 with ScreenToWorldMultiplier 0.25 gives 50
            ' mm.
            ControlWidth_mm = ((Me.Width - (RESIZE_HANDLE_SIZE * 2)) / Zoom) * ScreenToWorldMultiplier
            ControlHeight_mm = ((Me.Height - (RESIZE_HANDLE_SIZE * 2)) / Zoom) * ScreenToWorldMultiplier


            Console.WriteLine($"{Now.ToLongTimeString} - ControlBase MouseMove - Invalidating controls...")

            Invalidate()

            ' The parent is repainted at once so siblings and the area just left are redrawn
            ' before the next move.
            Parent.Invalidate(True)
            Parent.Update()

            ' Raised on every processed move step, not only when the drag ends.
            RaiseEvent OnControlMoved(Me)

        End If
    End Sub

    Public Sub RecordPosition()
        ' POSITION IN WORLD COORDINATES (eg. MM)
        ' X and Y record position (in world coords) for printing
        X = (Me.Left / Zoom) * ScreenToWorldMultiplier
        Y = (Me.Top / Zoom) * ScreenToWorldMultiplier

    End Sub

    Public Sub RecordPositionNoHasChanges()
        ' POSITION IN WORLD COORDINATES (eg. MM)
        ' X and Y record position (in world coords) for printing
        _X = (Me.Left / Zoom) * ScreenToWorldMultiplier
        _Y = (Me.Top / Zoom) * ScreenToWorldMultiplier
    End Sub

    Private Sub PelviriaDesignerControl_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseUp
        ' Set ClickZone to Unknown (0)
        ClickZone = ClickZones.czUnknown
    End Sub

    ' DRAWBORDERHIGHLIGHT
    Protected Sub DrawBorderHighlight(ByVal g As Graphics)
        ' The red outline is drawn only when HighlightBorder is set. When selected, it is inset by
        ' one handle so it traces the content area inside the handles.
        If HighlightBorder Then
            Dim pen As Pen = Nothing
            pen = New Pen(HIGHLIGHT_BORDER_PEN_COLOUR, HIGHLIGHT_BORDER_PEN_WIDTH)
            pen.DashStyle = HIGHLIGHT_BORDER_PEN_STYLE

            If ControlSelected Then
                g.DrawRectangle(pen, RESIZE_HANDLE_SIZE, RESIZE_HANDLE_SIZE, Me.Width - (RESIZE_HANDLE_SIZE * 2) - 1, Me.Height - (RESIZE_HANDLE_SIZE * 2) - 1)
            Else
                g.DrawRectangle(pen, 0, 0, Me.Width - 1, Me.Height - 1)
            End If
        End If
    End Sub

    Protected Sub SetAspectRatio()
        ' Updates only when both sizes are positive, otherwise the previous ratio is kept; 40 by
        ' 20 mm gives 2.
        If ControlWidth_mm > 0 And ControlHeight_mm > 0 Then
            AspectRatio = ControlWidth_mm / ControlHeight_mm
        End If
    End Sub


    ''' <summary>
    ''' Bare arrow keys nudge the control one pixel and update X and Y through the setters. Arrows
    ''' with modifiers, such as Shift+Up, have a different keyData and are not matched. True
    ''' consumes the key; other keys return False without calling the base implementation.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Dim Handled As Boolean = False
        Select Case keyData

            Case Keys.Up
                Me.Top = Me.Top - 1

                ' Both X and Y are recomputed although only one axis moved; when selected, this
                ' pixel Left and Top include the handle border.
                X = (Me.Left / Me.Zoom) * Me.ScreenToWorldMultiplier
                Y = (Me.Top / Me.Zoom) * Me.ScreenToWorldMultiplier


                Invalidate()

                Parent.Invalidate(True)
                Parent.Update()
                Handled = True
            Case Keys.Down
                Me.Top = Me.Top + 1

                X = (Me.Left / Me.Zoom) * Me.ScreenToWorldMultiplier
                Y = (Me.Top / Me.Zoom) * Me.ScreenToWorldMultiplier


                Invalidate()

                Parent.Invalidate(True)
                Parent.Update()
                Handled = True
            Case Keys.Left
                Me.Left = Me.Left - 1

                X = (Me.Left / Me.Zoom) * Me.ScreenToWorldMultiplier
                Y = (Me.Top / Me.Zoom) * Me.ScreenToWorldMultiplier


                Invalidate()

                Parent.Invalidate(True)
                Parent.Update()
                Handled = True
            Case Keys.Right
                Me.Left = Me.Left + 1

                X = (Me.Left / Me.Zoom) * Me.ScreenToWorldMultiplier
                Y = (Me.Top / Me.Zoom) * Me.ScreenToWorldMultiplier

                Invalidate()

                Parent.Invalidate(True)
                Parent.Update()
                Handled = True
        End Select

        Console.WriteLine(String.Format("Base.ProcessCmdKey - Handled: {0}", Handled))
        Return Handled

    End Function

    Public Function ImageToByteArray(ByVal Image As Image) As Byte()
        ' Encodes the image as PNG in memory; Nothing gives Nothing. MemoryStream.ToArray still
        ' works after Close, so the bytes are read after the stream is closed.
        If Image Is Nothing Then Return Nothing
        Dim MemStream As New IO.MemoryStream
        Image.Save(MemStream, Drawing.Imaging.ImageFormat.Png)
        MemStream.Close()
        Return MemStream.ToArray

    End Function


    Public Sub SaveToDatabase()
        ' Throws unless SectionId is non-zero, although the message names ReportId.
        If _SectionId = 0 Then Throw New Exception("ReportId must be initialised before saving!")

        ' Database access layer
        Paperwork.Elements.Add(CreateReportElement(), Nothing)
        ' The field is cleared directly, so no event fires and Initialised is not consulted.
        _HasChanges = False
    End Sub


    ''' <summary>
    ''' Snapshot of every persisted property: sizes and positions in world units, colours as ARGB
    ''' integers, the image as PNG bytes.
    ''' </summary>
    Public Function CreateReportElement() As db.ReportElement
        Dim intReportTypeId As Integer? = Nothing
        ' Comparing an enum with Nothing tests for its zero value, so a ReportTypeId of 0 is saved
        ' as null rather than 0.
        If Not ReportTypeId = Nothing Then intReportTypeId = ReportTypeId

        ' While selected, Left and Top add one handle width in world units to X and Y; at 4 px/mm
        ' that is 6 × 0.25 = 1.5.
        Return New db.ReportElement With {
            .BackColour = BackColor.ToArgb,
            .Bold = Bold,
            .DataTypeId = DataTypeId,
            .FontColour = ForeColor.ToArgb,
            .FontName = FontName,
            .FontSize = FontSize,
            .FormatString = FormatString,
            .Height = ControlHeight_mm,
            .Image = ImageToByteArray(SourceImage),
            .IsBarcode = IsBarcode,
            .Italic = Italics,
            .Justify = TextJustification,
            .Left = If(ControlSelected, X + (RESIZE_HANDLE_SIZE * ScreenToWorldMultiplier), X),
            .MergeFieldName = MergeFieldName,
            .Name = ControlName,
            .ReportElementTypeId = ReportElementType,
            .ReportSectionId = SectionId,
            .Text = Text,
            .Top = If(ControlSelected, Y + (RESIZE_HANDLE_SIZE * ScreenToWorldMultiplier), Y),
            .Underline = Underline,
            .Width = ControlWidth_mm,
            .ZOrder = ZOrder,
            .CanGrow = CanGrow,
            .BorderRadius = CornerRadius,
            .LeftBorderStyle = LeftBorderStyle,
            .LeftBorderSize = LeftBorderThickness,
            .LeftBorderColour = LeftBorderColour.ToArgb,
            .TopBorderStyle = TopBorderStyle,
            .TopBorderSize = TopBorderThickness,
            .TopBorderColour = TopBorderColour.ToArgb,
            .RightBorderStyle = RightBorderStyle,
            .RightBorderSize = RightBorderThickness,
            .RightBorderColour = RightBorderColour.ToArgb,
            .BottomBorderStyle = BottomBorderStyle,
            .BottomBorderSize = BottomBorderThickness,
            .BottomBorderColour = BottomBorderColour.ToArgb,
            .HideFormula = HideFormula,
            .ValueFormula = ValueFormula,
            .ReportTypeId = intReportTypeId
        }

    End Function

    Private Sub PelviriaDesignerControl_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Runs on every pixel resize but flags a change only when the mm size differs from the
        ' last Resize and neither loading nor selection is in progress. Growing the pixels for
        ' selection leaves the mm values, and so the flag, unchanged.
        If _PreviousWidth <> ControlWidth_mm Or _PreviousHeight <> ControlHeight_mm Then
            If Initialised And _isSelecting = False Then HasChanges = True
        End If

        _PreviousWidth = ControlWidth_mm
        _PreviousHeight = ControlHeight_mm
    End Sub

    ' Set positions on screen (and take into account Zoom factor)
    Public Sub SetPosition(ByVal LeftPos As Integer, ByVal TopPos As Integer)
        ' X and Y are taken from the bounds before the move below, so they describe the earlier
        ' position until RecordPosition or another update runs.
        X = (Me.Left / Me.Zoom) * Me.ScreenToWorldMultiplier
        Y = (Me.Top / Me.Zoom) * Me.ScreenToWorldMultiplier

        Me.Left = LeftPos
        Me.Top = TopPos

        Me.Invalidate()
        Me.Parent.Invalidate(True)
        Me.Parent.Update()
    End Sub

    ''' <summary>
    ''' Empty hook for subclasses; nothing in this class calls it.
    ''' </summary>
    Protected Overridable Sub LoadData()

    End Sub

    ' Delete instruction for parent
    Public Sub Delete()
        ' Deletion is left to whoever handles OnDelete; this class removes nothing itself.
        RaiseEvent OnDelete(Me)
    End Sub

    ' Bring control to the "front and centre"
    ' rather than leave it hidden on the left side of the page
    Public Sub FrontAndCenter()
        ' Like Delete, this only raises the event; any repositioning happens in the handler.
        RaiseEvent OnFrontAndCenter(Me)
    End Sub

    Public Function ShiftKeyPressed() As Boolean
        ' Masks ModifierKeys, so this is True with Shift plus other modifiers, unlike the equality
        ' test MouseMove uses for resizing by aspect ratio.
        Return (Keys.Shift And Control.ModifierKeys) = Keys.Shift
    End Function

    ''' <summary>
    ''' Subclasses draw their own content onto the supplied Graphics here; the base drawing helpers
    ''' above are separate.
    ''' </summary>
    Public MustOverride Sub RenderToGraphics(g As Graphics)


End Class
