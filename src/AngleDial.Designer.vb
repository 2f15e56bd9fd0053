Partial Class AngleDial
    Inherits System.Windows.Forms.UserControl

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        If disposing AndAlso p IsNot Nothing Then p.Dispose() : b.Dispose() : sb.Dispose() : pb.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlDial = New System.Windows.Forms.Panel()
        Me.nAngle = New System.Windows.Forms.NumericUpDown()
        Me.bOk = New System.Windows.Forms.Button()
        Me.bCancel = New System.Windows.Forms.Button()
        CType(Me.nAngle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlDial
        '
        Me.pnlDial.Location = New System.Drawing.Point(0, 0)
        Me.pnlDial.Name = "pnlDial"
        Me.pnlDial.Size = New System.Drawing.Size(80, 72)
        Me.pnlDial.TabIndex = 0
        '
        'nAngle
        '
        Me.nAngle.Location = New System.Drawing.Point(80, 0)
        Me.nAngle.Maximum = New Decimal(New Integer() {359, 0, 0, 0})
        Me.nAngle.Name = "nAngle"
        Me.nAngle.Size = New System.Drawing.Size(48, 20)
        Me.nAngle.TabIndex = 1
        '
        'bOk
        '
        Me.bOk.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bOk.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bOk.Location = New System.Drawing.Point(96, 24)
        Me.bOk.Name = "bOk"
        Me.bOk.Size = New System.Drawing.Size(32, 18)
        Me.bOk.TabIndex = 9
        '
        'bCancel
        '
        Me.bCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bCancel.Location = New System.Drawing.Point(96, 48)
        Me.bCancel.Name = "bCancel"
        Me.bCancel.Size = New System.Drawing.Size(32, 18)
        Me.bCancel.TabIndex = 10
        '
        'AngleDial
        '
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.bCancel)
        Me.Controls.Add(Me.bOk)
        Me.Controls.Add(Me.nAngle)
        Me.Controls.Add(Me.pnlDial)
        Me.Name = "AngleDial"
        Me.Size = New System.Drawing.Size(136, 72)
        CType(Me.nAngle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents bCancel As System.Windows.Forms.Button
    Friend WithEvents bOk As System.Windows.Forms.Button
    Friend WithEvents nAngle As System.Windows.Forms.NumericUpDown
    Friend WithEvents pnlDial As System.Windows.Forms.Panel
End Class
