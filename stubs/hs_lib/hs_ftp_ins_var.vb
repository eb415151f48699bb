' Stand-in for the program author's absent library hs_lib, written from the program's callers
' (cl_con, cl_ope, cl_autoftp, f_main.2, f_serverManag, and the listing, upload and transfer mode
' that f_main.getRemDirCont, f_main.ulObjyects and cl_trf need): an FTP client on
' System.Net.FtpWebRequest, one request per operation, that keeps the current directory itself.
Namespace hs_lib
    Public Class hs_ftp_ins_var
        Implements IDisposable

        Private _baseUri As String
        Private _startDir As String
        Private _user As String
        Private _pass As String
        Private _pasv As Boolean
        Private _isConnect As Boolean = False
        Private _currntDir As String = "/"
        Private _keepAliveTimer As Threading.Timer

        ''' <summary>0 = binary, 1 = ascii, 2 = auto (ascii for the text file types below, else binary).</summary>
        Public transferMode As Integer
        ''' <summary>Keeps the session alive while connected, with a request every KeepAliveInterval seconds.</summary>
        Public isKeepAlive As Boolean = False
        Public KeepAliveInterval As Integer = 60

        Private Shared ReadOnly textExt As String() = {".txt", ".htm", ".html", ".shtml", ".php", ".cgi", ".pl", ".js", ".css", ".xml", ".csv", ".ini", ".cfg", ".sh", ".htaccess"}
        ' A line of a Unix "ls -l" listing: type, size, month, day, time or year, name.
        Private Shared ReadOnly lsLine As New Text.RegularExpressions.Regex("^([-dlcbps])\S*\s+\d+\s+\S+\s+\S+\s+(\d+)\s+(\w{3})\s+(\d{1,2})\s+(\d{1,2}:\d{2}|\d{4})\s(.*)$")

        ''' <summary>
        ''' anonymous logs in as anonymous and ignores user and pass. The last flag is accepted and
        ''' not used.
        ''' </summary>
        Public Sub New(ByVal host As String, ByVal remoteDir As String, ByVal user As String, ByVal pass As String, ByVal port As Integer, _
                       ByVal pasv As Boolean, ByVal anonymous As Boolean, ByVal trfMode As Integer, ByVal flag As Boolean)
            _baseUri = "ftp://" & host & ":" & port & "/"
            _startDir = remoteDir
            _pasv = pasv
            transferMode = trfMode
            If anonymous Then
                _user = "anonymous" : _pass = "anonymous@"
            Else
                _user = user : _pass = pass
            End If
        End Sub

        Public ReadOnly Property isConnect As Boolean
            Get
                Return _isConnect
            End Get
        End Property

        ''' <summary>The current remote directory, always ending in "/"; the root is "/".</summary>
        Public ReadOnly Property currntDir As String
            Get
                Return _currntDir
            End Get
        End Property

        ''' <summary>
        ''' Logs in and moves to the start folder (a folder without a leading "/" is taken from the
        ''' login folder). False, not an exception, when either fails.
        ''' </summary>
        Public Function connect() As Boolean
            Try
                Dim dir As String = _startDir
                If IsNothing(dir) OrElse Not dir.StartsWith("/") Then
                    Using res As Net.FtpWebResponse = CType(request(_baseUri, Net.WebRequestMethods.Ftp.PrintWorkingDirectory).GetResponse(), Net.FtpWebResponse)
                        dir = res.StatusDescription.Split(""""c)(1).TrimEnd("/"c) & "/" & dir
                    End Using
                End If
                If Not dir.EndsWith("/") Then dir &= "/"
                run(dir, Net.WebRequestMethods.Ftp.ListDirectory)
                _currntDir = dir
                _isConnect = True
                If isKeepAlive AndAlso KeepAliveInterval > 0 Then
                    _keepAliveTimer = New Threading.Timer(AddressOf keepAlive, Nothing, KeepAliveInterval * 1000, KeepAliveInterval * 1000)
                End If
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Sub unConnect()
            _isConnect = False
            If Not IsNothing(_keepAliveTimer) Then _keepAliveTimer.Dispose()
            _keepAliveTimer = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            unConnect()
        End Sub

        ''' <summary>Moves to a folder (absolute, or relative to currntDir); False when it cannot be listed.</summary>
        Public Function currntDirMove(ByVal path As String) As Boolean
            Dim dir As String = absPath(path)
            If Not dir.EndsWith("/") Then dir &= "/"
            Try
                run(dir, Net.WebRequestMethods.Ftp.ListDirectory)
                _currntDir = dir
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' The entries of a folder (default currntDir) as a (column, row) table: 0 name, 1 date
        ''' ("g" format), 2 size, 3 "True" for a folder. No entries gives a zero-row table.
        ''' </summary>
        Public Function getDirList(Optional ByVal path As String = Nothing) As String(,)
            Dim dir As String = absPath(path)
            If Not dir.EndsWith("/") Then dir &= "/"
            Dim rows As New List(Of String())
            Dim listing As String
            Using res As Net.WebResponse = request(uriOf(dir), Net.WebRequestMethods.Ftp.ListDirectoryDetails).GetResponse(), _
                  sr As New IO.StreamReader(res.GetResponseStream(), Text.Encoding.UTF8)
                listing = sr.ReadToEnd()
            End Using
            For Each line As String In listing.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                Dim m As Text.RegularExpressions.Match = lsLine.Match(line)
                If Not m.Success Then Continue For
                Dim name As String = m.Groups(6).Value
                If m.Groups(1).Value = "l" AndAlso name.Contains(" -> ") Then name = name.Substring(0, name.IndexOf(" -> "))
                If name = "." OrElse name = ".." Then Continue For
                ' A time stands for a date within the last year; a year for an older one.
                Dim mon As Integer = Array.IndexOf(Globalization.CultureInfo.InvariantCulture.DateTimeFormat.AbbreviatedMonthNames, m.Groups(3).Value) + 1
                Dim d As Date
                If m.Groups(5).Value.Contains(":") Then
                    Dim hm As String() = m.Groups(5).Value.Split(":"c)
                    d = New Date(Now.Year, mon, CInt(m.Groups(4).Value), CInt(hm(0)), CInt(hm(1)), 0)
                    If d > Now.AddDays(1) Then d = d.AddYears(-1)
                Else
                    d = New Date(CInt(m.Groups(5).Value), mon, CInt(m.Groups(4).Value))
                End If
                rows.Add(New String() {name, d.ToString("g"), m.Groups(2).Value, (m.Groups(1).Value = "d").ToString})
            Next
            Dim tbl(3, rows.Count - 1) As String
            For r As Integer = 0 To rows.Count - 1
                For c As Integer = 0 To 3
                    tbl(c, r) = rows(r)(c)
                Next
            Next
            Return tbl
        End Function

        ''' <summary>Downloads a remote file to a local path; False, not an exception, on failure.</summary>
        Public Function getFile(ByVal remotePath As String, ByVal localPath As String) As Boolean
            Try
                Using res As Net.WebResponse = request(uriOf(remotePath), Net.WebRequestMethods.Ftp.DownloadFile, useBinary(remotePath)).GetResponse(), _
                      src As IO.Stream = res.GetResponseStream(), dst As IO.Stream = IO.File.Create(localPath)
                    src.CopyTo(dst)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Uploads a local file to a remote path; throws on failure.</summary>
        Public Sub putFile(ByVal localPath As String, ByVal remotePath As String)
            Dim req As Net.FtpWebRequest = request(uriOf(remotePath), Net.WebRequestMethods.Ftp.UploadFile, useBinary(remotePath))
            Using src As IO.Stream = IO.File.OpenRead(localPath), dst As IO.Stream = req.GetRequestStream()
                src.CopyTo(dst)
            End Using
            req.GetResponse().Close()
        End Sub

        Public Function delFile_FullPath(ByVal path As String) As Boolean
            Try
                run(path, Net.WebRequestMethods.Ftp.DeleteFile)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Deletes a remote folder with everything in it; False, not an exception, on failure.</summary>
        Public Function delDir_FullPath(ByVal path As String) As Boolean
            Try
                Dim dir As String = absPath(path).TrimEnd("/"c)
                Dim list(,) As String = getDirList(dir)
                For i As Integer = 0 To list.GetUpperBound(1)
                    If CBool(list(3, i)) Then
                        If Not delDir_FullPath(dir & "/" & list(0, i)) Then Return False
                    Else
                        run(dir & "/" & list(0, i), Net.WebRequestMethods.Ftp.DeleteFile)
                    End If
                Next
                run(dir, Net.WebRequestMethods.Ftp.RemoveDirectory)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Creates a folder in currntDir; throws when the server refuses.</summary>
        Public Sub creDir(ByVal name As String)
            run(name, Net.WebRequestMethods.Ftp.MakeDirectory)
        End Sub

        Private Sub keepAlive(ByVal state As Object)
            If Not (isKeepAlive AndAlso _isConnect) Then Exit Sub
            Try
                request(_baseUri, Net.WebRequestMethods.Ftp.PrintWorkingDirectory).GetResponse().Close()
            Catch ex As Exception
            End Try
        End Sub

        Private Function useBinary(ByVal path As String) As Boolean
            If transferMode = 2 Then Return Array.IndexOf(textExt, IO.Path.GetExtension(path).ToLower) < 0
            Return transferMode <> 1
        End Function

        ' A path without a leading "/" is taken relative to currntDir.
        Private Function absPath(ByVal path As String) As String
            If IsNothing(path) OrElse path = "" Then Return _currntDir
            If path.StartsWith("/") Then Return path
            Return _currntDir & path
        End Function

        ' "%2F" makes the path absolute on the server rather than relative to the login folder.
        Private Function uriOf(ByVal path As String) As String
            Dim segs As String() = absPath(path).Split("/"c)
            For i As Integer = 0 To segs.Length - 1
                segs(i) = Uri.EscapeDataString(segs(i))
            Next
            Return _baseUri & "%2F" & String.Join("/", segs).TrimStart("/"c)
        End Function

        Private Function request(ByVal uri As String, ByVal method As String, Optional ByVal binary As Boolean = True) As Net.FtpWebRequest
            Dim req As Net.FtpWebRequest = CType(Net.WebRequest.Create(uri), Net.FtpWebRequest)
            req.Method = method
            req.Credentials = New Net.NetworkCredential(_user, _pass)
            req.UsePassive = _pasv
            req.UseBinary = binary
            req.KeepAlive = isKeepAlive
            Return req
        End Function

        Private Sub run(ByVal path As String, ByVal method As String)
            request(uriOf(path), method).GetResponse().Close()
        End Sub

    End Class
End Namespace
