Partial Class CornerEditor
    Inherits System.Windows.Forms.UserControl

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cbxTopLeft = New System.Windows.Forms.CheckBox
        Me.cbxTopRight = New System.Windows.Forms.CheckBox
        Me.cbxBotRight = New System.Windows.Forms.CheckBox
        Me.cbxBotLeft = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'cbxTopLeft
        '
        Me.cbxTopLeft.Location = New System.Drawing.Point(6, 6)
        Me.cbxTopLeft.Name = "cbxTopLeft"
        Me.cbxTopLeft.Size = New System.Drawing.Size(15, 15)
        Me.cbxTopLeft.TabIndex = 0
        '
        'cbxTopRight
        '
        Me.cbxTopRight.Location = New System.Drawing.Point(90, 6)
        Me.cbxTopRight.Name = "cbxTopRight"
        Me.cbxTopRight.Size = New System.Drawing.Size(15, 15)
        Me.cbxTopRight.TabIndex = 1
        '
        'cbxBotRight
        '
        Me.cbxBotRight.Location = New System.Drawing.Point(90, 90)
        Me.cbxBotRight.Name = "cbxBotRight"
        Me.cbxBotRight.Size = New System.Drawing.Size(15, 15)
        Me.cbxBotRight.TabIndex = 2
        '
        'cbxBotLeft
        '
        Me.cbxBotLeft.Location = New System.Drawing.Point(6, 90)
        Me.cbxBotLeft.Name = "cbxBotLeft"
        Me.cbxBotLeft.Size = New System.Drawing.Size(15, 15)
        Me.cbxBotLeft.TabIndex = 3
        '
        'CornerEditor
        '
        Me.Controls.Add(Me.cbxBotLeft)
        Me.Controls.Add(Me.cbxBotRight)
        Me.Controls.Add(Me.cbxTopRight)
        Me.Controls.Add(Me.cbxTopLeft)
        Me.Name = "CornerEditor"
        Me.Size = New System.Drawing.Size(110, 110)
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents cbxBotLeft As System.Windows.Forms.CheckBox
    Friend WithEvents cbxBotRight As System.Windows.Forms.CheckBox
    Friend WithEvents cbxTopLeft As System.Windows.Forms.CheckBox
    Friend WithEvents cbxTopRight As System.Windows.Forms.CheckBox
    Private components As System.ComponentModel.IContainer
End Class
