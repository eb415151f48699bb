''' <summary>
''' Keeps bookmarked directories in the two-column string table _bmData, which is loaded from and
''' saved to a comma-separated settings file, and lists them in the main form's two bookmark combo
''' boxes. Rows whose server-code column holds "L" are local-folder bookmarks shared by every
''' server. Other rows belong to the server with that code. The add and delete methods change only
''' the in-memory table and then rebuild the combos through setBmDataForCb, so nothing reaches disk
''' until setBmData is called. Add and delete do nothing unless the FTP client reports a connection,
''' because they read the connected server's code.
''' </summary>
Public Class cl_bookMaerk
    Private _mainFroem As f_main
    ''' <summary>
    ''' Indexed as (column, row): column 0 is the server code and column 1 the directory, so
    ''' GetUpperBound(1) is the last row index. Nothing means there are no bookmarks at all.
    ''' </summary>
    Public _bmData(,) As String

    ''' <summary>
    ''' The members are the column indexes 0 and 1 of _bmData.
    ''' </summary>
    Enum e_bmDataCol
        サーバーコード
        ディレクトリ
    End Enum

    Public Sub New(ByRef patFrom As f_main)
        _mainFroem = patFrom
    End Sub

    Public Sub getBmData()
        ' Replaces the whole table with what getTable reads from the settings file.
        _bmData = hs_lib.hs_string.getTable("c:\autoFTPClientSettings\bookMarkData", ",")
    End Sub

    Public Sub setBmData()
        ' With no table there is nothing to write, so the file keeps its previous contents.
        If IsNothing(_bmData) Then Exit Sub
        hs_lib.hs_string.setTable(_bmData, "c:\autoFTPClientSettings\bookMarkData", ",")
    End Sub


    Public Sub setBmDataForCb(ByVal serverCode As String)

        ' Both combos are cleared before the Nothing check, so a missing table leaves them empty
        ' rather than stale.
        _mainFroem.cb_remBookMark.Items.Clear()
        _mainFroem.cb_loclBookMark.Items.Clear()

        If IsNothing(_bmData) Then Exit Sub

        Dim i As Integer
        Dim serCodeCon As New List(Of String)
        Dim rtnArray(,) As String

        serCodeCon.Add(serverCode)

        i = 0
        ' The result is read in the same (column, row) layout, and Nothing is treated as no
        ' matching rows, which leaves the remote combo empty.
        rtnArray = hs_lib.hs_var.getArrayRows(_bmData, serCodeCon, e_bmDataCol.サーバーコード)
        If Not IsNothing(rtnArray) Then
            For i = 0 To rtnArray.GetUpperBound(1)
                _mainFroem.cb_remBookMark.Items.Add(rtnArray(e_bmDataCol.ディレクトリ, i))
            Next
        End If

        serCodeCon.Clear()
        ' Local bookmarks are selected by the fixed code "L", whatever server is connected.
        serCodeCon.Add("L")
        rtnArray = hs_lib.hs_var.getArrayRows(_bmData, serCodeCon, e_bmDataCol.サーバーコード)
        If Not IsNothing(rtnArray) Then
            For i = 0 To rtnArray.GetUpperBound(1)
                _mainFroem.cb_loclBookMark.Items.Add(rtnArray(e_bmDataCol.ディレクトリ, i))
            Next
        End If

    End Sub

    Public Sub addNewDataRim(ByVal dir As String)

        If IsNothing(_mainFroem.cli_con._ftpClient) OrElse Not _mainFroem.cli_con._ftpClient.isConnect Then Exit Sub

        Dim addData(,) As String
        Dim i As Integer
        Dim exstFlg As Boolean

        ' ReDim addData(1, 0) gives one row of two columns, the same layout as _bmData, so the
        ' join below appends it as a single row.
        ReDim addData(e_bmDataCol.ディレクトリ, 0)
        addData(e_bmDataCol.サーバーコード, 0) = _mainFroem.cli_con._conedServerData(cl_rootData.e_servserMasCol.c_サーバーコード.ToString)
        addData(e_bmDataCol.ディレクトリ, 0) = dir

        If Not IsNothing(_bmData) Then
            exstFlg = False
            ' A row matching both server code and directory counts as a duplicate; the method then
            ' returns without changing the table or refreshing the combos.
            For i = 0 To _bmData.GetUpperBound(1)
                If _bmData(e_bmDataCol.サーバーコード, i) = addData(e_bmDataCol.サーバーコード, 0) AndAlso _
                    _bmData(e_bmDataCol.ディレクトリ, i) = addData(e_bmDataCol.ディレクトリ, 0) Then
                    exstFlg = True
                    Exit For
                End If
            Next
            If exstFlg Then Exit Sub

            Dim joinData As New List(Of String(,))
            joinData.Add(_bmData)
            joinData.Add(addData)
            ' The existing table goes first in the list, so the new bookmark becomes the last row.
            _bmData = hs_lib.hs_var.joinD2arrayToD2arrayRow(joinData)

        Else
            ' The first bookmark becomes the table itself.
            _bmData = addData
        End If

        setBmDataForCb(addData(e_bmDataCol.サーバーコード, 0))
    End Sub

    Public Sub addNewDataLocal(ByVal dir As String)

        If IsNothing(_mainFroem.cli_con._ftpClient) OrElse Not _mainFroem.cli_con._ftpClient.isConnect Then Exit Sub

        Dim addData(,) As String
        Dim i As Integer
        Dim exstFlg As Boolean

        ReDim addData(e_bmDataCol.ディレクトリ, 0)
        ' Local rows are stored under "L", so the duplicate check below applies across all
        ' servers.
        addData(e_bmDataCol.サーバーコード, 0) = "L"
        addData(e_bmDataCol.ディレクトリ, 0) = dir

        If Not IsNothing(_bmData) Then
            exstFlg = False
            For i = 0 To _bmData.GetUpperBound(1)
                If _bmData(e_bmDataCol.サーバーコード, i) = addData(e_bmDataCol.サーバーコード, 0) AndAlso _
                    _bmData(e_bmDataCol.ディレクトリ, i) = addData(e_bmDataCol.ディレクトリ, 0) Then
                    exstFlg = True
                    Exit For
                End If
            Next
            If exstFlg Then Exit Sub

            Dim joinData As New List(Of String(,))
            joinData.Add(_bmData)
            joinData.Add(addData)
            _bmData = hs_lib.hs_var.joinD2arrayToD2arrayRow(joinData)

        Else
            _bmData = addData
        End If

        ' The refresh uses the connected server's code so the remote combo keeps showing that
        ' server's bookmarks beside the updated local list.
        setBmDataForCb(_mainFroem.cli_con._conedServerData(cl_rootData.e_servserMasCol.c_サーバーコード.ToString))
    End Sub

    Public Sub delData(ByVal serverCode As String, ByVal dir As String)

        If IsNothing(_mainFroem.cli_con._ftpClient) OrElse Not _mainFroem.cli_con._ftpClient.isConnect Then Exit Sub

        Dim delAddress(,) As String

        ReDim delAddress(e_bmDataCol.ディレクトリ, 0)
        delAddress(e_bmDataCol.サーバーコード, 0) = serverCode
        delAddress(e_bmDataCol.ディレクトリ, 0) = dir

        Dim i As Integer
        Dim exstFlg As Boolean
        exstFlg = False
        ' After Exit For, i holds the matching row; for example, with three rows and a match at
        ' row 1, i is 1. Without a match the loop leaves i at 3 and exstFlg False, so the method
        ' returns before deleting anything.
        For i = 0 To _bmData.GetUpperBound(1)
            If _bmData(e_bmDataCol.サーバーコード, i) = delAddress(e_bmDataCol.サーバーコード, 0) AndAlso _
               _bmData(e_bmDataCol.ディレクトリ, i) = delAddress(e_bmDataCol.ディレクトリ, 0) Then
                exstFlg = True
                Exit For
            End If
        Next
        If Not exstFlg Then Exit Sub

        Dim removeIndex As New List(Of Integer)
        removeIndex.Add(i)
        _bmData = hs_lib.hs_var.delD2ArrayFromIndex(_bmData, removeIndex)

        setBmDataForCb(_mainFroem.cli_con._conedServerData(cl_rootData.e_servserMasCol.c_サーバーコード.ToString))
    End Sub

    ''' <summary>
    ''' Changes the server code of every row that holds oldCode to newCode; it neither saves the
    ''' file nor refreshes the combos.
    ''' </summary>
    Public Sub udData(ByVal oldCode As String, ByVal newCode As String)

        Dim i As Integer
        i = 0
        If IsNothing(_bmData) Then Exit Sub
        For i = 0 To _bmData.GetUpperBound(1)
            If _bmData(e_bmDataCol.サーバーコード, i) = oldCode Then
                _bmData(e_bmDataCol.サーバーコード, i) = newCode
            End If
        Next
    End Sub

    Public Sub showBookMerkManager()

        Dim f As New f_bookMark
        ' The dialog receives the same array reference and this instance.
        f._bmData = _bmData
        f._cli_bookMark = Me
        ' When no connection is up the dialog gets an empty server code.
        If IsNothing(_mainFroem.cli_con._ftpClient) OrElse Not _mainFroem.cli_con._ftpClient.isConnect Then
            f._SeverCode = ""
        Else
            f._SeverCode = _mainFroem.cli_con._conedServerData(cl_rootData.e_servserMasCol.c_サーバーコード.ToString)
        End If


        f.ShowDialog()
        ' Runs after the modal dialog has closed.
        f.Dispose()

    End Sub

End Class
