' Example: a panel with a gradient header and a solid body holding a label. Click the arrow at the
' top right of the header to collapse and restore it.
Imports SF_Panel

Module Program
    Sub Main()
        Dim form As New Form With {.Text = "Panel example", .ClientSize = New Size(300, 200)}
        Dim panel As New SFPanel With {.Location = New Point(20, 20), .Size = New Size(260, 160), .TitleText = "Controller",
            .HeaderFont = New Font("Arial", 12, FontStyle.Bold), .HeaderFontColor = Color.White, .HeaderTextPadding = New Padding(6, 4, 0, 4),
            .HeaderBackgroundBrushType = SFPanel.BackgroundBrushType.LinearGradiant,
            .HeaderBackgroundGradientStartColor = Color.SteelBlue, .HeaderBackgroundGradientEndColor = Color.Navy,
            .HeaderBorderTopLeftRadius = 10, .HeaderBorderTopRightRadius = 10,
            .BodyBackgroundBrushType = SFPanel.BackgroundBrushType.SolidColor, .BodyBackgroundSolidColor = Color.AliceBlue,
            .BodyBorderColor = Color.Navy, .BodyBorderSize = 1}
        panel.Controls.Add(New Label With {.Text = "Stations: 12", .Dock = DockStyle.Top, .BackColor = Color.Transparent})
        form.Controls.Add(panel)
        Application.Run(form)
    End Sub
End Module
