' Toolbar handlers for the report designer. One group edits the hide and value formulas of the
' selected controls. Another edits which users may print the report, and two more set the invoice
' and hierarchy flags. Copy and paste of controls go through the clipboard as JSON. The handlers
' share the SelectedControls list and the HasChanges flag. Ctrl+C and Ctrl+V are caught in
' ProcessCmdKey: copy turns the selected controls into ReportElement records under a private
' clipboard format, and paste reads that same format back into the currently selected section.
Imports IXTETOR
Imports AquilaControls
Imports IXTETOR.Paperwork

Partial Public Class frmPelviriaReportDesigner
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region


#Region "Form Events"


    ''' <summary>
    ''' Set only by the toolbar toggles below, each of which also marks the report as changed.
    ''' </summary>
    Private IsInvoice As Boolean
    Private RenderHierarchies As Boolean

#End Region

    ''' <summary>
    ''' HIDE FORMULA
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsbHideFormula_Click(sender As Object, e As EventArgs) Handles tsbHideFormula.Click


        Try

            If SelectedControls.Count = 0 Then Return

            ' The editor is seeded from the first selected control only, but on OK its formula is
            ' written to every selected control.
            Dim frm As New frmReportFormulaEditor

            frm.Formula = SelectedControls.First.HideFormula
            frm.ReportType = SelectedControls.First.ReportTypeId

            Dim dr As DialogResult = frm.ShowDialog
            If dr = Windows.Forms.DialogResult.OK Then
                SelectedControls.ForEach(Sub(x) x.HideFormula = frm.Formula)
            End If

            ' A form shown with ShowDialog is not disposed when it closes, so it is released here.
            frm.Dispose()

            ' The icon reflects the first control's formula after the dialog, so a cancelled edit
            ' shows the formula that was already there.
            If String.IsNullOrEmpty(SelectedControls.First.HideFormula) Then
                tsbHideFormula.Image = My.Resources.code_javascript_black_view
            Else
                tsbHideFormula.Image = My.Resources.code_javascript_view
            End If


        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' RESULT FORMULA
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsbValueFormula_Click(sender As Object, e As EventArgs) Handles tsbValueFormula.Click


        Try

            If SelectedControls.Count = 0 Then Return

            ' Same pattern as the hide formula: the first control seeds the editor and OK applies
            ' the result to all selected controls.
            Dim frm As New frmReportFormulaEditor

            frm.Formula = SelectedControls.First.ValueFormula
            frm.ReportType = SelectedControls.First.ReportTypeId

            Dim dr As DialogResult = frm.ShowDialog
            If dr = Windows.Forms.DialogResult.OK Then
                SelectedControls.ForEach(Sub(x) x.ValueFormula = frm.Formula)
            End If

            frm.Dispose()

            ' A black icon means the first selected control has no value formula.
            If String.IsNullOrEmpty(SelectedControls.First.ValueFormula) Then
                tsbValueFormula.Image = My.Resources.code_javascript_black_sum
            Else
                tsbValueFormula.Image = My.Resources.code_javascript_sum
            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    Private Sub tsbReportPermissions_Click(sender As Object, e As EventArgs) Handles tsbReportPermissions.Click
        Dim frm As New frmReportPermissions
        frm.UserList = UsersWithPermission
        Dim dr = frm.ShowDialog
        ' Any result other than Cancel is accepted. Closing the window with its close box yields
        ' Cancel and discards the edited list.
        If dr <> DialogResult.Cancel Then
            UsersWithPermission = frm.UserList
            HasChanges = True
        End If
        frm.Dispose()
    End Sub

        ''' <summary>The description the print permission of a paperwork is listed under.</summary>
    Private Shared Function PermissionDescription(ByVal reportId As Integer) As String
        ' The permission is listed as "Print " followed by the paperwork's description.
        Return "Print " & Global.IXTETOR.Paperwork.Description(reportId)
    End Function

    Private Sub SaveUsersPermissions()
        Dim perm As String = Paperwork.PermissionMnemonic(ReportId)

        ' The permission is registered first so that it exists before it is revoked and granted
        ' below.
        Users.Permissions.Add(perm, PermissionDescription(ReportId), 18)

        ' Revoking from everyone and then granting to the list makes the stored grants match the
        ' list exactly. For example, with the list {3, 7}, a user 5 who had the permission loses
        ' it, and 3 and 7 end up holding it.
        Users.Permissions.RevokeForAllUsers(perm)

        For Each u As Integer In UsersWithPermission
            Users.Permissions.Grant(u, perm)
        Next

    End Sub

    Private Sub tsbHelp_Click(sender As Object, e As EventArgs) Handles tsbHelp.Click
        PelviriaHelpButton.LaunchHelp("https://docs.example/Help/paperwork_designer_overview")
    End Sub

    Private Sub tsbIsInvoice_CheckedChanged(sender As Object, e As EventArgs) Handles tsbIsInvoice.CheckedChanged
        IsInvoice = tsbIsInvoice.Checked
        HasChanges = True
    End Sub

    Private Sub tsbRenderHierarchy_CheckedChanged(sender As Object, e As EventArgs) Handles tsbRenderHierarchy.CheckedChanged
        RenderHierarchies = tsbRenderHierarchy.Checked
        HasChanges = True
    End Sub

    Private Function SelectedControlsAreAllSameType() As Boolean

        ' True only when every selected control shares one DataTypeId. Two text controls and an
        ' image give two groups, so the result is False, and an empty selection gives zero groups,
        ' also False.
        Return SelectedControls.GroupBy(Function(x) x.DataTypeId).Count = 1

    End Function

    Public Sub DeselectAllControls()

        ' Each control's selected flag is cleared while the list still holds it; once the list is
        ' emptied those controls can no longer be reached from here.
        SelectedControls.ForEach(Sub(x) x.ControlSelected = False)
        ClearSelectedControls()

    End Sub

    Private Sub frmPelviriaReportDesigner_Shown(sender As Object, e As EventArgs) Handles Me.Shown

    End Sub

    Public Function ShiftKeyPressed() As Boolean
        ' A bitwise test, so Shift still counts when Ctrl or Alt is held with it.
        Return (Control.ModifierKeys And Keys.Shift) = Keys.Shift
    End Function

    ' Handle keyboard shortcuts for copy/paste
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        ' The key match is exact, so Ctrl+Shift+C does not match and falls through to the base
        ' handler. Returning True consumes the keystroke, so the focused child control never sees
        ' it.
        If keyData = (Keys.Control Or Keys.C) Then
            CopySelectedControlsToClipboard()
            Return True
        ElseIf keyData = (Keys.Control Or Keys.V) Then
            PasteSelectedControlsFromClipboard()
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Copies selected controls to clipboard using JSON serialization
    ''' </summary>
    Private Sub CopySelectedControlsToClipboard()
        If SelectedControls Is Nothing OrElse SelectedControls.Count = 0 Then Return

        Try
            ' Convert selected controls to ReportElement objects
            Dim reportElements As New List(Of db.ReportElement)()

            For Each reportControl As PelviriaReportControlBase In SelectedControls
                ' Update control position before serialization to preserve the latest location
                ' Use RecordPositionNoHasChanges to avoid triggering HasChanges flag
                reportControl.RecordPositionNoHasChanges()

                ' Create ReportElement
                Dim element As db.ReportElement = reportControl.CreateReportElement
                ' Each element is built after its position has been recorded, so the copy carries
                ' the control's current location.
                reportElements.Add(element)
            Next

            ' Serialize to JSON
            Dim jsonString As String = Helpers.SerialiseToJson(reportElements)

            ' Copy JSON to clipboard with format name
            Dim clipboardData As New DataObject()
            ' The paste handler looks only for this format name, so clipboard content from other
            ' programs is ignored.
            clipboardData.SetData("PelviriaReportControls", jsonString)
            ' Passing True keeps the data on the clipboard after the application exits.
            Clipboard.SetDataObject(clipboardData, True)

        Catch ex As Exception
            MessageBox.Show($"Failed to copy controls: {ex.Message}", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Pastes controls from clipboard using JSON deserialization
    ''' </summary>
    Private Sub PasteSelectedControlsFromClipboard()
        Try
            ' Get JSON from clipboard
            Dim clipboardData As IDataObject = Clipboard.GetDataObject()
            If clipboardData Is Nothing OrElse Not clipboardData.GetDataPresent("PelviriaReportControls") Then
                Return ' No Pelviria controls in clipboard
            End If

            ' The data stored by copy is a JSON string, so ToString returns it unchanged.
            Dim jsonString As String = clipboardData.GetData("PelviriaReportControls").ToString()
            If String.IsNullOrEmpty(jsonString) Then Return

            ' Deserialize back to ReportElement objects
            Dim reportElements As List(Of db.ReportElement) = Helpers.DeserialiseFromJson(Of List(Of db.ReportElement))(jsonString)

            ' Create new controls from ReportElements
            If reportElements IsNot Nothing Then
                ' Every pasted element goes into whichever section is selected at paste time,
                ' whatever section it was copied from.
                For Each element As db.ReportElement In reportElements
                    ' Set the section ID to match the target section
                    element.ReportSectionId = SectionManager.SelectedSection.Data.SectionId

                    ' Add to section manager
                    SectionManager.SelectedSection.AddReportElement(element)
                Next
                ' HasChanges is set whenever the JSON yields a list, even an empty one.
                HasChanges = True

            End If

        Catch ex As Exception
            MessageBox.Show($"Failed to paste controls: {ex.Message}", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
