' Panel that keeps its scroll position when a child control takes focus.
Option Strict On
Option Explicit On

Imports System.Windows.Forms

Public Class ScrollingPanel

    Inherits Panel

    Protected Overrides Function ScrollToControl(activeControl As Control) As Point
        Return MyBase.AutoScrollPosition
    End Function

End Class
