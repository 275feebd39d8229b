''' <summary>
''' Dialog for creating or editing a knowledge base article: the caller sets Reason and, for an
''' edit, Content, Title, Keywords and CategoryId before showing it, then reads the properties back
''' afterwards. Load binds the category list and fills the controls, and the OK handler copies the
''' controls back into the properties. Validation and closing share the _valid flag: OK clears it
''' when the title is blank, and the next FormClosing cancels that close and resets the flag, so the
''' dialog stays open once.
''' </summary>
Public Class frmKBEdit

    Enum Reasons
        rsnEdit
        rsnNew
    End Enum


#Region " Properties "


    Public Property Reason As Reasons
    Private _valid As Boolean = True

    Public Property Content() As String = String.Empty
    Public Property Category() As String = String.Empty
    Public Property CategoryId() As Integer
    Public Property Keywords() As String = String.Empty
    Public Property Title() As String = String.Empty

    Private Sub ValidateData()
        If txtTitle.Text.Trim = "" Then
            MessageBox.Show("Please enter a title for this article", "Title", MessageBoxButtons.OK, MessageBoxIcon.Error)
            _valid = False
        End If
    End Sub

#End Region

    Private Sub frmKBEdit_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Not _valid Then
            ' the user pressed OK so verify the data
            _valid = True
            e.Cancel = True
        End If
    End Sub

    Private Sub frmKBEdit_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' load categories
        Dim LCategories = IXTETOR.Knowledgebase.Categories.List(Nothing)
        cbCategory.DataSource = LCategories
        cbCategory.DisplayMember = "Description"
        cbCategory.ValueMember = "CategoryId"
        ' Selecting by CategoryId only works after DataSource and ValueMember are set, since
        ' SelectedValue is matched against each item's CategoryId.
        cbCategory.SelectedValue = CategoryId

        If Reason = Reasons.rsnEdit Then
            InitEdit()
        Else
            InitNew()
        End If

        AxXHTMLEditor1.Styles = System.AppDomain.CurrentDomain.BaseDirectory & "styles.xml"

    End Sub

    Private Sub InitEdit()
        AxXHTMLEditor1.Value = Content
        txtTitle.Text = Title
        txtKeywords.Text = Keywords
        Me.Text = "Edit KB Article"
    End Sub

    Private Sub InitNew()
        Me.Text = "New KB Article"
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        ' Resetting the flag lets this close go through even after a failed OK.
        _valid = True
        Me.Close()
    End Sub

    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        ValidateData()
        Category = cbCategory.Text
        ' With no item selected, SelectedValue is Nothing and CInt yields 0.
        CategoryId = CInt(cbCategory.SelectedValue)
        Keywords = txtKeywords.Text.Trim
        Content = AxXHTMLEditor1.Value
        Title = txtTitle.Text.Trim
        ' implicit close after ok is clicked
    End Sub

End Class
