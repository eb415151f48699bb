' Stand-in for the program author's absent library hs_lib, written from the program's callers.
Imports System.IO
Imports System.Text

Namespace hs_lib

    Public NotInheritable Class hs_string

        Private Sub New()
        End Sub

        ' Whole file in the named encoding; "" when the file is missing.
        Public Shared Function textIn(path As String, encName As String) As String
            path = hs_file.localPath(path)
            If Not File.Exists(path) Then Return ""
            Return File.ReadAllText(path, Encoding.GetEncoding(encName))
        End Function

        ' Lines split on CRLF; an empty array for a missing or empty file.
        Public Shared Function textInArray(path As String, Optional encName As String = "shift_jis") As String()
            Dim text As String = textIn(path, encName)
            If text = "" Then Return New String() {}
            Return Split(text, vbCrLf)
        End Function

        ' Overwrites the file, creating its folder when needed.
        Public Shared Sub textOut(path As String, text As String, encName As String)
            path = hs_file.localPath(path)
            Dim dir As String = IO.Path.GetDirectoryName(path)
            If dir <> "" Then Directory.CreateDirectory(dir)
            File.WriteAllText(path, text, Encoding.GetEncoding(encName))
        End Sub

        ' Lines as rows, fields as columns; Nothing for a missing or empty file.
        Public Shared Function getTable(path As String, delim As String) As String(,)
            Dim lines As String() = textInArray(path)
            If lines.Length = 0 Then Return Nothing
            Dim rows As New List(Of String())
            For Each line As String In lines
                rows.Add(Split(line, delim))
            Next
            Return hs_var.cnvListToD2Array(rows)
        End Function

        Public Shared Sub setTable(data As String(,), path As String, delim As String)
            textOut(path, hs_var.cnvD2ArrayToString(data, delim), "shift_jis")
        End Sub

        Public Shared Function LenB(s As String) As Integer
            Return Encoding.GetEncoding(932).GetByteCount(If(s, ""))
        End Function

        ' Cuts or pads s to width Shift_JIS byte columns (a full-width character takes two).
        Public Shared Function getEcliString(s As String, width As Integer) As String
            Dim rtn As New StringBuilder
            Dim used As Integer = 0
            For Each c As Char In If(s, "")
                Dim n As Integer = LenB(c)
                If used + n > width Then Exit For
                rtn.Append(c)
                used += n
            Next
            Return rtn.Append(" "c, width - used).ToString
        End Function

    End Class

End Namespace
