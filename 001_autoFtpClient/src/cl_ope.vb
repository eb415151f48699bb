''' <summary>
''' Carries out the delete and create-directory commands on the main form's remote and local lists,
''' acting on whichever list had focus. In auto FTP mode, a remote action is not run on the server.
''' It is written as schedule commands through cli_autoftp.setSchedule with a database connection.
''' Otherwise remote items go to the FTP client or the database according to their item type, and
''' local items go to the file system. delSelectItem and creDir do nothing unless the FTP client
''' reports a connection, and they refresh the affected list afterwards.
''' </summary>
Public Class cl_ope
    Private _mainFroem As f_main
    Public Sub New(ByRef patFrom As f_main)
        _mainFroem = patFrom
    End Sub

    Public Sub delSelectItem()

        If IsNothing(_mainFroem.cli_con._ftpClient) OrElse Not _mainFroem.cli_con._ftpClient.isConnect Then Exit Sub

        If _mainFroem.cli_autoftp._isAutoFtpMode AndAlso _mainFroem.lv_rem.Focused Then

            Dim delCon(,) As String

            ' One column per selected item: row 0 is the command and row 1 the full path. For
            ' example, a selected file and folder give ("df", path1) and ("dd", path2).
            ReDim delCon(1, _mainFroem.lv_rem.SelectedItems.Count - 1)
            Dim i As Integer
            i = 0
            For Each item As listViewItemForAutoFtp In _mainFroem.lv_rem.SelectedItems
                ' Items of any other type keep their path but leave the command cell Nothing.
                Select Case item._itemType
                    Case listViewItemForAutoFtp.e_itemType.fileOfRem, listViewItemForAutoFtp.e_itemType.fileOfFileMas, listViewItemForAutoFtp.e_itemType.fileOfSchedule
                        delCon(0, i) = "df"
                    Case listViewItemForAutoFtp.e_itemType.dirOfRem, listViewItemForAutoFtp.e_itemType.diroprOfFileMas, listViewItemForAutoFtp.e_itemType.direopOfSchedule
                        delCon(0, i) = "dd"

                End Select
                delCon(1, i) = item._fullPath
                i += 1

            Next

            Dim db As New hs_lib.hs_sql_ins_var(My.Settings.autoFtpConnetionString)
            _mainFroem.cli_autoftp.setSchedule(delCon, db)
            db.Dispose()

            _mainFroem.getRemDirCont()
        Else

            ' The focused list is read before the dialog, which takes the focus (under Mono it is not
            ' given back).
            Dim remFocused As Boolean = _mainFroem.lv_rem.Focused, localFocused As Boolean = _mainFroem.lv_local.Focused
            Dim rtn As MsgBoxResult
            rtn = MsgBox("選択中のファイルを削除します。" + vbCrLf + "よろしいですか？", MsgBoxStyle.OkCancel)
            ' Cancel stops before any deletion and before setAccDataText.
            If rtn = MsgBoxResult.Cancel Then Exit Sub

            ' Select Case True takes the first focus flag that is True; if neither list had focus,
            ' nothing is deleted.
            Select Case True
                Case remFocused
                    delRemItem()
                    _mainFroem.getRemDirCont()
                Case localFocused
                    delLocalItem()
                    _mainFroem.getLocalDirCont()
            End Select
        End If
        ' Reached by both the schedule and the direct-delete paths.
        _mainFroem.cli_autoftp.setAccDataText()

    End Sub

    Public Sub delRemItem()

        ' One database connection serves every selected item and is disposed when the loop ends,
        ' including when an exception is thrown.
        Using db As New hs_lib.hs_sql_ins_var(My.Settings.autoFtpConnetionString)
            For Each item As listViewItemForAutoFtp In _mainFroem.lv_rem.SelectedItems
                ' Remote files and directories are removed on the server, file-master and
                ' directory-master entries are removed from the database by _code, and every other
                ' type is skipped.
                Select Case item._itemType
                    Case listViewItemForAutoFtp.e_itemType.fileOfRem
                        _mainFroem.cli_con._ftpClient.delFile_FullPath(item._fullPath)
                    Case listViewItemForAutoFtp.e_itemType.dirOfRem
                        _mainFroem.cli_con._ftpClient.delDir_FullPath(item._fullPath)

                    Case listViewItemForAutoFtp.e_itemType.fileOfFileMas
                        _mainFroem.cli_autoftp.delFileData(item._code, db)

                    Case listViewItemForAutoFtp.e_itemType.diroprOfFileMas
                        _mainFroem.cli_autoftp.delProData(item._code, db)

                End Select
            Next
        End Using

    End Sub


    Public Sub delLocalItem()

        For Each item As listViewItemForAutoFtp In _mainFroem.lv_local.SelectedItems
            Select Case item._itemType
                Case listViewItemForAutoFtp.e_itemType.fileOfLocal
                    ' Files are deleted directly, while directories go through folder_del.
                    System.IO.File.Delete(item._fullPath)
                Case listViewItemForAutoFtp.e_itemType.dirOfLocal
                    hs_lib.hs_Directory.folder_del(item._fullPath)
            End Select
        Next
    End Sub


    Public Sub creDir()

        ' A connection is required even when the local list is the target.
        If IsNothing(_mainFroem.cli_con._ftpClient) OrElse Not _mainFroem.cli_con._ftpClient.isConnect Then Exit Sub

        ' As in delSelectItem, the focused list is read before the dialog.
        Dim remFocused As Boolean = _mainFroem.lv_rem.Focused, localFocused As Boolean = _mainFroem.lv_local.Focused
        Dim dirName As String = InputBox("作成するディレクトリ名", "ディレクトリ作成", "新規ディレクトリ")
        ' Cancelling the input box or leaving the name empty ends the command.
        If dirName = "" Then Exit Sub

        Select Case True
            Case remFocused
                If _mainFroem.cli_autoftp._isAutoFtpMode Then
                    Dim command(,) As String
                    Dim db As New hs_lib.hs_sql_ins_var(My.Settings.autoFtpConnetionString)

                    ReDim command(1, 0)
                    command(0, 0) = "cd"
                    ' The new path is the current remote directory and the name joined with "/".
                    command(1, 0) = _mainFroem.tb_remDir.Text + "/" + dirName
                    _mainFroem.cli_autoftp.setSchedule(command, db)
                    db.Dispose()
                    _mainFroem.getRemDirCont()

                Else
                    creRemDir(dirName)
                    _mainFroem.getRemDirCont()
                End If
            Case localFocused
                creLocalDir(dirName)
                _mainFroem.getLocalDirCont()
        End Select

    End Sub

    Private Sub creRemDir(ByVal dirName As String)
        Try
            ' Shows a message and stops when isInDir returns False for the current remote
            ' directory.
            If Not _mainFroem.cli_autoftp.isInDir(_mainFroem.tb_remDir.Text) Then
                MsgBox("予定ディレクトリ内にディレクトリを作成することはできません")
                Exit Sub
            End If
            ' Any exception from the server call is reported as a message rather than passed on.
            _mainFroem.cli_con._ftpClient.creDir(dirName)
        Catch ex As Exception
            MsgBox("ディレクトリ作成中にサーバーがエラーを返しました。")
        End Try


    End Sub

    Private Sub creLocalDir(ByVal dirName As String)
        Try
            ' The local path is joined with "\" under the current local directory.
            hs_lib.hs_Directory.makeDirectory(_mainFroem.tb_localDir.Text + "\" + dirName)
        Catch ex As Exception
            MsgBox("ディレクトリ作成に失敗しました。")
        End Try

    End Sub

End Class
