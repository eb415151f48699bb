''' <summary>
''' Connects to and disconnects from the FTP server chosen in the main form's server combo, and
''' holds the session state that the rest of the program reads. _ftpClient is the live client that
''' other classes test with isConnect, and _conedServerData is the connected server's settings row,
''' which they read for its server code. conServer fills both and raises ev_ftpCon. unConServer
''' saves the last local and remote directories, clears both and raises ev_ftpUnCon. The
''' last-directory file is named after the server code, so saveLastDir and readLastDir need
''' _conedServerData to be set.
''' </summary>
Public Class cl_con
    Private _mainFroem As f_main
    ''' <summary>
    ''' Set True after a successful connect to a server whose Id is zero or more; reset at every
    ''' connect attempt and on disconnect.
    ''' </summary>
    Public _isAutoFtpServer As Boolean = False
#Region "イベント定義"
    Event ev_ftpCon(ByVal sender As Object, ByVal e As EventArgs)
    Event ev_ftpUnCon(ByVal sender As Object, ByVal e As EventArgs)
#End Region

    Public WithEvents _ftpClient As hs_lib.hs_ftp_ins_var
    Public _conedServerData As System.Collections.Hashtable
    Public Sub New(ByRef patFrom As f_main)
        _mainFroem = patFrom

    End Sub

    ''' <summary>
    ''' Rebuilds the server combo from the server master and reselects the connected server.
    ''' </summary>
    Public Sub setCbServer(Optional ByVal isDataUpDate As Boolean = True)

        Dim currentServer As Integer = 0

        If Not IsNothing(_ftpClient) AndAlso _ftpClient.isConnect Then
            ' Without a connection currentServer stays 0.
            currentServer = CType(_conedServerData(cl_rootData.e_servserMasCol.c_サーバーコード.ToString), Integer)
        End If

        Dim i As Integer
        Dim vadAData As hs_lib.hs_structure.valAndDispValItem

        _mainFroem.ts_connect_cbServer.Items.Clear()
        If IsNothing(_mainFroem.ROOTDATE.mp_serverMas) Then Exit Sub

        ' When isDataUpDate is True the master is reloaded before listing; the Nothing check above
        ' runs on the data loaded earlier.
        If isDataUpDate Then _mainFroem.ROOTDATE.m_setServerMas()
        i = 0
        For i = 0 To _mainFroem.ROOTDATE.mp_serverMas.GetUpperBound(1)
            ' Column 0 of each server row is the id and column 1 the displayed text.
            vadAData = New hs_lib.hs_structure.valAndDispValItem(_mainFroem.ROOTDATE.mp_serverMas(0, i), _mainFroem.ROOTDATE.mp_serverMas(1, i))
            _mainFroem.ts_connect_cbServer.Items.Add(vadAData)
        Next

        If Not IsNothing(currentServer) Then
            For Each serverData As hs_lib.hs_structure.valAndDispValItem In _mainFroem.ts_connect_cbServer.Items
                ' Reselects the item whose Id equals currentServer; when disconnected, that is an
                ' item with Id 0 if one exists.
                If serverData.Id = currentServer Then
                    _mainFroem.ts_connect_cbServer.SelectedItem = serverData
                    Exit For
                End If
            Next
        End If

    End Sub

    Public Sub conServer()

        _isAutoFtpServer = False
        Dim serverData As hs_lib.hs_structure.valAndDispValItem = CType(_mainFroem.ts_connect_cbServer.SelectedItem, hs_lib.hs_structure.valAndDispValItem)
        ' Nothing selected means a message and no connection attempt.
        If IsNothing(serverData) Then
            MsgBox("サーバーを選択してください。")
            Exit Sub
        End If

        Dim ht_ftpServerData As System.Collections.Hashtable
        ht_ftpServerData = _mainFroem.ROOTDATE.getServerDate(serverData.Id)


        ' The client is built from the selected server's settings, with the transfer mode taken
        ' from cli_trf.
        _ftpClient = New hs_lib.hs_ftp_ins_var(ht_ftpServerData(cl_rootData.e_servserMasCol.c_サーバー.ToString), _
                                               ht_ftpServerData(cl_rootData.e_servserMasCol.c_リモート初期位置.ToString), _
                                               ht_ftpServerData(cl_rootData.e_servserMasCol.c_ログインid.ToString), _
                                               ht_ftpServerData(cl_rootData.e_servserMasCol.c_パスワード.ToString), _
                                               ht_ftpServerData(cl_rootData.e_servserMasCol.c_ポート.ToString), _
                                               ht_ftpServerData(cl_rootData.e_servserMasCol.c_pasvフラグ.ToString), _
                                               ht_ftpServerData(cl_rootData.e_servserMasCol.c_anonymousフラグ.ToString), _
                                               _mainFroem.cli_trf._trfMode, _
                                               True)

        _ftpClient.isKeepAlive = True
        _ftpClient.KeepAliveInterval = 60

        Try
            ' A False result and an exception both end in the same message. _ftpClient still holds
            ' the new client, which the isConnect checks elsewhere read as disconnected.
            If _ftpClient.connect Then
                ' The server choice and connect button stay locked, and disconnect stays enabled,
                ' until unConServer reverses them.
                _mainFroem.ts_connect_cbServer.Enabled = False
                _mainFroem.ts_connect_cnn.Enabled = False
                _mainFroem.ts_connect_cut.Enabled = True
                If serverData.Id >= 0 Then
                    _isAutoFtpServer = True
                End If

                ' Stored only on success, so bookmark and last-directory code reads the code of a
                ' server that is actually connected.
                _conedServerData = ht_ftpServerData

                If serverData.Id >= 0 Then
                    Dim sqlIns As New hs_lib.hs_sql_ins_var(My.Settings.autoFtpConnetionString)
                    sqlIns.Dispose()
                End If

                ' Raised last, after every piece of session state is set, so listeners see a
                ' complete connection.
                RaiseEvent ev_ftpCon(Nothing, New EventArgs)
                Exit Sub
            End If

            MsgBox("サーバーとの接続に失敗しました。" + vbCrLf + "接続しようとしたサーバーの設定を確認してください。")
        Catch ex As Exception
            MsgBox("サーバーとの接続に失敗しました。" + vbCrLf + "接続しようとしたサーバーの設定を確認してください。")
        End Try

    End Sub

    Public Sub unConServer()

        ' saveLastDir must run first because it names its file from _conedServerData, which is
        ' cleared below.
        saveLastDir()

        ' A session that dropped on its own is released the same way, so the buttons unlock.
        _ftpClient.unConnect()

        _ftpClient = Nothing

        _isAutoFtpServer = False

        _mainFroem.ts_connect_cbServer.Enabled = True
        _mainFroem.ts_connect_cnn.Enabled = True
        _mainFroem.ts_connect_cut.Enabled = False
        _conedServerData = Nothing

        RaiseEvent ev_ftpUnCon(Nothing, New EventArgs)
        Exit Sub

    End Sub

    Public Sub saveLastDir()
        ' Returns without saving when the directory check returns False.
        If Not hs_lib.hs_Directory.chkDirAndCre("c:\autoFTPClientSettings\lastDir") Then Exit Sub

        Dim joinString As String
        ' Two lines: the local directory first, then the remote one; readLastDir reads them back
        ' in the same order.
        joinString = _mainFroem.tb_localDir.Text + vbCrLf + _mainFroem.tb_remDir.Text

        hs_lib.hs_string.textOut("c:\autoFTPClientSettings\lastDir\" & _conedServerData(cl_rootData.e_servserMasCol.c_サーバーコード.ToString), joinString, "shift_jis")

    End Sub

    Public Sub readLastDir()

        ' Only runs when a file exists for this server code; otherwise both text boxes keep their
        ' current values.
        If hs_lib.hs_file.GetFileSystemType("c:\autoFTPClientSettings\lastDir\" & _conedServerData(cl_rootData.e_servserMasCol.c_サーバーコード.ToString)) <> hs_lib.hs_file.e_FileSystemType.file Then Exit Sub
        Dim stringAr() As String
        stringAr = hs_lib.hs_string.textInArray("c:\autoFTPClientSettings\lastDir\" & _conedServerData(cl_rootData.e_servserMasCol.c_サーバーコード.ToString))

        _mainFroem.tb_localDir.Text = stringAr(0)
        _mainFroem.tb_remDir.Text = stringAr(1)

    End Sub

End Class
