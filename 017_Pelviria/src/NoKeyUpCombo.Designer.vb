Public Class NoKeyUpCombo
    Inherits ComboBox

    Private WM_KEYUP As Integer = &H101

    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = WM_KEYUP Then
            Return
        End If
        MyBase.WndProc(m)
    End Sub
End Class
