' Hosts a WPF knowledgebase view inside a Windows Forms window and keeps the window's size,
' location and state across sessions. On load it restores the saved geometry, then builds the view
' through a factory resolved from the container and places it in the element host. On close it
' writes the geometry back and saves the settings.
Imports Pelviria.WPF.Framework.Views
Imports Unity

Public Class KnowledgebaseForm

    Private Sub KnowledgebaseForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        RestoreWindowPosition()
        Dim view = Pro.WPF.IoC.Container.Resolve(Of Pro.WPF.Views.ViewFactory.IViewFactory)().CreateKnowledgebaseView()
        Me.ElementHost1.Child = view
    End Sub

    Public Sub RestoreWindowPosition()

        ' Restoring waits on the main window's first-save flag, so until that flag is set this
        ' form opens with its designer size and position.
        If My.Settings.frmMainWindowSettingsSavedForFirstTime = True Then
            Call New WinFormsWindowSizer().Restore(Me, My.Settings.KnowledgebaseViewSize, My.Settings.KnowledgebaseViewLocation, My.Settings.KnowledgebaseViewState)
        End If

    End Sub

    Private Sub KnowledgebaseForm_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        My.Settings.KnowledgebaseViewLocation = Me.Location
        My.Settings.KnowledgebaseViewSize = Me.Size
        My.Settings.KnowledgebaseViewState = Me.WindowState
        My.Settings.Save()
    End Sub

    Private Sub KnowledgebaseForm_DpiChanged(sender As Object, e As DpiChangedEventArgs) Handles Me.DpiChanged

    End Sub

End Class
