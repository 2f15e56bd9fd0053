' Edits one color for a parent ColorBlender. Setup copies the starting color mainClr into four
' channel text boxes, and every change to those boxes, whether typed or set by releasing the mouse
' on a gradient bar, runs UpdateColor, which repaints the preview panel pnlMain. OK passes the
' preview color to the parent's SetColor, Cancel passes the starting color, and both keep it in
' rtnClr. A second panel lists the SystemColors entries and is filled the first time it is shown.
' Setup must run before any bar is clicked, since it creates the bitmap and Rect that every
' MouseUp handler reads.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Graphics
Imports System.Windows.Forms

Friend Class ColorPicker
    ''' <summary>
    ''' Starting color. Setup reads its R, G, B and A late-bound, so it must hold a Color before the
    ''' form loads.
    ''' </summary>
    Public mainClr

    ''' <summary>
    ''' Result color: Setup and Cancel set it to mainClr, OK sets it to the preview color.
    ''' </summary>
    Public rtnClr
    ''' <summary>
    ''' Shared brush field, recreated and disposed in each Paint handler and in Setup.
    ''' </summary>
    Dim b As LinearGradientBrush
    Dim bm As Bitmap
    Dim par As ColorBlender
    Dim Rect As Rectangle

    Private Sub bCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bCancel.Click
        ' Cancel still notifies the parent, passing the unchanged starting color.
        rtnClr = mainClr
        par.SetColor(rtnClr)
    End Sub

    Private Sub bOk_Click(sender As System.Object, e As System.EventArgs) Handles bOk.Click
        rtnClr = pnlMain.BackColor
        par.SetColor(rtnClr)
    End Sub

    Public Sub BuildSysColors()
        ' populate pnlSys with custom user controls for each sys color
        If pnlSys.Controls.Count < 1 Then
            ' GetValue with no instance works because SystemColors exposes its colors as shared
            ' properties.
            Dim props = GetType(SystemColors).GetProperties()
            For i As Integer = 0 To props.Length - 1
                Dim itm As New ColorItem
                itm.parPicker = Me
                ' Stacks items by index; with an item height of 20, the third item (i = 2) gets
                ' Top 40.
                itm.Top = i * itm.Height
                itm.SysColor = props(i).GetValue(Nothing, Nothing)
                pnlSys.Controls.Add(itm)
            Next
        End If
    End Sub

    Private Sub cbxClr_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbxClr.CheckedChanged
        If cbxClr.Checked Then
            BuildSysColors()
            pnlSys.Show()
            pnlClr.Hide()
        Else
            pnlClr.Show()
            pnlSys.Hide()
        End If
    End Sub

    Private Sub ColorPicker_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        bOk.Image = My.Resources.accept
        bCancel.Image = My.Resources.cancel

        Setup()
    End Sub

    Private Sub pnlA_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles pnlA.MouseUp
        ' The value comes from bm, a hidden copy of the red-to-white gradient, not from this bar.
        ' Its G and B both rise from 0 at the left to 255 at the right, so 255 minus either gives
        ' 255 at the left edge. A release outside the bar picks nothing.
        If Not Rect.Contains(e.Location) Then Exit Sub
        Dim c As Integer = 255 - bm.GetPixel(e.X, e.Y).G
        ' Snaps values near either end, so a pixel with G = 3 gives 252 and becomes 255.
        If c > 250 Then c = 255
        If c < 5 Then c = 0
        txtA.Text = Convert.ToString(c)

        UpdateColor()
    End Sub

    Private Sub pnlA_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlA.Paint
        e.Graphics.Clear(SystemColors.Control)

        ' Dark-to-clear shading is only a visual cue; the picked value still comes from bm.
        b = New LinearGradientBrush(Rect, Color.FromArgb(200, 0, 0, 0), Color.FromArgb(0, 0, 0, 0), 0.0F)

        e.Graphics.FillRectangle(b, Rect)
        b.Dispose()
    End Sub

    Private Sub pnlBlue_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles pnlBlue.MouseUp
        If Not Rect.Contains(e.Location) Then Exit Sub
        ' This handler reads G while the red and green ones read B, but both channels rise
        ' together across bm, so all give the same number.
        Dim c As Integer = 255 - bm.GetPixel(e.X, e.Y).G
        If c > 250 Then c = 255
        If c < 5 Then c = 0
        txtB.Text = Convert.ToString(c)

        UpdateColor()
    End Sub

    Private Sub pnlBlue_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlBlue.Paint
        e.Graphics.Clear(SystemColors.Control)

        b = New LinearGradientBrush(Rect, Color.Blue, Color.White, 0.0F)

        e.Graphics.FillRectangle(b, Rect)
        b.Dispose()
    End Sub

    Private Sub pnlGreen_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles pnlGreen.MouseUp
        If Not Rect.Contains(e.Location) Then Exit Sub
        Dim c As Integer = 255 - bm.GetPixel(e.X, e.Y).B
        If c > 250 Then c = 255
        If c < 5 Then c = 0
        txtG.Text = Convert.ToString(c)

        UpdateColor()
    End Sub

    Private Sub pnlGreen_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlGreen.Paint
        e.Graphics.Clear(SystemColors.Control)

        b = New LinearGradientBrush(Rect, Color.Green, Color.White, 0.0F)

        e.Graphics.FillRectangle(b, Rect)
        b.Dispose()
    End Sub

    Private Sub pnlRed_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles pnlRed.MouseUp
        If Not Rect.Contains(e.Location) Then Exit Sub
        Dim c As Integer = 255 - bm.GetPixel(e.X, e.Y).B
        If c > 250 Then c = 255
        If c < 5 Then c = 0
        txtR.Text = Convert.ToString(c)

        UpdateColor()
    End Sub

    Private Sub pnlRed_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlRed.Paint
        e.Graphics.Clear(SystemColors.Control)

        b = New LinearGradientBrush(Rect, Color.Red, Color.White, 0.0F)

        e.Graphics.FillRectangle(b, Rect)
        b.Dispose()
    End Sub

    Public Sub SelectedSysColor(ByVal sColor As Object)
        ' sColor arrives as Object and is converted to Color on assignment.
        pnlMain.BackColor = sColor
        ' Clicking OK returns the system color through the same path as a manual pick.
        bOk.PerformClick()
    End Sub

    Public Sub Setup()
        pnlMain.BackColor = mainClr
        ' Each assignment fires TextChanged, so pnlMain is recomputed four times and matches
        ' mainClr once A is set.
        txtR.Text = Convert.ToString(mainClr.R)
        txtG.Text = Convert.ToString(mainClr.G)
        txtB.Text = Convert.ToString(mainClr.B)
        txtA.Text = Convert.ToString(mainClr.A)

        rtnClr = mainClr
        ' Parent is converted to ColorBlender here, and a parent of another type causes a cast
        ' error at runtime.
        par = Parent
        Rect = New Rectangle(0, 0, pnlRed.Width, pnlRed.Height)
        ' Every bar is 204x12 like pnlRed, so this one bitmap and Rect serve all four MouseUp
        ' handlers.
        bm = New Bitmap(pnlRed.Width, pnlRed.Height)
        Dim off As Graphics = Graphics.FromImage(bm)
        b = New LinearGradientBrush(Rect, Color.Red, Color.White, 0.0F)
        off.FillRectangle(b, Rect)
        ' The graphics object and brush are released once the gradient is baked into bm, which
        ' stays alive for the MouseUp handlers.
        off.Dispose() : b.Dispose()

        pnlSys.Hide()
        pnlClr.Show()
    End Sub

    Private Sub txtA_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtA.TextChanged
        UpdateColor()
    End Sub

    Private Sub txtB_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtB.TextChanged
        UpdateColor()
    End Sub

    Private Sub txtG_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtG.TextChanged
        UpdateColor()
    End Sub

    Private Sub txtR_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtR.TextChanged
        UpdateColor()
    End Sub

    Public Sub UpdateColor()
        ' The leading "0" turns an empty box into 0, and "0255" still reads as 255. Val stops at
        ' the first letter, and a value above 255 counts as 255.
        Dim A As Integer = Math.Min(255, Val("0" & txtA.Text))
        Dim R As Integer = Math.Min(255, Val("0" & txtR.Text))
        Dim G As Integer = Math.Min(255, Val("0" & txtG.Text))
        Dim Blue As Integer = Math.Min(255, Val("0" & txtB.Text))

        ' Alpha comes first in FromArgb, so boxes A=128, R=255, G=0, B=0 give a half-transparent
        ' red.
        pnlMain.BackColor = Color.FromArgb(A, R, G, Blue)
    End Sub

End Class
