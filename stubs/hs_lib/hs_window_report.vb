' Stand-in for the program author's absent library hs_lib, written from the program's callers.
Namespace hs_lib

    ' Shows a text read-only in its own window.
    Public Class hs_window_report
        Inherits Form

        Public Sub New(text As String, left As Integer, top As Integer, width As Integer, height As Integer)
            Dim tb As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both,
                                        .WordWrap = True, .Dock = DockStyle.Fill, .Text = text}
            Me.Controls.Add(tb)
            Me.StartPosition = FormStartPosition.Manual
            Me.Bounds = New Rectangle(left, top, width, height)
        End Sub

    End Class

End Namespace
