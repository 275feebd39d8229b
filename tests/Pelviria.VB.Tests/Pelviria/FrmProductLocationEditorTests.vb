Imports System.Reflection
Imports System.Windows.Forms
Imports IXTETOR.db
Imports Pelviria

''' <summary>
''' The location editor keeps the location its caller preselected and hands it back on close.
''' </summary>
Public Class FrmProductLocationEditorTests

    <Fact>
    Public Sub ShownKeepsThePreselectedLocation()
        Using editor As New frmProductLocationEditor With {.LocationId = 2}
            ' Bound and preselected as Load does with the server's list.
            Dim list = CType(editor.Controls.Find("lbLocations", True).Single(), ListBox)
            list.DataSource = New List(Of ProductLocation) From {New ProductLocation With {.LocationId = 1, .Description = "Shop"},
                                                                New ProductLocation With {.LocationId = 2, .Description = "Store room"}}
            list.ValueMember = "LocationId"
            list.DisplayMember = "Description"
            list.SelectedValue = editor.LocationId
            For Each handler In {"frmProductLocationEditor_Shown", "frmDeliveryMethods_Closed"}
                GetType(frmProductLocationEditor).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(editor, {editor, EventArgs.Empty})
            Next
            Assert.Equal(2, editor.LocationId)
        End Using
    End Sub

End Class
