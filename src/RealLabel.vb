' Draws a label whose text, optional image, background image, gradients, border and glass
' highlight are painted into an off-screen bitmap, which is then copied to the screen on every
' paint. Each property setter stores its value and calls RenderLabel. RenderLabel measures the
' content and works out the rotated box, the alignment offsets and the text and image positions,
' may resize the control, and then requests a repaint. The Paint handler calls PaintImage, which
' rebuilds the bitmap from those cached fields in a fixed order: background image, background
' gradient, border, image, rotated text, glass. ConvertToImage encodes that same bitmap. The
' Graphics in g is shared by measuring and drawing, and PaintImage replaces it each time.
Imports System.ComponentModel.Design
Imports System.IO
Imports System.Text
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.ComponentModel


''' <summary>
''' The control asks for WS_EX_TRANSPARENT, allows a transparent BackColor and skips background
''' painting. Any pixel left transparent in the bitmap therefore shows the parent beneath it.
''' </summary>
<Designer(GetType(MenuCustomizer))> _
Public Class RealLabel

#Region " Enums "
    Public Enum ImgAnchor
        ToEdge = 0
        ToText = 1
    End Enum
    ''' <summary>
    ''' Stored as an Integer in bdrType, and the constructor starts it at -1 (None). PaintImage
    ''' draws a plain rectangle for any value other than None, Inset3D, Outset3D and Rounded.
    ''' </summary>
    Public Enum BorderType
        FixedSingle = 0
        Inset3D = 2
        None = -1
        Outset3D = 3
        Rounded = 1
    End Enum
    ''' <summary>
    ''' The values run 0 to 4 in the same order as DashStyle Solid through DashDotDot, so the border
    ''' code casts the stored value straight to DashStyle.
    ''' </summary>
    Public Enum BorderStyles
        Solid
        Dash
        Dot
        DashDot
        DashDotDot
    End Enum
    ''' <summary>
    ''' The values are bit flags: TopLeft 1, TopRight 2, BottomLeft 4, BottomRight 8. The named
    ''' combinations are their sums, for example TopLeft_BottomLeft = 5 = 1 + 4 and All = 15.
    ''' DrawBorderRounded tests each bit with And.
    ''' </summary>
    Public Enum CornerCurveMode
        None = 0
        TopLeft
        TopRight
        TopLeft_TopRight = 3
        BottomLeft
        TopLeft_BottomLeft = 5
        TopRight_BottomLeft
        TopLeft_TopRight_BottomLeft
        BottomRight
        BottomRight_TopLeft
        BottomRight_TopRight
        BottomRight_TopLeft_TopRight
        BottomRight_BottomLeft
        BottomRight_TopLeft_BottomLeft
        BottomRight_TopRight_BottomLeft
        All

    End Enum
#End Region
    ''' <summary>
    ''' Starts at None (0), so a Rounded border has diameter-1 corners until CornerCurveType is set.
    ''' </summary>
    Private _curveMode As CornerCurveMode

    ''' <summary>
    ''' Offsets from the top left of the rotated box to where the unrotated content is drawn;
    ''' RenderLabel computes them.
    ''' </summary>
    Dim shiftV, shiftH As Double
    ''' <summary>
    ''' Half the content size (text plus any image). PaintImage uses it, together with the shifts,
    ''' as the centre of rotation.
    ''' </summary>
    Dim halfH, halfW As Double
    ''' <summary>
    ''' Translation that places the rotated box according to TextAlignment; it is zero when
    ''' autosizing.
    ''' </summary>
    Dim alignY, alignX As Double
    Dim angleRad As Double
    Dim autoSz As Boolean
    Dim backClr As Color
    Dim backImg As Image
    ''' <summary>
    ''' Holds a BorderStyles value as an Integer.
    ''' </summary>
    Dim bdrStyle As Integer
    Dim bdrClr As Color
    ''' <summary>
    ''' Holds a BorderType value as an Integer.
    ''' </summary>
    Dim bdrType As Integer
    Dim bdrWidth As Integer
    Dim bGlass As Boolean
    ''' <summary>
    ''' Corner radius for Rounded borders; each arc uses twice this as its diameter.
    ''' </summary>
    Dim curve As Integer
    Dim drawQual As SmoothingMode
    ''' <summary>
    ''' Used both to measure text in RenderLabel and to draw in PaintImage. It starts as the
    ''' control's own Graphics and is then the Graphics of the current gImg.
    ''' </summary>
    Dim g As Graphics
    Dim getLicense As Boolean
    ''' <summary>
    ''' Off-screen bitmap rebuilt by each PaintImage; the Paint handler and ConvertToImage both read
    ''' it.
    ''' </summary>
    Dim gImg As Bitmap
    Dim grAngle As Integer
    ''' <summary>
    ''' The background gradient is drawn only when grClr and grPos have the same length.
    ''' </summary>
    Dim grClr() As Color
    Dim grPos() As Single
    Dim imgAnc As ImgAnchor
    Dim imgShow As Boolean
    Dim img As Image
    Dim imgX, imgY As Integer
    Dim Rtext As Rectangle
    Dim sText As String
    ''' <summary>
    ''' Text size, widened by the image width and raised to the image height when an image is shown.
    ''' </summary>
    Dim strSize As SizeF
    Dim tileBackImg As Boolean
    Dim txtAngle As Integer
    Dim txtAlign As ContentAlignment
    Dim txtFont As Font
    Dim txtgrAngle As Integer
    Dim txtgrClr() As Color
    Dim txtLB As LinearGradientBrush
    Dim txtgrPos() As Single
    Dim txtQuality As Drawing.Text.TextRenderingHint
    ''' <summary>
    ''' Only Width and Height are read; they give the size of the box that holds the content after
    ''' rotation.
    ''' </summary>
    Dim txtRect As Rectangle
    Dim txtX, txtY As Integer
    Dim useGrad As Boolean
    Dim backLB, lgbGlass As LinearGradientBrush
    ''' <summary>
    ''' Recreated at the end of each RenderLabel. The background and text brushes each overwrite its
    ''' Colors and Positions before use.
    ''' </summary>
    Dim Cblend As ColorBlend
    Dim glassClr() As Color
    Dim glassPos() As Single
    ''' <summary>
    ''' JPEG quality from 0 to 100, passed to the encoder in ConvertToImage.
    ''' </summary>
    Dim expQuality As Integer
    Dim expFormat As ImageFormat
    Dim foreClr As Color
    ''' <summary>
    ''' -1 means not set yet; ShowGlassEffect fills in defaults the first time the effect is turned
    ''' on.
    ''' </summary>
    Dim heightGlass, iExtrude As Integer

    Sub New()
        MyBase.New()
        InitializeComponent()

        ' Creating the handle reads Text for the window caption, so the text starts as the one
        ' space the Text setter gives an empty text.
        sText = " "
        g = Me.CreateGraphics
        ' Every setter below calls RenderLabel, which measures text with g and may paint at once,
        ' so g and the gradient arrays are in place before the first of them. Later setters still
        ' re-render while other fields are at their starting values.
        grClr = New Color() {SystemColors.Control, SystemColors.Control}
        grPos = New Single() {0, 1}
        txtgrClr = New Color() {Color.Black, Color.Black}
        txtgrPos = New Single() {0, 1}
        glassClr = New Color() {Color.White, Color.White}
        glassPos = New Single() {0, 1}
        ' The first setter to run RenderLabel. It must come before the others because it also sets
        ' txtFont, which MeasureString needs.
        Font = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)
        backClr = SystemColors.Control
        useGrad = False
        autoSz = True
        bdrClr = SystemColors.ControlText
        bdrWidth = 1
        bdrType = -1
        ' Nothing converts to 0, which is BorderStyles.Solid.
        bdrStyle = Nothing
        imgShow = True
        txtAlign = ContentAlignment.TopLeft

        txtRect.X = 1
        txtRect.Y = 1
        ' This overrides the useGrad = False above and re-renders. With both stops at
        ' SystemColors.Control, the background is filled with one flat colour.
        ShowGradient = True
        bGlass = False
        heightGlass = -1
        iExtrude = -1
        expFormat = ImageFormat.Jpeg
        expQuality = 80
        tileBackImg = True

        SetDefaultControlStyles()
        ' Applies the style set just before, so transparent back colours are accepted from now on.
        Me.UpdateStyles()
    End Sub
    ''' <summary>
    ''' PaintImage runs first, so the export reflects the current properties even if the control was
    ''' never shown. The MemoryStream is left open because a Bitmap loaded from a stream needs that
    ''' stream for its lifetime. The returned Bitmap is decoded from the encoded bytes, so with JPEG
    ''' it carries the compression loss.
    ''' </summary>
    Public Function ConvertToImage() As Image
        'Renders the image and converts the result 
        'to an Image object suitable for saving
        Dim s As New System.IO.MemoryStream
        Dim encoderInfo As ImageCodecInfo
        Dim qualityEncoder As System.Drawing.Imaging.Encoder
        Dim qualityParam As EncoderParameter
        Dim encoderParams As EncoderParameters

        'Render the image
        PaintImage()

        ' Returns Nothing, without encoding anything, when no installed encoder matches
        ' ExportImageFormat.
        encoderInfo = GetImageCodec(expFormat)
        If encoderInfo Is Nothing Then Return Nothing
        qualityEncoder = System.Drawing.Imaging.Encoder.Quality
        ' The Quality parameter takes a 64-bit value, hence CLng.
        qualityParam = New EncoderParameter(qualityEncoder, CLng(expQuality))

        ' The parameterless EncoderParameters has one slot, which the quality parameter fills.
        encoderParams = New EncoderParameters()
        encoderParams.Param(0) = qualityParam

        'Save the image to the MemoryStream
        gImg.Save(s, encoderInfo, encoderParams)

        'Create an Image object using the results of the rendering
        Return New Bitmap(s)
    End Function

    ''' <summary>
    ''' Two-pixel bevel: darker lines on the top and left, lighter lines on the bottom and right.
    ''' r.Width and r.Height serve as the right and bottom coordinates, which is correct only while
    ''' r starts at 0,0, as ClientRectangle does.
    ''' </summary>
    Private Sub DrawBorder3DInset(ByVal g As Graphics, ByVal r As Rectangle)
        'Draws a sunken symmetrical border

        g.DrawLine(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Y)
        g.DrawLine(SystemPens.ControlDark, r.X, r.Y, r.X, r.Height - 1)

        g.DrawLine(SystemPens.ControlDarkDark, r.X + 1, r.Y + 1, r.Width - 1, r.Y + 1)
        g.DrawLine(SystemPens.ControlDarkDark, r.X + 1, r.Y + 1, r.X + 1, r.Height - 1)

        g.DrawLine(SystemPens.ControlLight, r.X + 1, r.Height - 2, r.Width - 2, r.Height - 2)
        g.DrawLine(SystemPens.ControlLight, r.Width - 2, r.Y + 1, r.Width - 2, r.Height - 2)

        g.DrawLine(SystemPens.ControlLightLight, r.X, r.Height - 1, r.Width - 1, r.Height - 1)
        g.DrawLine(SystemPens.ControlLightLight, r.Width - 1, r.Y, r.Width - 1, r.Height - 1)
    End Sub
    ''' <summary>
    ''' Uses the same four line pairs as DrawBorder3DInset with the light and dark pens swapped, so
    ''' the edge looks raised.
    ''' </summary>
    Private Sub DrawBorder3DOutset(ByVal g As Graphics, ByVal r As Rectangle)
        'Draws a raised symmetrical border

        g.DrawLine(SystemPens.ControlLight, r.X, r.Y, r.Width - 1, r.Y)
        g.DrawLine(SystemPens.ControlLight, r.X, r.Y, r.X, r.Height - 1)

        g.DrawLine(SystemPens.ControlLightLight, r.X + 1, r.Y + 1, r.Width - 1, r.Y + 1)
        g.DrawLine(SystemPens.ControlLightLight, r.X + 1, r.Y + 1, r.X + 1, r.Height - 1)

        g.DrawLine(SystemPens.ControlDark, r.X + 1, r.Height - 2, r.Width - 2, r.Height - 2)
        g.DrawLine(SystemPens.ControlDark, r.Width - 2, r.Y + 1, r.Width - 2, r.Height - 2)

        g.DrawLine(SystemPens.ControlDarkDark, r.X, r.Height - 1, r.Width - 1, r.Height - 1)
        g.DrawLine(SystemPens.ControlDarkDark, r.Width - 1, r.Y, r.Width - 1, r.Height - 1)
    End Sub

    ''' <summary>
    ''' Builds a path of four arcs, clockwise from the top right. GraphicsPath joins consecutive
    ''' arcs with straight lines, which form the edges. The path is inset by bdrWidth - 1 so a thick
    ''' pen stays inside the control. Example: a 100x40 control with a 3 pixel border gives startPos
    ''' 2, sizeX 97 and sizeY 37.
    ''' </summary>
    Private Sub DrawBorderRounded(ByVal g As Graphics, ByVal r As Rectangle)
        'Draws a border and fills it with a background gradient

        Dim grPath As New GraphicsPath
        Dim drawRect As Rectangle = Me.ClientRectangle

        ' Determine the starting position and extent of the
        ' rectangle's path needed to draw with the width of
        ' the current pen.

        Dim startPos As Integer = Me.bdrWidth - 1
        Dim borderPen As New Pen(Me.bdrClr, Me.bdrWidth)
        Dim sizeX As Integer = drawRect.Width - 1 - startPos
        Dim sizeY As Integer = drawRect.Height - 1 - startPos
        ' A corner without its flag still gets an arc, but one of diameter 1, so it looks square.
        ' A flagged corner with CornerCurve 8 uses a 16 pixel arc.
        Dim curveDiameter As Integer = 1

        'Render the four corners as per the specified corner curve style
        If (_curveMode And CornerCurveMode.TopRight) <> 0 Then
            curveDiameter = curve * 2
        Else
            curveDiameter = 1
        End If
        grPath.AddArc(sizeX - curveDiameter, startPos, curveDiameter, curveDiameter, 270, 90)
        If (_curveMode And CornerCurveMode.BottomRight) <> 0 Then
            curveDiameter = curve * 2
        Else
            curveDiameter = 1
        End If
        grPath.AddArc(sizeX - curveDiameter, sizeY - curveDiameter, curveDiameter, curveDiameter, 0, 90)
        If (_curveMode And CornerCurveMode.BottomLeft) <> 0 Then
            curveDiameter = curve * 2
        Else
            curveDiameter = 1
        End If
        grPath.AddArc(startPos, sizeY - curveDiameter, curveDiameter, curveDiameter, 90, 90)
        If (_curveMode And CornerCurveMode.TopLeft) <> 0 Then
            curveDiameter = curve * 2
        Else
            curveDiameter = 1
        End If
        grPath.AddArc(startPos, startPos, curveDiameter, curveDiameter, 180, 90)


        ' The gradient is filled inside the rounded path rather than over the whole rectangle,
        ' which is why PaintImage skips its rectangle fill for Rounded borders. The White and Blue
        ' end colours are replaced by InterpolationColors.
        If Not grClr Is Nothing And useGrad = True And grClr.Length = grPos.Length Then
            Cblend.Colors = grClr
            Cblend.Positions = grPos
            If Not backLB Is Nothing Then backLB.Dispose()
            backLB = New LinearGradientBrush(Me.ClientRectangle, Color.White, Color.Blue, grAngle)
            backLB.InterpolationColors = Cblend

            g.FillPath(backLB, grPath)
        End If

        ' FillPath above already closes the figure implicitly; this closes it for the outline so
        ' the last arc joins the first.
        grPath.CloseFigure()

        borderPen.DashStyle = CType(BorderStyle, System.Drawing.Drawing2D.DashStyle)
        g.DrawPath(borderPen, grPath)
        borderPen.Dispose() : grPath.Dispose()
    End Sub

    ''' <summary>
    ''' Builds a band across the top of the control with a shallow curved lower edge, filled with a
    ''' vertical (90 degree) gradient from glassClr and glassPos. Example with heightGlass 40 and
    ''' iExtrude 4: the rectangle runs from y = -1 to 15. The arc's box starts at CInt(20 - 6) - 1 =
    ''' 13 and is 4 high, so its lower half bulges from 15 down to 17.
    ''' </summary>
    Private Sub DrawGlassEffect(ByRef g As Graphics)
        Dim grPath As New GraphicsPath
        Dim r As Rectangle

        grPath.StartFigure()
        'Add a rectangle to the path
        'The width of the glass effect
        r = New Rectangle(-1, -1, Me.Width + 1, CInt(heightGlass / 2) - Me.iExtrude)
        grPath.AddRectangle(r)

        'Add an arc to the path (2/3 rectangle added to the path at the bottom) 
        grPath.AddArc(-1, CInt(heightGlass / 2 - CInt(Me.iExtrude + Me.iExtrude / 2)) - 1, Me.Width + 1, iExtrude, 0, 180)
        grPath.CloseFigure()

        r = New Rectangle(0, 0, Me.Width, grPath.GetBounds.Height)
        ' The brush spans the path's height, so the gradient runs from the band's top to the
        ' lowest point of the arc.
        lgbGlass = New LinearGradientBrush(r, Color.White, Color.White, 90)

        ' InterpolationColors needs as many positions as colours, starting at 0 and ending at 1,
        ' which the starting arrays meet.
        Dim glassBlend As New ColorBlend(Me.glassClr.Length)
        glassBlend.Colors = glassClr
        glassBlend.Positions = glassPos
        lgbGlass.InterpolationColors = glassBlend
        'Fill the path (only the region composed by the rectangle and arc will be filled)
        g.FillPath(lgbGlass, grPath)
        lgbGlass.Dispose() : grPath.Dispose()
    End Sub

    ''' <summary>
    ''' Matches by comparing upper-cased text. For example, ImageFormat.Jpeg gives "Jpeg" and the
    ''' JPEG encoder's FormatDescription is "JPEG", which become equal. Returns Nothing when no
    ''' encoder matches.
    ''' </summary>
    Private Function GetImageCodec(ByVal imgFormat As ImageFormat) As ImageCodecInfo
        For Each info As ImageCodecInfo In ImageCodecInfo.GetImageEncoders
            If info.FormatDescription.ToUpper() = imgFormat.ToString.ToUpper() Then
                Return info
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Invalidates the parent's area under the control, including child controls, so the parent
    ''' repaints what shows through the transparent pixels. Does nothing when there is no parent.
    ''' </summary>
    Public Sub InvalidateEx()
        If Parent Is Nothing Then Return
        Dim rc As New Rectangle(Me.Location, Me.Size)
        Parent.Invalidate(rc, True)
    End Sub

    ''' <summary>
    ''' The bitmap covers the whole client area and starts transparent. Painting a background here
    ''' would cover the parent pixels that are meant to show through.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs)
        'Don't paint background
    End Sub

    Private Sub PaintImage()

        ' A new Bitmap of this size is 32-bit ARGB and starts fully transparent, so any area not
        ' painted below lets what lies beneath show through. The Bitmap constructor rejects a zero
        ' width or height. g is replaced here by the bitmap's Graphics, so later RenderLabel calls
        ' measure text on this bitmap. The previous bitmap and Graphics are released.
        Dim oldImg As Bitmap = gImg, oldG As Graphics = g
        gImg = New Bitmap(Me.Width, Me.Height)
        g = Graphics.FromImage(gImg)
        ' On the first call this releases the Graphics made by CreateGraphics in the constructor.
        oldG.Dispose()
        If Not oldImg Is Nothing Then oldImg.Dispose()


        'Set render quality of the control. We do this before doing anything else as we don't want
        'the settings to inherit their properties from any Graphics settings applied
        g.TextRenderingHint = txtQuality
        g.SmoothingMode = drawQual

        If Not backImg Is Nothing Then 'Draw background image
            'Tile the image
            Dim cnt As Integer
            ' The first tile goes at 0,0. Tiling then adds tiles to the right and below, rounding
            ' the count up. Example: Width 100 and a 30 pixel image give 3.33, which becomes 4, so
            ' tiles are drawn at x = 30, 60, 90 and 120; GDI+ clips what falls outside.
            g.DrawImage(backImg, 0, 0)
            If tileBackImg = True Then
                Dim iX As Single
                Dim iY As Single
                iX = Me.Width / backImg.Width
                If iX > 0 Then
                    'Horizontal
                    If iX > System.Convert.ToInt32(iX) Then
                        iX = System.Convert.ToInt32(iX) + 1
                    End If
                    For cnt = 1 To iX
                        g.DrawImage(backImg, cnt * backImg.Width, 0)
                    Next

                End If
                'Vertical
                iY = Me.Height / backImg.Height
                If iY > 0 Then
                    If iY > System.Convert.ToInt32(iY) Then
                        iY = System.Convert.ToInt32(iY) + 1
                    End If
                    For ic As Integer = 1 To iY
                        ' Each row after the first repeats the columns from 0 to iX. When tiling
                        ' across is skipped, iX stays at its starting 0 and only one column is
                        ' drawn.
                        For i As Integer = 0 To iX
                            g.DrawImage(backImg, i * backImg.Width, ic * backImg.Height)

                        Next
                    Next
                End If

            End If

        End If

        ' Rounded borders draw their gradient inside their own path, so the rectangle fill is
        ' skipped for them.
        If Not grClr Is Nothing And useGrad = True And Not Border = BorderType.Rounded And grClr.Length = grPos.Length Then
            'Draw background gradient
            If Not backLB Is Nothing Then backLB.Dispose()
            backLB = New LinearGradientBrush(Me.ClientRectangle, Color.White, Color.Blue, grAngle)
            Cblend.Colors = grClr
            Cblend.Positions = grPos
            backLB.InterpolationColors = Cblend
            g.FillRectangle(backLB, Me.ClientRectangle)
        End If

        If Me.Border <> BorderType.None Then
            If Me.Border = BorderType.Inset3D Then
                DrawBorder3DInset(Me.g, Me.ClientRectangle)
            ElseIf Me.Border = BorderType.Outset3D Then
                DrawBorder3DOutset(Me.g, Me.ClientRectangle)
            ElseIf Me.Border = BorderType.Rounded Then
                DrawBorderRounded(Me.g, Me.ClientRectangle)
            Else
                ' The pen is centred on the rectangle's edge, so the rectangle is inset by half
                ' the pen width. Example: bdrWidth 4 puts the lines at 2 and Width - 2, and the
                ' stroke covers pixels 0 to 4 and Width - 4 to Width.
                Dim r As Double = Me.bdrWidth / 2
                Dim rc As New Rectangle(r, r, Me.Width - bdrWidth, Me.Height - bdrWidth)
                Dim borderPen As New Pen(Me.bdrClr)
                borderPen.DashStyle = CType(BorderStyle, System.Drawing.Drawing2D.DashStyle)
                borderPen.Width = bdrWidth
                Me.g.DrawRectangle(borderPen, rc)
                borderPen.Dispose()
            End If
        End If


        ' Matrix operations prepend by default, so each point is first rotated about the content
        ' centre (halfW + shiftH, halfH + shiftV) and then moved by the alignment offset. The
        ' image and the text are both drawn through this transform.
        Dim m As New Matrix
        Dim pt As PointF

        m.Translate(alignX, alignY)
        pt = New PointF(halfW + shiftH, halfH + shiftV)
        m.RotateAt(txtAngle, pt)
        g.Transform = m


        If Not img Is Nothing And imgShow = True Then
            g.DrawImage(img, imgX, imgY)
        End If

        'If repainting the text is occurring using a Bitmap will
        'speed things up
        Rtext = New Rectangle(txtX, txtY, strSize.Width, strSize.Height)

        ' The two end colours are replaced by InterpolationColors below. The previous brush is
        ' released.
        If Not txtLB Is Nothing Then txtLB.Dispose()
        txtLB = New LinearGradientBrush(Rtext, Color.White, Color.Blue, txtgrAngle)
        Cblend.Colors = txtgrClr
        Cblend.Positions = txtgrPos
        txtLB.InterpolationColors = Cblend
        ' The text colour comes only from this gradient brush. ForeColor turns into a gradient
        ' with two equal stops.
        g.DrawString(sText, txtFont, txtLB, txtX, txtY)

        ' The glass is drawn after the text, over it, and only for non-Rounded borders.
        If Me.bGlass = True And Not Border = BorderType.Rounded Then
            ' Appended, so the text's rotation and offset are undone in reverse order.
            m.Translate(-alignX, -alignY, MatrixOrder.Append)
            pt = New PointF(halfW + shiftH, halfH + shiftV)
            m.RotateAt(-txtAngle, pt, MatrixOrder.Append)
            ' The two appended inverses cancel the translate and the rotation, so this matrix is
            ' the identity and the glass lies across the top of the control whatever the text
            ' angle.
            g.Transform = m
            DrawGlassEffect(g)
        End If

    End Sub
    ''' <summary>
    ''' Every layout pass recomputes sizes and positions.
    ''' </summary>
    Private Sub RealLabel_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        RenderLabel()
    End Sub
    ''' <summary>
    ''' Repaints the parent under the control's new bounds so the transparent areas show the right
    ''' background.
    ''' </summary>
    Private Sub RealLabel_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move

        InvalidateEx()

    End Sub
    ''' <summary>
    ''' The bitmap is rebuilt on every paint and then copied in one call, so the screen is never
    ''' drawn piece by piece.
    ''' </summary>
    Private Sub RealLabel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint


        PaintImage()

        e.Graphics.DrawImage(gImg, 0, 0)


    End Sub
    Private Sub RealLabel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        InvalidateEx()
    End Sub
    ''' <summary>
    ''' Measures the content and computes the rotated box, alignment and positions that PaintImage
    ''' uses. It ends with a synchronous Refresh, so every setter that calls it repaints at once.
    ''' </summary>
    Private Sub RenderLabel()
        Dim textSz As SizeF

        'Set the text quality
        g.TextRenderingHint = txtQuality

        'Determine the size of the string
        strSize = g.MeasureString(sText, txtFont)

        textSz = strSize

        ' The image sits to the left of the text, so its width is added and the taller of the two
        ' sets the height. textSz keeps the text-only size for centring.
        If Not img Is Nothing And imgShow = True Then
            strSize.Width += img.Width
            If img.Height > textSz.Height Then strSize.Height = img.Height
        End If


        halfW = strSize.Width / 2
        halfH = strSize.Height / 2

        ' txtAngle is in degrees; the sine and cosine below need radians.
        angleRad = txtAngle * (Math.PI / 180)

        ' For content of width w and height h, each shift is the spare length (w - h) / 2
        ' projected on one axis. Subtracting halfW - halfH from shiftH afterwards moves the
        ' drawing origin so the content's centre sits at the centre of txtRect.
        shiftV = Math.Abs((halfW - halfH) * Math.Sin(angleRad))
        shiftH = Math.Abs((halfW - halfH) * Math.Cos(angleRad))

        'Get size of rectangle that's rotated
        With txtRect
            ' Example with 100x20 text. At 0 degrees the shifts are 0 and 40, the box is 100x20,
            ' and shiftH becomes 0. At 90 degrees the shifts are 40 and about 0, the box is
            ' 20x100, and shiftH becomes -40. The text is then drawn from (-40, 40) and rotated
            ' about (10, 50), which lands it in (0, 0) to (20, 100).
            .Width = shiftH * 2 + strSize.Height
            .Height = shiftV * 2 + strSize.Height
        End With

        'Recalculate shifts
        shiftH = shiftH - halfW + halfH


        'If next two lines not added, the text will be off if the label has a border
        If Me.Border <> BorderType.None Then
            ' Moves the content inside the border on both axes.
            shiftH += BorderWidth
            shiftV += BorderWidth
        End If


        If autoSz = False Then
            'Aligned
            Select Case txtAlign
                Case ContentAlignment.TopLeft
                    alignX = 0
                    alignY = 0
                Case ContentAlignment.BottomCenter
                    ' Example: a 200x50 control with a 100x20 box gives alignX 50 and alignY 30.
                    alignX = Me.Width / 2 - txtRect.Width / 2
                    alignY = Me.Height - txtRect.Height

                Case ContentAlignment.BottomLeft
                    alignY = Me.Height - txtRect.Height
                    alignX = 0


                Case ContentAlignment.BottomRight
                    alignX = Me.Width - txtRect.Width
                    alignY = Me.Height - txtRect.Height
                    ' With borders wider than 1, right-aligned content is moved left by twice the
                    ' width and up by half of it so the border does not cover it.
                    If Me.bdrWidth > 1 Then
                        alignX -= Me.bdrWidth * 2
                        alignY -= Me.bdrWidth / 2
                    End If

                Case ContentAlignment.MiddleCenter

                    alignX = Me.Width / 2 - txtRect.Width / 2
                    alignY = Me.Height / 2 - txtRect.Height / 2

                Case ContentAlignment.MiddleLeft
                    alignX = 0
                    alignY = Me.Height / 2 - txtRect.Height / 2

                Case ContentAlignment.MiddleRight
                    alignX = Me.Width - txtRect.Width
                    alignY = Me.Height / 2 - txtRect.Height / 2
                    If Me.bdrWidth > 1 Then
                        alignX -= Me.bdrWidth * 2
                        alignY -= Me.bdrWidth / 2
                    End If

                Case ContentAlignment.TopCenter
                    alignX = Me.Width / 2 - txtRect.Width / 2
                    alignY = 0

                Case ContentAlignment.TopRight
                    alignX = Me.Width - txtRect.Width
                    alignY = 0
                    If Me.bdrWidth > 1 Then
                        'Using a two pixel size and above sometimes cuts off the text.
                        'Determine how many pixels to shift to the left the text so it
                        'won't be cut off. The shift depends on the border width. The higher
                        'the bdrWidth, the greater the shift.
                        alignX = Me.Width - txtRect.Width - (Me.bdrWidth * 2)
                        'Shifting one pixel more to the right and down improves the alignment of the text
                        alignY = bdrWidth / 4
                    End If
                ' Reached only by values outside ContentAlignment's nine members; these fall back
                ' to top left.
                Case Else
                    alignX = 0
                    alignY = 0
            End Select


        Else

            ' When autosizing, TextAlignment has no effect. The control takes the box size plus
            ' the border on each side, for example 100x20 with a 2 pixel border gives 104x24.
            alignX = 0
            alignY = 0
            Me.Width = txtRect.Width
            Me.Height = txtRect.Height
            If Me.Border <> BorderType.None Then
                Me.Width += Me.bdrWidth * 2
                Me.Height += Me.bdrWidth * 2
            End If


        End If

        If Not img Is Nothing And imgShow = True Then
            ' The image starts at the shifted origin and the text follows it, to the right of the
            ' image's width.
            imgX = shiftH
            imgY = shiftV
            txtX = shiftH + img.Width
            ' The text is centred on the image using textSz, the text-only height. Example: a 32
            ' pixel image and 20 pixel text put the text 6 pixels below the image top.
            txtY = shiftV + (img.Height / 2) - textSz.Height / 2
        Else
            txtX = shiftH
            txtY = shiftV
        End If

        ' PaintImage, which runs inside the Refresh below, uses this blend for both brushes.
        Cblend = New Drawing2D.ColorBlend

        ' Refresh paints synchronously. The parent's area is then invalidated so the background
        ' behind the transparent parts is repainted too.
        Me.Refresh()


        InvalidateEx()

    End Sub
    Private Sub SetDefaultControlStyles()
        ' Without this style the base BackColor rejects Color.Transparent.
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
    End Sub

    ''' <summary>
    ''' When True, RenderLabel resizes the control to fit the content; when False, the content is
    ''' placed by TextAlignment.
    ''' </summary>
    <Category("Behavior"), Description("Forces the control to auto-size to the text size")> _
    Public Property AutoSizeControl() As Boolean
        Get
            Return autoSz
        End Get
        Set(ByVal Value As Boolean)
            autoSz = Value
            RenderLabel()
        End Set

    End Property
    ''' <summary>
    ''' The colour is drawn as a two-stop gradient of the same colour, because the control paints no
    ''' background of its own. This replaces any background gradient and turns ShowGradient on.
    ''' GradColors re-renders with the old positions, then GradPos sets "0,1" without re-rendering,
    ''' and ShowGradient re-renders with both in place.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), _
    Browsable(False), _
    Description("The solid background color (also see BackGroundGradient property)")> _
    Overrides Property BackColor() As Color
        Get
            Return backClr
        End Get
        Set(ByVal Value As Color)
            backClr = Value
            MyBase.BackColor = Value
            GradColors = New Color() {Value, Value}
            GradPos = "0,1"
            ShowGradient = True

            RenderLabel()
        End Set
    End Property
    <Editor(GetType(PropertyEditor), GetType(System.Drawing.Design.UITypeEditor)), EditorBrowsable(EditorBrowsableState.Never), _
       Category("Appearance"), Description("Edit the background color gradient")> _
       Public Property BackGroundGradient() As Object
        Get

        End Get
        Set(ByVal value As Object)

        End Set
    End Property
    ''' <summary>
    ''' Forwards to GradAngle, which re-renders.
    ''' </summary>
    <Editor(GetType(PropertyEditor), GetType(System.Drawing.Design.UITypeEditor)), _
       Category("Appearance"), Description("Edit the angle of the background color gradient")> _
    Property BackgroundGradientAngle() As Integer
        Get
            Return GradAngle
        End Get
        Set(ByVal Value As Integer)
            GradAngle = Value
        End Set
    End Property
    ''' <summary>
    ''' The brush from the last paint. It is Nothing until a gradient has been drawn, and is
    ''' disposed and replaced on the next paint, so callers must not keep it.
    ''' </summary>
    <Browsable(False)> _
    ReadOnly Property BackGroundGradientBrush() As LinearGradientBrush
        Get
            Return backLB
        End Get
    End Property

    ''' <summary>
    ''' Stored only in backImg, not passed to the base control. PaintImage draws it at 0,0 and tiles
    ''' it when BackgroundTile is True.
    ''' </summary>
    <Category("Appearance"), _
       DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), _
       Description("The Background Image for this control")> _
    Overrides Property BackgroundImage() As Image
        Get
            Return backImg

        End Get
        Set(ByVal Value As Image)
            backImg = Value
            RenderLabel()
        End Set
    End Property
    <Category("Appearance"), Description("Tile the background image to fit the control")> _
    Property BackgroundTile() As Boolean
        Get
            Return tileBackImg
        End Get
        Set(ByVal Value As Boolean)
            tileBackImg = Value
            RenderLabel()
        End Set
    End Property
    ''' <summary>
    ''' Choosing Rounded with a CornerCurve below 1 sets the curve to 8 (a 16 pixel diameter), which
    ''' re-renders once more.
    ''' </summary>
    <Category("Appearance"), _
        Description("The type of border to draw around the control")> _
    Property Border() As BorderType
        Get
            Return bdrType
        End Get
        Set(ByVal Value As BorderType)

            bdrType = Value
            If Value = BorderType.Rounded And CornerCurve < 1 Then CornerCurve = 8

            RenderLabel()

        End Set
    End Property
    <Category("Appearance"), _
       Description("The border color")> _
    Property BorderColor() As Color

        Get
            Return bdrClr
        End Get
        Set(ByVal Value As Color)
            bdrClr = Value
            RenderLabel()
        End Set

    End Property
    ''' <summary>
    ''' The stored value is cast straight to DashStyle for both border kinds, as the enums share
    ''' their numbers. Choosing Dash with a CornerCurve below 1 also sets the curve to 8.
    ''' </summary>
    <Category("Appearance"), _
        Description("The line style to use when rendering the border")> _
    Property BorderStyle() As BorderStyles

        Get
            Return bdrStyle
        End Get
        Set(ByVal Value As BorderStyles)
            bdrStyle = Value
            If Value = BorderStyles.Dash And CornerCurve < 1 Then CornerCurve = 8

            RenderLabel()
        End Set

    End Property
    ''' <summary>
    ''' Values below 1 are ignored without error, and the old width stays.
    ''' </summary>
    <Category("Appearance"), _
        Description("The width of the border")> _
    Property BorderWidth() As Integer
        Get
            Return bdrWidth
        End Get
        Set(ByVal Value As Integer)
            If Value >= 1 Then
                bdrWidth = Value
                RenderLabel()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Radius in pixels; each flagged corner uses an arc of twice this diameter.
    ''' </summary>
    <Category("Appearance"), _
        Description("The amount of curve on Rounded borders")> _
        Public Property CornerCurve() As Integer
        Get
            Return curve
        End Get
        Set(ByVal Value As Integer)
            curve = Value
            RenderLabel()
        End Set
    End Property

    <Category("Appearance"), Editor(GetType(PropertyEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    EditorBrowsable(EditorBrowsableState.Never), _
    Description("Set which corners should be rounded")> Public Property CornerCurveType() As CornerCurveMode
        Get
            Return _curveMode
        End Get
        Set(ByVal value As CornerCurveMode)
            _curveMode = value
            RenderLabel()
        End Set
    End Property

    ''' <summary>
    ''' Read only by ConvertToImage, so setting it does not re-render. A format with no matching
    ''' encoder makes ConvertToImage return Nothing.
    ''' </summary>
    <Category("Behavior"), Description("Image format to use when exporting the control as an image")> _
    Property ExportImageFormat() As ImageFormat
        Get
            Return expFormat
        End Get
        Set(ByVal Value As ImageFormat)
            expFormat = Value
        End Set
    End Property
    ''' <summary>
    ''' Values outside 0 to 100 inclusive throw and leave the old quality in place. Setting it does
    ''' not re-render.
    ''' </summary>
    <Category("Behavior"), Description("Image quality (for JPEG only) when exporting the control as an image")> _
    Property ExportImageQuality() As Integer
        Get
            Return expQuality
        End Get
        Set(ByVal Value As Integer)
            If Value < 0 Or Value > 100 Then
                Throw New Exception("ExportImageQuality must be between 0 and 100. You entered " & Convert.ToString(Value))
            End If
            expQuality = Value
        End Set
    End Property
    ''' <summary>
    ''' txtFont is what RenderLabel measures and PaintImage draws with. The base Font is kept in
    ''' step.
    ''' </summary>
    <Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), _
       Description("The text font")> _
        Overrides Property Font() As Font
        Get
            Return Me.txtFont
        End Get
        Set(ByVal Value As Font)
            txtFont = Value
            MyBase.Font = Value
            RenderLabel()
        End Set
    End Property
    ''' <summary>
    ''' Becomes a text gradient with two equal stops. TextGradColors re-renders, TextGradPos sets
    ''' "0,1" without re-rendering, and the final RenderLabel shows both.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), _
       Description("The solid background color (also see BackGroundGradient property)")> _
    Overrides Property ForeColor() As Color
        Get
            Return foreClr
        End Get
        Set(ByVal Value As Color)
            foreClr = Value
            MyBase.ForeColor = Value

            TextGradColors = New Color() {Value, Value}
            TextGradPos = "0,1"

            RenderLabel()

        End Set
    End Property
    <Editor(GetType(PropertyEditor), GetType(System.Drawing.Design.UITypeEditor)), EditorBrowsable(EditorBrowsableState.Never), _
       Category("Appearance"), Description("Edit the Glass Effect color gradient")> _
       Public Property GlassColor() As Object
        Get

        End Get
        Set(ByVal value As Object)

        End Set
    End Property
    ''' <summary>
    ''' Negative values are ignored. Odd values are rounded up to even, for example 41 becomes 42,
    ''' so DrawGlassEffect's halving gives whole pixels.
    ''' </summary>
    <Category("Appearance"), Description("Height of the glass effect.")> _
    Property GlassEffectHeight() As Integer
        Get
            Return heightGlass
        End Get
        Set(ByVal value As Integer)
            If value > -1 Then
                heightGlass = value

                If heightGlass Mod 2 = 1 Then heightGlass += 1
                RenderLabel()
            End If

        End Set
    End Property
    ''' <summary>
    ''' Values of 0 or less are ignored. Odd values are rounded up, for example 3 becomes 4, so
    ''' iExtrude / 2 is a whole pixel.
    ''' </summary>
    <Category("Appearance"), Description("Extrusion size of the glass effect.")> _
    Property GlassExtrusion() As Integer
        Get
            Return iExtrude
        End Get
        Set(ByVal value As Integer)
            If value > 0 Then
                iExtrude = value

                If iExtrude Mod 2 = 1 Then iExtrude += 1
                RenderLabel()
            End If

        End Set
    End Property
    <EditorBrowsable(EditorBrowsableState.Never), Browsable(False)> _
    Property GlassGradColors() As Color()
        Get
            Return glassClr
        End Get
        Set(ByVal Value As Color())
            glassClr = Value
            RenderLabel()
        End Set
    End Property
    ''' <summary>
    ''' The positions are a comma-separated list in invariant culture, such as "0,0.5,1". The getter
    ''' joins them and drops the trailing comma. The setter replaces the array without re-rendering.
    ''' An empty string splits into one empty item, and Convert.ToSingle throws FormatException on
    ''' it.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never), Browsable(False)> _
    Property GlassGradPos() As String
        Get
            Dim sPos As String = String.Empty
            For i As Integer = 0 To glassPos.Length - 1
                sPos &= Convert.ToString(glassPos(i), Globalization.CultureInfo.InvariantCulture) & ","
            Next
            Return Mid(sPos, 1, sPos.Length - 1)
        End Get
        Set(ByVal Value As String)
            Dim sPos As String() = Value.Split(","c)

            ReDim glassPos(sPos.Length - 1)
            For i As Integer = 0 To sPos.Length - 1
                glassPos(i) = Convert.ToSingle(sPos(i), Globalization.CultureInfo.InvariantCulture)
            Next


        End Set

    End Property

    ''' <summary>
    ''' The getter returns True whatever was set. The setter stores the value and re-renders.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never), Browsable(False)> _
     Property GotLicense() As Boolean
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
            getLicense = Value
            RenderLabel()
        End Set
    End Property

    ''' <summary>
    ''' Angle in degrees, passed to the background LinearGradientBrush.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never), Browsable(False)> _
      Property GradAngle() As Integer
        Get
            Return grAngle
        End Get
        Set(ByVal Value As Integer)
            grAngle = Value
            RenderLabel()
        End Set
    End Property
    ''' <summary>
    ''' Must have as many entries as GradPos for the background gradient to be drawn.
    ''' </summary>
    <Browsable(False)> _
    Property GradColors() As Color()
        Get
            Return grClr
        End Get
        Set(ByVal Value As Color())
            grClr = Value
            RenderLabel()
        End Set
    End Property

    ''' <summary>
    ''' Uses the same text format and parsing as GlassGradPos. The setter does not re-render, so a
    ''' new list shows at the next paint or after GradColors is set.
    ''' </summary>
    <Browsable(False)> _
    Property GradPos() As String
        Get
            Dim sPos As String = String.Empty
            For i As Integer = 0 To grPos.Length - 1
                sPos &= Convert.ToString(grPos(i), Globalization.CultureInfo.InvariantCulture) & ","
            Next
            Return Mid(sPos, 1, sPos.Length - 1)
        End Get
        Set(ByVal Value As String)
            Dim sPos As String() = Value.Split(","c)

            ReDim grPos(sPos.Length - 1)
            For i As Integer = 0 To sPos.Length - 1
                grPos(i) = Convert.ToSingle(sPos(i), Globalization.CultureInfo.InvariantCulture)
            Next


        End Set

    End Property

    ''' <summary>
    ''' Drawn to the left of the text and sized into the rotated box. The text is centred vertically
    ''' on it.
    ''' </summary>
    <Category("Appearance"), Description("An image to display alongside the text")> _
    Property Image() As Image
        Get
            Return img
        End Get
        Set(ByVal Value As Image)
            img = Value
            RenderLabel()
        End Set
    End Property

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Property ImageAnchor() As ImgAnchor
        Get
            Return imgAnc
        End Get
        Set(ByVal Value As ImgAnchor)
            imgAnc = Value
            RenderLabel()
        End Set
    End Property

    ''' <summary>
    ''' Invalid is stored as Default, because assigning SmoothingMode.Invalid to a Graphics throws.
    ''' </summary>
    <Category("Appearance"), Description("The quality to use when rendering the entire control.")> Property RenderQuality() As System.Drawing.Drawing2D.SmoothingMode
        Get
            Return drawQual
        End Get
        Set(ByVal value As System.Drawing.Drawing2D.SmoothingMode)
            If value = Drawing2D.SmoothingMode.Invalid Then
                drawQual = Drawing2D.SmoothingMode.Default
            Else
                drawQual = value
            End If
            RenderLabel()
        End Set
    End Property


    ''' <summary>
    ''' Also sets TextQuality: SystemDefault at 0 degrees and AntiAlias at any other angle. This
    ''' overrides any TextQuality chosen earlier. It re-renders twice, once through TextQuality and
    ''' once here.
    ''' </summary>
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
    Property SetTextAngle() As Integer
        Get
            Return txtAngle
        End Get
        Set(ByVal Value As Integer)
            txtAngle = Value

            If txtAngle = 0 Then
                TextQuality = Drawing.Text.TextRenderingHint.SystemDefault
            Else
                TextQuality = Drawing.Text.TextRenderingHint.AntiAlias
            End If
            RenderLabel()
        End Set
    End Property
    ''' <summary>
    ''' The first time it is turned on, the glass height is copied from the current control height,
    ''' without the even rounding GlassEffectHeight applies, and the extrusion is set to 4.
    ''' </summary>
    <Category("Appearance"), Description("Show/hide the glass effect.")> _
    Property ShowGlassEffect() As Boolean
        Get
            Return bGlass
        End Get
        Set(ByVal Value As Boolean)
            bGlass = Value
            If bGlass = True Then
                If heightGlass = -1 Then heightGlass = Me.Height
                If iExtrude = -1 Then iExtrude = 4
            End If

            RenderLabel()
        End Set
    End Property
    <Category("Appearance"), Description("Show/hide the background gradient")> _
    Property ShowGradient() As Boolean
        Get
            Return useGrad
        End Get
        Set(ByVal Value As Boolean)
            useGrad = Value
            RenderLabel()
        End Set
    End Property
    <Category("Appearance"), Description("Show/hide the displayed image")> _
    Property ShowImage() As Boolean
        Get
            Return imgShow
        End Get
        Set(ByVal Value As Boolean)
            imgShow = Value
            RenderLabel()
        End Set
    End Property
    ''' <summary>
    ''' Empty and Nothing both become one space. This keeps the measured height of a line above
    ''' zero, so autosizing never gives a zero-height control, which the Bitmap in PaintImage would
    ''' reject.
    ''' </summary>
    <Category("Appearance"), _
        DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), _
        Browsable(True)> _
      Overrides Property Text() As String
        Get
            Return sText
        End Get
        Set(ByVal Value As String)
            If Value = "" Or Value Is Nothing Then Value = " "
            sText = Value
            RenderLabel()
        End Set
    End Property
    ''' <summary>
    ''' Has an effect only while AutoSizeControl is False.
    ''' </summary>
    <Category("Appearance"), Description("Alignment of the text relative to the size of the control")> _
    Property TextAlignment() As ContentAlignment
        Get
            Return txtAlign
        End Get
        Set(ByVal Value As ContentAlignment)
            txtAlign = Value
            RenderLabel()
        End Set
    End Property
    ''' <summary>
    ''' Forwards to SetTextAngle, which also changes TextQuality.
    ''' </summary>
    <Editor(GetType(PropertyEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    Category("Appearance"), Description("Edit the angle of the text")> _
    Property TextAngle() As Integer
        Get
            Return SetTextAngle
        End Get
        Set(ByVal Value As Integer)
            SetTextAngle = Value

        End Set
    End Property
    <Editor(GetType(PropertyEditor), GetType(System.Drawing.Design.UITypeEditor)), EditorBrowsable(EditorBrowsableState.Never), _
       Category("Appearance"), Description("Edit the text color gradient")> _
       Public Property TextColor() As Object
        Get

        End Get
        Set(ByVal value As Object)

        End Set
    End Property
    <EditorBrowsable(EditorBrowsableState.Never), Browsable(False)> _
    Property TextGradAngle() As Integer
        Get
            Return txtgrAngle
        End Get
        Set(ByVal Value As Integer)
            txtgrAngle = Value
            RenderLabel()
        End Set
    End Property
    ''' <summary>
    ''' PaintImage hands these to the text brush together with TextGradPos; the two lists pair up by
    ''' index.
    ''' </summary>
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
   Property TextGradColors() As Color()
        Get
            Return txtgrClr
        End Get
        Set(ByVal Value As Color())
            txtgrClr = Value
            RenderLabel()
        End Set
    End Property
    ''' <summary>
    ''' Forwards to TextGradAngle, which re-renders.
    ''' </summary>
    <Editor(GetType(PropertyEditor), GetType(System.Drawing.Design.UITypeEditor)), _
       Category("Appearance"), Description("Edit the angle of the text color gradient")> _
    Property TextGradientAngle() As Integer
        Get
            Return TextGradAngle
        End Get
        Set(ByVal Value As Integer)
            TextGradAngle = Value

        End Set
    End Property
    ''' <summary>
    ''' The brush from the last paint, disposed and replaced on the next one.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property TextGradientBrush() As LinearGradientBrush
        Get
            Return txtLB
        End Get

    End Property

    ''' <summary>
    ''' Uses the same comma-separated invariant format as GradPos, and the setter likewise does not
    ''' re-render.
    ''' </summary>
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Property TextGradPos() As String
        Get
            Dim sPos As String = String.Empty
            For i As Integer = 0 To txtgrPos.Length - 1
                sPos &= Convert.ToString(txtgrPos(i), Globalization.CultureInfo.InvariantCulture) & ","
            Next
            Return Mid(sPos, 1, sPos.Length - 1)
        End Get
        Set(ByVal Value As String)
            Dim sPos As String() = Value.Split(","c)

            ReDim txtgrPos(sPos.Length - 1)
            For i As Integer = 0 To sPos.Length - 1
                txtgrPos(i) = Convert.ToSingle(sPos(i), Globalization.CultureInfo.InvariantCulture)
            Next


        End Set

    End Property

    ''' <summary>
    ''' Applied to g both when measuring in RenderLabel and when drawing in PaintImage, so measured
    ''' and drawn sizes agree.
    ''' </summary>
    <Category("Appearance"), Description("The quality to use when rendering the text. Used in conjunction with the TextAngle property.")> _
   Property TextQuality() As Drawing.Text.TextRenderingHint
        Get
            Return txtQuality
        End Get
        Set(ByVal Value As Drawing.Text.TextRenderingHint)
            txtQuality = Value
            RenderLabel()
        End Set
    End Property
    ''' <summary>
    ''' Returns an empty rectangle when the measured size is below one pixel. Otherwise the position
    ''' is before rotation and alignment are applied, and the width includes any shown image.
    ''' </summary>
    <Browsable(False)> _
    ReadOnly Property TextRectangle() As Rectangle
        Get
            If strSize.Width < 1 Or strSize.Height < 1 Then
                Return New Rectangle
            End If
            Return New Rectangle(txtX, txtY, strSize.Width, strSize.Height)
        End Get

    End Property

    ''' <summary>
    ''' With WS_EX_TRANSPARENT, the windows underneath are painted before this one, so the
    ''' transparent pixels of the bitmap show them.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never), Browsable(False)> _
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            'turn on WS_EX_TRANSPARENT
            cp.ExStyle = cp.ExStyle Or &H20

            Return cp
        End Get
    End Property

End Class
