' Stand-in for the program author's absent library hs_lib, written from the program's callers.
Namespace hs_lib

    Public NotInheritable Class hs_structure

        Private Sub New()
        End Sub

        ' A value with its display text; lists and combo boxes show the display text.
        Public Class valAndDispValItem
            Public ReadOnly Property Id As String
            Public ReadOnly Property Disp As String

            Public Sub New(id As String, disp As String)
                Me.Id = id
                Me.Disp = disp
            End Sub

            Public Overrides Function ToString() As String
                Return Disp
            End Function
        End Class

    End Class

End Namespace
