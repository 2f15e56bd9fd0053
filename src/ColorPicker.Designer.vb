<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColorPicker
    Inherits System.Windows.Forms.UserControl

    'ColorPicker overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlRed = New System.Windows.Forms.Panel()
        Me.pnlGreen = New System.Windows.Forms.Panel()
        Me.pnlBlue = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.bOk = New System.Windows.Forms.Button()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.bCancel = New System.Windows.Forms.Button()
        Me.pnlClr = New System.Windows.Forms.Panel()
        Me.txtA = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtB = New System.Windows.Forms.TextBox()
        Me.txtG = New System.Windows.Forms.TextBox()
        Me.txtR = New System.Windows.Forms.TextBox()
        Me.pnlA = New System.Windows.Forms.Panel()
        Me.cbxClr = New System.Windows.Forms.CheckBox()
        Me.pnlSys = New System.Windows.Forms.Panel()
        Me.pnlClr.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlRed
        '
        Me.pnlRed.Location = New System.Drawing.Point(4, 8)
        Me.pnlRed.Name = "pnlRed"
        Me.pnlRed.Size = New System.Drawing.Size(204, 12)
        Me.pnlRed.TabIndex = 0
        '
        'pnlGreen
        '
        Me.pnlGreen.Location = New System.Drawing.Point(4, 20)
        Me.pnlGreen.Name = "pnlGreen"
        Me.pnlGreen.Size = New System.Drawing.Size(204, 12)
        Me.pnlGreen.TabIndex = 1
        '
        'pnlBlue
        '
        Me.pnlBlue.Location = New System.Drawing.Point(4, 32)
        Me.pnlBlue.Name = "pnlBlue"
        Me.pnlBlue.Size = New System.Drawing.Size(204, 12)
        Me.pnlBlue.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(2, 66)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(16, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "R"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(40, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 16)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "G"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(80, 66)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(16, 16)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "B"
        '
        'bOk
        '
        Me.bOk.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bOk.Location = New System.Drawing.Point(168, 80)
        Me.bOk.Name = "bOk"
        Me.bOk.Size = New System.Drawing.Size(32, 18)
        Me.bOk.TabIndex = 9
        '
        'pnlMain
        '
        Me.pnlMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMain.Location = New System.Drawing.Point(176, 64)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(30, 18)
        Me.pnlMain.TabIndex = 10
        '
        'bCancel
        '
        Me.bCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bCancel.Location = New System.Drawing.Point(128, 80)
        Me.bCancel.Name = "bCancel"
        Me.bCancel.Size = New System.Drawing.Size(32, 18)
        Me.bCancel.TabIndex = 11
        '
        'pnlClr
        '
        Me.pnlClr.Controls.Add(Me.txtA)
        Me.pnlClr.Controls.Add(Me.Label4)
        Me.pnlClr.Controls.Add(Me.txtB)
        Me.pnlClr.Controls.Add(Me.txtG)
        Me.pnlClr.Controls.Add(Me.txtR)
        Me.pnlClr.Controls.Add(Me.pnlA)
        Me.pnlClr.Controls.Add(Me.pnlRed)
        Me.pnlClr.Controls.Add(Me.pnlGreen)
        Me.pnlClr.Controls.Add(Me.pnlBlue)
        Me.pnlClr.Controls.Add(Me.Label1)
        Me.pnlClr.Controls.Add(Me.Label2)
        Me.pnlClr.Controls.Add(Me.pnlMain)
        Me.pnlClr.Controls.Add(Me.Label3)
        Me.pnlClr.Location = New System.Drawing.Point(0, -8)
        Me.pnlClr.Name = "pnlClr"
        Me.pnlClr.Size = New System.Drawing.Size(216, 88)
        Me.pnlClr.TabIndex = 12
        '
        'txtA
        '
        Me.txtA.Location = New System.Drawing.Point(136, 64)
        Me.txtA.Name = "txtA"
        Me.txtA.Size = New System.Drawing.Size(24, 20)
        Me.txtA.TabIndex = 16
        Me.txtA.Text = "255"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(120, 66)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(16, 16)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "A"
        '
        'txtB
        '
        Me.txtB.Location = New System.Drawing.Point(96, 64)
        Me.txtB.Name = "txtB"
        Me.txtB.Size = New System.Drawing.Size(24, 20)
        Me.txtB.TabIndex = 14
        Me.txtB.Text = "0"
        '
        'txtG
        '
        Me.txtG.Location = New System.Drawing.Point(56, 64)
        Me.txtG.Name = "txtG"
        Me.txtG.Size = New System.Drawing.Size(24, 20)
        Me.txtG.TabIndex = 13
        Me.txtG.Text = "0"
        '
        'txtR
        '
        Me.txtR.Location = New System.Drawing.Point(16, 64)
        Me.txtR.Name = "txtR"
        Me.txtR.Size = New System.Drawing.Size(24, 20)
        Me.txtR.TabIndex = 12
        Me.txtR.Text = "0"
        '
        'pnlA
        '
        Me.pnlA.Location = New System.Drawing.Point(4, 44)
        Me.pnlA.Name = "pnlA"
        Me.pnlA.Size = New System.Drawing.Size(204, 12)
        Me.pnlA.TabIndex = 11
        '
        'cbxClr
        '
        Me.cbxClr.Location = New System.Drawing.Point(8, 80)
        Me.cbxClr.Name = "cbxClr"
        Me.cbxClr.Size = New System.Drawing.Size(104, 16)
        Me.cbxClr.TabIndex = 13
        Me.cbxClr.Text = "System colors"
        '
        'pnlSys
        '
        Me.pnlSys.AutoScroll = True
        Me.pnlSys.Location = New System.Drawing.Point(0, 0)
        Me.pnlSys.Name = "pnlSys"
        Me.pnlSys.Size = New System.Drawing.Size(208, 80)
        Me.pnlSys.TabIndex = 14
        '
        'ColorPicker
        '
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.cbxClr)
        Me.Controls.Add(Me.pnlClr)
        Me.Controls.Add(Me.bCancel)
        Me.Controls.Add(Me.bOk)
        Me.Controls.Add(Me.pnlSys)
        Me.Name = "ColorPicker"
        Me.Size = New System.Drawing.Size(216, 104)
        Me.pnlClr.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents bCancel As System.Windows.Forms.Button
    Friend WithEvents bOk As System.Windows.Forms.Button
    Friend WithEvents cbxClr As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pnlA As System.Windows.Forms.Panel
    Friend WithEvents pnlBlue As System.Windows.Forms.Panel
    Friend WithEvents pnlClr As System.Windows.Forms.Panel
    Friend WithEvents pnlGreen As System.Windows.Forms.Panel
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents pnlRed As System.Windows.Forms.Panel
    Friend WithEvents pnlSys As System.Windows.Forms.Panel
    Friend WithEvents txtA As System.Windows.Forms.TextBox
    Friend WithEvents txtB As System.Windows.Forms.TextBox
    Friend WithEvents txtG As System.Windows.Forms.TextBox
    Friend WithEvents txtR As System.Windows.Forms.TextBox
End Class
