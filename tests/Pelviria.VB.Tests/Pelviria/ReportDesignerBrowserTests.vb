Imports System.Reflection
Imports System.Windows.Forms
Imports IXTETOR.db
Imports Pelviria

''' <summary>
''' The Paperwork Designer's report browser goes on answering selections after a report's delete has failed.
''' </summary>
Public Class ReportDesignerBrowserTests

    <Fact>
    Public Sub FailedDeleteLeavesTheBrowserAnsweringSelections()
        Using designer As New frmPelviriaReportDesigner(), answer As New Timer With {.Interval = 100}
            ' Every question and message is answered Yes (or OK).
            AddHandler answer.Tick, Sub() Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList().ForEach(Sub(f) f.DialogResult = DialogResult.Yes)
            answer.Start()
            Dim browser = CType(designer.Controls.Find("tvReportBrowser", True).Single(), TreeView)
            ' The tree raises its selection events once it has a window.
            browser.Handle.ToString()
            Dim deleteButton = CType(GetType(frmPelviriaReportDesigner).GetProperty("tbBrowserDeleteReport", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(designer), ToolStripButton)
            ' A saved report is selected; no server is reached here, so its delete throws.
            Dim node = browser.Nodes(3).Nodes.Add("Job sheet")
            browser.SelectedNode = node
            node.Tag = New Report With {.ReportId = 5, .ReportDescription = "Job sheet", .ReportTypeId = IXTETOR.Paperwork.ReportTypes.General}
            Assert.True(deleteButton.Enabled)

            deleteButton.PerformClick()
            browser.SelectedNode = browser.Nodes(0)

            ' Selecting a category unloads the report and turns its buttons off.
            Assert.False(deleteButton.Enabled)
        End Using
    End Sub

End Class
