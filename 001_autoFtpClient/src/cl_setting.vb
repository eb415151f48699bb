''' <summary>
''' Loads, fills and saves the app's settings in My.Settings. AppSetting holds the per-view-mode
''' window sizes as a comma-separated list in e_settingArrayCol order. windowSetting holds the main
''' window position and, for each toolbar, its visibility, position and panel, one line each. The
''' constructor puts defaults into iniSettingVal, and getSetting reads AppSetting, saving the
''' defaults first when it is empty and padding missing slots from them. After getSetting,
''' iniSettingVal and the root data's mp_settingArray are the same array: setWindowSize writes into
''' it, setSetting saves it and getWindowSize applies it for the current view mode.
''' </summary>
Public Class cl_setting
    Private _mainFroem As f_main
    Private _ROOTDATA As cl_rootData
    Public iniSettingVal() As String

    Sub New(ByRef patFrom As f_main, ByRef rootData As cl_rootData)
        _mainFroem = patFrom
        _ROOTDATA = rootData
        Call readIniSetting()
    End Sub
    Private Sub readIniSetting()
        ' One slot per e_settingArrayCol member.
        ReDim iniSettingVal([Enum].GetNames(GetType(cl_rootData.e_settingArrayCol)).Length - 1)

        iniSettingVal(cl_rootData.e_settingArrayCol.広告表示) = "true"
        iniSettingVal(cl_rootData.e_settingArrayCol.FTP時の縦幅) = "750"
        iniSettingVal(cl_rootData.e_settingArrayCol.FTP時の横幅) = "1000"
        iniSettingVal(cl_rootData.e_settingArrayCol.FTP時のパネル幅) = "490"
        iniSettingVal(cl_rootData.e_settingArrayCol.カレンダー時の縦幅) = "845"
        iniSettingVal(cl_rootData.e_settingArrayCol.カレンダー時の横幅) = "1080"
        iniSettingVal(cl_rootData.e_settingArrayCol.カレンダー時のパネル幅) = "258"
        iniSettingVal(cl_rootData.e_settingArrayCol.最終ディレクトリの記録) = "true"

    End Sub

    Sub getSetting()
        Dim pt_ret() As String = Split(My.Settings.AppSetting, ",")
        ' An empty setting splits into one empty element. After defaults are saved, they are read
        ' back, so the length check below finds every slot filled.
        If pt_ret(0) = "" Then Call iniSetting() : pt_ret = Split(My.Settings.AppSetting, ",")

        ' A saved string with fewer fields, for example 6 against 8 members, keeps its 6 values
        ' and takes slots 6 and 7 from the defaults. A longer one is cut to the member count by
        ' ReDim Preserve, and the loop then does nothing.
        If (pt_ret.GetUpperBound(0) + 1) <> [Enum].GetNames(GetType(cl_rootData.e_settingArrayCol)).Length Then
            Dim pt_uperBound As Integer = pt_ret.GetUpperBound(0)
            ReDim Preserve pt_ret([Enum].GetNames(GetType(cl_rootData.e_settingArrayCol)).Length - 1)
            For i As Integer = pt_uperBound + 1 To pt_ret.GetUpperBound(0)
                pt_ret(i) = iniSettingVal(i)
            Next
        End If
        _ROOTDATA.mp_settingArray = pt_ret
        ' setWindowSize and getWindowSize use iniSettingVal, which becomes the same array as the
        ' one setSetting saves.
        iniSettingVal = pt_ret
    End Sub

    Sub iniSetting()
        ' The defaults array itself becomes mp_settingArray, so the first saved string is the
        ' defaults joined.
        _ROOTDATA.mp_settingArray = iniSettingVal
        Call setSetting()
    End Sub

    Sub setSetting()
        Dim pt_advList = ""
        For Each row In _ROOTDATA.mp_settingArray
            ' Builds the comma-separated list in pt_advList in e_settingArrayCol order.
            Call hs_lib.hs_var.cnvDelimString(pt_advList, row, ",")
        Next
        My.Settings.AppSetting = pt_advList
        My.Settings.Save()
    End Sub

    Sub setWindowSettinng()

        ' The first line is the main window: a literal true, Top, Left and an empty fourth field.
        ' The next five lines follow e_windowSet_row order, each holding the menu check state,
        ' Top, Left and the top-panel flag in e_windowSet_col order.
        Dim pt_ret As String = "true," & _mainFroem.Top & "," & _mainFroem.Left &
                           "," & vbCrLf &
                           _mainFroem.tsm_disp_con.Checked & "," & _mainFroem.ts_con.Top & "," & _mainFroem.ts_con.Left & "," & getInTopPanelFlag(_mainFroem.ts_con.Name) &
                           vbCrLf &
                           _mainFroem.tsm_disp_autoftp.Checked & "," & _mainFroem.ts_autoftp.Top & "," & _mainFroem.ts_autoftp.Left & "," & getInTopPanelFlag(_mainFroem.ts_autoftp.Name) &
                           vbCrLf &
                           _mainFroem.tsm_disp_bookmaerk.Checked & "," & _mainFroem.ts_bookmark.Top & "," & _mainFroem.ts_bookmark.Left & "," & getInTopPanelFlag(_mainFroem.ts_bookmark.Name) &
                           vbCrLf &
                           _mainFroem.tsm_disp_opr.Checked & "," & _mainFroem.ts_opre.Top & "," & _mainFroem.ts_opre.Left & "," & getInTopPanelFlag(_mainFroem.ts_opre.Name) &
                           vbCrLf &
                           _mainFroem.tsm_disp_trf.Checked & "," & _mainFroem.ts_trf.Top & "," & _mainFroem.ts_trf.Left & "," & getInTopPanelFlag(_mainFroem.ts_trf.Name)


        My.Settings.windowSetting = pt_ret
        My.Settings.Save()
    End Sub

    Sub getWindowSetting()
        ' With nothing saved, the form keeps its designer layout.
        If My.Settings.windowSetting = "" Then Exit Sub

        Dim pt_splitData As String() = Split(My.Settings.windowSetting, vbCrLf)
        Dim ts_tmp As System.Windows.Forms.ToolStrip = Nothing
        For i = 0 To pt_splitData.GetUpperBound(0)
            Select Case i
                Case cl_rootData.e_windowSet_row.メイン
                Case cl_rootData.e_windowSet_row.接続
                    ts_tmp = _mainFroem.ts_con
                Case cl_rootData.e_windowSet_row.AUTOFTP
                    ts_tmp = _mainFroem.ts_autoftp
                Case cl_rootData.e_windowSet_row.ブックマーク
                    ts_tmp = _mainFroem.ts_bookmark
                Case cl_rootData.e_windowSet_row.操作
                    ts_tmp = _mainFroem.ts_opre
                Case cl_rootData.e_windowSet_row.転送モード
                    ts_tmp = _mainFroem.ts_trf
            End Select
            Dim pt_splitData1 As String() = Split(pt_splitData(i), ",")
            If i = cl_rootData.e_windowSet_row.メイン Then
                _mainFroem.Top = CInt(pt_splitData1(cl_rootData.e_windowSet_col.top))
                _mainFroem.Left = CInt(pt_splitData1(cl_rootData.e_windowSet_col.left))
            Else
                ' The toolbar is moved into its panel before Top and Left are set, so the position
                ' applies inside that panel.
                If CBool(pt_splitData1(cl_rootData.e_windowSet_col.上部コンテナフラグ)) = True Then
                    _mainFroem.tsc_main.TopToolStripPanel.Controls.Add(ts_tmp)
                Else
                    _mainFroem.tsc_main.BottomToolStripPanel.Controls.Add(ts_tmp)
                End If

                ts_tmp.Top = CInt(pt_splitData1(cl_rootData.e_windowSet_col.top))
                ts_tmp.Left = CInt(pt_splitData1(cl_rootData.e_windowSet_col.left))
                ' Parses the "True" or "False" text that setWindowSettinng wrote from the menu
                ' check state.
                ts_tmp.Visible = CType(pt_splitData1(cl_rootData.e_windowSet_col.表示フラグ), Boolean)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Returns "False" when a toolbar with that name is in the bottom panel and "True" otherwise,
    ''' so a toolbar in neither panel counts as top.
    ''' </summary>
    Function getInTopPanelFlag(tsName As String) As String
        For Each ts As System.Windows.Forms.ToolStrip In _mainFroem.tsc_main.BottomToolStripPanel.Controls
            If ts.Name = tsName Then Return "False"
        Next
        Return "True"
    End Function

    ''' <summary>
    ''' Stores the size for the current view mode in iniSettingVal (= mp_settingArray after
    ''' getSetting); setSetting saves it.
    ''' </summary>
    Sub setWindowSize()
        If _mainFroem._visMode = f_main.e_visMode.CALENDER Then
            iniSettingVal(cl_rootData.e_settingArrayCol.カレンダー時の縦幅) = _mainFroem.Height.ToString
            iniSettingVal(cl_rootData.e_settingArrayCol.カレンダー時の横幅) = _mainFroem.Width.ToString
            iniSettingVal(cl_rootData.e_settingArrayCol.カレンダー時のパネル幅) = _mainFroem.SplitContainer1.SplitterDistance.ToString
        Else
            iniSettingVal(cl_rootData.e_settingArrayCol.FTP時の縦幅) = _mainFroem.Height.ToString
            iniSettingVal(cl_rootData.e_settingArrayCol.FTP時の横幅) = _mainFroem.Width.ToString
            iniSettingVal(cl_rootData.e_settingArrayCol.FTP時のパネル幅) = _mainFroem.SplitContainer1.SplitterDistance.ToString
        End If

    End Sub

    ''' <summary>
    ''' The view mode picks which three slots set the form's height and width and the splitter
    ''' position.
    ''' </summary>
    Sub getWindowSize()
        If _mainFroem._visMode = f_main.e_visMode.CALENDER Then
            _mainFroem.Height = CInt(iniSettingVal(cl_rootData.e_settingArrayCol.カレンダー時の縦幅))
            _mainFroem.Width = CInt(iniSettingVal(cl_rootData.e_settingArrayCol.カレンダー時の横幅))
            _mainFroem.SplitContainer1.SplitterDistance = CInt(iniSettingVal(cl_rootData.e_settingArrayCol.カレンダー時のパネル幅))
        Else
            _mainFroem.Height = CInt(iniSettingVal(cl_rootData.e_settingArrayCol.FTP時の縦幅))
            _mainFroem.Width = CInt(iniSettingVal(cl_rootData.e_settingArrayCol.FTP時の横幅))
            _mainFroem.SplitContainer1.SplitterDistance = CInt(iniSettingVal(cl_rootData.e_settingArrayCol.FTP時のパネル幅))
        End If
    End Sub

End Class
