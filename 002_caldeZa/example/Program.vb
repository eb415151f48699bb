''' <summary>
''' A form hosting the caldeza TreeView. Drag a node onto another node to move it in front of it.
''' </summary>
Module Program
    Sub Main()
        ' Blank placeholder images: normal, selected, expanded, expanded-selected.
        Dim images As New ImageList
        For i As Integer = 0 To 3
            images.Images.Add(New Bitmap(16, 16))
        Next
        Dim tree As New caldeZa.caldeza With {.Dock = DockStyle.Fill, .AllowDrop = True, .ImageList = images}
        ' Indexed (column, record): node code, text, data value, parent code ("-1" = root).
        Dim codes(,) As String = {
            {"1", "2", "3", "4", "5"},
            {"Root A", "Child A1", "Child A2", "Grandchild A1x", "Root B"},
            {"a", "a1", "a2", "a1x", "b"},
            {"-1", "1", "1", "2", "-1"}}
        tree.setNode(codes, New Integer() {0, 1, 2, 3})
        tree.ExpandAll()
        Dim form As New Form With {.Text = "caldeZa example", .ClientSize = New Size(320, 240)}
        form.Controls.Add(tree)
        Application.Run(form)
    End Sub
End Module
