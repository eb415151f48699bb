' Stand-in for the program author's absent library hs_lib, written from the program's callers.
Namespace hs_lib

    Public NotInheritable Class hs_enum

        Private Sub New()
        End Sub

        ' (0,i) member name, (1,i) its value as a number string.
        Public Shared Function getEnumTable(t As Type) As String(,)
            Dim names As String() = [Enum].GetNames(t)
            Dim rtn(1, names.Length - 1) As String
            For i As Integer = 0 To names.Length - 1
                rtn(0, i) = names(i)
                rtn(1, i) = Convert.ToInt64([Enum].Parse(t, names(i))).ToString
            Next
            Return rtn
        End Function

    End Class

End Namespace
