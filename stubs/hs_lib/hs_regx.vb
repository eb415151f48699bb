' Stand-in for the program author's absent library hs_lib, written from the program's callers.
Imports System.Text.RegularExpressions

Namespace hs_lib

    Public NotInheritable Class hs_regx

        Private Sub New()
        End Sub

        Public Shared Function isMaches(input As String, pattern As String, opts As RegexOptions) As Boolean
            Return Regex.IsMatch(input, pattern, opts)
        End Function

    End Class

End Namespace
