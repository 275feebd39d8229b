' Provides a Windows Forms dialog that hosts a WPF formula editor beside a tree of merge fields
' that can be dragged out as "{FieldName}" text. The caller must set ReportType to a non-zero
' value, and may set Formula, before showing the form. Setting Formula pushes the text into the
' hosted view. Load checks ReportType and builds the tree from the merge fields for that report
' type. OK copies the view's text back into Formula and closes with DialogResult.OK. Cancel closes
' without reading the view.
Imports IXTETOR.db
Public Class frmReportFormulaEditor

#Region " Constructor code "

    Public Sub New()

        InitializeComponent()

        ' The Formula property and the OK handler cast ElementHost1.Child to this view type, so
        ' the host's child must stay this view.
        Dim fvw As New Pro.WPF.Views.Reports.Paperwork.FormulaEditorView

        ElementHost1.Child = fvw


    End Sub

#End Region

#Region " Editor code "

    ''' <summary>
    ''' Holds the value last assigned to Formula. Edits made in the view only reach it when OK is
    ''' clicked.
    ''' </summary>
    Private _Formula As String

    Public Property Formula() As String
        Get
            Return _Formula
        End Get
        Set(ByVal Value As String)
            _Formula = Value
            ' Also writes the value into the hosted view, so setting Formula before showing the
            ' dialog preloads the editor.
            CType(ElementHost1.Child, Pro.WPF.Views.Reports.Paperwork.FormulaEditorView).Formula = Value
        End Set
    End Property

    ''' <summary>
    ''' Zero serves as the not-set value that the Load handler rejects.
    ''' </summary>
    Private _ReportType As IXTETOR.Paperwork.ReportTypes = CType(0, IXTETOR.Paperwork.ReportTypes)

    Public Property ReportType() As IXTETOR.Paperwork.ReportTypes
        Get
            Return _ReportType
        End Get
        Set(ByVal value As IXTETOR.Paperwork.ReportTypes)
            _ReportType = value
        End Set
    End Property

#End Region

#Region " Event Handlers "

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Goes through the property setter, so the view's text is written back to the view as well
        ' as stored. Callers read Formula after the dialog returns OK.
        Formula = CType(ElementHost1.Child, Pro.WPF.Views.Reports.Paperwork.FormulaEditorView).Formula
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Formula keeps whatever value the caller assigned.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmReportFormulaEditor_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Throwing here means callers must assign ReportType before Show or ShowDialog.
        If ReportType = CType(0, IXTETOR.Paperwork.ReportTypes) Then
            Throw New Exception("ReportType must be initialised!")
        End If

        PopulateFieldExplorer()

    End Sub

#End Region

#Region " Field Explorer "
    ''' <summary>
    ''' Splits each merge field's dotted FieldName into segments. Every segment except the last is
    ''' found by text anywhere in the tree, or inserted under the entity node if not found. The last
    ''' segment becomes a leaf that shows Description and holds the field in Tag. For example,
    ''' "Order.Total" finds the root "Order" node, then adds the leaf under it.
    ''' </summary>
    Private Sub PopulateFieldExplorer()

        Try
            ' Clear the treeview 
            tvFieldExplorer.Nodes.Clear()


            Dim tnEntity As TreeNode = Nothing
            Dim tnGeneral As TreeNode = Nothing

            ' Group nodes use image 0 and field leaves use image 3.
            Select Case ReportType

                Case IXTETOR.Paperwork.ReportTypes.OrderSamePageStock
                    tnEntity = tvFieldExplorer.Nodes.Add("Order")
                    tnEntity.ImageIndex = 0
                    tnEntity.SelectedImageIndex = 0

                    tnGeneral = tvFieldExplorer.Nodes.Add("General")
                    tnGeneral.ImageIndex = 0
                    tnGeneral.SelectedImageIndex = 0

                Case IXTETOR.Paperwork.ReportTypes.ProductSamePageStock
                    tnEntity = tvFieldExplorer.Nodes.Add("Product")
                    tnEntity.ImageIndex = 0
                    tnEntity.SelectedImageIndex = 0

                    tnGeneral = tvFieldExplorer.Nodes.Add("General")
                    tnGeneral.ImageIndex = 0
                    tnGeneral.SelectedImageIndex = 0

                Case IXTETOR.Paperwork.ReportTypes.CustomerSamePageStock
                    tnEntity = tvFieldExplorer.Nodes.Add("Customer")
                    tnEntity.ImageIndex = 0
                    tnEntity.SelectedImageIndex = 0

                    tnGeneral = tvFieldExplorer.Nodes.Add("General")
                    tnGeneral.ImageIndex = 0
                    tnGeneral.SelectedImageIndex = 0


                Case IXTETOR.Paperwork.ReportTypes.PurchasesSamePageStock
                    tnEntity = tvFieldExplorer.Nodes.Add("Purchase")
                    tnEntity.ImageIndex = 0
                    tnEntity.SelectedImageIndex = 0

                    tnGeneral = tvFieldExplorer.Nodes.Add("General")
                    tnGeneral.ImageIndex = 0
                    tnGeneral.SelectedImageIndex = 0

                ' Only the General root is created here, so tnEntity stays Nothing.
                Case IXTETOR.Paperwork.ReportTypes.General
                    tnGeneral = tvFieldExplorer.Nodes.Add("General")
                    tnGeneral.ImageIndex = 0
                    tnGeneral.SelectedImageIndex = 0

            End Select


            Dim pwMergeFields As List(Of ReportMergeField)
            pwMergeFields = IXTETOR.Paperwork.MergeFields.List(ReportType, Nothing)

            For Each dr As ReportMergeField In pwMergeFields

                Dim EntityAndName() As String = dr.FieldName.Split(CType(".", Char))
                Dim FieldName As String = EntityAndName(EntityAndName.GetUpperBound(0))

                Dim tn As TreeNode = Nothing
                For nIndex As Integer = 0 To EntityAndName.GetUpperBound(0)
                    If nIndex = EntityAndName.GetUpperBound(0) Then

                        Dim tnChild As New TreeNode(dr.Description)
                        tnChild.Tag = dr
                        tnChild.ImageIndex = 3
                        tnChild.SelectedImageIndex = 3
                        tn.Nodes.Add(tnChild)
                        Exit For

                    End If


                    ' The whole tree is searched and the first match wins, so any existing node
                    ' with the same text is reused as the parent.
                    tn = FindTreeNodeByName(tvFieldExplorer, EntityAndName(nIndex))
                    If tn Is Nothing Then
                        ' Inserting at index 0 places newly created groups ahead of the entity
                        ' node's existing children.
                        tn = tnEntity.Nodes.Insert(0, EntityAndName(nIndex))
                        tn.ImageIndex = 0
                        tn.SelectedImageIndex = 0
                    End If

                Next

            Next

            pwMergeFields = New List(Of ReportMergeField)

            For Each dr As IXTETOR.db.ReportMergeField In pwMergeFields

                Dim EntityAndName() As String = dr.FieldName.Split(CType(".", Char))
                Dim FieldName As String = EntityAndName(EntityAndName.GetUpperBound(0))

                Dim tn As TreeNode = Nothing
                For nIndex As Integer = 0 To EntityAndName.GetUpperBound(0)
                    If nIndex = EntityAndName.GetUpperBound(0) Then

                        Dim tnChild As New TreeNode(dr.Description)
                        tnChild.Tag = dr
                        tnChild.ImageIndex = 3
                        tnChild.SelectedImageIndex = 3
                        tn.Nodes.Add(tnChild)
                        Exit For

                    End If


                    tn = FindTreeNodeByName(tvFieldExplorer, EntityAndName(nIndex))
                    If tn Is Nothing Then
                        tn = tvFieldExplorer.Nodes.Add(EntityAndName(nIndex))
                        tn.ImageIndex = 0
                        tn.SelectedImageIndex = 0
                    End If

                Next

            Next

            ' Expands the entity root when there is one, otherwise the General root.
            If tnEntity Is Nothing Then
                tnGeneral.Expand()
            Else
                tnEntity.Expand()
            End If

            tvFieldExplorer.SelectedNode = tvFieldExplorer.Nodes(0)

        Catch eX As Exception
            ' Any failure is reported in a message box, and the tree keeps whatever nodes were
            ' added before the error.
            MessageBox.Show(eX.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Checks each root node's text and then searches that root's subtree with FindNode,
    ''' depth-first in display order. Returns Nothing if no node's text matches.
    ''' </summary>
    Private Function FindTreeNodeByName(ByVal tv As TreeView, ByVal Name As String) As TreeNode

        For Each tn As TreeNode In tv.Nodes
            If tn.Text = Name Then
                Return tn
            End If
            Dim tnTarget As TreeNode = FindNode(tn, Name)
            If tnTarget IsNot Nothing Then Return tnTarget
        Next
        Return Nothing     ' didn't find it

    End Function

    ''' <summary>
    ''' Recursive pre-order search: this node first, then each child subtree in order.
    ''' </summary>
    Private Function FindNode(ByVal tn As TreeNode, ByVal Name As String) As TreeNode
        If tn.Text = Name Then
            Return tn
        Else
            For Each tnChild As TreeNode In tn.Nodes
                Dim tnTarget As TreeNode = FindNode(tnChild, Name)
                If tnTarget IsNot Nothing Then Return tnTarget
            Next
        End If
        Return Nothing     ' didn't find it
    End Function
