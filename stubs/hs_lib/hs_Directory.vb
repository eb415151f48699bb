' Stand-in for the program author's absent library hs_lib, written from the program's callers.
Imports System.IO

Namespace hs_lib

    Public NotInheritable Class hs_Directory

        Private Sub New()
        End Sub

        ' Deletes the folder and all it holds; a missing folder or an IO error is passed over.
        Public Shared Sub folder_del(path As String)
            path = hs_file.localPath(path)
            Try
                If Directory.Exists(path) Then Directory.Delete(path, True)
            Catch ex As IOException
            Catch ex As UnauthorizedAccessException
            End Try
        End Sub

        Public Shared Sub makeDirectory(path As String)
            Directory.CreateDirectory(hs_file.localPath(path))
        End Sub

        ' True when the folder exists or could be made.
        Public Shared Function chkDirAndCre(path As String) As Boolean
            Try
                Directory.CreateDirectory(hs_file.localPath(path))
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Shared Function isInDir(path As String) As Boolean
            Return Directory.Exists(hs_file.localPath(path))
        End Function

    End Class

End Namespace
