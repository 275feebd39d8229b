''' <summary>
''' The trial notice window (Globals.TrialNotice): tells the user this copy runs as a trial. It
''' only informs; the licence check itself stays with the server.
''' </summary>
Public Class frmTrial
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblNotice As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter,
        .Text = "This copy of Pelviria is running as a trial."}
    Friend WithEvents btnOK As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}

    Public Sub New()
        Text = "Trial"
        Size = New Size(360, 160)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        AcceptButton = btnOK
        Controls.Add(lblNotice)
        Controls.Add(btnOK)
    End Sub

End Class
