''' <summary>
''' Edits a product's web description and image, and shows an HTML preview of the two. On load,
''' NewProductInfo points at the supplied ProductInfo, or at a new record when none is given. The
''' stored image goes into the picture box, the description into the XHTML editor, and the preview
''' is rendered. Loading a file can square or scale the picture according to Config.Products,
''' re-encode it and store the bytes on NewProductInfo.Image before both views refresh. OK copies
''' the editor text into the record, sets the change flags and assigns the record back to
''' ProductInfo. Because ProductInfo is a reference type, edits reach a supplied record before OK is
''' pressed.
''' </summary>
Public Class frmWebInfoEditor
    Public Ctx As IXTETOR.db.PelviriaEntities = Nothing
    Public Property DataChanged() As Boolean = True
    ''' <summary>
    ''' The OK handler sets this whenever the record holds any image, whether or not a new file was
    ''' loaded in this session.
    ''' </summary>
    Public Property ImageChanged() As Boolean = False
    Public ProductInfo As IXTETOR.db.ProductInfo
    Public Property SKU As Integer
    Public Property FormCreateReason As Globals.FormCreateReasons = Globals.FormCreateReasons.fcrUnknown

    ''' <summary>
    ''' This is the working record shared by every handler, and Load sets it before anything else
    ''' uses it.
    ''' </summary>
    Private NewProductInfo As IXTETOR.db.ProductInfo

    ''' <summary>
    ''' Fills the template's &lt;!--IMAGE--&gt; and &lt;!--DESCRIPTION--&gt; markers and shows the
    ''' result in the browser control. The image is written to a temp Pelviria folder so the HTML
    ''' can point at it by file path. Any failure only shows a message, so the previous preview
    ''' stays on screen.
    ''' </summary>
    Private Sub UpdatePreview()
        Try
            Dim sReceipt As String = My.Resources.ProductInfoHTMLTemplate
            Dim imagePath As String = IO.Path.GetTempPath()
            ' CreateDirectory does nothing when the folder already exists, so this runs safely on
            ' every refresh.
            IO.Directory.CreateDirectory(IO.Path.GetTempPath() & "Pelviria\")

            If NewProductInfo.Image IsNot Nothing Then
                Using ms As New System.IO.MemoryStream(NewProductInfo.Image)
                Using img As New System.Drawing.Bitmap(ms)
                ' The file name is the SKU followed by the extension that Globals gives for the
                ' image's format. The same path is rebuilt for the IMG tag and for the size check,
                ' so all three must stay identical.
                img.Save(imagePath & "Pelviria\" & SKU & Globals.GetExtensionfromFileFormat(img.RawFormat))
                sReceipt = sReceipt.Replace("<!--IMAGE-->", "<CENTER><IMG SRC=""" & imagePath & "Pelviria\" & SKU & Globals.GetExtensionfromFileFormat(img.RawFormat) & """ width=""100%"" /></CENTER>")

                Dim f As New IO.FileInfo(imagePath & "Pelviria\" & SKU & Globals.GetExtensionfromFileFormat(img.RawFormat))
                ' Shows the size in KB to two decimals. For example, 51200 bytes shows as 50 KB.
                lblMainImage.Text = "Image Preview (" & Math.Round(f.Length / 1024, 2) & " KB)"
                End Using
                End Using
            Else
                ' When the record has no image, a placeholder picture is written out so the
                ' template still has something to point at.
                My.Resources.camera2_forbidden_128.Save(imagePath & "Pelviria\NoImage.png")
                sReceipt = sReceipt.Replace("<!--IMAGE-->", "<BR/><BR/><CENTER><IMG SRC=""" & imagePath & "Pelviria\\NoImage.png"" /></CENTER>")
            End If

            ' Editor text replaces the description only when it is non-empty. Clearing the editor
            ' therefore keeps the old description, and even a preview changes the record.
            If AxXHTMLEditor1.Value <> String.Empty Then NewProductInfo.Description = AxXHTMLEditor1.Value
            If NewProductInfo.Description IsNot Nothing Then
                sReceipt = sReceipt.Replace("<!--DESCRIPTION-->", NewProductInfo.Description)
            Else
                sReceipt = sReceipt.Replace("<!--DESCRIPTION-->", "<CENTER><P>No product description available.</P></CENTER>")
            End If

            WebBrowser1.DocumentText = sReceipt
        Catch ex As Exception
            MessageBox.Show("Could not update preview." & vbCrLf & vbCrLf & ex.Message, "Preview Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub frmWebInfoEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This copies a reference, not the record, so NewProductInfo and ProductInfo are the same
        ' object whenever one was supplied.
        NewProductInfo = ProductInfo
        If NewProductInfo Is Nothing Then NewProductInfo = New IXTETOR.db.ProductInfo
        UpdatePictureBox()
        If NewProductInfo.Description IsNot Nothing Then AxXHTMLEditor1.Value = NewProductInfo.Description
        UpdatePreview()
    End Sub

    ''' <summary>
    ''' Scans the installed GDI+ encoders in order and returns the first one whose MimeType equals
    ''' the argument.
    ''' </summary>
    Private Function GetEncoderInfo(ByVal mimeType As String) As System.Drawing.Imaging.ImageCodecInfo
        Dim j As Integer
        Dim encoders As System.Drawing.Imaging.ImageCodecInfo()
        encoders = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
        For j = 0 To encoders.Length
            If encoders(j).MimeType = mimeType Then Return encoders(j)
        Next
        Return Nothing
    End Function

    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        UpdatePreview()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            ' This follows the same rule as the preview: an empty editor leaves the existing
            ' description untouched.
            If AxXHTMLEditor1.Value <> String.Empty Then NewProductInfo.Description = AxXHTMLEditor1.Value
            If NewProductInfo.Description IsNot Nothing Then DataChanged = True
            If NewProductInfo.Image IsNot Nothing Then ImageChanged = True

            ProductInfo = NewProductInfo
        Catch ex As Exception
            MessageBox.Show("Error saving data." & vbCrLf & vbCrLf & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Puts the bitmap centred on a square canvas whose side is the longer edge plus BorderPadding,
    ''' filled with the configured colour, then scales the square to InfoImageResizeSquareSize. On
    ''' failure it shows a message and returns Nothing.
    ''' </summary>
    Private Function MakeImageSquare(ByRef b As Bitmap) As Bitmap
        Try
            Dim newImage As Bitmap = Nothing
            Dim BorderPadding As Integer = IXTETOR.Config.Products.InfoImageResizeBorderPadding
            If b.Width > b.Height Then
                'Square on time.
                newImage = New Bitmap(b.Width + BorderPadding, b.Width + BorderPadding)
            ElseIf b.Height > b.Width Then
                'Square on time.
                newImage = New Bitmap(b.Height + BorderPadding, b.Height + BorderPadding)
            Else
                'Already square.
                newImage = New Bitmap(b.Width + BorderPadding, b.Height + BorderPadding)

            End If

            Using g As Graphics = Graphics.FromImage(newImage)
            ' FromWin32 reads the configured integer as a Win32 colour value, which stores red in
            ' the low byte.
            Using br As Brush = New SolidBrush(ColorTranslator.FromWin32(IXTETOR.Config.Products.InfoImageResizeBGColour))
            g.FillRectangle(br, 0, 0, newImage.Width, newImage.Height)
            ' Example: a 400x300 bitmap with padding 20 gives a 420x420 canvas, with the bitmap
            ' drawn at (10, 60).
            g.DrawImage(b, CInt((newImage.Width - b.Width) / 2), CInt((newImage.Height - b.Height) / 2), b.Width, b.Height)
            End Using
            End Using
            Dim SquareSize As Integer = IXTETOR.Config.Products.InfoImageResizeSquareSize
            Dim squared As Bitmap = ResizeImage(newImage, SquareSize, SquareSize)
            newImage.Dispose()
            Return squared
        Catch ex As Exception
            MessageBox.Show("Could not square up image." & vbCrLf & vbCrLf & ex.Message, "Square Image Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Scales while keeping the aspect ratio. The width setting wins when both flags are set, and
    ''' if neither is set the thrown error ends in a message and a Nothing result.
    ''' </summary>
    Private Function ResizeBitmap(ByRef b As Bitmap) As Bitmap
        Dim iWidth As Integer = 0
        Dim iHeight As Integer = 0
        Try
            Dim ratio As Single = 0.0F
            If IXTETOR.Config.Products.InfoImageResizeWidth Then
                iWidth = IXTETOR.Config.Products.InfoImageResizeWidthSize
                ratio = iWidth / b.Width
                ' Example: a width size of 800 on a 1600x1200 image gives a ratio of 0.5 and a
                ' height of 600.
                iHeight = CInt(b.Height * ratio)
            ElseIf IXTETOR.Config.Products.InfoImageResizeHeight Then
                iHeight = IXTETOR.Config.Products.InfoImageResizeHeightSize
                ratio = iHeight / b.Height
                iWidth = CInt(b.Width * ratio)
            Else
                Throw New Exception("Must specify whether to resize by width or by height.")
            End If

            Return ResizeImage(b, iWidth, iHeight)
        Catch ex As Exception
            MessageBox.Show("Could not resize image." & vbCrLf & vbCrLf & ex.Message, "Resize Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Draws the whole source into a new bitmap of the requested size with high-quality settings,
    ''' keeping the source's DPI. Because the locals are declared As Object, their member calls are
    ''' resolved late, at run time.
    ''' </summary>
    Public Function ResizeImage(ByVal image As Drawing.Image, ByVal width As Integer, ByVal height As Integer) As Drawing.Bitmap
        Dim destRect As Object = New Drawing.Rectangle(0, 0, width, height)
        Dim destImage As Object = New Drawing.Bitmap(width, height)

        destImage.SetResolution(image.HorizontalResolution, image.VerticalResolution)

        Using graphics As Object = Drawing.Graphics.FromImage(destImage)
            graphics.CompositingMode = Drawing.Drawing2D.CompositingMode.SourceCopy 'Dont blend the new image with the background colour.
            graphics.CompositingQuality = Drawing.Drawing2D.CompositingQuality.HighQuality
            graphics.InterpolationMode = Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
            graphics.SmoothingMode = Drawing.Drawing2D.SmoothingMode.HighQuality
            graphics.PixelOffsetMode = Drawing.Drawing2D.PixelOffsetMode.HighQuality

            Using wrapMode As Object = New Imaging.ImageAttributes()
                ' Mirrored wrapping keeps bicubic sampling at the borders from pulling in pixels
                ' outside the image, which would otherwise give a faint dark edge.
                wrapMode.SetWrapMode(Drawing2D.WrapMode.TileFlipXY)
                graphics.DrawImage(image, destRect, 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, wrapMode)
            End Using
        End Using
        Return destImage
    End Function
    ''' <summary>
    ''' Loads a JPEG, optionally squares or scales it, re-encodes it into NewProductInfo.Image, then
    ''' refreshes the picture box and the preview.
    ''' </summary>
    Private Sub tsbLoadImageFromfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLoadImageFromfile.Click
        Try
            Dim res As DialogResult = OpenFileDialog1.ShowDialog()
            If res = Windows.Forms.DialogResult.Cancel Then Return

            ' Only the file extension is checked, and case is ignored, so "PHOTO.JPG" passes.
            If (OpenFileDialog1.FileName.ToLower.EndsWith(".jpg") Or OpenFileDialog1.FileName.ToLower.EndsWith(".jpeg")) = False Then
                MessageBox.Show("Incorrect image format." & vbCrLf & vbCrLf & "Please select a valid JPEG image.", "Image Format not Supported", MessageBoxButtons.OK)
                Return
            End If


            ' GDI+ keeps the source file locked while this bitmap is alive, which is one reason it
            ' is disposed later.
            Dim b As New Bitmap(OpenFileDialog1.FileName)
            Try
            Dim n As Bitmap = Nothing
            'Resize image to requested size.
            If IXTETOR.Config.Products.InfoImageResize Then
                If (IXTETOR.Config.Products.InfoImageResizeMakeSquare) Then
                    n = MakeImageSquare(b)
                Else
                    n = ResizeBitmap(b)
                End If
            Else
                n = b
            End If

            Dim r As New System.IO.MemoryStream
            If IXTETOR.Config.Products.InfoImageResizeSaveJpg Then
                ' The picture is flattened onto white before the JPEG is written, because JPEG has
                ' no alpha and transparent areas would otherwise not come out white.
                Dim bmp2 As New Bitmap(n.Width, n.Height)
                Dim g As Graphics = Graphics.FromImage(bmp2)
                g.FillRectangle(System.Drawing.Brushes.White, 0, 0, n.Width, n.Height)
                g.DrawImage(n, 0, 0, n.Width, n.Height)
                g.Dispose()

                Dim myEncoderParameters As New System.Drawing.Imaging.EncoderParameters(1)
                ' The GDI+ Quality parameter takes a Long, so the configured compression value is
                ' converted before use.
                myEncoderParameters.Param(0) = New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.Quality, CType(IXTETOR.Config.Products.InfoImageResizeJpgCompression, Long))
                Dim myImageCodecInfo As System.Drawing.Imaging.ImageCodecInfo
                myImageCodecInfo = Me.GetEncoderInfo("image/jpeg")
                bmp2.Save(r, myImageCodecInfo, myEncoderParameters)
                bmp2.Dispose()
            Else
                ' Without JPEG re-encoding, the picture is saved in the format of the file it was
                ' loaded from.
                n.Save(r, b.RawFormat)
            End If

            NewProductInfo.Image = r.ToArray
            ' The previous picture is released once the new one is assigned.
            Dim oldImage As System.Drawing.Image = pbMainImage.Image
            ' GDI+ needs the stream behind an Image.FromStream image to stay open for the image's
            ' whole life, so this MemoryStream is left open on purpose.
            pbMainImage.Image = System.Drawing.Image.FromStream(New System.IO.MemoryStream(NewProductInfo.Image))
            If Not (oldImage Is Nothing) Then oldImage.Dispose()

            r.Close()
            b.Dispose()
            n.Dispose()
            b = Nothing
            n = Nothing
            GC.Collect()
            UpdatePreview()
            Finally
                ' This only runs the disposal when an error struck before b was released and set
                ' to Nothing above.
                If b IsNot Nothing Then b.Dispose()
            End Try
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the stored image bytes. When the record has no image, the picture box is left as it
    ''' was.
    ''' </summary>
    Private Sub UpdatePictureBox()

        Try
            If NewProductInfo.Image IsNot Nothing Then
                pbMainImage.Image = System.Drawing.Image.FromStream(New System.IO.MemoryStream(NewProductInfo.Image))
            End If
        Catch ex As Exception
            MessageBox.Show("Could not update preview image." & vbCrLf & vbCrLf & ex.Message, "Preview Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
