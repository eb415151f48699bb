' Stand-in for the program author's absent library hs_lib, written from the program's callers.
Imports System.IO

Namespace hs_lib

    Public NotInheritable Class hs_file

        Public Enum e_FileSystemType
            ERR
            FILE
            DIR
        End Enum

        Private Sub New()
        End Sub

        ' The program builds local paths with "\"; Mono's MONO_IOMAP maps them when a file is opened
        ' but not in Exists, CreateDirectory or Delete, so they are mapped here ("c:\a" gives "c:/a").
        Friend Shared Function localPath(path As String) As String
            If IO.Path.DirectorySeparatorChar = "\"c OrElse IsNothing(path) Then Return path
            Return path.Replace("\"c, "/"c)
        End Function

        Public Shared Function GetFileSystemType(path As String) As e_FileSystemType
            If IO.File.Exists(localPath(path)) Then Return e_FileSystemType.FILE
            If Directory.Exists(localPath(path)) Then Return e_FileSystemType.DIR
            Return e_FileSystemType.ERR
        End Function

        ' Last segment, trailing delimiters ignored ("/a/b/" gives "b"). "\" is taken as the local separator.
        Public Shared Function getFileNameForFullPathNew(path As String, delim As String) As String
            Dim p As String = If(path, "")
            If delim = "\" Then p = localPath(p) : delim = localPath(delim)
            While p.EndsWith(delim) AndAlso p.Length > delim.Length
                p = p.Substring(0, p.Length - delim.Length)
            End While
            Return getFileNameForFullPath(p, delim)
        End Function

        ' Text after the last delimiter.
        Public Shared Function getFileNameForFullPath(path As String, delim As String) As String
            Dim p As String = If(path, "")
            Dim i As Integer = p.LastIndexOf(delim)
            If i < 0 Then Return p
            Return p.Substring(i + delim.Length)
        End Function

        ' Directory part with its trailing delimiter ("/a/b/c.txt" gives "/a/b/").
        Public Shared Function getDirForFullPath(path As String, delim As String) As String
            Dim p As String = If(path, "")
            Dim i As Integer = p.LastIndexOf(delim)
            If i < 0 Then Return ""
            Return p.Substring(0, i + delim.Length)
        End Function

    End Class

End Namespace
