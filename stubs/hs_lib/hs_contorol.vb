' Stand-in for the program author's absent library hs_lib, written from the program's callers.
Namespace hs_lib

    Public NotInheritable Class hs_contorol

        Private Sub New()
        End Sub

        Public Shared Sub datetimepicker_d(dtp As DateTimePicker, days As Integer)
            dtp.Value = dtp.Value.AddDays(days)
        End Sub

        ' Puts the form's top-left corner at the mouse pointer, inside that screen's working area.
        Public Shared Sub setMousePointForFrom(f As Form)
            placeForm(f, Cursor.Position)
        End Sub

        ' Puts the form's centre at the mouse pointer, inside that screen's working area.
        Public Shared Sub setMousePointForFrom_fromCenter(f As Form)
            Dim p As Point = Cursor.Position
            placeForm(f, New Point(p.X - f.Width \ 2, p.Y - f.Height \ 2))
        End Sub

        Private Shared Sub placeForm(f As Form, p As Point)
            Dim area As Rectangle = Screen.FromPoint(Cursor.Position).WorkingArea
            f.StartPosition = FormStartPosition.Manual
            f.Location = New Point(Math.Max(area.Left, Math.Min(p.X, area.Right - f.Width)),
                                   Math.Max(area.Top, Math.Min(p.Y, area.Bottom - f.Height)))
        End Sub

    End Class

End Namespace
