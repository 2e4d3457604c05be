''' <summary>
''' Shows one window of four TextBoxPlus controls, each with a different TipeInputan member and
''' caption; Main fills the grid through AddBox, then blocks in Application.Run until the window
''' closes.
''' </summary>
Module Program

    Sub Main()
        Dim layout As New TableLayoutPanel With {.ColumnCount = 2, .AutoSize = True}
        AddBox(layout, "Numeric (minus sign, decimal point)", New TextBoxPlus With {.Type = TextBoxPlus.TipeInputan.angka, .AllowN = True, .AllowDec = True})
        AddBox(layout, "Alphabetic", New TextBoxPlus With {.Type = TextBoxPlus.TipeInputan.huruf})
        AddBox(layout, "Email", New TextBoxPlus With {.Type = TextBoxPlus.TipeInputan.Email, .RaiseE = True})
        AddBox(layout, "Date", New TextBoxPlus With {.Type = TextBoxPlus.TipeInputan.Tanggal, .RaiseE = True})

        Dim window As New Form With {.Text = "TextBoxPlus", .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink}
        window.Controls.Add(layout)
        Application.Run(window)
    End Sub

    Private Sub AddBox(ByVal layout As TableLayoutPanel, ByVal caption As String, ByVal box As TextBoxPlus)
        ' Adding the label first puts it in column one and the box beside it in column two.
        layout.Controls.Add(New Label With {.Text = caption, .AutoSize = True})
        layout.Controls.Add(box)
    End Sub

End Module
