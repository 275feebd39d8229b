Imports System.Windows.Forms
Imports Pelviria

' Mono loads the forms' referenced assemblies (some of them WPF, which it lacks) one test class at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Forms build their controls from their own resources: image lists, pictures, icons and texts.
''' </summary>
Public Class FormResourcesTests

    <Fact>
    Public Sub PaperworkDesignerBuildsWithItsExplorerImageLists()
        ' As the Paperwork Designer menu item opens it.
        Using designer As New frmPelviriaReportDesigner()
            Dim fields = CType(designer.Controls.Find("tvFieldExplorer", True).Single(), TreeView)

            Assert.Equal({"data_yellow.png", "font.png", "photo_landscape2.png", "merge_field.png"}, fields.ImageList.Images.Keys.Cast(Of String)())
            Assert.All(fields.ImageList.Images.Cast(Of Drawing.Image), Sub(image) Assert.Equal(fields.ImageList.ImageSize, image.Size))
            Assert.NotNull(designer.Icon)
        End Using
    End Sub

End Class