#End Region

    Private Sub tvFieldExplorer_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles tvFieldExplorer.ItemDrag
        Try
            Dim dr As ReportMergeField

            Dim MergeField As New IXTETOR.Paperwork.MergeFields.PaperworkMergeField

            ' Group nodes carry no Tag, so the cast yields Nothing and the drag is ignored. Only
            ' field leaves can be dragged.
            dr = CType(e.Item.tag, ReportMergeField)
            If dr Is Nothing Then Exit Sub

            ' Wraps the full dotted name in braces, so "Order.Total" is dragged as
            ' "{Order.Total}".
            tvFieldExplorer.DoDragDrop("{" & dr.FieldName & "}", DragDropEffects.Copy)
        Catch eX As Exception
            MessageBox.Show(eX.ToString())
        End Try
    End Sub

    Private Sub txtFormula_DragDrop(sender As Object, e As DragEventArgs)

    End Sub

    ''' <summary>
    ''' Accepts the drop as a copy, which matches the only effect the tree offers in ItemDrag.
    ''' </summary>
    Private Sub txtFormula_DragEnter(sender As Object, e As DragEventArgs)
        e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub txtFormula_DragOver(sender As Object, e As DragEventArgs)
        e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        ' Opens the help page for the formula editor through the shared help-button helper.
        AquilaControls.PelviriaHelpButton.LaunchHelp("https://www.vendor.example/Help/paperwork_designer_formula_editor")
    End Sub
End Class
