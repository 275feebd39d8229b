Imports Unity

''' <summary>
''' Knowledge base browser: TreeView1 holds one top-level node per category with its articles as
''' children, WebBrowser1 renders the article last clicked, and the toolbar buttons and menu items
''' route to shared Add, Edit, Delete, Print and search routines. Each of these reloads the tree
''' from IXTETOR.Knowledgebase after it changes anything.
''' </summary>
Public Class frmKB
    ''' <summary>
    ''' Title filter passed to every article lookup in BuildTreeView. It is set by the Find button
    ''' or the Enter key, and ResetSearch sets it back to an empty string.
    ''' </summary>
    Private _TitleSearch As String = ""
    Private ctx As IXTETOR.db.PelviriaEntities

    ' The article and category editors (Pelviria.WinForms), made where the program makes them; each saves its own changes.
    Private ReadOnly Property KBEditors As Pro.WPF.Views.ViewFactory.IViewFactory
        Get
            ' Resolved from the container on every access rather than held in a field.
            Return Pro.WPF.IoC.Container.Resolve(Of Pro.WPF.Views.ViewFactory.IViewFactory)()
        End Get
    End Property

    Private Sub frmKB_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            ' The DoEvents call lets the wait cursor paint before the permission check and the
            ' tree load run on the UI thread.
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            Me.Text = IXTETOR.Config.CompanyName & " Knowledge Base"
            ' The delete button's state is decided once, when the form is first shown. The context
            ' menu's delete item checks the same grant again on each click.
            If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_KNOWLEDGEBASE_DELETE") Then
                tsbDeleteArticle.Enabled = True
            Else
                tsbDeleteArticle.Enabled = False
            End If

            BuildTreeView()
        Catch ex As Exception
            Throw
        Finally
            ' Runs in Finally so the cursor is restored even when BuildTreeView throws.
            Me.UseWaitCursor = False
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the whole tree, so any node references held before the call are gone afterwards.
    ''' That is why callers look nodes up again with Nodes.Find.
    ''' </summary>
    Private Sub BuildTreeView()
        Try
            TreeView1.Nodes.Clear()
            Dim Categories As List(Of IXTETOR.db.KnowledgebaseCategory) = IXTETOR.Knowledgebase.Categories.List(Nothing)
            For Each Category In Categories
                'category node
                Dim Node As TreeNode = TreeView1.Nodes.Add(CStr(Category.CategoryId), Category.Description)
                Node.ImageIndex = 0
                Node.SelectedImageIndex = 0
                Node.Tag = Category.CategoryId

                'article nodes
                Dim Articles As List(Of IXTETOR.Knowledgebase.Articles.ArticleTitle) = IXTETOR.Knowledgebase.Articles.List(Category.CategoryId, _TitleSearch, _TitleSearch, Nothing)
                For Each Article In Articles
                    Dim ANode = Node.Nodes.Add(CStr(Article.Id), Article.Title)
                    ANode.Tag = Article.Id
                    ANode.ImageIndex = 1
                    ' Article nodes keep ImageIndex 1 while selected and only show image 2.
                    ' AddArticle relies on ImageIndex staying 1.
                    ANode.SelectedImageIndex = 2
                Next
            Next
            ' The check reads the text box, not _TitleSearch. A rebuild after an edit therefore
            ' expands the tree whenever text is still typed in the box.
            If txtFindArticles.Text <> String.Empty Then
                TreeView1.ExpandAll()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub TreeView1_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        ' Assigned explicitly so a right-click also selects the node, and the context menu items
        ' then act on the node under the mouse.
        TreeView1.SelectedNode = e.Node
        ' Level 1 means a child of a category, which is an article. Clicking a category changes
        ' the selection but leaves the browser page as it was.
        If e.Node.Level = 1 Then
            ShowArticle(CType(e.Node.Tag, Integer))
        End If
    End Sub

    Private Sub ShowArticle(ByVal Id As Integer)
        Try
            Dim Article As IXTETOR.db.KnowledgebaseArticle = IXTETOR.Knowledgebase.Articles.Article(Id, Nothing)
            ' Set before the HTML is built because the page TITLE is made from Me.Text. For
            ' article 42 the window reads CompanyName followed by "  Knowledge Base - Article
            ' No.42", with two spaces before "Knowledge".
            Me.Text = IXTETOR.Config.CompanyName & "  Knowledge Base - Article No." & Article.ArticleId
            Dim strHTML As String
            strHTML = String.Empty
            strHTML = strHTML & "<HTML>"
            strHTML = strHTML & "<HEAD>"
            strHTML = strHTML & "<style type='text/css'>"
            strHTML = strHTML & "p {font-family: Arial, Helvetica, sans-serif;font-size: x-small;}"
            strHTML = strHTML & "h1 {font-family: Arial, Helvetica, sans-serif;font-size: small;font-weight: bold;color: #FF3300;}"
            strHTML = strHTML & ".HeaderTable {border-style: solid;border-width: 0px;background-color: #0000FF;text-align: center;width: 100%;}"
            strHTML = strHTML & ".Title {text-align: center;font-family: Arial, Helvetica, sans-serif;font-size: small;font-weight: bold;color: #FFFFFF;}"
            strHTML = strHTML & ".LeftCells {width: 50%;text-align: left;font-family: Arial, Helvetica, sans-serif;font-size: x-small;color: #FFFFFF;}"
            strHTML = strHTML & ".RightCells {width: 50%;text-align:right;font-family: Arial, Helvetica, sans-serif;font-size: x-small;color: #FFFFFF;}"
            strHTML = strHTML & "</style>"
            ' Title, keywords and author are HTML-encoded so characters like < appear as text.
            strHTML = strHTML & "<TITLE>" & System.Net.WebUtility.HtmlEncode(Me.Text & " - " & Article.Title) & "</TITLE>"
            strHTML = strHTML & "</HEAD>"
            strHTML = strHTML & "<BODY>"

            strHTML = strHTML & "<table border=5 cellpadding=5 cellspacing=0 width=100% bordercolor=#000000>"
            strHTML = strHTML & "<TR>"
            strHTML = strHTML & "<TD  bgcolor=#0000FF>"
            strHTML = strHTML & "<table class='HeaderTable'>"
            strHTML = strHTML & "<tr>"
            strHTML = strHTML & "<td class='Title'>" & System.Net.WebUtility.HtmlEncode(Article.Title) & "</td>"
            strHTML = strHTML & "</tr>"
            strHTML = strHTML & "</table>"
            strHTML = strHTML & "<table class='HeaderTable'>"
            strHTML = strHTML & "<tr>"
            strHTML = strHTML & "<td class='LeftCells'>Keywords:" & System.Net.WebUtility.HtmlEncode(Article.Keywords) & "</td>"
            strHTML = strHTML & "<td class='RightCells'>Created By:" & System.Net.WebUtility.HtmlEncode(Article.CreatedBy) & "</td>"
            strHTML = strHTML & "</tr>"
            strHTML = strHTML & "<tr>"
            strHTML = strHTML & "<td class='LeftCells'>Created On:" & Article.DateCreated.ToString & "</td>"
            If Article.DateLastModified.HasValue Then
                ' The right-hand cell is always written, with a non-breaking space when there is
                ' no modification date, so both rows of the header keep two cells.
                strHTML = strHTML & "<td class='RightCells'>Last Updated:" & Article.DateLastModified.ToString & "</td>"
            Else
                strHTML = strHTML & "<td class='RightCells'>&nbsp;</td>"
            End If
            strHTML = strHTML & "</tr>"
            strHTML = strHTML & "</table>"
            strHTML = strHTML & "</TD>"
            strHTML = strHTML & "</TR>"
            strHTML = strHTML & "<TR>"
            strHTML = strHTML & "<TD>"
            ' Content is inserted without encoding, so any markup stored in the article renders as
            ' HTML.
            strHTML = strHTML & Article.Content
            strHTML = strHTML & "</TD>"
            strHTML = strHTML & "</TR>"
            strHTML = strHTML & "</TABLE>"

            strHTML = strHTML & "</BODY></HTML>"
            ' The article page can contain any characters from the article, so it is turned into
            ' bytes with UnicodeEncoding. The fallback page below is fixed ASCII text.
            Dim enc As New System.Text.UnicodeEncoding()
            Dim content As System.IO.MemoryStream = New System.IO.MemoryStream(enc.GetBytes(strHTML))
            ' Assigning DocumentStream makes the browser load the page from memory, without a file
            ' or URL.
            WebBrowser1.DocumentStream = content
        Catch ex As Exception
            Dim strHTML As String
            strHTML = String.Empty
            strHTML = strHTML & "<HTML>"
            strHTML = strHTML & "<HEAD>"
            strHTML = strHTML & "<style type='text/css'>"
            strHTML = strHTML & "p {font-family: Arial, Helvetica, sans-serif;font-size: x-small;}"
            strHTML = strHTML & "h1 {font-family: Arial, Helvetica, sans-serif;font-size: small;font-weight: bold;color: #FF3300;}"
            strHTML = strHTML & ".HeaderTable {border-style: solid;border-width: 0px;background-color: #0000FF;text-align: center;width: 100%;}"
            strHTML = strHTML & ".Title {text-align: center;font-family: Arial, Helvetica, sans-serif;font-size: small;font-weight: bold;color: #FFFFFF;}"
            strHTML = strHTML & ".LeftCells {width: 50%;text-align: left;font-family: Arial, Helvetica, sans-serif;font-size: x-small;color: #FFFFFF;}"
            strHTML = strHTML & ".RightCells {width: 50%;text-align:right;font-family: Arial, Helvetica, sans-serif;font-size: x-small;color: #FFFFFF;}"
            strHTML = strHTML & "</style>"
            strHTML = strHTML & "<TITLE>Nothing to display</TITLE>"
            strHTML = strHTML & "</HEAD>"
            strHTML = strHTML & "<BODY>"
            strHTML = strHTML & "<H1>NO ARTICLE SELECTED</H1>"
            strHTML = strHTML & "</BODY></HTML>"
            Dim enc As New System.Text.ASCIIEncoding()
            Dim content As System.IO.MemoryStream = New System.IO.MemoryStream(enc.GetBytes(strHTML))
            WebBrowser1.DocumentStream = content
        End Try
    End Sub

    Private Sub tsbPrint_Click(sender As Object, e As EventArgs) Handles tsbPrint.Click
        PrintArticle()
    End Sub

    Private Sub PrintArticle()
        ' Level below 1 means nothing or a category is selected. Print preview shows whatever page
        ' WebBrowser1 last rendered; selecting a node by keyboard does not call ShowArticle.
        If TreeView1.SelectedNode Is Nothing OrElse TreeView1.SelectedNode.Level < 1 Then
            MessageBox.Show("No article selected", "Nothing Selected", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        WebBrowser1.ShowPrintPreviewDialog()
    End Sub

    Private Sub tsbFind_Click(sender As Object, e As EventArgs) Handles tsbFind.Click
        ' An empty box acts like Reset, so clearing the text and pressing Find shows all articles
        ' collapsed.
        If txtFindArticles.Text = String.Empty Then
            ResetSearch()
            Exit Sub
        End If
        _TitleSearch = txtFindArticles.Text
        BuildTreeView()
        TreeView1.ExpandAll()
    End Sub

    Private Sub txtFindArticles_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtFindArticles.KeyPress
        ' Character 13 is the carriage return that Enter produces. The branch repeats the Find
        ' button's logic.
        If Asc(e.KeyChar) = 13 Then
            If txtFindArticles.Text = String.Empty Then
                ResetSearch()
                Exit Sub
            End If
            _TitleSearch = txtFindArticles.Text
            BuildTreeView()
            TreeView1.ExpandAll()
        End If
    End Sub

    Private Sub tsbResetSearch_Click(sender As Object, e As EventArgs) Handles tsbResetSearch.Click
        ResetSearch()
    End Sub

    Private Sub ResetSearch()
        ' The box is cleared before the rebuild so BuildTreeView's ExpandAll check sees empty
        ' text, and CollapseAll then closes every category.
        txtFindArticles.Text = String.Empty
        _TitleSearch = ""
        BuildTreeView()
        TreeView1.CollapseAll()
    End Sub

    Private Sub tsbEditArticle_Click(sender As Object, e As EventArgs) Handles tsbEditArticle.Click
        EditArticle()
    End Sub

    Private Sub EditArticle()
        If TreeView1.SelectedNode Is Nothing OrElse TreeView1.SelectedNode.Level < 1 Then
            MessageBox.Show("No article selected", "Nothing Selected", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Try
            ' The article Id comes from the selected node's Tag and the category Id from its
            ' parent's Tag. This relies on the Level check above guaranteeing an article node with
            ' a parent.
            Dim frmEdit As frmKBEdit = KBEditors.CreateKnowledgebaseArticleEditView(CInt(TreeView1.SelectedNode.Tag), CType(TreeView1.SelectedNode.Parent.Tag, Integer))
            If frmEdit.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim Article = frmEdit.Article
                ' Updates the node's text immediately. BuildTreeView then replaces every node, and
                ' the new nodes take their titles from the reloaded list.
                TreeView1.SelectedNode.Text = Article.Title
                ShowArticle(Article.ArticleId)
                BuildTreeView()
                ' The tree was rebuilt, so the article's new node is found again by its key (the
                ' Id as text) and reselected. If the current filter hides it, nothing is selected.
                Dim found As TreeNode() = TreeView1.Nodes.Find(CStr(Article.ArticleId), True)
                Dim newnode As TreeNode = If(found.Length > 0, found(0), Nothing)
                If newnode IsNot Nothing Then
                    newnode.Expand()
                    TreeView1.SelectedNode = newnode
                End If
            End If
            ' Disposed explicitly because a form shown with ShowDialog is not disposed when it
            ' closes.
            frmEdit.Dispose()
        Catch ex As Exception
            ' Errors from the editor or the reload are shown in full text to the user instead of
            ' propagating.
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    Private Sub tsbAddArticle_Click(sender As Object, e As EventArgs) Handles tsbAddArticle.Click
        ' Top-level nodes are categories, so an empty tree means no category exists to put an
        ' article in.
        If TreeView1.Nodes.Count = 0 Then
            MessageBox.Show("You need to add at least one Knowledgebase category before you can add a new article.", "Add Article Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If TreeView1.SelectedNode Is Nothing Then
            Exit Sub
        End If
        AddArticle()
    End Sub

    Private Sub AddArticle()
        Try
            Dim CategoryId As Integer
            ' A category node gives its own key and an article node gives its parent's key. For
            ' any other ImageIndex, CategoryId stays 0 and is passed as is.
            If TreeView1.SelectedNode.ImageIndex = 0 Then
                CategoryId = CType(TreeView1.SelectedNode.Name, Integer)
            ElseIf TreeView1.SelectedNode.ImageIndex = 1 Then
                CategoryId = CType(TreeView1.SelectedNode.Parent.Name, Integer)
            End If
            ' Passes 0 where EditArticle passes the selected article's Id.
            Dim frmEdit As frmKBEdit = KBEditors.CreateKnowledgebaseArticleEditView(0, CategoryId)
            If frmEdit.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim Id As Integer = frmEdit.Article.ArticleId
                ShowArticle(Id)
                ' Clears the filter so the new article is listed even if its title does not match
                ' the previous search text.
                ResetSearch()
                BuildTreeView()
                Dim newnode As TreeNode = TreeView1.Nodes.Find(CStr(Id), True)(0)
                If newnode IsNot Nothing Then
                    newnode.Expand()
                    TreeView1.SelectedNode = newnode
                End If
            End If
            frmEdit.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub tsbDeleteArticle_Click(sender As Object, e As EventArgs) Handles tsbDeleteArticle.Click
        DeleteArticle()
    End Sub

    Private Sub DeleteArticle()
        Try
            If TreeView1.SelectedNode Is Nothing OrElse TreeView1.SelectedNode.Level < 1 Then
                MessageBox.Show("No article selected", "Nothing Selected", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' Only an explicit No cancels. Closing the box any other way cannot happen because a
            ' YesNo box has no cancel button.
            If MessageBox.Show("Do you really want to delete the article """ & TreeView1.SelectedNode.Text & """?", "Confirm Delete Article", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            ' The record is deleted through IXTETOR first and the node is removed afterwards, so a
            ' failed delete leaves the tree unchanged.
            IXTETOR.Knowledgebase.Articles.Delete(CType(TreeView1.SelectedNode.Tag, Integer), Nothing)
            TreeView1.SelectedNode?.Remove()
            ' After removal, the browser is refreshed only if another article node is now
            ' selected.
            If TreeView1.SelectedNode IsNot Nothing AndAlso TreeView1.SelectedNode.Level >= 1 Then
                ShowArticle(CInt(TreeView1.SelectedNode.Tag))
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub EditToolStripMenuItem_Click_1(sender As Object, e As EventArgs) Handles EditToolStripMenuItem.Click
        EditArticle()
    End Sub

    Private Sub AddToolStripMenuItem_Click_1(sender As Object, e As EventArgs) Handles AddToolStripMenuItem.Click
        AddArticle()
    End Sub

    Private Sub DeleteToolStripMenuItem_Click_1(sender As Object, e As EventArgs) Handles DeleteToolStripMenuItem.Click
        ' Repeats the Shown check on each click because the context menu item is never disabled.
        If Not IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_KNOWLEDGEBASE_DELETE") Then
            Exit Sub
        End If
        DeleteArticle()
    End Sub

    Private Sub PrintToolStripMenuItem_Click_1(sender As Object, e As EventArgs) Handles PrintToolStripMenuItem.Click
        PrintArticle()
    End Sub

    Private Sub ResetCurrentSearchToolStripMenuItem_Click_1(sender As Object, e As EventArgs) Handles ResetCurrentSearchToolStripMenuItem.Click
        ResetSearch()
    End Sub

    Private Sub tsbAddCategory_Click(sender As Object, e As EventArgs) Handles tsbAddCategory.Click
        AddCategory()
    End Sub

    Private Sub AddCategory()
        ' Passes 0 as the category Id, where EditCategory passes the selected category's Id.
        Dim frmCat As frmKBAddCategory = KBEditors.CreateKnowledgebaseCategoryEditView(0)
        If frmCat.ShowDialog = Windows.Forms.DialogResult.OK Then
            BuildTreeView()
        End If
        frmCat.Dispose()
        ' Runs whether or not the dialog was confirmed, selecting the first category so the
        ' article buttons have a target.
        If TreeView1.Nodes.Count > 0 Then
            TreeView1.SelectedNode = TreeView1.Nodes(0)
        End If
    End Sub

    Private Sub tsbEditCategory_Click(sender As Object, e As EventArgs) Handles tsbEditCategory.Click
        If TreeView1.Nodes.Count > 0 Then
            If TreeView1.SelectedNode IsNot Nothing Then
                ' ImageIndex 0 marks a category node, set in BuildTreeView.
                If TreeView1.SelectedNode.ImageIndex = 0 Then
                    EditCategory()
                Else
                    MessageBox.Show("No category selected.", "Edit Category Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                MessageBox.Show("No category selected.", "Edit Category Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            MessageBox.Show("There are no categories to edit.", "Edit Category Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub EditCategory()
        ' Node Name is the category Id as text, set as the key in BuildTreeView.
        Dim frmCat As frmKBAddCategory = KBEditors.CreateKnowledgebaseCategoryEditView(CType(TreeView1.SelectedNode.Name, Integer))
        If frmCat.ShowDialog = Windows.Forms.DialogResult.OK Then
            BuildTreeView()
        End If
        frmCat.Dispose()
    End Sub

    Private Sub tsbDeleteCategory_Click(sender As Object, e As EventArgs) Handles tsbDeleteCategory.Click
        If TreeView1.Nodes.Count > 0 Then
            If TreeView1.SelectedNode IsNot Nothing Then
                If TreeView1.SelectedNode.ImageIndex = 0 Then
                    DeleteCategory()
                Else
                    MessageBox.Show("No category selected.", "Delete Category Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                MessageBox.Show("No category selected.", "Delete Category Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            MessageBox.Show("There are no categories to delete.", "Delete Category Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub DeleteCategory()
        Try
            If TreeView1.SelectedNode.IsSelected = False Then
                MessageBox.Show("No category selected.", "Delete Category Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' The child count alone is not enough because an active search can hide a category's
            ' articles. The second check lists all articles in the category with empty filters.
            If TreeView1.SelectedNode.GetNodeCount(True) > 0 OrElse IXTETOR.Knowledgebase.Articles.List(CType(TreeView1.SelectedNode.Tag, Integer), "", "", Nothing).Count > 0 Then
                MessageBox.Show("This category has articles associated with it, please delete the articles before deleting the category.", "Delete Category Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            If MessageBox.Show("Delete the category " & TreeView1.SelectedNode.Text & "?", "Delete Category Error", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            ' Checks the child count again before deleting, and BuildTreeView then drops the
            ' removed category from the tree.
            If TreeView1.SelectedNode.GetNodeCount(True) = 0 Then
                IXTETOR.Knowledgebase.Categories.Delete(CType(TreeView1.SelectedNode.Tag, Integer), Nothing)
                BuildTreeView()
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub TreeView1_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick
        ' NodeMouseClick fires before the double-click and has already selected the node, so this
        ' opens the editor only for article nodes.
        If TreeView1.SelectedNode IsNot Nothing AndAlso TreeView1.SelectedNode.Level >= 1 Then
            EditArticle()
        End If
    End Sub

    Private Sub tsbHelp_Click(sender As Object, e As EventArgs) Handles tsbHelp.Click
        ' Opens the knowledge base help page through the shared help launcher.
        AquilaControls.PelviriaHelpButton.LaunchHelp("https://www.vendorhelp.example/Help/knowledgebase")
    End Sub
End Class
