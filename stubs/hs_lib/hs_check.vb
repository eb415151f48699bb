' Stand-in for the program author's absent library hs_lib, written from the program's callers.
Imports System.Text.RegularExpressions

Namespace hs_lib

    Public NotInheritable Class hs_check

        Private Sub New()
        End Sub

        ' local-part@domain, the domain one or more dot-separated labels.
        Public Shared Function e_mail_check(s As String) As Boolean
            Return Regex.IsMatch(If(s, ""), "^[A-Za-z0-9!#$%&'*+/=?^_`{|}~.-]+@[A-Za-z0-9-]+(\.[A-Za-z0-9-]+)*$")
        End Function

    End Class

End Namespace
