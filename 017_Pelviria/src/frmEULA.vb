''' <summary>The end user licence agreement (My.Resources.EULA), read only.</summary>
Public Class frmEULA
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtEULA As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical}
    Friend WithEvents btnClose As New Button With {.Text = "Close", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}

    Public Sub New()
        Text = "End User Licence Agreement"
        Size = New Size(640, 520)
        StartPosition = FormStartPosition.CenterParent
        AcceptButton = btnClose
        ' The agreement text is read from the resource once, when the form is built.
        txtEULA.Text = My.Resources.EULA
        ' The Fill box is added before the Bottom button, so the button docks first and the text
        ' takes the space that is left.
        Controls.Add(txtEULA)
        Controls.Add(btnClose)
    End Sub

End Class
