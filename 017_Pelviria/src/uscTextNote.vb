''' <summary>
''' An empty user control with no members or behaviour of its own.
''' </summary>
Public Class uscTextNote

End Class
