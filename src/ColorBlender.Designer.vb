<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColorBlender
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        If disposing AndAlso gView IsNot Nothing Then gView.Dispose() : gSel.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pb = New System.Windows.Forms.PictureBox()
        Me.lblCol = New System.Windows.Forms.Label()
        Me.pnlSel = New System.Windows.Forms.Panel()
        Me.pnl = New System.Windows.Forms.Panel()
        Me.ColDlg = New System.Windows.Forms.ColorDialog()
        Me.bCancel = New System.Windows.Forms.Button()
        Me.bSave = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbxSolid = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'pb
        '
        Me.pb.Location = New System.Drawing.Point(8, 72)
        Me.pb.Name = "pb"
        Me.pb.Size = New System.Drawing.Size(24, 24)
        Me.pb.TabIndex = 12
        Me.pb.TabStop = False
        '
        'lblCol
        '
        Me.lblCol.BackColor = System.Drawing.Color.White
        Me.lblCol.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCol.Location = New System.Drawing.Point(152, 40)
        Me.lblCol.Name = "lblCol"
        Me.lblCol.Size = New System.Drawing.Size(48, 24)
        Me.lblCol.TabIndex = 11
        '
        'pnlSel
        '
        Me.pnlSel.Location = New System.Drawing.Point(2, 16)
        Me.pnlSel.Name = "pnlSel"
        Me.pnlSel.Size = New System.Drawing.Size(204, 20)
        Me.pnlSel.TabIndex = 10
        '
        'pnl
        '
        Me.pnl.BackColor = System.Drawing.Color.White
        Me.pnl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl.Location = New System.Drawing.Point(6, 0)
        Me.pnl.Name = "pnl"
        Me.pnl.Size = New System.Drawing.Size(194, 16)
        Me.pnl.TabIndex = 9
        '
        'ColDlg
        '
        Me.ColDlg.AnyColor = True
        Me.ColDlg.FullOpen = True
        '
        'bCancel
        '
        Me.bCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bCancel.Location = New System.Drawing.Point(120, 80)
        Me.bCancel.Name = "bCancel"
        Me.bCancel.Size = New System.Drawing.Size(32, 18)
        Me.bCancel.TabIndex = 8
        '
        'bSave
        '
        Me.bSave.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.bSave.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bSave.Location = New System.Drawing.Point(168, 80)
        Me.bSave.Name = "bSave"
        Me.bSave.Size = New System.Drawing.Size(32, 18)
        Me.bSave.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.DimGray
        Me.Label1.Location = New System.Drawing.Point(80, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 24)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Click to edit:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbxSolid
        '
        Me.cbxSolid.Location = New System.Drawing.Point(8, 40)
        Me.cbxSolid.Name = "cbxSolid"
        Me.cbxSolid.Size = New System.Drawing.Size(56, 16)
        Me.cbxSolid.TabIndex = 14
        Me.cbxSolid.Text = "Solid"
        '
        'ColorBlender
        '
        Me.Controls.Add(Me.cbxSolid)
        Me.Controls.Add(Me.lblCol)
        Me.Controls.Add(Me.pnlSel)
        Me.Controls.Add(Me.pnl)
        Me.Controls.Add(Me.bCancel)
        Me.Controls.Add(Me.bSave)
        Me.Controls.Add(Me.pb)
        Me.Controls.Add(Me.Label1)
        Me.Name = "ColorBlender"
        Me.Size = New System.Drawing.Size(208, 104)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents bCancel As System.Windows.Forms.Button
    Friend WithEvents bSave As System.Windows.Forms.Button
    Friend WithEvents cbxSolid As System.Windows.Forms.CheckBox
    Friend WithEvents ColDlg As System.Windows.Forms.ColorDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblCol As System.Windows.Forms.Label
    Friend WithEvents pb As System.Windows.Forms.PictureBox
    Friend WithEvents pnl As System.Windows.Forms.Panel
    Friend WithEvents pnlSel As System.Windows.Forms.Panel

End Class
