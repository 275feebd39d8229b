' Creates or edits a knowledgebase article in a dialog. A nonzero article id selects edit mode,
' which loads the article through a tracking context kept in DbContext. A zero id builds a new
' article with the given category and the current user. OK validates the input, copies the
' controls into Article, saves it through Update or Add, and posts a changed or added notification
' carrying the article id.
Imports IXTETOR.db

Public Class frmKBEdit

    Private ReadOnly _articleId As Integer
    Private ReadOnly _categoryId As Integer
    Private ReadOnly _messageBus As MessageBus.IMessageBus

    Public Property Article As KnowledgebaseArticle
    Public Property DbContext As PelviriaEntities

    ''' <summary>
    ''' Only ValidateData sets this false; FormClosing cancels that close once and resets it to
    ''' true.
    ''' </summary>
    Private _valid As Boolean = True

    Public Sub New(articleId As Integer, categoryId As Integer, messageBus As MessageBus.IMessageBus)

        _articleId = articleId
        _categoryId = categoryId
        _messageBus = messageBus

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Private Sub ValidateData()
        If Me.txtTitle.Text.Trim = "" Then
            MessageBox.Show("Please enter a title for this article", "Title Required", MessageBoxButtons.OK, MessageBoxIcon.Error)
            _valid = False
            Exit Sub
        End If

        ' A category value of 0 is treated as no category chosen.
        If Me.cbCategory.SelectedValue = 0 Then
            MessageBox.Show("Please Select a category", "Category Required", MessageBoxButtons.OK, MessageBoxIcon.Error)
            _valid = False
            Exit Sub
        End If
    End Sub

    Private Sub frmKBEdit_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not _valid Then
            _valid = True
            e.Cancel = True
        End If
    End Sub

    Private Sub frmKBEdit_Load(sender As Object, e As EventArgs) Handles Me.Load
        BindCategoriesDropDownList()

        If IsEditMode() Then
            InitEdit()
        Else
            InitNew()
        End If

        ' Runs after binding so the value matches an item in the bound list. For a new article
        ' this preselects the constructor's category, and for an edit it selects the stored one.
        cbCategory.SelectedValue = Article.CategoryId

    End Sub

    Private Sub BindCategoriesDropDownList()
        Dim cats = IXTETOR.Knowledgebase.Categories.List(Nothing)

        cbCategory.DataSource = cats
        cbCategory.DisplayMember = "Description"
        cbCategory.ValueMember = "CategoryId"
    End Sub

    Private Sub InitEdit()
        ' The same tracking context is passed to Update when OK is clicked.
        DbContext = IXTETOR.RenvaTraConnector.ContextWithTracking(Nothing)
        Article = IXTETOR.Knowledgebase.Articles.Article(_articleId, DbContext)

        txtTitle.Text = Article.Title
        txtKeywords.Text = Article.Keywords
        AxXHTMLEditor1.Value = Article.Content

        Me.Text = "Edit KB Article - " & Article.Title
    End Sub

    Private Sub InitNew()
        Article = New KnowledgebaseArticle With {
            .DateCreated = Now(),
            .CreatedBy = My.User.Name,
            .CategoryId = _categoryId
        }

        Text = "New KB Article"
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Resets the flag so a close after a failed OK is not blocked.
        _valid = True
        Close()
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Call ValidateData()
        If _valid Then

            Article.Title = txtTitle.Text
            Article.Keywords = txtKeywords.Text
            Article.Content = AxXHTMLEditor1.Value
            Article.CategoryId = CType(cbCategory.SelectedValue, Integer)

            If IsEditMode() Then
                IXTETOR.Knowledgebase.Articles.Update(Article, DbContext)
                _messageBus.PostNotification("KnowledgebaseArticleChangedMessage", Article.ArticleId)
            Else
                IXTETOR.Knowledgebase.Articles.Add(Article, Nothing)
                _messageBus.PostNotification("KnowledgebaseArticleAddedMessage", Article.ArticleId)
            End If

        End If
    End Sub

    Private Function IsEditMode() As Boolean
        ' For example, New(0, 5, bus) opens a new article in category 5, while New(12, 5, bus)
        ' edits article 12.
        Return _articleId <> 0
    End Function


End Class
