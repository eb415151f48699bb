''' <summary>
''' Takes dropped items and hands them to the main form for upload, and holds the mouse inside the
''' dialog while in remote-directory select mode. Load fetches remote directory content through the
''' main form, centres the pointer on its remote-directory window and picks the visible panels.
''' Activated clips the cursor, and FormClosing frees it and hides the form. The update button reads
''' drag data kept in ROOTDATE._dropData and passes list items or dropped paths to ulObjyects.
''' </summary>
Public Class f_kobetu_selectDir

    Public _spcIns As SplitContainer

    Public _mainForm As f_main

    Private Sub f_kobetu_selectDir_Activated(sender As System.Object, e As System.EventArgs) Handles MyBase.Activated

        ' Outside select mode the pointer is left free.
        If (Not (_mainForm.ROOTDATE._isRemDirSelectMode)) Then
            Return
        End If

        Dim rect As System.Drawing.Rectangle = Me.Bounds()
        ' The clip holds until FormClosing sets it back to Rectangle.Empty.
        Cursor.Clip = rect

    End Sub


    Private Sub f_kobetu_selectDir_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The form is hidden, so the instance is reused and Me.Close below only hides it. A modal
        ' dialog is hidden, not disposed, by its own close, which must go through: Mono enables the
        ' windows that ShowDialog disabled only when the dialog has closed.
        e.Cancel = Not Me.Modal
        ' The mouse is set free again, as Activated holds it inside the dialog in select mode.
        Cursor.Clip = Rectangle.Empty

        Me.Hide()


    End Sub

    Private Sub f_kobetu_selectDir_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' Remote directory content is fetched before the form is shown.
        Me._mainForm.getRemDirCont()


        hs_lib.hs_contorol.setMousePointForFrom_fromCenter(_mainForm._remDirWindow)


        ' Select mode shows both panels; otherwise panel 2 stays collapsed.
        If (_mainForm.ROOTDATE._isRemDirSelectMode) Then
            Me.SplitContainer1.Panel1Collapsed = False
            Me.SplitContainer1.Panel2Collapsed = False

        Else
            Me.SplitContainer1.Panel1Collapsed = False
            Me.SplitContainer1.Panel2Collapsed = True

        End If


    End Sub


    Private Sub bt_update_Click(sender As System.Object, e As System.EventArgs) Handles bt_update.Click


        Dim items() As ListViewItem

        ' This branch and the file-drop branch below are checked separately, so drop data in both
        ' formats is handled by both.
        If _mainForm.ROOTDATE._dropData.Data.GetDataPresent(GetType(ListViewItem())) = True Then
            items = DirectCast(_mainForm.ROOTDATE._dropData.Data.GetData(GetType(ListViewItem())), ListViewItem())


            ' Only the first item's list view is checked; items dragged from lv_rem return early,
            ' leaving the dialog open.
            If items(0).ListView.Name = _mainForm.lv_rem.Name Then
                Return
            End If

            _mainForm.ulObjyects(items)


        End If

        If _mainForm.ROOTDATE._dropData.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' ドラッグされているのがファイルの時

            'ドラッグされたファイル名をすべて取得する
            Dim files As String() =
                DirectCast(_mainForm.ROOTDATE._dropData.Data.GetData(DataFormats.FileDrop), String())

            '一時領域ならーー無視
            If hs_lib.hs_regx.isMaches(files(0), "\\autoftpTmp\\", System.Text.RegularExpressions.RegexOptions.Compiled Or System.Text.RegularExpressions.RegexOptions.IgnoreCase) = True Then
                ' A first path inside an autoftpTmp folder returns at once, without upload and
                ' without closing.
                Return
            End If

            ' GetUpperBound gives the last index, so 3 paths give bound 2 and an array of 3 slots.
            Dim tbItems() As ListViewItem = New ListViewItem(files.GetUpperBound(0)) {}

            Dim dto As listViewItemForAutoFtp = Nothing


            Dim i As Integer
            For i = 0 To files.GetUpperBound(0)

                Select Case hs_lib.hs_file.GetFileSystemType(files(i))

                    Case hs_lib.hs_file.e_FileSystemType.ERR

                        ' An unreadable path skips assignment, so its slot stays Nothing.
                        Continue For

                    Case hs_lib.hs_file.e_FileSystemType.FILE

                        dto = New listViewItemForAutoFtp(hs_lib.hs_file.getFileNameForFullPathNew(files(i), "\"), 0,
                                           files(i), listViewItemForAutoFtp.e_itemType.既存ファイル, ""
                                           )

                    Case hs_lib.hs_file.e_FileSystemType.DIR

                        dto = New listViewItemForAutoFtp(hs_lib.hs_file.getFileNameForFullPathNew(files(i), "\"), 0,
                                           files(i), listViewItemForAutoFtp.e_itemType.既存フォルダ, ""
                                           )

                End Select


                tbItems(i) = dto

            Next

            ' Each path that was read becomes one item in the array passed here.
            _mainForm.ulObjyects(tbItems)

        End If


        ' Without a modal caller, FormClosing cancels the close and the form is only hidden.
        Me.Close()

    End Sub

    Private Sub bt_cancel_Click(sender As System.Object, e As System.EventArgs) Handles bt_cancel.Click
        Me.Close()
    End Sub

End Class
