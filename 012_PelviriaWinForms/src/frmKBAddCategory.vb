''' <summary>
''' Adds a category when the category id is 0, otherwise renames that category. The knowledgebase
''' view learns of the change through the message bus.
''' </summary>
Public Class frmKBAddCategory

    Private ReadOnly _categoryId As Integer
    Private ReadOnly _messageBus As MessageBus.IMessageBus

    Public Sub New(categoryId As Integer, messageBus As MessageBus.IMessageBus)

        _categoryId = categoryId
        _messageBus = messageBus

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Private Sub frmKBAddCategory_Load(sender As Object, e As EventArgs) Handles Me.Load
        If IsEditMode() Then
            txtAddNewCategory.Text = IXTETOR.Knowledgebase.Categories.Category(_categoryId, Nothing).Description
            Text = "Edit Knowledge Base Category"
        End If
    End Sub

    Private Sub frmKBAddCategory_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        txtAddNewCategory.Focus()
    End Sub

    ''' <summary>
    ''' OK_Button carries DialogResult.OK; setting None keeps the dialog open when the description
    ''' is blank.
    ''' </summary>
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Dim description As String = txtAddNewCategory.Text.Trim

        If description = "" Then
            MessageBox.Show("Please enter a category description", Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            DialogResult = DialogResult.None
            Exit Sub
        End If

        If IsEditMode() Then
            IXTETOR.Knowledgebase.Categories.Update(_categoryId, description, Nothing)
            _messageBus.PostNotification("KnowledgebaseCategoryChangedMessage", _categoryId)
        Else
            Dim categoryId As Integer = IXTETOR.Knowledgebase.Categories.Add(description, Nothing)
            _messageBus.PostNotification("KnowledgebaseCategoryAddedMessage", categoryId)
        End If
    End Sub

    Private Function IsEditMode() As Boolean
        Return _categoryId <> 0
    End Function

End Class
