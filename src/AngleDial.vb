''' <summary>
''' A drop-down editor lets the user pick an angle by dragging on a round dial or by typing in the
''' numeric box, and both stay in step through the shared intAngle field. Load copies origAngle into
''' rtnAngle and intAngle and centres the dial in the panel. Each mouse drag or box change updates
''' intAngle and repaints the dial, whose marker dot is rotated by that angle. OK stores intAngle in
''' rtnAngle, Cancel restores origAngle, and both close the drop-down through the service given to
''' the constructor.
''' </summary>
Class AngleDial
    Const RADIUS As Integer = 30

    Private b As Drawing2D.LinearGradientBrush, sb As SolidBrush, pb As SolidBrush, p As Pen
    Dim gImg As Bitmap
    Dim g As Graphics
    Dim iSize, intAngle As Integer
    Private bDown As Boolean
    Private x, y, lastXPos, lastYPos As Integer
    Private dialCentre As PointF
    Private servc As System.Windows.Forms.Design.IWindowsFormsEditorService
    ''' <summary>
    ''' Must be set before the form loads, because Load copies it into rtnAngle and intAngle.
    ''' </summary>
    Public origAngle As Integer
    Public rtnAngle As Integer

    Sub New(ByVal service As System.Windows.Forms.Design.IWindowsFormsEditorService)

        ' This call is required by the designer.
        InitializeComponent()

        ' The service is kept only so that OK and Cancel can close the drop-down.
        Me.servc = service
        ' Add any initialization after the InitializeComponent() call.
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)
        Me.UpdateStyles()

    End Sub

    Private Sub AngleDial_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bOk.Image = My.Resources.accept
        bCancel.Image = My.Resources.cancel
        rtnAngle = origAngle
        intAngle = origAngle
        ' x and y are the top-left of a 60-pixel square centred in the panel; a 200-pixel-wide
        ' panel gives x = 100 - 30 = 70.
        x = (Me.pnlDial.Width \ 2) - RADIUS
        y = (Me.pnlDial.Height \ 2) - RADIUS
        iSize = 60
        dialCentre.X = Me.pnlDial.Width \ 2
        dialCentre.Y = Me.pnlDial.Height \ 2
        Dim rb As New Rectangle(x, y, iSize, iSize)
        p = New Pen(Color.Black)
        b = New Drawing2D.LinearGradientBrush(rb, Color.LightGray, Color.Gray, 30)
        sb = New SolidBrush(Color.FromArgb(90, 100, 100, 100))
        pb = New SolidBrush(Color.Black)
        ' Setting Value raises ValueChanged, which copies the value back into intAngle and
        ' repaints.
        Me.nAngle.Value = Me.intAngle
    End Sub

    Public Function DotProduct(ByVal Ax As Double, ByVal Ay As Double, ByVal Bx As Double, ByVal By As Double) As Double
        DotProduct = Ax * Bx + Ay * By
    End Function
    Public Function VecMag(ByVal vX As Double, ByVal vY As Double) As Double
        VecMag = Math.Sqrt(vX ^ 2 + vY ^ 2)
    End Function

    Private Sub pnlDial_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlDial.Paint
        ' Each paint draws into a new bitmap, copies it to the panel, then disposes the bitmap,
        ' graphics and matrix.
        gImg = New Bitmap(Me.pnlDial.Width, Me.pnlDial.Height)
        g = Graphics.FromImage(gImg)
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ' The shadow is offset 3 pixels and drawn first so the knob body covers most of it.
        g.FillEllipse(sb, x + 3, y + 3, iSize, iSize)
        g.FillEllipse(b, x, y, iSize, iSize)
        g.DrawArc(p, x, y, iSize, iSize, 0, 360)

        Dim transform As New Drawing2D.Matrix()
        transform.Translate(RADIUS, RADIUS)
        ' The rotation by intAngle degrees moves the black dot around the knob as the angle
        ' changes.
        transform.RotateAt(Me.intAngle, New PointF(x, y))
        g.Transform = transform
        g.FillEllipse(pb, Convert.ToInt32(iSize / 2), y, 5, 5)

        e.Graphics.DrawImage(gImg, 0, 0)
        g.Dispose() : gImg.Dispose() : transform.Dispose()
    End Sub

    Private Sub pnlDial_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlDial.MouseDown
        bDown = True
        lastYPos = e.Y
        lastXPos = e.X
    End Sub

    Private Sub pnlDial_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlDial.MouseMove
        If bDown Then
            Dim myX, myY, myRad As Double

            myX = e.X
            myY = e.Y
            myX -= (Me.pnlDial.Width / 2)
            myY -= (Me.pnlDial.Height / 2)
            ' Atan2 gives the pointer's angle from the panel centre, in the range -pi to pi;
            ' screen y grows downward, so a pointer straight below the centre gives pi/2, which is
            ' 90 degrees.
            myRad = Math.Atan2(myY, myX)
            Me.intAngle = Convert.ToInt32(myRad * 180 / Math.PI)
            ' Negative results wrap into 0 to 359, so a pointer straight above the centre gives
            ' -90, which becomes 270.
            If Me.intAngle < 0 Then
                Me.intAngle = 360 + Me.intAngle
            End If
            Me.nAngle.Value = Me.intAngle

            pnlDial.Invalidate()
        End If
    End Sub

    Private Sub pnlDial_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlDial.MouseUp
        bDown = False
    End Sub

    Private Sub nAngle_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles nAngle.KeyPress
        Me.intAngle = Convert.ToInt32(Me.nAngle.Value)
        Me.pnlDial.Refresh()
    End Sub

    Private Sub nAngle_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nAngle.ValueChanged
        Me.intAngle = Convert.ToInt32(Me.nAngle.Value)
        Me.pnlDial.Refresh()
    End Sub

    Private Sub bOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bOk.Click
        ' Only OK commits the edited angle; the caller reads rtnAngle after the drop-down closes.
        Me.rtnAngle = Me.intAngle
        Me.servc.CloseDropDown()
    End Sub

    Private Sub bCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bCancel.Click
        ' Cancel discards any dragging or typing by restoring the angle that was passed in.
        Me.rtnAngle = Me.origAngle
        'must close down
        Me.servc.CloseDropDown()
    End Sub
End Class
