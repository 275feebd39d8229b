Imports Pelviria.Pro.WPF.ViewModels.Debugging

Namespace Classes
	Public Class DpiAwareForm
		Inherits Form
		' https://stackoverflow.com/questions/39249300/hdpi-pictureboxes-with-large-images-scales-with-wrong-height

		' Forms that inherit from DpiAwareForm must implement DoDpiScaling(), AfterDpiChange()
		' and, if FixupControlsRecursively() is used, ReplaceFont().

		Private Const WM_SETREDRAW As Integer = 11
		Private Const WM_DPICHANGED As UInteger = &H2E0
		Protected DpiChangeForced As Boolean = False
		Protected IsProcessingDpiChange As Boolean = False

		Public StartupMonitorDpi As Integer = 0

		<Runtime.InteropServices.DllImport("user32.dll")>
		Friend Shared Function GetDpiForWindow(hwnd As IntPtr) As Integer
		End Function

		<Runtime.InteropServices.DllImport("user32.dll")>
		Private Shared Function SendMessage(hWnd As IntPtr, msg As Integer, wParam As IntPtr, lParam As IntPtr) As Integer
		End Function

		<Runtime.InteropServices.DllImport("Shcore.dll")>
		Private Shared Function GetDpiForMonitor(ByVal hMonitor As IntPtr, ByVal dpiType As MONITOR_DPI_TYPE, ByRef dpiX As UInt32, ByRef dpiY As UInt32) As Integer
		End Function

		<Runtime.InteropServices.DllImport("User32.dll")>
		Private Shared Function MonitorFromPoint(ByVal pt As System.Drawing.Point, ByVal dwFlags As UInt32) As IntPtr
		End Function

		Protected Function DpiScalingFactor() As Double
			' Example: at 144 DPI this is 0.667, so DeviceToLogicalUnits(150) returns 100.
			Return 96.0 / DeviceDpi
		End Function

		Protected Sub SetRedraw(control As Control, state As Boolean)
			' True becomes 1 and resumes painting; False becomes 0 and suspends it.
			SendMessage(control.Handle, WM_SETREDRAW, Convert.ToInt32(state), 0)
		End Sub

		Private Shared Function MakeWParam(lowWord As Integer, highWord As Integer) As IntPtr
			' And binds tighter than Or, so only the low word is masked. Example: 144, 144 gives
			' &H00900090.
			Return highWord << 16 Or lowWord And &HFFFF
		End Function

		''' <summary>
		''' Determines the Dpi of the monitor that hosts the given location and, if it differs from the
		''' design time Dpi, forces a WM_DPICHANGED message so that the form is resized and repositioned.
		''' </summary>
		''' <param name="windowLocation"></param>
		Public Sub ForceInitialDpiChange(windowLocation As Point)
			Tracer.Log("Forced Initial DPI Change")

			' For every window, Windows has a "current Dpi value" which is the Dpi value the running app knows about.
			' If the Dpi of the monitor changes, Windows will need to tell the app about the change by posting
			' a WM_DPICHANGED message to the app with the new Dpi value of the monitor.
			' Initially, the effective current Dpi value of a window is the same as the current Dpi value of the
			' monitor that hosts the window, so Windows will not send the WM_DPICHANGED message when
			' the application starts. If the window is placed on another monitor at startup,
			' the app needs to adjust its UI to the Dpi of that monitor itself.
			Dim currentDpi As Integer = GetDpiForWindow(Handle)
			Tracer.Log($"   GetDpiForWindow(): {currentDpi}")
			Tracer.Log($"   DeviceDpi(): {DeviceDpi}")

			' Determine the current windows Dpi values.
			Dim dpiGraphics As Graphics = CreateGraphics()
			Tracer.Log($"   DpiFromGraphics(): {dpiGraphics.DpiX}")
			dpiGraphics.Dispose()

			StartupMonitorDpi = GetDisplayDpi(windowLocation)
			Tracer.Log($"   DpiFromScreens(): {StartupMonitorDpi}")

			' 96 is taken as the design-time DPI, the same base DoInitialDpiScaling scales from.
			If StartupMonitorDpi = 96 Then
				' StartupMonitorDpi == DesignTimeDpi,
				' so we don't need to manually adjust the size or location of the form
				Tracer.Log("   StartupMonitorDpi = DesignTimeDpi - Nothing to do.")
				Return
			End If

			' Forcing a DPI change does not preserve the size or location of the main window.
			' We need to manually adjust the size and location.
			' First, adjust the size of the form with a scale factor.
			' Second, adjust the location of the form so that its center stays where it was.
			Dim changeFactor As Double = CDbl(StartupMonitorDpi) / CDbl(currentDpi)

			Dim newWidth As Integer = CInt(Size.Width * changeFactor)
			Dim newHeight As Integer = CInt(Size.Height * changeFactor)
			' Integer division splits the size change evenly on both sides. Growing from 800 to
			' 1200 wide moves the left edge by -200, which keeps the center in place.
			Dim newLeft As Integer = Location.X + (Size.Width - newWidth) \ 2
			Dim newTop As Integer = Location.Y + (Size.Height - newHeight) \ 2
			Dim newRight As Integer = newLeft + newWidth
			Dim newBottom As Integer = newTop + newHeight

			Dim rc As RECT
			rc = New RECT()

			rc.left = newLeft
			rc.top = newTop
			rc.right = newRight
			rc.bottom = newBottom

			Dim structSize As Integer = Runtime.InteropServices.Marshal.SizeOf(GetType(RECT))
			Dim prcNewWindow As IntPtr = Runtime.InteropServices.Marshal.AllocHGlobal(Runtime.InteropServices.Marshal.SizeOf(GetType(RECT)))

			Runtime.InteropServices.Marshal.StructureToPtr(rc, prcNewWindow, False)

			' This is set before sending so the WM_DPICHANGED handler can tell a forced change
			' from one Windows raised.
			DpiChangeForced = True
			' wParam carries the new DPI in both words, as X and Y; lParam points to the suggested
			' window rectangle. SendMessage returns only after the message has been handled, so
			' the buffer can be freed on the next line.
			SendMessage(Handle, WM_DPICHANGED, MakeWParam(StartupMonitorDpi, StartupMonitorDpi), prcNewWindow)
			Runtime.InteropServices.Marshal.FreeHGlobal(prcNewWindow)

			' Done.
		End Sub

		Private Enum MONITOR_DPI_TYPE
			MDT_EFFECTIVE_DPI = 0
			MDT_ANGULAR_DPI = 1
			MDT_RAW_DPI = 2
			MDT_DEFAULT = MDT_EFFECTIVE_DPI
		End Enum

		<Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential)>
		Friend Structure RECT
			Public left As Integer
			Public top As Integer
			Public right As Integer
			Public bottom As Integer
		End Structure

		Public Function GetPrimaryDisplayDpi() As Integer
			Return GetDisplayDpi(New Point(0, 0))
		End Function

		Private Function GetDisplayDpi(windowLocation As Point) As Integer
			' From https://stackoverflow.com/a/38604179 and https://stackoverflow.com/a/13910279
			' for when switching monitors with different Dpi settings
			'https://stackoverflow.com/a/14970058
			Dim windowHandle As Object = MonitorFromPoint(windowLocation, 2)

			Dim g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
			Dim desktop As IntPtr = g.GetHdc()
			g.ReleaseHdc(desktop)
			g.Dispose()
			'https://msdn.microsoft.com/en-us/library/windows/desktop/dn280510%28v=vs.85%29.aspx

			Dim dpi As Integer
			Dim dpiX As UInteger
			Dim dpiY As UInteger
			Dim hMonitor As IntPtr = If(windowHandle Is Nothing, New IntPtr(), DirectCast(windowHandle, IntPtr))
			' A result of 0 means success. Only the X value is used.
			If GetDpiForMonitor(hMonitor, MONITOR_DPI_TYPE.MDT_EFFECTIVE_DPI, dpiX, dpiY) = 0 Then
				dpi = CInt(dpiX)
			Else
				' No caller in this class catches this, so a failed lookup propagates out of
				' ForceInitialDpiChange or GetPrimaryDisplayDpi.
				Throw New System.Exception($"Could not get display DPI! LastError: {Runtime.InteropServices.Marshal.GetLastWin32Error()}")
			End If
			Return dpi
		End Function

		Protected Function DeviceToLogicalUnits(ByVal value As Integer) As Integer
			Return CInt(value * DpiScalingFactor())
		End Function

		''' <summary>
		''' This returns in the designer so the base form can still be hosted there. At run time a
		''' derived form must override it.
		''' </summary>
		Protected Overridable Sub DoDpiScaling(oldDpiScaling As Integer, newDpiScaling As Integer)
			If DesignMode Then
				Return
			Else
				Throw New NotImplementedException("DoDpiScaling() must be implemented!")
			End If
		End Sub

		Protected Sub DoInitialDpiScaling()
			Tracer.Log("DoInitialDpiScaling()")
			' StartupMonitorDpi is still 0 here unless ForceInitialDpiChange ran before Load.
			DoDpiScaling(96, StartupMonitorDpi)
		End Sub

		Protected Overridable Sub AfterDpiChange()
			If DesignMode Then
				Return
			Else
				Throw New NotImplementedException("AfterDpiChange() must be implemented!")
			End If
		End Sub

		Protected Sub DpiAwareForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
			Tracer.Log("DpiAwareForm_Load()")

			DoInitialDpiScaling()
		End Sub

		Protected Overridable Sub ReplaceFont(ctrl As Control)
			If Not DesignMode Then
				Throw New NotImplementedException("ReplaceFont() must be implemented if you call FixupControlsRecursively()!")
			End If
		End Sub

		Protected Sub FixupControlsRecursively(parentControl As Control)
			' Images are replaced in place and the walk is depth-first, so every call scales them
			' again. Call it once per DPI.
			For Each ctrl As Control In parentControl.Controls
				ReplaceFont(ctrl)

				Dim btn As Button = TryCast(ctrl, Button)
				If btn IsNot Nothing AndAlso btn.Image IsNot Nothing Then
					' Example: a 16-pixel image on a 144 DPI form becomes 24 pixels.
					btn.Image = ResizeImage(btn.Image, LogicalToDeviceUnits(btn.Image.Width), LogicalToDeviceUnits(btn.Image.Height))
				End If

				Dim pict As PictureBox = TryCast(ctrl, PictureBox)
				If pict IsNot Nothing AndAlso pict.Image IsNot Nothing Then
					pict.Image = ResizeImage(pict.Image, LogicalToDeviceUnits(pict.Image.Width), LogicalToDeviceUnits(pict.Image.Height))
				End If

				FixupControlsRecursively(ctrl)
			Next
		End Sub

		Protected Function ResizeImage(ByVal image As Image, ByVal width As Integer, ByVal height As Integer) As Image
			' https://stackoverflow.com/a/24199315
			Dim destImage = New Bitmap(width, height)

			' Keeping the source resolution stops the copy from being drawn at a different
			' physical size.
			destImage.SetResolution(image.HorizontalResolution, image.VerticalResolution)

			Using gfx = Graphics.FromImage(destImage)
				gfx.CompositingMode = Drawing2D.CompositingMode.SourceCopy
				gfx.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
				gfx.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
				gfx.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
				gfx.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality

				Using wrapMode = New Imaging.ImageAttributes
					gfx.DrawImage(image, New Rectangle(0, 0, width, height), 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, wrapMode)
				End Using
			End Using

			Return destImage
		End Function
	End Class
End Namespace
