''' <summary>
''' Shows one colour as a swatch and its name. A click on either label makes this item the only
''' selected one among its siblings and passes its colour to parPicker through SelectedSysColor.
''' </summary>
Friend Class ColorItem : Inherits UserControl
    ''' <summary>
    ''' SysColor must be set before Load, which shows it and reads its Name late bound. parPicker
    ''' must be set before any click.
    ''' </summary>
    Public SysColor As Object
    Public parPicker As ColorPicker

    Private Sub ColorItem_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        lblClr.BackColor = SysColor
        lblName.Text = Convert.ToString(SysColor.Name)
    End Sub

    Private _sel As Boolean
    Property Selected() As Boolean
        Get
            Return _sel
        End Get
        Set(ByVal value As Boolean)
            _sel = value
            If _sel Then
                lblName.BackColor = SystemColors.Highlight
                lblName.ForeColor = SystemColors.HighlightText
            Else
                lblName.BackColor = SystemColors.Control
                lblName.ForeColor = SystemColors.ControlText
            End If
        End Set
    End Property

    Private Sub lblClr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblClr.Click, lblName.Click
        ' Each control in Parent.Controls must be a ColorItem, since the loop casts every one.
        For Each itm As ColorItem In Parent.Controls : itm.Selected = False : Next
        Selected = True
        parPicker.SelectedSysColor(SysColor)
    End Sub

End Class
