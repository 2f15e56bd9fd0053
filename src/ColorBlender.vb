''' <summary>
''' Edits a gradient inside a Windows Forms editor drop-down, using two parallel arrays: colBlend
''' holds the colours and colPosition the positions. pnl shows the gradient and pnlSel shows one
''' marker per stop. CreateSelectors rebuilds the Sel markers from those arrays, and every edit
''' (insert, delete, drag, recolour, solid) changes the arrays and then rebuilds or repaints. Moving
''' the mouse hit-tests markers to set SelMe. Pressing a hovered marker makes it the current stop
''' shown in lblCol; pressing between the end markers inserts a grey stop; dragging moves a stop;
''' dragging below the strip deletes it. Blend and BlendPosition must hold equal-length arrays
''' before Load, and the first and last stops are fixed.
''' </summary>
Friend Class ColorBlender : Inherits UserControl
    Public Sub New(service As System.Windows.Forms.Design.IWindowsFormsEditorService)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        servc = service
    End Sub

    Private servc As System.Windows.Forms.Design.IWindowsFormsEditorService

    Private selColor As Color = Color.RoyalBlue
    ''' <summary>
    ''' Marker fills: defSelCol marks idle stops, selOverCol the hovered stop and selFixedCol the
    ''' two end stops.
    ''' </summary>
    Private defSelCol As Color = Color.RoyalBlue
    Private selOverCol As Color = Color.OrangeRed
    Private selFixedCol As Color = Color.Black

    ''' <summary>
    ''' One marker per gradient stop. XPos is the marker's left edge in pixels on pnlSel, Position
    ''' is the 0 to 1 fraction, PanelColor is the stop's colour, and Color is only the marker's own
    ''' fill.
    ''' </summary>
    Structure Selector
        Dim Index As Integer
        Dim XPos As Integer
        Dim YPos As Integer
        Dim Fixed As Boolean
        Dim Color As Color
        Dim Position As Single
        Dim PanelColor As Color
    End Structure

    Dim Sel() As Selector
    ''' <summary>
    ''' SelMe is the hovered stop index, or -1 for none. HoldSelMe keeps the previous value so
    ''' pnlSel repaints only when the hover changes.
    ''' </summary>
    Dim SelMe As Integer = -1
    Dim HoldSelMe As Integer = -1
    Dim newX As Integer
    Dim colBlend() As Color
    Dim colPosition() As Single
    Dim bMouseDown As Boolean
    ''' <summary>
    ''' bBusy is True while pnl paints, so the solid box ticked by painting doesn't overwrite the
    ''' colours.
    ''' </summary>
    Dim bBusy As Boolean

    ''' <summary>
    ''' Returns and stores the array itself. Insert and delete replace colBlend through ReDim, so a
    ''' reference read earlier won't see later edits. Its length must match BlendPosition.
    ''' </summary>
    Public Property Blend() As Color()
        Get
            Return colBlend
        End Get
        Set(ByVal value As Color())
            colBlend = value
        End Set
    End Property

    ''' <summary>
    ''' Positions as comma-separated text with a point for decimals in every culture. For example,
    ''' {0, 0.5, 1} reads as "0,0.5,1", and the setter parses each part with Convert.ToSingle.
    ''' </summary>
    Public Property BlendPosition() As String
        Get
            Dim s As String = String.Empty
            For i As Integer = 0 To colPosition.Length - 1
                s &= Convert.ToString(colPosition(i), Globalization.CultureInfo.InvariantCulture) & ","
            Next
            ' Drops the trailing comma, which needs at least one position: with none, the length
            ' passed is -1.
            Return s.Substring(0, s.Length - 1)
        End Get
        Set(ByVal value As String)
            ' Each part must be a number in invariant format. The array is replaced, so Blend must
            ' hold the same count of colours.
            Dim ss() As String = value.Split(","c)
            ReDim colPosition(ss.Length - 1)
            For i As Integer = 0 To ss.Length - 1
                colPosition(i) = Convert.ToSingle(ss(i), Globalization.CultureInfo.InvariantCulture)
            Next
        End Set
    End Property

    Private VLbl As RealLabel
    Public Property VLabel() As RealLabel
        Get
            Return VLbl
        End Get
        Set(ByVal value As RealLabel)
            VLbl = value
        End Set
    End Property

    Dim picker As ColorPicker
    Dim gView As Graphics
    Dim gSel As Graphics

    ''' <summary>
    ''' Save and Cancel share this handler. Both only close the drop-down, and the edits already
    ''' made to colBlend and colPosition stay in place.
    ''' </summary>
    Private Sub bSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bSave.Click, bCancel.Click
        Me.servc.CloseDropDown()
    End Sub

    Private Sub cbxSolid_CheckedChanged(sender As Object, e As System.EventArgs) Handles cbxSolid.CheckedChanged
        ' Only a user change acts, because pnl_Paint sets the box with bBusy True. Every stop
        ' takes lblCol's colour, which is the last pressed stop's colour, or the first stop's
        ' colour after Load.
        If cbxSolid.Checked And Not bBusy Then
            For i = 0 To Sel.Length - 1
                colBlend(i) = lblCol.BackColor
            Next
            CreateSelectors()
        End If
    End Sub

    Private Sub ColorBlender_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Graphics are taken once from the panels, and the paint handlers draw through them rather
        ' than through the event's Graphics.
        gView = pnl.CreateGraphics
        gSel = pnlSel.CreateGraphics
        ' Tag -1 means no stop is chosen, so clicking lblCol does nothing until a marker is
        ' pressed.
        lblCol.Tag = -1
        lblCol.BackColor = colBlend(0)
        pb.Image = My.Resources.help
        bSave.Image = My.Resources.accept
        bCancel.Image = My.Resources.cancel
        CreateSelectors()
    End Sub

    Sub CreateSelectors()
        ' w is pixels per percent, so XPos = Position*100*w equals Position times the panel width.
        ' On a 200-pixel panel, a stop at 0.25 sits at x 50.
        Dim w As Single = pnl.Width / 100
        ReDim Sel(colPosition.Length - 1)
        For i As Integer = 0 To colPosition.Length - 1
            Sel(i).Index = i
            Sel(i).XPos = CInt(colPosition(i) * 100 * w)
            Sel(i).YPos = 0
            Sel(i).Color = defSelCol
            Sel(i).Position = colPosition(i)
            Sel(i).PanelColor = colBlend(i)
        Next
        ' The end stops are marked fixed: dragging leaves them in place and DeleteSelector ignores
        ' them.
        Sel(0).Fixed = True
        Sel(0).Color = selFixedCol
        Sel(Sel.Length - 1).Fixed = True
        Sel(Sel.Length - 1).Color = selFixedCol
        pnl.Invalidate()
        pnlSel.Invalidate()
    End Sub

    Sub DeleteSelector(ByVal Selt As Integer)
        If Selt = 0 Or Selt = Sel.Length - 1 Then Exit Sub
        'UPDATE
        Dim i As Integer = 0
        Dim ii As Integer = 0
        ' The new arrays are one shorter. Positions come from Sel(i).Position, which dragging
        ' keeps current, and colours from PanelColor, so every stop except Selt is copied in
        ' order.
        Dim n As Integer = colPosition.Length - 2
        ReDim colPosition(n) : colPosition(0) = 0 : colPosition(n) = 1
        For i = 0 To Sel.Length - 1
            If i <> Selt Then
                colPosition(ii) = Sel(i).Position
                ii = ii + 1
            End If
        Next

        ii = 0
        n = colBlend.Length - 2
        ReDim colBlend(n)
        For i = 0 To Sel.Length - 1
            If i <> Selt Then
                colBlend(ii) = Sel(i).PanelColor
                ii = ii + 1
            End If
        Next
        ' Ends the drag and forgets the pressed stop, so later moves and colours don't act on the
        ' shifted indices.
        bMouseDown = False
        lblCol.Tag = -1
        'REFRESH
        CreateSelectors()
    End Sub

    Sub DrawSelector(ByVal Selt As Selector)
        ' Draws a house-shaped outline six pixels wide from y 0 to 10, plus a bar at y 12. This
        ' matches the hit test in pnlSel_MouseMove: x from XPos to XPos+6 and y below 14.
        Dim pnts(5) As Point
        Dim p As New Pen(Color.Black)
        pnts(0).X = Selt.XPos : pnts(0).Y = 4
        pnts(1).X = Selt.XPos + 3 : pnts(1).Y = 0
        pnts(2).X = Selt.XPos + 6 : pnts(2).Y = 4
        pnts(3).X = Selt.XPos + 6 : pnts(3).Y = 10
        pnts(4).X = Selt.XPos : pnts(4).Y = 10
        pnts(5).X = Selt.XPos : pnts(5).Y = 4
        gSel.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim b As New SolidBrush(Selt.Color)
        gSel.FillPolygon(b, pnts)
        gSel.DrawLines(p, pnts)
        Dim r As New Rectangle(Selt.XPos, 12, 6, 3)
        gSel.FillRectangle(b, r)
        gSel.DrawRectangle(p, r)
        p.Dispose() : b.Dispose()
    End Sub

    ''' <summary>
    ''' Builds arrays one longer, with the new grey stop at index Selt+1 and fraction x/100/w; the
    ''' caller must then call CreateSelectors. Example: with stops at 0 and 1 on a 200-pixel panel,
    ''' a click at x 50 gives Selt 0 and positions 0, 0.25, 1.
    ''' </summary>
    Sub InsertSelector(ByVal Selt As Integer, ByVal x As Integer)
        Dim ii As Integer = 0
        Dim n As Integer = Sel.Length + 1
        Dim tmpPos() As Single = colPosition
        Dim tmpCol() As Color = colBlend
        Dim w As Single = pnl.Width / 100
        ReDim colPosition(n - 1)
        For i As Integer = 0 To n - 1
            If i - 1 <> Selt Then
                colPosition(i) = tmpPos(ii)
                ii = ii + 1
            Else
                colPosition(i) = x / 100 / w
            End If
        Next
        ii = 0
        ReDim colBlend(n - 1)
        For i As Integer = 0 To n - 1
            If i - 1 <> Selt Then
                colBlend(i) = tmpCol(ii)
                ii = ii + 1
            Else
                colBlend(i) = Color.Gray
            End If
        Next
    End Sub

    Private Sub lblCol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCol.Click
        ' The picker is created once at the top-left, reused after that, and seeded with the
        ' current stop's colour.
        If Not lblCol.Tag < 0 Then
            If picker Is Nothing Then
                picker = New ColorPicker
                picker.Left = 0
                picker.Top = 0
            End If
            picker.mainClr = lblCol.BackColor
            picker.Setup()
            Me.Controls.Add(picker)
            picker.Show()
            picker.BringToFront()
        End If
    End Sub

    Private Sub pb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pb.Click
        MsgBox("No help is available at the moment.", MsgBoxStyle.OkOnly, "Solo Components")
    End Sub

    Private Sub pnl_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnl.Paint
        bBusy = True
        Dim r As New Rectangle(0, 0, pnl.Width, pnl.Height)

        ' InterpolationColors replaces the start and end colours. GDI+ requires as many positions
        ' as colours, starting at 0 and ending at 1.
        Dim lgBrush As New Drawing2D.LinearGradientBrush(r, Color.White, Color.White, 0.0F)

        Dim lgBlend As New Drawing2D.ColorBlend()
        lgBlend.Colors = colBlend
        lgBlend.Positions = colPosition

        lgBrush.InterpolationColors = lgBlend

        gView.FillRectangle(lgBrush, r)
        lgBrush.Dispose()

        ' Compares ARGB values, so a named colour and an unnamed colour with the same value count
        ' as equal. The box is ticked only when all stops match the first.
        Dim bSolid As Boolean = True
        For Each q As Color In colBlend
            bSolid = bSolid And (q.ToArgb = colBlend(0).ToArgb)
        Next
        If bSolid Then
            Me.cbxSolid.Checked = True
        Else
            Me.cbxSolid.Checked = False
        End If

        bBusy = False
    End Sub

    Private Sub pnlSel_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlSel.MouseDown
        ' A press on a hovered marker starts a drag and makes that stop current. A press elsewhere
        ' between the end markers inserts a stop after the one left of the cursor.
        If SelMe > -1 Then
            bMouseDown = True
            lblCol.BackColor = Sel(SelMe).PanelColor
            lblCol.Tag = SelMe
        Else
            bMouseDown = False
            If Sel(0).XPos + 6 < e.X And Sel(Sel.Length - 1).XPos > e.X Then
                InsertSelector(PreviousSelector(e.X), e.X)
                CreateSelectors()
                pnl.Invalidate()
                pnlSel.Invalidate()
            End If
        End If
    End Sub

    Private Sub pnlSel_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlSel.MouseMove
        ' Dragging a stop below y 20 deletes it.
        If SelMe > -1 And bMouseDown And e.Y > 20 Then 'if in selector and mousedown, then delete selector
            DeleteSelector(SelMe)
            Exit Sub
        End If
        ' Without a drag, the hover is re-tested: the old marker gets its idle fill back, and the
        ' first marker under the cursor is highlighted. With the button held over no stop, nothing
        ' happens.
        If Not (SelMe > -1 And bMouseDown) Then
            If bMouseDown Then Exit Sub
            HoldSelMe = SelMe
            If SelMe > -1 Then Me.Sel(SelMe).Color = defSelCol
            SelMe = -1
            newX = -1
            For i As Integer = 0 To Sel.Length - 1
                If e.X >= Sel(i).XPos And e.X <= (Sel(i).XPos + 6) And e.Y < 14 Then
                    SelMe = i : Sel(i).Color = selOverCol
                    Exit For
                End If
            Next
        Else
            ' The new x is clamped at the panel width. Otherwise it centres the marker on the
            ' cursor (x-3), unless WithinSelectors pins it to a neighbour it has reached.
            If Not Sel(SelMe).Fixed Then
                If e.X >= pnl.Width Then
                    newX = pnl.Width
                ElseIf e.X < pnl.Left - 3 Then
                    newX = 1
                Else
                    Dim d As Integer = WithinSelectors(e.X)
                    If d > 0 Then newX = d Else newX = e.X - 3
                End If
                Dim w As Single = pnl.Width / 100
                ' The stop's colPosition entry is found by matching pixels, not by index. With
                ' width 200, 0.5 maps to 100, and dragging the marker to 120 stores 0.6.
                For i = 0 To colPosition.Length - 1
                    Dim l As Integer = CInt(colPosition(i) * (w * 100))
                    If l = Sel(SelMe).XPos Then
                        colPosition(i) = newX / 100 / w
                        Sel(SelMe).Position = colPosition(i)
                        Exit For
                    End If
                Next
                Sel(SelMe).XPos = newX
                pnl.Invalidate()
                pnlSel.Invalidate()
            End If
            Exit Sub
        End If
        If HoldSelMe <> SelMe Then pnlSel.Invalidate()
    End Sub

    Private Sub pnlSel_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlSel.MouseUp
        bMouseDown = False
    End Sub

    Private Sub pnlSel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlSel.Paint
        For i = 0 To Sel.Length - 1
            DrawSelector(Sel(i))
        Next
    End Sub

    ''' <summary>
    ''' Returns the index of the last marker whose XPos is at or left of x, or -1 when x is before
    ''' the first marker. The only caller passes x left of the last marker, so the loop returns
    ''' early.
    ''' </summary>
    Public Function PreviousSelector(ByVal x As Integer) As Integer
        Dim i As Integer
        For i = 0 To Sel.Length - 1
            If Sel(i).XPos > x Then i = i - 1 : Return i
        Next
        Return i
    End Function

    ''' <summary>
    ''' Writes clr into the stop indexed by lblCol.Tag and rebuilds the markers, then hides the
    ''' picker. When no stop is chosen, it only hides the picker.
    ''' </summary>
    Public Sub SetColor(ByVal clr As Object)
        If picker Is Nothing Then Exit Sub
        If lblCol.Tag > -1 Then
            lblCol.BackColor = clr
            colBlend(Convert.ToInt32(lblCol.Tag)) = clr
            CreateSelectors()
        End If
        picker.Hide()
    End Sub

    ''' <summary>
    ''' Returns a neighbour's XPos when the dragged stop has reached that neighbour and the cursor
    ''' is past it, so the stop halts there instead of crossing. A return of 0 means no pin, and the
    ''' caller treats only values above 0 as pins.
    ''' </summary>
    Public Function WithinSelectors(ByVal x As Integer) As Integer
        Dim ii As Integer
        Dim r As Integer = 0
        If SelMe > 0 Then
            ii = SelMe - 1
            If Sel(ii).XPos >= Sel(SelMe).XPos And x <= Sel(ii).XPos Then Return Sel(ii).XPos
        End If
        If SelMe < Sel.Length - 1 Then
            ii = SelMe + 1
            If Sel(ii).XPos <= Sel(SelMe).XPos And x >= Sel(ii).XPos Then r = Sel(ii).XPos
        End If
        Return r
    End Function

End Class
