''' <summary>
''' Declares the form class; its body adds no members or handlers.
''' </summary>
Public Class frmGenReportFormTimeWaster

End Class
