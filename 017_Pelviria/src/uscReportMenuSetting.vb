' A user control that edits how one report appears on one menu. The host must set ReportId and
' MenuId before the control loads. Load then copies any existing ReportsMenu entry into the check
' boxes and numeric fields. The formula button edits a pre-print formula that is kept in memory
' until Save. Save replaces the stored entry by deleting it and adding a new one built from the
' controls. Errors are shown in message boxes rather than thrown.
Imports IXTETOR
Imports IXTETOR.Paperwork
Imports IXTETOR.db
Imports System.Windows.Forms

Public Class uscReportMenuSetting
    Private _ReportId As Integer = 0
    Private _MenuId As Integer = 0
    ''' <summary>
    ''' Holds the entry read during Load and stays Nothing when the report is not on the menu. Save
    ''' reads the store again rather than using this field.
    ''' </summary>
    Private ReportMenu As IXTETOR.db.ReportsMenu = Nothing
    ''' <summary>
    ''' Carries the pre-print formula from Load, through the formula editor, to Save. It is the only
    ''' saved value that does not come from a control.
    ''' </summary>
    Private Formula As String = String.Empty

    Public Property ReportId() As Integer
        Get
            Return _ReportId
        End Get
        Set(ByVal Value As Integer)
            _ReportId = Value
        End Set
    End Property

    Public Property MenuId() As Integer
        Get
            Return _MenuId
        End Get
        Set(ByVal Value As Integer)
            _MenuId = Value
        End Set
    End Property


    Private Sub uscReportMenuSetting_Load( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles MyBase.Load
        Try

            'if the default values are not set, is always an internal coding error
            If ReportId = 0 Then Throw New Exception("ReportId must be initialised!")
            If MenuId = 0 Then Throw New Exception("MenuId must be initialised!")

            ' The group box caption is the menu's description, whether or not the report is on
            ' that menu.
            Me.GroupBox1.Text = Menus.Menu(MenuId).MenuDescription

            ReportMenu = Menus.Menu(ReportId, MenuId, Nothing)

            If ReportMenu Is Nothing Then
                Return  ' is not assigned to the menu
            End If

            ' An existing entry means the report is on the menu, so Enabled is ticked. Nullable
            ' fields that are unset fall back to False or 0.
            cbEnabled.Checked = True
            cbSeparatorBefore.Checked = If(ReportMenu.DividerBefore, False)
            cbSeparatorAfter.Checked = If(ReportMenu.DividerAfter, False)
            cbFlyout.Checked = If(ReportMenu.FlyOutMenu, False)
            nudSortOrder.Value = If(ReportMenu.SortOrder, 0)
            ' A stored quantity of Nothing or 0 shows as 1. For example, 3 shows as 3 and Nothing
            ' shows as 1.
            nudPrintQty.Value = IIf(If(ReportMenu.PrintQty, 0) = 0, 1, If(ReportMenu.PrintQty, 0))
            cbPromptForPrintQty.Checked = If(ReportMenu.PromptForQty, False)
            cbPreviewBeforePrinting.Checked = If(ReportMenu.PreviewBeforePrint, False)

            Formula = If(ReportMenu.PrePrintFormula, String.Empty)
            ' The button image shows whether a formula exists: index 0 when it is empty and index
            ' 1 otherwise.
            If String.IsNullOrEmpty(Formula) Then
                btnFormula.ImageIndex = 0
            Else

                btnFormula.ImageIndex = 1
            End If


        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Public Sub Save()
        Dim previous As IXTETOR.db.ReportsMenu = Nothing
        Dim deleted As Boolean = False
        Try

            ' The current entry is captured before the delete so the Catch block can put it back.
            previous = Menus.Menu(ReportId, MenuId, Nothing)
            Menus.Delete(ReportId, MenuId, Nothing)
            ' Restoring happens only if Delete succeeded. If there was no previous entry, a failed
            ' Add leaves the menu without one.
            deleted = True

            ' When Enabled is unticked, no new entry is added, so Save removes the report from
            ' this menu.
            If cbEnabled.Checked Then

                Menus.Add(New IXTETOR.db.ReportsMenu With { _
                                            .ReportId = ReportId, _
                                            .MenuId = MenuId, _
                                            .DividerBefore = cbSeparatorBefore.Checked, _
                                            .DividerAfter = cbSeparatorAfter.Checked, _
                                            .FlyOutMenu = cbFlyout.Checked, _
                                            .SortOrder = nudSortOrder.Value, _
                                            .PrintQty = nudPrintQty.Value, _
                                            .PromptForQty = cbPromptForPrintQty.Checked, _
                                            .PreviewBeforePrint = cbPreviewBeforePrinting.Checked, _
                                            .PrePrintFormula = Formula _
                                            }, Nothing)

            End If

        Catch ex As Exception
            ' Errors are only shown, so the caller cannot tell that Save failed.
            ' The entry that was deleted is put back so the menu keeps its previous state.
            If deleted AndAlso previous IsNot Nothing Then
                Try
                    Menus.Add(previous, Nothing)
                Catch restoreEx As Exception
                    MessageBox.Show(restoreEx.ToString)
                End Try
            End If
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub cbEnabled_CheckedChanged( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles cbEnabled.CheckedChanged
        ' Only the group box's direct child controls follow the Enabled box. The Enabled box
        ' itself stays usable so the user can turn it back on.
        For Each ctrl As Control In GroupBox1.Controls
            If Not (ctrl Is cbEnabled) Then
                ctrl.Enabled = cbEnabled.Checked
            End If
        Next
    End Sub

    Private Sub GroupBox1_Enter( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles GroupBox1.Enter

    End Sub

    '***** Edit Report Formula 
    Private Sub btnFormula_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles btnFormula.Click


        Dim form As New frmReportFormulaEditor

        form.Formula = Me.Formula
        ' The editor receives the current formula and the report's type, which is looked up by
        ' ReportId.
        form.ReportType = Global.IXTETOR.Paperwork.Report(ReportId, Nothing).ReportTypeId

        ' Only OK replaces the formula. The new value and its button image are not stored until
        ' Save is called.
        If form.ShowDialog = DialogResult.OK Then
            Me.Formula = form.Formula
        End If

        ' The form is disposed explicitly because a form shown with ShowDialog is not disposed
        ' when it closes.
        form.Dispose()

    End Sub


End Class
