''' <summary>
''' Plays the host's part: a form with a RealLabel and a PropertyGrid that edits it, as a designer's
''' property grid does.
''' </summary>
Module Program
    Sub Main()
        Dim form As New Form With {.Text = "RealLabel example", .Size = New Size(720, 520)}
        Dim label As New RealLabel With {.Text = "Hello, RealLabel", .Location = New Point(16, 16)}
        Dim grid As New PropertyGrid With {.Dock = DockStyle.Right, .Width = 320, .SelectedObject = label}
        form.Controls.Add(label)
        form.Controls.Add(grid)
        Application.Run(form)
    End Sub
End Module
