''' <summary>
''' Asked when a file dropped into the document browser has the name of one already in the
''' folder: replace it, keep both (the new one is renamed), or skip it; DoForAllConflicts applies
''' the choice to the other ConflictCount - 1 clashes of the same drop. Cancel stops the drop.
''' </summary>
Public Class frmFileCopyConflictChooser
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' fccUnknown is the starting value and is still set if the form is closed with Cancel. Replace
    ''' stores fccOverwrite, Keep Both stores fccRename and Skip stores fccCancel.
    ''' </summary>
    Public Enum FileConflictChoices
        fccUnknown
        fccOverwrite
        fccRename
        fccCancel
    End Enum

    Public Property FileName As String
    Public Property ConflictCount As Integer
    Public Property FileConflictChoice As FileConflictChoices = FileConflictChoices.fccUnknown

    ''' <summary>
    ''' Read after ShowDialog returns; the check box keeps its state until the form is disposed.
    ''' </summary>
    Public ReadOnly Property DoForAllConflicts As Boolean
        Get
            Return cbDoForAll.Checked
        End Get
    End Property

    ''' <summary>
    ''' A zero height in MaximumSize leaves the height unbounded, so a long name wraps at 420 pixels
    ''' and the label grows downwards.
    ''' </summary>
    Friend WithEvents lblMessage As New Label With {.AutoSize = True, .MaximumSize = New Size(420, 0)}
    Friend WithEvents btnOverwrite As New Button With {.Text = "Replace", .AutoSize = True}
    Friend WithEvents btnRename As New Button With {.Text = "Keep Both", .AutoSize = True}
    Friend WithEvents btnSkip As New Button With {.Text = "Skip", .AutoSize = True}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .AutoSize = True, .DialogResult = DialogResult.Cancel}
    Friend WithEvents cbDoForAll As New CheckBox With {.AutoSize = True}

    Public Sub New()
        Text = "File Already Exists"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        CancelButton = btnCancel
        Dim layout As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .Padding = New Padding(8)}
        Dim buttons As New FlowLayoutPanel With {.AutoSize = True}
        buttons.Controls.AddRange({btnOverwrite, btnRename, btnSkip, btnCancel})
        layout.Controls.AddRange({lblMessage, cbDoForAll, buttons})
        Controls.Add(layout)
    End Sub

    ''' <summary>
    ''' FileName and ConflictCount must be set before the form is shown. With 3 clashes the box
    ''' reads "Do this for all 3 conflicts"; with 1 or fewer it is hidden and stays unchecked.
    ''' </summary>
    Private Sub frmFileCopyConflictChooser_Load(sender As Object, e As EventArgs) Handles Me.Load
        lblMessage.Text = "A file named '" & FileName & "' is already in this folder."
        cbDoForAll.Text = "Do this for all " & ConflictCount & " conflicts"
        cbDoForAll.Visible = ConflictCount > 1
    End Sub

    ''' <summary>
    ''' Every choice button ends here. The choice is stored first, and then DialogResult OK closes
    ''' the dialog, so a caller sees OK only with one of the three choices set.
    ''' </summary>
    Private Sub Choose(ByVal choice As FileConflictChoices)
        FileConflictChoice = choice
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btnOverwrite_Click(sender As Object, e As EventArgs) Handles btnOverwrite.Click
        Choose(FileConflictChoices.fccOverwrite)
    End Sub

    Private Sub btnRename_Click(sender As Object, e As EventArgs) Handles btnRename.Click
        Choose(FileConflictChoices.fccRename)
    End Sub

    Private Sub btnSkip_Click(sender As Object, e As EventArgs) Handles btnSkip.Click
        Choose(FileConflictChoices.fccCancel)
    End Sub

End Class
