' Stand-in for the program author's absent library hs_lib, written from the program's callers.
Namespace hs_lib

    Public NotInheritable Class hs_conv

        Private Sub New()
        End Sub

        Public Shared Function convFaileToBase64(path As String) As String
            Return Convert.ToBase64String(IO.File.ReadAllBytes(hs_file.localPath(path)))
        End Function

    End Class

End Namespace
