''' <summary>
''' Adds a new knowledge base category or renames an existing one, depending on the Reason property.
''' The caller sets Reason, and for edits Category and CategoryId, before the form loads. Load uses
''' these values to prefill the text box and pick the title, and OK routes to the edit or add path.
''' Both paths reject blank input. On success they set DialogResult to OK and close, so the caller
''' can tell that a record was saved.
''' </summary>
Public Class frmKBAddCategory

    Private ctx As IXTETOR.db.PelviriaEntities

    ' Member variables
    Private _Reason As Reasons
    Private _Category As String = String.Empty
    ''' <summary>
    ''' Identifies the category that EditCategory updates; the add path never reads it.
    ''' </summary>
    Private _CategoryId As Integer

    ' Constructor
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

#Region "Enumerations"

    ''' <summary>
    ''' rsnEdit is declared first, so its value is 0 and an unset Reason opens the dialog in edit
    ''' mode.
    ''' </summary>
    Enum Reasons
        rsnEdit
        rsnNew
    End Enum

#End Region

#Region "Members"

    Public Property Reason() As Reasons
        Get
            Return _Reason
        End Get
        Set(ByVal value As Reasons)
            _Reason = value
        End Set
    End Property

    Public Property Category() As String
        Get
            Return _Category
        End Get
        Set(ByVal Value As String)
            _Category = Value
        End Set
    End Property

    Public Property CategoryId() As Integer
        Get
            Return _CategoryId
        End Get
        Set(ByVal Value As Integer)
            _CategoryId = Value
        End Set
    End Property

#End Region

#Region "Saving"

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' Any value other than rsnEdit falls through to adding a new category.
        Select Case Reason

            Case Reasons.rsnEdit
                EditCategory()
            Case Else
                NewCategory()

        End Select

    End Sub

    Private Sub EditCategory()

        Try

            ' Trim makes whitespace-only input count as blank; returning here leaves the dialog
            ' open with no result set, so the user can correct the text.
            If txtAddNewCategory.Text.Trim = "" Then
                MessageBox.Show("Please enter a new category description", "Edit category", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            Else
                IXTETOR.Knowledgebase.Categories.Update(_CategoryId, _
                                                    txtAddNewCategory.Text.Trim, Nothing)

                ' Indicate a category record has been saved
                Me.DialogResult = DialogResult.OK
                ' Close form
                Me.Close()

            End If


        Catch ex As Exception

            Throw ex

        End Try


    End Sub

    Private Sub NewCategory()

        Try

            If txtAddNewCategory.Text.Trim = "" Then
                MessageBox.Show("Please enter an category description", "Add new category", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            Else
                ' The trimmed text is what gets stored, so leading and trailing spaces never reach
                ' the record.
                IXTETOR.Knowledgebase.Categories.Add(txtAddNewCategory.Text.Trim, Nothing)

                ' Indicate a category record has been added
                Me.DialogResult = DialogResult.OK
                ' Close form
                Me.Close()

            End If

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

#End Region

#Region "Cancel"

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        ' Indicate a category record has not been saved
        Me.DialogResult = DialogResult.Cancel

        ' Close form

        Me.Close()

    End Sub

#End Region

#Region "Form events"

    Private Sub frmKBAddCategory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Reason = Reasons.rsnEdit Then
            txtAddNewCategory.Text = Category
            Me.Text = "Edit Knowledge Base Category"
        Else
            Me.Text = "Add Knowledge Base Category"
        End If

        ' Builds a fresh data context from the global OData service address each time the form
        ' loads.
        ctx = New IXTETOR.db.PelviriaEntities(New Uri(Globals.gODataContextURI))

    End Sub

#End Region

#Region "Form shown"

    Private Sub frmKBAddCategory_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' Focus is set in Shown rather than Load because a control can only take focus once the
        ' form is visible.
        txtAddNewCategory.Focus()

    End Sub

#End Region

End Class
