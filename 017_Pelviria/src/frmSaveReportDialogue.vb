''' <summary>
''' Lets the user pick or type a name to save a report under. On load it lists the existing reports
''' of the type given in ReportTypeId. OK, or a double-click on a list entry, checks the name
''' against those entries before closing with DialogResult.OK. ReportTypeId must be set before the
''' form is shown, and an overwrite the user confirms deletes the existing report at once, before
''' the caller sees the result.
''' </summary>
Public Class frmSaveReportDialogue
   

    Private _ReportTypeId As String = String.Empty
    Property ReportTypeId() As String
        Get
            Return _ReportTypeId
        End Get
        Set(ByVal value As String)
            _ReportTypeId = value
        End Set
    End Property

    Private _ReportId As Integer
    Property ReportId() As Integer
        Get
            Return _ReportId
        End Get
        Set(ByVal value As Integer)
            _ReportId = value
        End Set
    End Property

    Private Sub frmLoadReportDialogue_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load refuses to run without a report type, because the listing below is filtered by it.
        If ReportTypeId = String.Empty Then
            Throw New Exception("ReportTypeId must be initialised!")
        End If

        ' ReportTypeId must hold a numeric string; anything else makes CInt throw here before the
        ' value is cast to ReportTypes.
        Dim Reports As List(Of IXTETOR.db.Report) = IXTETOR.Paperwork.List(CType(CInt(ReportTypeId), IXTETOR.Paperwork.ReportTypes), Nothing)
        For Each report As IXTETOR.db.Report In Reports

            Dim ReportDetails As New ListBoxReportItem(report.ReportDescription, CInt(report.ReportId))
            Me.ListBox1.Items.Add(ReportDetails)
        Next

    End Sub

    Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        ' This copies the selected name into txtName, then runs the same checks as Save.
        If Me.ListBox1.SelectedItem IsNot Nothing Then
            Me.txtName.Text = CType(Me.ListBox1.SelectedItem, ListBoxReportItem).ReportDescription
        End If
        ' This runs even when nothing is selected, so the OK checks then apply to whatever text is
        ' already typed.
        btnOK_Click(Me, Nothing)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        If String.IsNullOrEmpty(Me.txtName.Text) Then
            MessageBox.Show("Please enter a name for the report.")
            Return
        End If

        ' Only the first entry whose description equals the typed name is acted on. Choosing No
        ' leaves the dialogue open with no result set.
        For Each Item As ListBoxReportItem In Me.ListBox1.Items
            If Item.ReportDescription = Me.txtName.Text Then
                If MessageBox.Show("There is already a report with this name in Pelviria, do you want to overwrite the existing report?", "Report Already Exists", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                Else
                    ' The existing report is deleted here, before the dialogue closes and before
                    ' the caller does its own save.
                    IXTETOR.Paperwork.Delete(Item.ReportId, Nothing)
                    Exit For
                End If

            End If
        Next

        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Pairs a report description with its id; ToString supplies the text the ListBox displays.
    ''' </summary>
    Private Class ListBoxReportItem

        Public ReportDescription As String
        Public ReportId As Integer
   
        Sub New(ByVal Description As String, ByVal Id As Integer)
            ReportDescription = Description
            ReportId = Id
        End Sub

        Public Overrides Function ToString() As String
            Return ReportDescription
        End Function

    End Class


End Class
