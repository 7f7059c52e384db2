' Example: a slider from 0 to 100 set to 75. Drag the handle left of the box or type a number.
Module Program
    Sub Main()
        Dim form As New Form With {.Text = "Slider example", .ClientSize = New Size(230, 60)}
        Dim slider As New SRSlider.Slider With {.Location = New Point(20, 20), .LabelText = "Opacity", .Maximum = 100, .Minimum = 0, .Value = 75}
        AddHandler slider.ValueChanged, Sub(s, e) form.Text = "Slider example: " & e.sliderValue
        form.Controls.Add(slider)
        Application.Run(form)
    End Sub
End Module
