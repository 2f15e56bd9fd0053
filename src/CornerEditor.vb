' Provides a small drop-down panel for choosing which corners of a RealLabel get rounded. The four
' corner check boxes keep curveType, a flag set, in step with the user's clicks: each change sets
' or clears one flag and repaints. Painting draws a preview outline with the chosen corners
' rounded. It also sets each check box from curveType, so a value assigned to curveType before the
' panel is shown ticks the right boxes on the first paint.
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports System.Drawing.Drawing2D

Friend Class CornerEditor
    ''' <summary>
    ''' Combined CornerCurveMode flags; the caller sets this before showing the panel and reads it
    ''' back after the drop-down closes.
    ''' </summary>
    Public curveType As RealLabel.CornerCurveMode
    ''' <summary>
    ''' Editor service handed in by the caller; it is only stored here.
    ''' </summary>
    Private servc As IWindowsFormsEditorService

    Public Sub New(ByVal service As IWindowsFormsEditorService)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        servc = service
    End Sub

    Private Sub cbxBotLeft_CheckedChanged( _
     ByVal sender As System.Object, _
     ByVal e As System.EventArgs) _
     Handles cbxBotLeft.CheckedChanged
        ' Or adds the bottom-left flag, and the Else branch flips it with Xor; in both cases the
        ' other three corner flags are left as they were.
        If cbxBotLeft.Checked Then
            curveType = curveType Or RealLabel.CornerCurveMode.BottomLeft
        Else
            curveType = curveType Xor RealLabel.CornerCurveMode.BottomLeft
        End If
        ' Repaint so the preview outline matches the new set of corners.
        Refresh()
    End Sub

    Private Sub cbxBotRight_CheckedChanged( _
     ByVal sender As System.Object, _
     ByVal e As System.EventArgs) _
     Handles cbxBotRight.CheckedChanged
        If cbxBotRight.Checked Then
            curveType = curveType Or RealLabel.CornerCurveMode.BottomRight
        Else
            curveType = curveType Xor RealLabel.CornerCurveMode.BottomRight
        End If
        Refresh()
    End Sub

    Private Sub cbxTopLeft_CheckedChanged( _
     ByVal sender As System.Object, _
     ByVal e As System.EventArgs) _
     Handles cbxTopLeft.CheckedChanged
        If cbxTopLeft.Checked Then
            curveType = curveType Or RealLabel.CornerCurveMode.TopLeft
        Else
            curveType = curveType Xor RealLabel.CornerCurveMode.TopLeft
        End If
        Refresh()
    End Sub

    Private Sub cbxTopRight_CheckedChanged( _
     ByVal sender As System.Object, _
     ByVal e As System.EventArgs) _
     Handles cbxTopRight.CheckedChanged
        If cbxTopRight.Checked Then
            curveType = curveType Or RealLabel.CornerCurveMode.TopRight
        Else
            curveType = curveType Xor RealLabel.CornerCurveMode.TopRight
        End If
        Refresh()
    End Sub

    Private Sub CornerEditor_Load( _
     ByVal sender As Object, _
     ByVal e As System.EventArgs) _
     Handles MyBase.Load
        ' 110 by 110 leaves a 20-pixel margin around the 70 by 70 preview that Paint draws at (20,
        ' 20).
        Width = 110
        Height = 110
    End Sub

    Private Sub CornerEditor_Paint( _
     ByVal sender As System.Object, _
     ByVal e As System.Windows.Forms.PaintEventArgs) _
     Handles MyBase.Paint
        DrawBorderRounded(e.Graphics, New Rectangle(20, 20, 70, 70))
    End Sub

    ''' <summary>
    ''' Builds one closed path of four corner arcs, going clockwise from the top-right. Each arc is
    ''' 24 wide (curve 12 doubled) when its flag is set, or 1 wide otherwise, which gives a
    ''' near-square corner. AddArc joins each arc to the previous one with a straight edge, and
    ''' CloseFigure adds the last edge back to the top-right arc.
    ''' </summary>
    Private Sub DrawBorderRounded( _
      ByVal g As Graphics, _
      ByVal r As Rectangle)
        Dim gpBorder As New GraphicsPath
        Dim x As Integer = r.Left
        Dim p As New Pen(Color.Black)
        ' Subtracting one keeps the right and bottom edges inside the rectangle; for the 70-wide
        ' preview the right edge lands at 20 + 69 = 89.
        Dim width As Integer = r.Width - 1
        Dim height As Integer = r.Height - 1
        Dim diameter As Integer = 1
        Dim curve As Integer = 12

        ' Besides choosing the arc size, each branch sets the matching check box from curveType;
        ' if that changes the box, its CheckedChanged handler runs and calls Refresh again.
        If (curveType And RealLabel.CornerCurveMode.TopRight) <> 0 Then
            diameter = (curve * 2)
            cbxTopRight.Checked = True
        Else
            cbxTopRight.Checked = False
            diameter = 1
        End If
        ' The top coordinate reuses x (r.Left), so the layout relies on r.Left equalling r.Top, as
        ' with (20, 20). Rounded top-right example: box left = 20 + 69 - 24 = 65, top = 20,
        ' sweeping from 270 to 360 degrees.
        gpBorder.AddArc(x + width - diameter, x, diameter, diameter, 270.0, 90)

        If (curveType And RealLabel.CornerCurveMode.BottomRight) <> 0 Then
            diameter = (curve * 2)
            cbxBotRight.Checked = True
        Else
            cbxBotRight.Checked = False
            diameter = 1
        End If
        gpBorder.AddArc(x + width - diameter, x + height - diameter, diameter, diameter, 0.0, 90)

        If (curveType And RealLabel.CornerCurveMode.BottomLeft) <> 0 Then
            diameter = (curve * 2)
            cbxBotLeft.Checked = True
        Else
            cbxBotLeft.Checked = False
            diameter = 1
        End If
        gpBorder.AddArc(x, x + height - diameter, diameter, diameter, 90.0, 90)

        If (curveType And RealLabel.CornerCurveMode.TopLeft) <> 0 Then
            diameter = (curve * 2)
            cbxTopLeft.Checked = True
        Else
            cbxTopLeft.Checked = False
            diameter = 1
        End If
        gpBorder.AddArc(x, x, diameter, diameter, 180.0, 90)

        gpBorder.CloseFigure()
        g.DrawPath(p, gpBorder)
        ' Pen and path are created on every paint, so both are released here.
        p.Dispose() : gpBorder.Dispose()
    End Sub

End Class
