Imports System.Reflection
Imports System.Windows.Forms
Imports Pelviria

''' <summary>
''' A text element's editor commits what was typed when it loses focus, even while the element is still selected.
''' </summary>
Public Class ReportTextBoxEditTests

    <Fact>
    Public Sub EditorLosingFocusWhileSelectedCommitsTheText()
        Using element As New PelviriaReportControlTextBox(1, 1)
            element.ControlSelected = True
            element.TextBox.Visible = True
            element.TextBox.Text = "Invoice"
            GetType(Control).GetMethod("OnLostFocus", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(element.TextBox, {EventArgs.Empty})
            Assert.Equal("Invoice", element.Text)
        End Using
    End Sub

End Class
