Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Globalization

''' <summary>
''' Drives each drop-down editor of RealLabel through EditorHost. Every test builds a host for one
''' property, with a lambda that acts on the editor control as a user would. It then calls Edit and
''' checks both what the editor returned and what the label now holds.
''' </summary>
Public Class EditorTests
    ''' <summary>
    ''' Raises a move and then a down at the same point on the selection bar, the order a real
    ''' pointer gives. The release is left to each caller so it can drag or pull a stop off first.
    ''' </summary>
    Private Shared Sub Press(ByVal blender As ColorBlender, ByVal x As Integer, ByVal y As Integer)
        EditorHost.Mouse(blender.pnlSel, "OnMouseMove", x, y)
        EditorHost.Mouse(blender.pnlSel, "OnMouseDown", x, y)
    End Sub

    Private Shared Function Gradient(ByVal colors As Color()) As String
        ' Compares colours as eight-digit ARGB hex text because Color equality also weighs whether
        ' a colour is named, so Color.Red and an unnamed pure red would differ. The joined text
        ' also makes a failing assert readable.
        Return String.Join(",", colors.Select(Function(c) c.ToArgb.ToString("X8")))
    End Function

    <Fact>
    Sub BackGroundGradientGetsTheStopAddedInColorBlender()
        Dim label As New RealLabel With {.GradColors = {Color.Red, Color.Blue}, .GradPos = "0,1"}
        Dim host As New EditorHost(label, "BackGroundGradient",
            Sub(c)
                Dim blender = DirectCast(c, ColorBlender)
                ' The press at x=97 falls midway along the bar between the stops at 0 and 1, and
                ' the test expects a new stop there at 0.5, coloured Gray between Red and Blue.
                Press(blender, 97, 5)
                EditorHost.Mouse(blender.pnlSel, "OnMouseUp", 97, 5)
                blender.bSave.PerformClick()
            End Sub)
        ' The positions keep their point under a culture whose decimal separator is a comma.
        Dim culture = CultureInfo.CurrentCulture
        CultureInfo.CurrentCulture = New CultureInfo("de-DE")
        Dim value As Object, positions As String
        ' Try/Finally puts the culture back even if Edit throws, so later tests on this thread do
        ' not run under German formatting.
        Try
            value = host.Edit()
            positions = label.GradPos
        Finally
            CultureInfo.CurrentCulture = culture
        End Try
        ' Closed is set only through CloseDropDown, so this shows that Save closed the drop-down
        ' itself.
        Assert.True(host.Closed)
        Assert.Equal("0,0.5,1", positions)
        Assert.Equal(Gradient({Color.Red, Color.Gray, Color.Blue}), Gradient(label.GradColors))
        ' Assert.Same requires the array returned by Edit to be the very array the label now
        ' holds.
        Assert.Same(label.GradColors, value)
    End Sub

    <Fact>
    Sub StopsDragOnTheBarAndGoWhenDraggedBelowIt()
        Dim label As New RealLabel With {.GradColors = {Color.Red, Color.Lime, Color.Yellow, Color.Blue}, .GradPos = "0,0.25,0.75,1"}
        Dim positions As New List(Of String)
        Dim host As New EditorHost(label, "BackGroundGradient",
            Sub(c)
                Dim blender = DirectCast(c, ColorBlender)
                ' Pressing at x=2 picks the stop at 0; the first snapshot is unchanged, so
                ' dragging that end stop to x=60 does not move it.
                Press(blender, 2, 5)
                EditorHost.Mouse(blender.pnlSel, "OnMouseMove", 60, 5)
                positions.Add(blender.BlendPosition)
                EditorHost.Mouse(blender.pnlSel, "OnMouseUp", 60, 5)
                ' This press picks the 0.25 stop and drags it to x=30, which the test expects to
                ' read back as 27/194.
                Press(blender, 49, 5)
                EditorHost.Mouse(blender.pnlSel, "OnMouseMove", 30, 5)
                positions.Add(blender.BlendPosition)
                EditorHost.Mouse(blender.pnlSel, "OnMouseUp", 30, 5)
                ' Picks the 0.75 stop; moving 25 pixels below the bar then drops it, so the third
                ' snapshot holds three stops.
                Press(blender, 147, 5)
                EditorHost.Mouse(blender.pnlSel, "OnMouseMove", 147, 30)
                positions.Add(blender.BlendPosition)
                blender.bCancel.PerformClick()
            End Sub)
        host.Edit()
        ' The expected text is built from 27/194 as a Single through Convert.ToString, so it
        ' carries that type's digits under the current culture.
        Dim dragged = Convert.ToString(27 / 194.0F)
        Assert.Equal({"0,0.25,0.75,1", "0," & dragged & ",0.75,1", "0," & dragged & ",1"}, positions)
        Assert.Equal("0," & dragged & ",1", label.GradPos)
        Assert.Equal(Gradient({Color.Red, Color.Lime, Color.Blue}), Gradient(label.GradColors))
    End Sub

    <Fact>
    Sub EachGradientPropertyTakesItsOwnStopsWhenMadeSolid()
        Dim label As New RealLabel
        label.GradColors = {Color.Red, Color.Blue}
        label.TextGradColors = {Color.Lime, Color.Blue}
        label.GlassGradColors = {Color.Yellow, Color.Blue}
        ' Each pass makes a fresh host for one property. The asserts below show that the solid
        ' checkbox copies that property's own first stop into both stops and leaves the other
        ' properties' stops alone.
        For Each name In {"BackGroundGradient", "TextColor", "GlassColor"}
            Dim host As New EditorHost(label, name,
                Sub(c)
                    Dim blender = DirectCast(c, ColorBlender)
                    blender.cbxSolid.Checked = True
                    blender.bSave.PerformClick()
                End Sub)
            host.Edit()
        Next
        Assert.Equal(Gradient({Color.Red, Color.Red}), Gradient(label.GradColors))
        Assert.Equal(Gradient({Color.Lime, Color.Lime}), Gradient(label.TextGradColors))
        Assert.Equal(Gradient({Color.Yellow, Color.Yellow}), Gradient(label.GlassGradColors))
    End Sub

    <Fact>
    Sub ButtonsShowTheirImagesAndHelpAnswers()
        Dim answer As String = Nothing
        Dim host As New EditorHost(New RealLabel, "TextColor",
            Sub(c)
                Dim blender = DirectCast(c, ColorBlender)
                ' The help, OK and Cancel buttons have no text: their images tell them apart.
                Dim looks = {blender.pb.Image, blender.bSave.Image, blender.bCancel.Image}.Select(Function(i) DirectCast(i, Bitmap).GetPixel(8, 8))
                ' Pixel (8,8) of the help, Save and Cancel images must give three distinct
                ' colours.
                Assert.Equal(3, looks.Distinct().Count())
                ' Clicking the help image opens a message box, and AnswerMessageBox closes it and
                ' returns "caption: message" for the check after Edit.
                answer = EditorHost.AnswerMessageBox(Sub() EditorHost.Raise(blender.pb, "OnClick", EventArgs.Empty))
                blender.bSave.PerformClick()
            End Sub)
        host.Edit()
        Assert.Equal("Solo Components: No help is available at the moment.", answer)
    End Sub

    <Fact>
    Sub ColorPickerGivesThePressedStopItsColour()
        Dim label As New RealLabel With {.GradColors = {Color.Red, Color.Blue}, .GradPos = "0,1"}
        Dim host As New EditorHost(label, "BackGroundGradient",
            Sub(c)
                Dim blender = DirectCast(c, ColorBlender)
                ' x=2 selects the Red stop at 0, and the picker opens as a child control of the
                ' blender. Setting green to 255 on red (255,0,0) gives Yellow (255,255,0).
                Press(blender, 2, 5)
                EditorHost.Raise(blender.lblCol, "OnClick", EventArgs.Empty)
                Dim picker = blender.Controls.OfType(Of ColorPicker).Single()
                Assert.True(picker.Visible)
                picker.txtG.Text = "255"
                picker.bOk.PerformClick()
                Assert.False(picker.Visible)
                blender.bSave.PerformClick()
            End Sub)
        host.Edit()
        Assert.Equal(Gradient({Color.Yellow, Color.Blue}), Gradient(label.GradColors))
    End Sub

    <Fact>
    Sub ColorPickerBarsBoxesSystemColorsAndCancel()
        Dim label As New RealLabel With {.GradColors = {Color.Red, Color.Blue}, .GradPos = "0,1"}
        Dim seen As New List(Of Color)
        Dim host As New EditorHost(label, "BackGroundGradient",
            Sub(c)
                Dim blender = DirectCast(c, ColorBlender)
                EditorHost.Raise(blender.lblCol, "OnClick", EventArgs.Empty)
                ' With no stop pressed yet, clicking the colour label opens no picker.
                Assert.Empty(blender.Controls.OfType(Of ColorPicker))
                ' x=196 lands on the end stop, the Blue one.
                Press(blender, 196, 5)
                EditorHost.Raise(blender.lblCol, "OnClick", EventArgs.Empty)
                Dim picker = blender.Controls.OfType(Of ColorPicker).Single()
                ' After these bar releases and the non-numeric green and out-of-range blue text,
                ' the test expects the preview to read alpha 128, red 255, green 0, blue 255.
                EditorHost.Mouse(picker.pnlRed, "OnMouseUp", 0, 5)
                EditorHost.Mouse(picker.pnlGreen, "OnMouseUp", 203, 5)
                EditorHost.Mouse(picker.pnlBlue, "OnMouseUp", 0, 5)
                EditorHost.Mouse(picker.pnlRed, "OnMouseUp", 250, 5)
                picker.txtG.Text = "x"
                picker.txtB.Text = "300"
                picker.txtA.Text = "128"
                seen.Add(picker.pnlMain.BackColor)
                ' Cancel drops the picked colour: the pressed stop stays Blue, as the second entry
                ' in seen shows.
                picker.bCancel.PerformClick()
                seen.Add(blender.Blend(1))
                EditorHost.Raise(blender.lblCol, "OnClick", EventArgs.Empty)
                ' The same picker instance serves the reopened editor, and checking cbxClr lists
                ' one ColorItem per SystemColors property.
                picker.cbxClr.Checked = True
                Dim rows = picker.pnlSys.Controls.OfType(Of ColorItem)().ToList()
                Assert.Equal(GetType(SystemColors).GetProperties().Length, rows.Count)
                Dim highlight = rows.Single(Function(r) r.lblName.Text = "Highlight")
                ' Clicking a row's name selects it, and Save then writes that system colour into
                ' the pressed stop.
                EditorHost.Raise(highlight.lblName, "OnClick", EventArgs.Empty)
                Assert.True(highlight.Selected)
                blender.bSave.PerformClick()
            End Sub)
        host.Edit()
        Assert.Equal({Color.FromArgb(128, 255, 0, 255), Color.Blue}, seen)
        Assert.Equal(SystemColors.Highlight, label.GradColors(1))
    End Sub

    <Fact>
    Sub BackgroundGradientAngleDialledInAngleDial()
        Dim label As New RealLabel With {.GradAngle = 30}
        Dim host As New EditorHost(label, "BackgroundGradientAngle",
            Sub(c)
                Dim dial = DirectCast(c, AngleDial)
                Assert.Equal(30D, dial.nAngle.Value)
                ' Pressing at (40,36) and dragging straight down gives 90, while the next test
                ' drags straight up and gets 270. The dial therefore counts clockwise in screen
                ' coordinates from the rightward direction.
                EditorHost.Mouse(dial.pnlDial, "OnMouseDown", 40, 36)
                EditorHost.Mouse(dial.pnlDial, "OnMouseMove", 40, 70)
                EditorHost.Mouse(dial.pnlDial, "OnMouseUp", 40, 70)
                Assert.Equal(90D, dial.nAngle.Value)
                dial.bOk.PerformClick()
            End Sub)
        ' Edit returns the dialled angle, and OK both closes the drop-down and stores 90 in
        ' GradAngle.
        Assert.Equal(90, host.Edit())
        Assert.True(host.Closed)
        Assert.Equal(90, label.GradAngle)
    End Sub

    <Fact>
    Sub AngleDialTypedAnglesAndCancelPerProperty()
        Dim label As New RealLabel With {.Text = "Hello"}
        ' Each tuple gives the property name, the angle typed into nAngle and whether OK is
        ' pressed. The typed value replaces the dragged 270.
        For Each edit In {("TextAngle", 45, True), ("TextGradientAngle", 135, True), ("BackgroundGradientAngle", 200, False)}
            Dim host As New EditorHost(label, edit.Item1,
                Sub(c)
                    Dim dial = DirectCast(c, AngleDial)
                    EditorHost.Mouse(dial.pnlDial, "OnMouseDown", 40, 36)
                    EditorHost.Mouse(dial.pnlDial, "OnMouseMove", 40, 2)
                    Assert.Equal(270D, dial.nAngle.Value)
                    dial.nAngle.Value = edit.Item2
                    If edit.Item3 Then dial.bOk.PerformClick() Else dial.bCancel.PerformClick()
                End Sub)
            host.Edit()
        Next
        ' TextAngle and TextGradientAngle keep their typed angles, while Cancel leaves GradAngle
        ' at 0 despite the drag and the typed 200.
        Assert.Equal(45, label.TextAngle)
        Assert.Equal(135, label.TextGradAngle)
        Assert.Equal(0, label.GradAngle)
    End Sub

    <Fact>
    Sub CornerCurveTypeChosenInCornerEditor()
        Dim label As New RealLabel With {.Border = RealLabel.BorderType.Rounded, .CornerCurveType = RealLabel.CornerCurveMode.TopLeft}
        Dim outlines As New List(Of Color)
        Dim host As New EditorHost(label, "CornerCurveType",
            Sub(c)
                Dim corners = DirectCast(c, CornerEditor)
                ' Renders the whole editor into a 110x110 bitmap and samples pixel (20,20), so the
                ' test can see the drawing change when the corners change.
                Dim outline = Function()
                                  Dim img As New Bitmap(110, 110)
                                  corners.DrawToBitmap(img, New Rectangle(0, 0, 110, 110))
                                  Return img.GetPixel(20, 20)
                              End Function
                outlines.Add(outline())
                Assert.True(corners.cbxTopLeft.Checked)
                Assert.False(corners.cbxBotRight.Checked)
                corners.cbxTopLeft.Checked = False
                corners.cbxBotRight.Checked = True
                ' No button is pressed: toggling the checkboxes alone sets the value that Edit
                ' returns once the lambda ends.
                outlines.Add(outline())
            End Sub)
        Assert.Equal(RealLabel.CornerCurveMode.BottomRight, host.Edit())
        Assert.Equal(RealLabel.CornerCurveMode.BottomRight, label.CornerCurveType)
        ' The sampled pixel is not black while only the top left is curved, and turns black once
        ' the bottom right is the only curved corner.
        Assert.NotEqual(Color.Black.ToArgb, outlines(0).ToArgb)
        Assert.Equal(Color.Black.ToArgb, outlines(1).ToArgb)
    End Sub

    <Fact>
    Sub DesignerVerbTellsWhetherTheLabelIsRegistered()
        ' A designer is given a sited component, as a design surface gives it.
        Dim label As New RealLabel
        ' Adding the label to a Container under a name sites it, as a design surface would, before
        ' CreateDesigner and Initialize run.
        Dim sited As New Container
        sited.Add(label, "RealLabel1")
        Dim designer = DirectCast(TypeDescriptor.CreateDesigner(label, GetType(IDesigner)), MenuCustomizer)
        designer.Initialize(label)
        ' The designer offers exactly one verb; invoking it shows a message box whose caption and
        ' text AnswerMessageBox returns.
        Dim verb = designer.Verbs.Cast(Of DesignerVerb).Single()
        Assert.Equal("Component Registration", verb.Text)
        Assert.Equal("Solo Components: This component is registered.", EditorHost.AnswerMessageBox(Sub() verb.Invoke()))
    End Sub
End Class
