Imports System.Drawing.Imaging

''' <summary>
''' Checks RealLabel's painting, sizing and setter rules. Most tests export the label with
''' ConvertToImage and read pixels back, so only the first test needs a form on screen.
''' </summary>
Public Class RealLabelTests
    ''' <summary>
    ''' A label that exports lossless images, so a test can read back the pixels it painted.
    ''' </summary>
    Private Shared Function NewLabel(ByVal width As Integer, ByVal height As Integer) As RealLabel
        ' Auto size is off so Size holds, and empty text with the gradient off means only what
        ' each test turns on gets painted. PNG keeps pixels exact, unlike a lossy format.
        Dim label As New RealLabel With {.AutoSizeControl = False, .Text = "", .ShowGradient = False, .ExportImageFormat = ImageFormat.Png}
        label.Size = New Size(width, height)
        Return label
    End Function

    Private Shared Function Pixel(ByVal label As RealLabel, ByVal x As Integer, ByVal y As Integer) As Integer
        ' A fully transparent pixel reads back as 0, which the tests use to mean nothing was
        ' painted there.
        Return DirectCast(label.ConvertToImage(), Bitmap).GetPixel(x, y).ToArgb()
    End Function

    ''' <summary>
    ''' Gradients blend a little even at their ends, so a colour is taken to be there when each
    ''' channel lies within 16 of it.
    ''' </summary>
    Private Shared Sub AssertNear(ByVal expected As Color, ByVal label As RealLabel, ByVal x As Integer, ByVal y As Integer)
        Dim actual = Color.FromArgb(Pixel(label, x, y))
        Assert.True(Math.Abs(CInt(expected.R) - actual.R) <= 16 And Math.Abs(CInt(expected.G) - actual.G) <= 16 And
                    Math.Abs(CInt(expected.B) - actual.B) <= 16 And actual.A = 255, expected.ToString & " <> " & actual.ToString)
    End Sub

    ''' <summary>
    ''' The smallest rectangle that holds every exported pixel that passes test; empty when none does.
    ''' </summary>
    Private Shared Function Painted(ByVal label As RealLabel, ByVal test As Func(Of Color, Boolean)) As Rectangle
        Dim img = DirectCast(label.ConvertToImage(), Bitmap)
        Dim r = Rectangle.Empty
        For x = 0 To img.Width - 1
            For y = 0 To img.Height - 1
                ' The first match seeds a 1x1 rectangle and each later one is unioned in, so
                ' Rectangle.Empty stays the result when nothing matches.
                If test(img.GetPixel(x, y)) Then r = If(r.IsEmpty, New Rectangle(x, y, 1, 1), Rectangle.Union(r, New Rectangle(x, y, 1, 1)))
            Next
        Next
        Return r
    End Function

    Private Shared Function Inked(ByVal label As RealLabel) As Rectangle
        ' Any pixel with non-zero alpha counts as ink, since with no background everything else
        ' exports transparent.
        Return Painted(label, Function(c) c.A > 0)
    End Function

    Private Shared Function HasPixel(ByVal label As RealLabel, ByVal test As Func(Of Color, Boolean)) As Boolean
        Return Not Painted(label, test).IsEmpty
    End Function

    <Fact>
    Sub ShowsItsTextOnAFormSizedToTheText()
        ' The label is shown on a form and given DoEvents so it has laid itself out before its
        ' first size is taken.
        Using form As New Form
            Dim label As New RealLabel With {.Text = "Hello", .BackColor = Color.White, .ExportImageFormat = ImageFormat.Png}
            form.Controls.Add(label)
            form.Show()
            Application.DoEvents()
            Dim small = label.Size
            label.Text = "Hello, world"
            ' With auto sizing the label widens for longer text and grows taller for a bigger
            ' font.
            Assert.True(label.Width > small.Width)
            label.Font = New Font("Arial", 20)
            Assert.True(label.Height > small.Height)
            Assert.True(HasPixel(label, Function(c) c.R < 128 And c.A = 255))
        End Using
    End Sub

    <Fact>
    Sub TextAlignmentPlacesTheTextWhenNotAutoSized()
        Dim label = NewLabel(200, 60)
        label.Text = "Hi"
        Dim topLeft = Inked(label)
        ' Default alignment puts the ink near the top-left of the 200x60 label, and BottomRight
        ' moves it past x=150 and below y=50.
        Assert.True(topLeft.Left < 10 And topLeft.Top < 10)
        label.TextAlignment = ContentAlignment.BottomRight
        Dim bottomRight = Inked(label)
        Assert.True(bottomRight.Left > 150 And bottomRight.Bottom > 50)
        label.TextAlignment = ContentAlignment.MiddleCenter
        Dim centre = Inked(label)
        ' MiddleCenter puts the ink's horizontal centre within 5 pixels of 100, half the width.
        Assert.InRange(centre.Left + centre.Width \ 2, 95, 105)
    End Sub

    <Fact>
    Sub BackgroundGradientFollowsItsStopsAngleAndSwitch()
        Dim label = NewLabel(100, 40)
        label.BackColor = Color.Red
        ' With the gradient off, the back colour fills the label exactly.
        Assert.Equal(Color.Red.ToArgb, Pixel(label, 50, 20))
        label.GradColors = {Color.Red, Color.Lime, Color.Blue}
        label.GradPos = "0,0.5,1"
        label.GradAngle = 0
        ' Angle 0 runs the stops left to right: Red at x=0, Lime at the 0.5 stop (x=50) and Blue
        ' at x=99. Angle 90 runs them top to bottom.
        AssertNear(Color.Red, label, 0, 20)
        AssertNear(Color.Lime, label, 50, 20)
        AssertNear(Color.Blue, label, 99, 20)
        label.GradAngle = 90
        AssertNear(Color.Red, label, 50, 0)
        AssertNear(Color.Blue, label, 50, 39)
        ' Stops and positions of unequal count leave the background unpainted, as does the switch.
        label.GradPos = "0,1"
        ' Three colours against two positions paints nothing, so the pixel is transparent.
        Assert.Equal(0, Pixel(label, 50, 20))
        label.GradPos = "0,0.5,1"
        label.ShowGradient = False
        Assert.Equal(0, Pixel(label, 50, 20))
    End Sub

    <Fact>
    Sub BackgroundImageTilesOnlyWhenAsked()
        Dim tile As New Bitmap(10, 10)
        Using g = Graphics.FromImage(tile)
            g.Clear(Color.Lime)
        End Using
        Dim label = NewLabel(35, 35)
        label.ShowGradient = False
        label.BackgroundImage = tile
        ' The 10x10 tile repeats, so (32,32) lies in a copy of it. With tiling off the image
        ' appears once at the origin and (32,32) stays transparent.
        Assert.Equal(Color.Lime.ToArgb, Pixel(label, 32, 32))
        label.BackgroundTile = False
        Assert.Equal(Color.Lime.ToArgb, Pixel(label, 5, 5))
        Assert.Equal(0, Pixel(label, 32, 32))
    End Sub

    <Fact>
    Sub EachBorderDrawsItsOwnEdge()
        Dim label = NewLabel(60, 30)
        label.BackColor = Color.White
        label.BorderColor = Color.Blue
        label.BorderWidth = 2
        label.Border = RealLabel.BorderType.FixedSingle
        Assert.Equal(Color.Blue.ToArgb, Pixel(label, 0, 15))
        ' Counts blue pixels on column 0 for the 26 rows from y=2 to y=27: a solid line fills all
        ' of them and a dotted one only some.
        Dim blueOnLeftEdge = Function() Enumerable.Range(2, 26).Count(Function(y) Pixel(label, 0, y) = Color.Blue.ToArgb)
        Assert.Equal(26, blueOnLeftEdge())
        label.BorderStyle = RealLabel.BorderStyles.Dot
        Assert.InRange(blueOnLeftEdge(), 1, 25)
        label.Border = RealLabel.BorderType.Inset3D
        ' Inset3D draws its top edge in ControlDark and Outset3D in ControlLight.
        Assert.Equal(SystemColors.ControlDark.ToArgb, Pixel(label, 30, 0))
        label.Border = RealLabel.BorderType.Outset3D
        Assert.Equal(SystemColors.ControlLight.ToArgb, Pixel(label, 30, 0))
        label.Border = RealLabel.BorderType.None
        Assert.Equal(Color.White.ToArgb, Pixel(label, 0, 15))
    End Sub

    <Fact>
    Sub RoundedBorderCurvesOnlyTheChosenCorners()
        Dim label = NewLabel(60, 30)
        label.BackColor = Color.White
        label.Border = RealLabel.BorderType.Rounded
        ' Rounded starts with a corner curve of 8. With only TopLeft curved, the top-left pixel is
        ' transparent while the one near the top-right is painted.
        Assert.Equal(8, label.CornerCurve)
        label.CornerCurveType = RealLabel.CornerCurveMode.TopLeft
        Assert.Equal(0, Pixel(label, 0, 0))
        Assert.Equal(Color.White.ToArgb, Pixel(label, 30, 15))
        Assert.NotEqual(0, Pixel(label, 58, 0))
        label.CornerCurveType = RealLabel.CornerCurveMode.All
        Assert.Equal(0, Pixel(label, 59, 29))
    End Sub

    <Fact>
    Sub ImageAndAngleChangeTheSize()
        Dim label As New RealLabel With {.Text = "Hello, world"}
        Dim plain = label.Size
        label.Image = New Bitmap(20, 40)
        ' A 20x40 image adds its width beside the text and raises the height to 40; hiding it
        ' restores the plain size.
        Assert.Equal(plain.Width + 20, label.Width)
        Assert.Equal(40, label.Height)
        label.ShowImage = False
        Assert.Equal(plain, label.Size)
        label.TextAngle = 90
        ' Turning the text 90 degrees makes the label taller than wide and switches TextQuality to
        ' AntiAlias; angle 0 brings back SystemDefault.
        Assert.True(label.Height > label.Width)
        Assert.Equal(Drawing.Text.TextRenderingHint.AntiAlias, label.TextQuality)
        label.TextAngle = 0
        Assert.Equal(plain, label.Size)
        Assert.Equal(Drawing.Text.TextRenderingHint.SystemDefault, label.TextQuality)
        label.Border = RealLabel.BorderType.FixedSingle
        label.BorderWidth = 2
        ' A 2-pixel FixedSingle border adds 2 on each side, so 4 to each dimension.
        Assert.Equal(New Size(plain.Width + 4, plain.Height + 4), label.Size)
    End Sub

    <Fact>
    Sub TextIsPaintedWithItsGradient()
        Dim label As New RealLabel With {.Text = "WWW", .ExportImageFormat = ImageFormat.Png}
        label.Font = New Font("Arial", 24, FontStyle.Bold)
        label.TextGradColors = {Color.Red, Color.Red}
        ' A two-stop all-red text gradient paints pure red text.
        Assert.True(HasPixel(label, Function(c) c.ToArgb = Color.Red.ToArgb))
        label.ForeColor = Color.Blue
        ' Setting ForeColor resets the text positions to "0,1", and the text is then painted plain
        ' blue with no reddish pixels left.
        Assert.Equal("0,1", label.TextGradPos)
        Assert.False(HasPixel(label, Function(c) c.R > 128 And c.B < 128))
        Assert.True(HasPixel(label, Function(c) c.ToArgb = Color.Blue.ToArgb))
    End Sub

    <Fact>
    Sub GlassCoversTheTopOfTheLabel()
        Dim label = NewLabel(100, 40)
        label.BackColor = Color.Red
        label.ShowGlassEffect = True
        ' Turning the glass on reads GlassEffectHeight as 40, equal to this label's height, and
        ' GlassExtrusion as 4.
        Assert.Equal(40, label.GlassEffectHeight)
        Assert.Equal(4, label.GlassExtrusion)
        ' The default glass paints white near the top (y=5) and leaves the back colour lower down
        ' (y=35); blue glass stops replace the white.
        Assert.Equal(Color.White.ToArgb, Pixel(label, 50, 5))
        Assert.Equal(Color.Red.ToArgb, Pixel(label, 50, 35))
        label.GlassGradColors = {Color.Blue, Color.Blue}
        Assert.Equal(Color.Blue.ToArgb, Pixel(label, 50, 5))
        label.RenderQuality = Drawing2D.SmoothingMode.AntiAlias
        label.Border = RealLabel.BorderType.Rounded
        ' With anti-aliasing and a rounded border, the pixel at (50,5) is no longer plain blue.
        Assert.NotEqual(Color.Blue.ToArgb, Pixel(label, 50, 5))
    End Sub

    <Fact>
    Sub SettersKeepTheirRules()
        Dim label = NewLabel(50, 20)
        label.Text = ""
        ' Empty text is stored as a single space, a zero border width as 1, and an Invalid
        ' smoothing mode as Default.
        Assert.Equal(" ", label.Text)
        label.BorderWidth = 0
        Assert.Equal(1, label.BorderWidth)
        label.RenderQuality = Drawing2D.SmoothingMode.Invalid
        Assert.Equal(Drawing2D.SmoothingMode.Default, label.RenderQuality)
        label.GlassEffectHeight = 31
        label.GlassEffectHeight = -2
        ' Neither write reads back as given: after 31 and then -2 the height is 32, and after 5
        ' and then 0 the extrusion is 6.
        Assert.Equal(32, label.GlassEffectHeight)
        label.GlassExtrusion = 5
        label.GlassExtrusion = 0
        Assert.Equal(6, label.GlassExtrusion)
    End Sub

    <Fact>
    Sub ConvertToImageExportsInTheChosenFormat()
        Dim label = NewLabel(40, 20)
        label.BackColor = Color.Red
        Dim png = label.ConvertToImage()
        ' The export carries the chosen format's GUID and the label's size, and JPEG is produced
        ' too once quality is set.
        Assert.Equal(ImageFormat.Png.Guid, png.RawFormat.Guid)
        Assert.Equal(label.Size, png.Size)
        label.ExportImageFormat = ImageFormat.Jpeg
        label.ExportImageQuality = 100
        Assert.Equal(ImageFormat.Jpeg.Guid, label.ConvertToImage().RawFormat.Guid)
    End Sub

    <Fact>
    Sub ExportImageQualityOutsideZeroToHundredIsRefused()
        Dim label = NewLabel(40, 20)
        label.ExportImageQuality = 0
        ' 0 is accepted, while 101 and -1 throw and leave the stored quality at 0.
        Assert.ThrowsAny(Of Exception)(Sub() label.ExportImageQuality = 101)
        Assert.ThrowsAny(Of Exception)(Sub() label.ExportImageQuality = -1)
        Assert.Equal(0, label.ExportImageQuality)
    End Sub
End Class
