' Manages FTP server entries in a grid, edits the selected one through text boxes, and persists
' the result. Server details live in the shared master array on _ROOTDATA, with one column per
' server. Grid rows point into it by master index and server code: negative codes are local
' entries, positive ones are database rows. Folder grouping and order are kept in a struct file
' and a folder-name file, which setListFile rewrites from the grid. Most actions call setListFile
' and saveDate before rebuilding the grid, so the current row's edits survive. On closing, the
' master goes to the database or a local file and deleted entries are dropped.
Imports hs_lib
''' <summary>
''' The form depends on _ROOTDATA, _cli_autoftp and _mainFroem being assigned from outside before
''' Load, since none of them is created here.
''' </summary>
Public Class f_serverManag
	Public _ROOTDATA As cl_rootData


	Public Enum e_struct
		サーバーコード
		フォルダコード
	End Enum

	''' <summary>
	''' Values are used directly as grid column indices, so their order has to match the grid's
	''' column order. 種類コード holds "0" for a folder row and "1" for a server row.
	''' </summary>
	Public Enum e_dgcol
		マスタインデックス
		種類コード
		サーバーコード
		フォルダコード
		マーク
		名称
	End Enum

	Public _mainFroem As f_main
	Public _cli_autoftp As cl_autoftp
	''' <summary>
	''' Set to True while the grid is being rebuilt or a row added, so SelectionChanged, setData and
	''' saveDate ignore the transient rows and selection changes.
	''' </summary>
	Private _isLode As Boolean = False
	''' <summary>
	''' Master column indices of servers the user deleted. The list builders skip them, and the
	''' closing handler flags or drops them and then removes them from the master.
	''' </summary>
	Public _delIndex As New List(Of Int32)

	Private Property isCb_useAutoftpUerControld As Boolean = False

	Public _t As Int32
	Public _l As Int32

	Public Sub New()
		InitializeComponent()
		' MouseDown is wired here rather than with Handles; it records the pressed row that
		' MouseMove and DragDrop use.
		AddHandler dg_serverList.MouseDown, AddressOf dg_serverList_MouseDown
		' The grid takes the rows dragged within it (list並び替え処理).
		dg_serverList.AllowDrop = True
	End Sub

	''' <summary>
	''' Ending the edit and calling setListFile and saveDate first commits the grid and the text
	''' boxes into the struct file and the master before the master is written out.
	''' </summary>
	Private Sub f_serverManag_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		Me.dg_serverList.EndEdit()
		setListFile()
		saveDate()

		If Not IsNothing(_ROOTDATA.mp_serverMas) Then
			Dim sqlClient As hs_lib.hs_sql_ins_var = New hs_lib.hs_sql_ins_var(My.Settings.autoFtpConnetionString)
			Dim updateData(1, 8) As String

			Dim addArry As New List(Of String())
			' Each master column takes one of three paths. A deleted entry with a positive code is
			' flagged as deleted in the database. A kept entry with a positive code has its nine
			' fields updated. A kept entry with a negative code goes to the local file. A deleted
			' negative entry, or a code of 0, is simply left out.
			For i = 0 To _ROOTDATA.mp_serverMas.GetUpperBound(1)
				If Me._delIndex.Contains(i) AndAlso _ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_サーバーコード, i) > 0 Then
					updateData = New String(1, 0) {}
					updateData(0, 0) = cl_rootData.e_servserMasCol.c_削除フラグ.ToString
					updateData(1, 0) = "true"
					' Only the delete flag is set, so the database row itself stays and is matched
					' by its server code.
					sqlClient.upDateRow("t_サーバーマスタ", "c_サーバーコード", _ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_サーバーコード, i), updateData)
				ElseIf Not Me._delIndex.Contains(i) AndAlso _ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_サーバーコード, i) > 0 Then
					updateData = New String(1, 8) {}
					updateData(0, 0) = cl_rootData.e_servserMasCol.c_サーバー名.ToString
					updateData(1, 0) = _ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_サーバー名, i)
					updateData(0, 1) = cl_rootData.e_servserMasCol.c_サーバー.ToString
					updateData(1, 1) = _ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_サーバー, i)

					updateData(0, 2) = cl_rootData.e_servserMasCol.c_ログインid.ToString
					' Login id and password reach the database only in the form returned by
					' encryptCode of the two auth objects, while the master holds the text box
					' values.
					updateData(1, 2) = _ROOTDATA.mc_auth_ftpLoginId.encryptCode(_ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_ログインid, i))
					updateData(0, 3) = cl_rootData.e_servserMasCol.c_パスワード.ToString
					updateData(1, 3) = _ROOTDATA.mc_auth_ftpPass.encryptCode(_ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_パスワード, i))

					updateData(0, 4) = cl_rootData.e_servserMasCol.c_ポート.ToString
					updateData(1, 4) = _ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_ポート, i)
					updateData(0, 5) = cl_rootData.e_servserMasCol.c_ローカル初期位置.ToString
					updateData(1, 5) = _ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_ローカル初期位置, i)
					updateData(0, 6) = cl_rootData.e_servserMasCol.c_リモート初期位置.ToString
					updateData(1, 6) = _ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_リモート初期位置, i)
					updateData(0, 7) = cl_rootData.e_servserMasCol.c_pasvフラグ.ToString
					updateData(1, 7) = _ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_pasvフラグ, i)
					updateData(0, 8) = cl_rootData.e_servserMasCol.c_anonymousフラグ.ToString
					updateData(1, 8) = _ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_anonymousフラグ, i)
					sqlClient.upDateRow("t_サーバーマスタ", "c_サーバーコード", _ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_サーバーコード, i), updateData)

				ElseIf Not Me._delIndex.Contains(i) AndAlso _ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_サーバーコード, i) < 0 Then
					' Local entries are collected as whole rows and written together below, so the
					' local file is fully replaced on each close.
					addArry.Add(hs_var.arry2_arry1_row(_ROOTDATA.mp_serverMas, i))
				Else
					'なにもしない
				End If
			Next
			' With no local entries the file is still overwritten with an empty string, clearing
			' whatever it held before.
			If addArry.Count = 0 Then
				hs_string.textOut("c:\autoFTPClientSettings\localServerData", "", "shift_jis")
			Else
				hs_string.textOut("c:\autoFTPClientSettings\localServerData", hs_var.cnvD2ArrayToString(hs_var.cnvListToD2Array(addArry), "[@,]"), "shift_jis")
			End If

			' The deleted columns are removed only after the loop, because _delIndex holds
			' positions in the unmodified master; removing them earlier would shift those
			' positions.
			_ROOTDATA.mp_serverMas = hs_var.delD2ArrayFromIndex(_ROOTDATA.mp_serverMas, _delIndex)
			sqlClient.Dispose()
		End If
	End Sub

	Private Sub f_serverManag_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

		' The form's position is taken from _t and _l, so they must be set before the form is
		' shown.
		Me.Top = Me._t
		Me.Left = Me._l

		Me.cb_kantanAdd.SelectedIndex = 0

		' _isLode is raised while the grid fills, so the SelectionChanged events from adding rows
		' neither save nor load data; the current row is loaded once afterwards.
		Me._isLode = True
		setServerList()
		Me._isLode = False

		If Not IsNothing(Me.dg_serverList.CurrentRow) Then
			Me.setData(Me.dg_serverList(e_dgcol.サーバーコード, Me.dg_serverList.CurrentRow.Index).Value.ToString)
		End If

		setCont()
	End Sub
	Public localServerColor As Color = Color.White
	Public remServerColor As Color = Color.LightSkyBlue

	'サーバーリストの読み込み
	Private Sub setServerList_onCat()
		' Builds the grouped view from the struct file, read in order. Folder rows get a light
		' gray background, and servers inside a folder get the "┗" mark. Folder names come from
		' fCodeToFName, whose lines are "folderCode,name".
		Me.dg_serverList.Rows.Clear()

		'struct構造の読み込み
		Dim hs() As String = hs_string.textInArray("c:\autoFTPClientSettings\struct")
		'fCodeToFName名称マップの読み込み
		Dim hsn() As String = hs_string.textInArray("c:\autoFTPClientSettings\fCodeToFName")
		Dim name As Hashtable = New Hashtable

		Dim codeAndName As String() = Nothing
		For Each WK_HS As String In hsn
			' The split limit of 2 keeps commas inside a folder name; a line without any comma
			' fails on codeAndName(1).
			codeAndName = Split(WK_HS, ",", 2)
			name.Item(codeAndName(0)) = codeAndName(1)
		Next

		Dim serverData As Hashtable = New Hashtable
		For i = 0 To hs.GetUpperBound(0)
			Dim codeAndFolder As String() = Split(hs(i), ",", 2)
			' A struct line "code," is a server outside any folder, ",folder" is a folder, and
			' "code,folder" is a server inside a folder. Every line must contain a comma, or
			' codeAndFolder(1) is out of range.
			If codeAndFolder(0) <> "" AndAlso codeAndFolder(1) = "" Then

				' Servers marked as deleted, and codes for which getServerDate returns Nothing,
				' produce no row.
				If Me._delIndex.Contains(_ROOTDATA.getServerMasIndex(codeAndFolder(0))) Then Continue For

				serverData = _ROOTDATA.getServerDate(codeAndFolder(0))
				If IsNothing(serverData) Then Continue For

				Me.dg_serverList.Rows.Add()
				Me.dg_serverList(e_dgcol.サーバーコード, Me.dg_serverList.Rows.Count - 1).Value = codeAndFolder(0)
				Me.dg_serverList(e_dgcol.種類コード, Me.dg_serverList.Rows.Count - 1).Value = "1"
				Me.dg_serverList(e_dgcol.マスタインデックス, Me.dg_serverList.Rows.Count - 1).Value = _ROOTDATA.getServerMasIndex(codeAndFolder(0))
				Me.dg_serverList(e_dgcol.名称, Me.dg_serverList.Rows.Count - 1).Value = serverData.Item(cl_rootData.e_servserMasCol.c_サーバー名.ToString)
				Me.dg_serverList.Rows(Me.dg_serverList.Rows.Count - 1).ReadOnly = True

				' Negative codes are local entries and get localServerColor; all others get
				' remServerColor. The code must be numeric, or CDbl throws.
				If CDbl(codeAndFolder(0)) < 0 Then
					Me.dg_serverList.Rows(Me.dg_serverList.Rows.Count - 1).DefaultCellStyle.BackColor = Me.localServerColor
				Else
					Me.dg_serverList.Rows(Me.dg_serverList.Rows.Count - 1).DefaultCellStyle.BackColor = Me.remServerColor
				End If

			ElseIf codeAndFolder(0) = "" AndAlso codeAndFolder(1) <> "" Then
				Me.dg_serverList.Rows.Add()
				Me.dg_serverList(e_dgcol.フォルダコード, Me.dg_serverList.Rows.Count - 1).Value = codeAndFolder(1)
				Me.dg_serverList(e_dgcol.種類コード, Me.dg_serverList.Rows.Count - 1).Value = "0"
				Me.dg_serverList(e_dgcol.名称, Me.dg_serverList.Rows.Count - 1).Value = name.Item(codeAndFolder(1))
				Me.dg_serverList.Rows(Me.dg_serverList.RowCount - 1).DefaultCellStyle.BackColor = Color.LightGray

			ElseIf codeAndFolder(0) <> "" AndAlso codeAndFolder(1) <> "" Then
				If Me._delIndex.Contains(_ROOTDATA.getServerMasIndex(codeAndFolder(0))) Then Continue For

				serverData = _ROOTDATA.getServerDate(codeAndFolder(0))
				If IsNothing(serverData) Then Continue For

				Me.dg_serverList.Rows.Add()
				Me.dg_serverList(e_dgcol.サーバーコード, Me.dg_serverList.Rows.Count - 1).Value = codeAndFolder(0)
				Me.dg_serverList(e_dgcol.フォルダコード, Me.dg_serverList.Rows.Count - 1).Value = codeAndFolder(1)
				Me.dg_serverList(e_dgcol.種類コード, Me.dg_serverList.Rows.Count - 1).Value = "1"
				Me.dg_serverList(e_dgcol.マスタインデックス, Me.dg_serverList.Rows.Count - 1).Value = _ROOTDATA.getServerMasIndex(codeAndFolder(0))
				Me.dg_serverList(e_dgcol.名称, Me.dg_serverList.Rows.Count - 1).Value = serverData.Item(cl_rootData.e_servserMasCol.c_サーバー名.ToString)
				Me.dg_serverList(e_dgcol.マーク, Me.dg_serverList.Rows.Count - 1).Value = "┗"
				Me.dg_serverList.Rows(Me.dg_serverList.Rows.Count - 1).ReadOnly = True
				If CDbl(codeAndFolder(0)) < 0 Then
					Me.dg_serverList.Rows(Me.dg_serverList.Rows.Count - 1).DefaultCellStyle.BackColor = Me.localServerColor
				Else
					Me.dg_serverList.Rows(Me.dg_serverList.Rows.Count - 1).DefaultCellStyle.BackColor = Me.remServerColor
				End If
			Else

			End If
		Next

	End Sub

	''' <summary>
	''' Builds the flat view straight from the master, one row per column, without folders or marks.
	''' </summary>
	Private Sub setServerList_nonCat()
		Me.dg_serverList.Rows.Clear()

		Dim serverMas(,) As String = _ROOTDATA.mp_serverMas
		Dim typeSwitch As Int32 = cl_rootData.e_type.s_server
		Dim list As New List(Of DataGridViewRow)
		With Me.dg_serverList
			If IsNothing(serverMas) Then
			Else
				For i = 0 To serverMas.GetUpperBound(1)
					' While not logged in, only entries whose third field is "L" are shown.
					If Not Me._cli_autoftp._isLogin AndAlso serverMas(2, i) <> "L" Then
						Continue For
					End If
					If Me._delIndex.Contains(i) Then Continue For

					If serverMas(2, i) = "L" Then
						typeSwitch = cl_rootData.e_type.s_local
					Else
						typeSwitch = cl_rootData.e_type.s_server
					End If

					Dim newRow As New DataGridViewRow
					newRow.CreateCells(Me.dg_serverList)
					newRow.Height = Me.dg_serverList.RowTemplate.Height

					newRow.Cells(e_dgcol.名称).Value = serverMas(cl_rootData.e_servserMasCol.c_サーバー名, i)
					' The master column index is stored in the row, so bt_del can add it to
					' _delIndex and the closing handler can match it.
					newRow.Cells(e_dgcol.マスタインデックス).Value = i
					newRow.Cells(e_dgcol.種類コード).Value = "1"
					newRow.Cells(e_dgcol.サーバーコード).Value = serverMas(cl_rootData.e_servserMasCol.c_サーバーコード, i)
					newRow.ReadOnly = True


					If CDbl(serverMas(cl_rootData.e_servserMasCol.c_サーバーコード, i)) < 0 Then
						newRow.DefaultCellStyle.BackColor = Me.localServerColor
					Else
						newRow.DefaultCellStyle.BackColor = Me.remServerColor
					End If

					' Rows are collected and added with a single AddRange call instead of one
					' Rows.Add per server.
					list.Add(newRow)
				Next
				Me.dg_serverList.Rows.AddRange(list.ToArray)

			End If
		End With

	End Sub

	Private Sub bt_addNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_addNew.Click, ToolStripButton1.Click
		' The current row's edits are saved first, because addNewServer rebuilds the grid
		' afterwards.
		setListFile()
		saveDate()

		Me._isLode = True
		addNewServer(0)
		Me._isLode = False

		' setCont then loads or locks the editors for whichever row is current after the rebuild.
		setCont()
	End Sub

	Private Sub bt_setLocalDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_setLocalDir.Click
		Me.tb_stretDirLocal.Text = hs_dialog.folder_dialog()
	End Sub

	Private Sub bt_addDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_addDir.Click
		Me.dg_serverList.Rows.Add()
		' A new folder takes the next code above the largest in the grid, for example 4 when
		' folders 1 and 3 exist. It is written to the files only on the next setListFile.
		Me.dg_serverList(e_dgcol.フォルダコード, Me.dg_serverList.RowCount - 1).Value = Me.getMaxFolderCode() + 1
		Me.dg_serverList(e_dgcol.種類コード, Me.dg_serverList.RowCount - 1).Value = "0"
		Me.dg_serverList(e_dgcol.名称, Me.dg_serverList.RowCount - 1).Value = "新規フォルダ"

		Me.dg_serverList.Rows(Me.dg_serverList.RowCount - 1).DefaultCellStyle.BackColor = Color.LightGray
	End Sub

	''' <summary>
	''' Both branches build the flat list from the master, so the content of the struct file does
	''' not change which rows appear here.
	''' </summary>
	Private Sub setServerList()
		Dim hs As String = hs_string.textIn("c:\autoFTPClientSettings\\struct", "shift_jis")
		If hs = "" Then
			Me.setServerList_nonCat()
		Else
			Me.setServerList_nonCat()
		End If
	End Sub

	Private Sub bt_del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_del.Click, ToolStripButton2.Click
		If MsgBox("選択サーバーを削除します。よろしいですか？", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
			Return
		End If
		If IsNothing(Me.dg_serverList.CurrentRow) Then Return
		' Folder rows are not deleted here; bt_delDir handles them.
		If CDbl(Me.dg_serverList.CurrentRow.Cells(e_dgcol.種類コード).Value.ToString) = 0 Then Return
		Dim delServerIndex As String = Me.dg_serverList.CurrentRow.Cells(e_dgcol.マスタインデックス).Value.ToString

		' The entry is only marked: the master keeps it until the form closes, and the rebuilt
		' list hides it.
		Me._delIndex.Add(CInt(delServerIndex))
		Me.setServerList()

		Me.setCont()
	End Sub

	''' <summary>
	''' Returns the largest folder code in the grid, or 0 when there is none; rows without a folder
	''' code are skipped.
	''' </summary>
	Private Function getMaxFolderCode() As Int32
		If Me.dg_serverList.ColumnCount = 0 Then Return 0

		Dim maxCode As Int32 = 0
		For i = 0 To Me.dg_serverList.RowCount - 1
			If IsNothing(Me.dg_serverList(e_dgcol.フォルダコード, i).Value) OrElse Me.dg_serverList(e_dgcol.フォルダコード, i).Value.ToString = "" Then
				Continue For
			End If
			If maxCode < CInt(Me.dg_serverList(e_dgcol.フォルダコード, i).Value.ToString) Then
				maxCode = Me.dg_serverList(e_dgcol.フォルダコード, i).Value.ToString
			End If
		Next
		Return maxCode
	End Function

	''' <summary>
	''' Returns the smallest value in row 0 of the master, never above -1. With codes -1, -3 and 5
	''' it returns -3, and with no codes it returns -1. addNewServer subtracts 1 from it, giving -4
	''' or -2 as the new local code.
	''' </summary>
	Private Function getMinServerCode() As Int32
		Dim serverMas(,) As String = _ROOTDATA.mp_serverMas

		If IsNothing(serverMas) Then Return -1

		Dim maxCode As Int32 = -1
		For i = 0 To serverMas.GetUpperBound(1)
			If IsNothing(serverMas(0, i)) OrElse serverMas(0, i) = "" Then
				Continue For
			End If
			If maxCode > CInt(serverMas(0, i)) Then
				maxCode = serverMas(0, i)
			End If
		Next
		Return maxCode
	End Function

	''' <summary>
	''' Rewrites struct and fCodeToFName from the grid in display order. Each folder row adds
	''' "folderCode,name" to the name map, and each row adds "serverCode,folderCode" to struct. Old
	''' struct entries with non-negative codes that are not in the grid are kept, so registered
	''' servers hidden from the flat list, for example while logged out, keep their place.
	''' </summary>
	Private Sub setListFile()
		Dim hs() As String = hs_string.textInArray("c:\autoFTPClientSettings\struct")

		Dim code As String = ""
		Dim codeToFName As String = ""

		Dim list As New List(Of String)
		Dim index As Int32 = 0
		For index = 0 To dg_serverList.RowCount - 1
			If Me.dg_serverList(e_dgcol.種類コード, index).Value.ToString = "0" Then
				hs_var.cnvDelimString(codeToFName, dg_serverList(e_dgcol.フォルダコード, index).Value & "," & dg_serverList(e_dgcol.名称, index).Value, vbCrLf)
				Dim folderCode As String = Me.dg_serverList(e_dgcol.フォルダコード, index).Value.ToString
				' Ahead of the grid rows, servers that belonged to this folder in the old struct
				' are re-emitted when their code is non-negative and not already in list.
				For Each wk_hs As String In hs
					Dim codeAndFolder As String() = Split(wk_hs, ",", 2)
					If folderCode = codeAndFolder(1) AndAlso codeAndFolder(0) <> "" AndAlso CInt(codeAndFolder(0)) >= 0 AndAlso Not list.Contains(codeAndFolder(0)) Then
						hs_var.cnvDelimString(code, codeAndFolder(0) & "," & folderCode, vbCrLf)
						list.Add(codeAndFolder(0))
					End If
				Next
			End If

			' Every grid row contributes a line here. A folder row has no server code, so its line
			' starts with the comma, which is the ",folder" form that setServerList_onCat reads as
			' a folder.
			hs_var.cnvDelimString(code, dg_serverList(e_dgcol.サーバーコード, index).Value & "," & dg_serverList(e_dgcol.フォルダコード, index).Value, vbCrLf)
			If CInt(dg_serverList(e_dgcol.サーバーコード, index).Value) >= 0 Then
				list.Add(dg_serverList(e_dgcol.サーバーコード, index).Value)
			End If
		Next

		Dim oldCodeAndFolder As String() = Nothing
		For Each wk_hs As String In hs
			oldCodeAndFolder = Split(wk_hs, ",", 2)
			' Top-level old entries ("code,") with non-negative codes not yet written are appended
			' at the end. Negative codes are carried only by grid rows.
			If oldCodeAndFolder(1) = "" AndAlso oldCodeAndFolder(0) <> "" AndAlso CInt(oldCodeAndFolder(0)) >= 0 AndAlso Not list.Contains(oldCodeAndFolder(0)) Then
				hs_var.cnvDelimString(code, oldCodeAndFolder(0) & ",", vbCrLf)
				list.Add(oldCodeAndFolder(0))
			End If
		Next

		'fCodeToFName
		hs_string.textOut("c:\autoFTPClientSettings\fCodeToFName", codeToFName, "shift_jis")

		'struct
		hs_string.textOut("c:\autoFTPClientSettings\struct", code, "shift_jis")

	End Sub

	''' <summary>
	''' Deletes the current folder row and moves its member servers out of the folder; server rows
	''' are ignored.
	''' </summary>
	Private Sub bt_delDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_delDir.Click
		If IsNothing(dg_serverList.CurrentRow) Then Return

		If CDbl(dg_serverList.CurrentRow.Cells(e_dgcol.種類コード).Value.ToString) = 1 Then
			Return
		End If
		Dim folderName As String = dg_serverList.CurrentRow.Cells(e_dgcol.フォルダコード).Value.ToString
		Dim sakujoIndex As Int32

		For i = 0 To dg_serverList.RowCount - 1
			If CDbl(dg_serverList(e_dgcol.種類コード, i).Value.ToString) = 0 AndAlso dg_serverList(e_dgcol.フォルダコード, i).Value.ToString = folderName Then
				sakujoIndex = i
			End If
			If CDbl(dg_serverList(e_dgcol.種類コード, i).Value.ToString) = 1 AndAlso dg_serverList(e_dgcol.フォルダコード, i).Value = folderName Then
				' Member rows have their folder code cleared before the folder row goes, so
				' setListFile writes them as top-level entries.
				dg_serverList(e_dgcol.フォルダコード, i).Value = ""
			End If
		Next
		dg_serverList.Rows.RemoveAt(sakujoIndex)
		Me.setListFile()
		Me.setServerList()
	End Sub

	''' <summary>
	''' Clicking a folder row collapses or expands the run of rows directly below it that carry its
	''' folder code, and the visibility of the next row decides which. The run ends at the next
	''' folder row or at a row with another code.
	''' </summary>
	Private Sub dg_serverList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg_serverList.CellClick
		If Me.dg_serverList(e_dgcol.種類コード, Me.dg_serverList.CurrentRow.Index).Value = "0" AndAlso Me.dg_serverList.CurrentRow.Index + 1 <= Me.dg_serverList.RowCount - 1 Then
			If Not Me.dg_serverList.Rows(Me.dg_serverList.CurrentRow.Index + 1).Visible Then
				Dim serverCode As String = Me.dg_serverList(e_dgcol.フォルダコード, Me.dg_serverList.CurrentRow.Index).Value.ToString
				For i = Me.dg_serverList.CurrentRow.Index + 1 To Me.dg_serverList.RowCount - 1
					If Me.dg_serverList(e_dgcol.種類コード, i).Value = "0" OrElse Not Me.dg_serverList(e_dgcol.フォルダコード, i).Value = serverCode Then
						Exit For
					End If
					Me.dg_serverList.Rows(i).Visible = True
				Next
			Else
				Dim serverCode As String = Me.dg_serverList(e_dgcol.フォルダコード, Me.dg_serverList.CurrentRow.Index).Value.ToString
				For i = Me.dg_serverList.CurrentRow.Index + 1 To Me.dg_serverList.RowCount - 1
					If Me.dg_serverList(e_dgcol.種類コード, i).Value = "0" OrElse Not Me.dg_serverList(e_dgcol.フォルダコード, i).Value = serverCode Then
						Exit For
					End If
					Me.dg_serverList.Rows(i).Visible = False
				Next
			End If
		End If
	End Sub

	''' <summary>
	''' RowLeave fires while CurrentRow is still the row being left (Mono raises no RowValidating
	''' on a row change). This lets saveDate write the text boxes to that server and not to the next one.
	''' </summary>
	Private Sub dg_serverList_RowValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg_serverList.RowLeave
		setListFile()
		saveDate()
	End Sub

	Private Sub dg_serverList_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dg_serverList.SelectionChanged
		If Me._isLode Then Return
		If IsNothing(Me.dg_serverList.CurrentRow) Then Return
		Me.setCont()
	End Sub

	''' <summary>
	''' Loads the text boxes and check boxes from the server's master data. setCont enables the
	''' AUTOFTP button before calling here, so this decides its final state: enabled only for
	''' negative codes.
	''' </summary>
	Private Sub setData(ByVal serverCode As String)
		If Me._isLode Then Return
		Dim serverData As Hashtable = _ROOTDATA.getServerDate(serverCode)
		If IsNothing(serverData) Then
			Return
		End If

		Me.tb_serverName.Text = serverData.Item(cl_rootData.e_servserMasCol.c_サーバー名.ToString)
		Me.tb_serverAddr.Text = serverData.Item(cl_rootData.e_servserMasCol.c_サーバー.ToString)
		Me.tb_id.Text = serverData.Item(cl_rootData.e_servserMasCol.c_ログインid.ToString)
		Me.tb_pass.Text = serverData.Item(cl_rootData.e_servserMasCol.c_パスワード.ToString)
		Me.tb_port.Text = serverData.Item(cl_rootData.e_servserMasCol.c_ポート.ToString)
		Me.tb_stretDirLocal.Text = serverData.Item(cl_rootData.e_servserMasCol.c_ローカル初期位置.ToString)
		Me.tb_stretDirRim.Text = serverData.Item(cl_rootData.e_servserMasCol.c_リモート初期位置.ToString)

		' The flags are held as strings such as "true" or "False" and converted to Boolean on
		' assignment.
		Me.cb_anon.Checked = serverData.Item(cl_rootData.e_servserMasCol.c_anonymousフラグ.ToString)
		Me.cb_pasv.Checked = serverData.Item(cl_rootData.e_servserMasCol.c_pasvフラグ.ToString)

		If serverData.Item(cl_rootData.e_servserMasCol.c_サーバーコード.ToString) < 0 Then
			bt_autoFtpUse.Enabled = True
		Else
			bt_autoFtpUse.Enabled = False
		End If

	End Sub

	''' <summary>
	''' Writes the text boxes into the master column of the current grid row's server code and
	''' copies the name into the grid. Folder rows and rebuilds are skipped.
	''' </summary>
	Private Sub saveDate()
		If Me._isLode OrElse IsNothing(Me.dg_serverList.CurrentRow) Then Return
		If Me.dg_serverList(e_dgcol.種類コード, Me.dg_serverList.CurrentRow.Index).Value = 0 Then Return
		Dim mstIndex As Int32 = _ROOTDATA.getServerMasIndex(Me.dg_serverList(e_dgcol.サーバーコード, Me.dg_serverList.CurrentRow.Index).Value.ToString)

		Me.dg_serverList(e_dgcol.名称, Me.dg_serverList.CurrentRow.Index).Value = Me.tb_serverName.Text

		' When the master is missing or its first cell holds "can", it is replaced with a single
		' empty column that receives this row.
		If IsNothing(_ROOTDATA.mp_serverMas) OrElse _ROOTDATA.mp_serverMas(0, 0) = "can" Then
			_ROOTDATA.mp_serverMas = New String(System.Enum.GetNames(GetType(cl_rootData.e_servserMasCol)).Length - 1, 0) {}
			mstIndex = 0
		End If

		' A code with no master column adds one at the end. ReDim Preserve can only grow the last
		' dimension, which is why servers run along the second dimension.
		If mstIndex = -1 Then
			ReDim Preserve Me._ROOTDATA.mp_serverMas(System.Enum.GetNames(GetType(cl_rootData.e_servserMasCol)).Length - 1, _ROOTDATA.mp_serverMas.GetUpperBound(1) + 1)
			mstIndex = _ROOTDATA.mp_serverMas.GetUpperBound(1)
		End If

		_ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_サーバー名, mstIndex) = Me.tb_serverName.Text
		_ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_サーバー, mstIndex) = Me.tb_serverAddr.Text
		_ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_ログインid, mstIndex) = Me.tb_id.Text
		_ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_パスワード, mstIndex) = Me.tb_pass.Text
		_ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_ポート, mstIndex) = Me.tb_port.Text
		_ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_ローカル初期位置, mstIndex) = Me.tb_stretDirLocal.Text
		_ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_リモート初期位置, mstIndex) = Me.tb_stretDirRim.Text
		_ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_pasvフラグ, mstIndex) = Me.cb_pasv.Checked.ToString
		_ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_anonymousフラグ, mstIndex) = Me.cb_anon.Checked.ToString
		_ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_サーバーコード, mstIndex) = Me.dg_serverList(e_dgcol.サーバーコード, Me.dg_serverList.CurrentRow.Index).Value.ToString

	End Sub

	''' <summary>
	''' Enables the editing controls for a server row and loads its data. It clears and disables
	''' them when no row, a row with no type, or a folder row is current.
	''' </summary>
	Public Sub setCont()
		Dim lock As Boolean
		If IsNothing(Me.dg_serverList.CurrentRow) OrElse IsNothing(Me.dg_serverList(e_dgcol.種類コード, Me.dg_serverList.CurrentRow.Index).Value) Then
			lock = True
		ElseIf CDbl(Me.dg_serverList(e_dgcol.種類コード, Me.dg_serverList.CurrentRow.Index).Value.ToString) <> 0 Then
			lock = False
		Else
			lock = True
		End If
		If lock Then
			Me.tb_serverName.Text = ""
			Me.tb_serverAddr.Text = ""
			Me.tb_id.Text = ""
			Me.tb_pass.Text = ""
			Me.tb_port.Text = ""
			Me.tb_stretDirLocal.Text = ""
			Me.tb_stretDirRim.Text = ""
			Me.cb_anon.Checked = False
			Me.cb_pasv.Checked = False

			Me.tb_serverName.Enabled = False
			Me.tb_serverAddr.Enabled = False
			Me.tb_id.Enabled = False
			Me.tb_pass.Enabled = False
			Me.tb_port.Enabled = False
			Me.tb_stretDirLocal.Enabled = False
			Me.tb_stretDirRim.Enabled = False
			Me.cb_anon.Enabled = False
			Me.cb_pasv.Enabled = False
			Me.bt_autoFtpUse.Enabled = False
		Else
			Me.tb_serverName.Enabled = True
			Me.tb_serverAddr.Enabled = True
			Me.tb_id.Enabled = True
			Me.tb_pass.Enabled = True
			Me.tb_port.Enabled = True
			Me.tb_stretDirLocal.Enabled = True
			Me.tb_stretDirRim.Enabled = True
			Me.cb_anon.Enabled = True
			Me.cb_pasv.Enabled = True
			Me.bt_autoFtpUse.Enabled = True

			Me.setData(Me.dg_serverList(e_dgcol.サーバーコード, Me.dg_serverList.CurrentRow.Index).Value.ToString)

		End If
	End Sub

#Region "list並び替え処理"

	''' <summary>
	''' Starts a move drag with the pressed row once the pointer, with the left button down, leaves
	''' the box set in MouseDown; nothing starts during a rebuild.
	''' </summary>
	Private Sub dg_serverList_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dg_serverList.MouseMove
		If Me._isLode Then Return
		If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
			If dragBoxFromMouseDown <> Rectangle.Empty And Not dragBoxFromMouseDown.Contains(e.X, e.Y) Then
				Dim dropEffect As DragDropEffects = dg_serverList.DoDragDrop(dg_serverList.Rows(rowIndexFromMouseDown), DragDropEffects.Move)
			End If
		End If
	End Sub

	''' <summary>
	''' Drag state shared by MouseDown, MouseMove and DragDrop: the press box, the pressed row and
	''' the drop target row.
	''' </summary>
	Private dragBoxFromMouseDown As Rectangle
	Private rowIndexFromMouseDown As Integer
	Private rowIndexOfItemUnderMouseToDrop As Integer

	''' <summary>
	''' Remembers the row under the pointer and a drag-size box around it; off a row the box is
	''' empty, so MouseMove starts no drag.
	''' </summary>
	Private Sub dg_serverList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		rowIndexFromMouseDown = dg_serverList.HitTest(e.X, e.Y).RowIndex
		If rowIndexFromMouseDown <> -1 Then
			Dim dragSize As Size = SystemInformation.DragSize
			dragBoxFromMouseDown = New Rectangle(New Point(e.X - (dragSize.Width \ 2), e.Y - (dragSize.Height \ 2)), dragSize)
		Else
			dragBoxFromMouseDown = Rectangle.Empty
		End If
	End Sub

	''' <summary>
	''' Every drag over the grid is offered as a move, which is the effect DragDrop checks for.
	''' </summary>
	Private Sub dg_serverList_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles dg_serverList.DragOver
		e.Effect = DragDropEffects.Move
	End Sub

	''' <summary>
	''' Moves the dragged row to the row under the drop point, sets its folder membership from the
	''' target, then rewrites the struct file. A drop outside any row is ignored.
	''' </summary>
	Private Sub dg_serverList_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles dg_serverList.DragDrop
		Dim clientPoint As Point = dg_serverList.PointToClient(New Point(e.X, e.Y))
		rowIndexOfItemUnderMouseToDrop = dg_serverList.HitTest(clientPoint.X, clientPoint.Y).RowIndex


		If rowIndexOfItemUnderMouseToDrop = -1 Then
			Return
		End If

		If e.Effect = DragDropEffects.Move Then
			' A dragged folder row moves alone, and its member rows stay where they are. The moved
			' row's folder code and mark are cleared, and leading spaces are trimmed from its
			' name.
			If Me.dg_serverList(e_dgcol.種類コード, rowIndexFromMouseDown).Value.ToString = "0" Then
				Dim movingRow As DataGridViewRow = TryCast(e.Data.GetData(GetType(DataGridViewRow)), DataGridViewRow)

				dg_serverList.Rows.RemoveAt(rowIndexFromMouseDown)
				dg_serverList.Rows.Insert(rowIndexOfItemUnderMouseToDrop, movingRow)

				movingRow.Cells(e_dgcol.フォルダコード).Value = ""
				movingRow.Cells(e_dgcol.名称).Value = LTrim(movingRow.Cells(e_dgcol.名称).Value.ToString)
				movingRow.Cells(e_dgcol.マーク).Value = ""
			Else
				' A server dropped on a row with a folder code joins that folder. It is inserted
				' just after the target row, or at the target index when the target is the last
				' row. Rows outside folders hold no folder code (Nothing, read as ""). The code is
				' read before the move, which can shift the target row.
				If CStr(Me.dg_serverList(e_dgcol.フォルダコード, rowIndexOfItemUnderMouseToDrop).Value) <> "" Then
					Dim movingRow As DataGridViewRow = TryCast(e.Data.GetData(GetType(DataGridViewRow)), DataGridViewRow)
					Dim folderCode As Object = Me.dg_serverList(e_dgcol.フォルダコード, rowIndexOfItemUnderMouseToDrop).Value

					dg_serverList.Rows.RemoveAt(rowIndexFromMouseDown)
					If rowIndexOfItemUnderMouseToDrop + 1 > dg_serverList.RowCount - 1 Then
						dg_serverList.Rows.Insert(rowIndexOfItemUnderMouseToDrop, movingRow)
					Else
						dg_serverList.Rows.Insert(rowIndexOfItemUnderMouseToDrop + 1, movingRow)
					End If

					movingRow.Cells(e_dgcol.フォルダコード).Value = folderCode
					movingRow.Cells(e_dgcol.名称).Value = movingRow.Cells(e_dgcol.名称).Value.ToString
					movingRow.Cells(e_dgcol.マーク).Value = "┗"

				Else
					' A server dropped on a row without a folder code leaves any folder and takes
					' the target's index.
					Dim movingRow As DataGridViewRow = TryCast(e.Data.GetData(GetType(DataGridViewRow)), DataGridViewRow)
					dg_serverList.Rows.RemoveAt(rowIndexFromMouseDown)
					dg_serverList.Rows.Insert(rowIndexOfItemUnderMouseToDrop, movingRow)


					movingRow.Cells(e_dgcol.フォルダコード).Value = ""
					movingRow.Cells(e_dgcol.名称).Value = LTrim(movingRow.Cells(e_dgcol.名称).Value.ToString)
					movingRow.Cells(e_dgcol.マーク).Value = ""

				End If
			End If
			' The new order is saved at once through setListFile, so the struct file matches the
			' grid after every drop.
			setListFile()
		End If
	End Sub

#End Region
	Private Sub bt_kantanAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_kantanAdd.Click, ToolStripButton4.Click
		' As with bt_addNew, the current row's edits are saved before the list is rebuilt.
		setListFile() : saveDate()
		addNewServer(1)
	End Sub

	''' <summary>
	''' Appends a new local server to the master and the grid. switch 0 uses generic FTP defaults
	''' (port 21, remote path "/"). Any other value copies preset values for the selected quick-add
	''' entry. An unmatched entry leaves address, port, flags and name unset.
	''' </summary>
	Public Sub addNewServer(ByVal switch As Int32)
		Dim newRowData(11) As String
		' The code is one below the smallest existing code, so it is negative and below every code
		' in the master: with -1 and -3 present it becomes -4.
		Dim index As Int32 = Me.getMinServerCode() - 1
		Dim newName As String = ""

		newRowData(cl_rootData.e_servserMasCol.c_サーバーコード) = index
		newRowData(cl_rootData.e_servserMasCol.c_パスワード) = ""
		newRowData(cl_rootData.e_servserMasCol.c_ユーザーコード) = "L"
		newRowData(cl_rootData.e_servserMasCol.c_ローカル初期位置) = ""
		newRowData(cl_rootData.e_servserMasCol.c_ログインid) = ""
		newRowData(cl_rootData.e_servserMasCol.c_削除フラグ) = "false"

		Select Case switch
			Case 0
				'新規にするーぱー
				newRowData(cl_rootData.e_servserMasCol.c_anonymousフラグ) = "false"
				newRowData(cl_rootData.e_servserMasCol.c_pasvフラグ) = "true"
				newRowData(cl_rootData.e_servserMasCol.c_サーバー) = ""
				newRowData(cl_rootData.e_servserMasCol.c_ポート) = "21"
				newRowData(cl_rootData.e_servserMasCol.c_リモート初期位置) = "/"
				newRowData(cl_rootData.e_servserMasCol.c_サーバー名) = "新規FTPサーバー"
				newName = newRowData(cl_rootData.e_servserMasCol.c_サーバー名)
			Case Else
				Select Case Me.cb_kantanAdd.SelectedItem.ToString
					Case "楽天GOLD"
						newRowData(cl_rootData.e_servserMasCol.c_anonymousフラグ) = "false"
						newRowData(cl_rootData.e_servserMasCol.c_pasvフラグ) = "true"
						newRowData(cl_rootData.e_servserMasCol.c_サーバー) = "ftp.rakuten.ne.jp"
						newRowData(cl_rootData.e_servserMasCol.c_ポート) = "16910"
						newRowData(cl_rootData.e_servserMasCol.c_リモート初期位置) = "/"
						newRowData(cl_rootData.e_servserMasCol.c_サーバー名) = "新規楽天GOLDサーバー"
						newName = newRowData(cl_rootData.e_servserMasCol.c_サーバー名)
					Case "楽天一括登録"
						newRowData(cl_rootData.e_servserMasCol.c_anonymousフラグ) = "false"
						newRowData(cl_rootData.e_servserMasCol.c_pasvフラグ) = "true"
						newRowData(cl_rootData.e_servserMasCol.c_サーバー) = "upload.rakuten.ne.jp"
						newRowData(cl_rootData.e_servserMasCol.c_ポート) = "21"
						newRowData(cl_rootData.e_servserMasCol.c_リモート初期位置) = "/"
						newRowData(cl_rootData.e_servserMasCol.c_サーバー名) = "新規楽天一括登録サーバー"
						newName = newRowData(cl_rootData.e_servserMasCol.c_サーバー名)

				End Select
		End Select

		' The new column is appended through cnvD1ToD2Array and joinD2arrayToD2arrayRow, or
		' becomes the whole master when there was none.
		If IsNothing(_ROOTDATA.mp_serverMas) Then
			_ROOTDATA.mp_serverMas = hs_var.cnvD1ToD2Array(newRowData)
		Else
			Dim addArry As New List(Of String(,))
			addArry.Add(_ROOTDATA.mp_serverMas)
			addArry.Add(hs_var.cnvD1ToD2Array(newRowData))
			_ROOTDATA.mp_serverMas = hs_var.joinD2arrayToD2arrayRow(addArry)
		End If

		Dim newRows(0) As DataGridViewRow
		newRows(0) = New DataGridViewRow
		newRows(0).CreateCells(dg_serverList)
		newRows(0).Height = dg_serverList.RowTemplate.Height

		newRows(0).Cells(e_dgcol.サーバーコード).Value = index
		newRows(0).Cells(e_dgcol.種類コード).Value = "1"
		' The master index is looked up after the append, so it refers to the new column.
		newRows(0).Cells(e_dgcol.マスタインデックス).Value = _ROOTDATA.getServerMasIndex(index)
		newRows(0).Cells(e_dgcol.名称).Value = newName
		newRows(0).ReadOnly = True
		dg_serverList.Rows.AddRange(newRows)
		' The grid row exists before setListFile runs, so the new entry is written to struct
		' before the grid is rebuilt from the master.
		setListFile()
		setServerList()
	End Sub

	Private Sub bt_connectTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_connectTest.Click, ToolStripButton3.Click
		If isConOk() Then
			MsgBox("正常に接続ができました")
		Else
			MsgBox("接続に失敗しました")
		End If
	End Sub

	''' <summary>
	''' Tests the text box settings with a real connect and disconnect. All five text fields must be
	''' filled, even when anonymous is checked. A non-numeric port or any exception during connect
	''' gives False.
	''' </summary>
	Private Function isConOk() As Boolean
		Dim ftpServerName As String = tb_serverAddr.Text
		Dim ftpId As String = tb_id.Text
		Dim ftpPass As String = tb_pass.Text
		Dim ftpPort As String = tb_port.Text
		Dim ftpDirRim As String = tb_stretDirRim.Text
		Dim ftpPasv As Boolean = cb_pasv.Checked
		Dim ftpAnon As Boolean = cb_anon.Checked
		Dim contFlg As Boolean = False
		If ftpServerName = "" OrElse ftpId = "" OrElse ftpPass = "" OrElse ftpPort = "" OrElse ftpDirRim = "" Then
			MsgBox("入力項目が未入力です")
			Return False
		End If
		Try
			Using testClient As hs_lib.hs_ftp_ins_var = New hs_lib.hs_ftp_ins_var(ftpServerName, ftpDirRim, ftpId, ftpPass, CInt(ftpPort), ftpPasv, ftpAnon, 0, True)
				If testClient.connect Then
					contFlg = True
				End If
				testClient.unConnect()
			End Using
		Catch ex As Exception

			Return False
		End Try

		If contFlg Then
			Return True
		Else
			Return False
		End If

	End Function


	''' <summary>
	''' Registers the current local server in the database. It requires an AUTOFTP login (offering
	''' the login dialog when there is none), a successful connection test, and no non-deleted row
	''' with the same address and the same encrypted id and password.
	''' </summary>
	Private Sub bt_autoFtpUse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_autoFtpUse.Click
		If Not _cli_autoftp._isLogin Then
			Select Case MsgBox("サーバーをAUTOFTPモードで使用可能にするには、AUTOFTPにログインしている必要があります。ログイン画面を表示しますか？", MsgBoxStyle.YesNo)
				Case MsgBoxResult.Yes
					Dim loginForm As New f_login
					loginForm.ROOTDATE = Me._ROOTDATA
					loginForm.cli_autoFtp = Me._cli_autoftp
					loginForm._t = Me.Top
					loginForm._l = Me.Left
					loginForm.ShowDialog()
					loginForm.Dispose()
					If Not _cli_autoftp._isLogin Then Return
				Case MsgBoxResult.No
					Return
			End Select
		End If

		If Not isConOk() Then
			MsgBox("サーバーをAUTOFTP用に登録できませんでした。接続用ユーザー名、もしくはパスワードが間違っている可能性があります。")
			Exit Sub
		End If

		Dim ftpLoginId As String
		Dim ftpPass As String

		Dim existCnt As Int32
		Dim newServer(,) As String
		Dim newCode As Int32
		Dim serverMasIndex As Int32

		Using sqlClient As hs_lib.hs_sql_ins_var = New hs_lib.hs_sql_ins_var(My.Settings.autoFtpConnetionString)
			ftpLoginId = Me._ROOTDATA.mc_auth_ftpLoginId.encryptCode(Me.tb_id.Text)
			ftpPass = Me._ROOTDATA.mc_auth_ftpPass.encryptCode(Me.tb_pass.Text)

			' Id and password are compared in encrypted form, matching how they are stored. The
			' address has its single quotes doubled to stay inside the SQL literal.
			existCnt = sqlClient.sql_count_int("t_サーバーマスタ", "c_削除フラグ='false' and c_サーバー='" & Replace(Me.tb_serverAddr.Text, "'", "''") & "' and c_ログインid='" & ftpLoginId _
														& "' and c_パスワード='" & ftpPass & "'")
			If existCnt <> 0 Then
				MsgBox("サーバーをAUTOFTP用に登録できませんでした。接続用ユーザー名、もしくはパスワードが間違っている可能性があります。")
				Return
			End If

			' Row 0 holds column names and row 1 the values, already wrapped as SQL literals, 11
			' columns in all.
			ReDim newServer(1, 10)

			newServer(0, 0) = cl_rootData.e_servserMasCol.c_サーバー名.ToString
			newServer(1, 0) = "'" & Replace(Me.tb_serverName.Text, "'", "''") & "'"
			newServer(0, 1) = cl_rootData.e_servserMasCol.c_サーバー.ToString
			newServer(1, 1) = "'" & Replace(Me.tb_serverAddr.Text, "'", "''") & "'"

			newServer(0, 2) = cl_rootData.e_servserMasCol.c_ログインid.ToString
			newServer(1, 2) = "'" & Me._ROOTDATA.mc_auth_ftpLoginId.encryptCode(Me.tb_id.Text) & "'"
			newServer(0, 3) = cl_rootData.e_servserMasCol.c_パスワード.ToString
			newServer(1, 3) = "'" & Me._ROOTDATA.mc_auth_ftpPass.encryptCode(Me.tb_pass.Text) & "'"

			newServer(0, 4) = cl_rootData.e_servserMasCol.c_ポート.ToString
			newServer(1, 4) = "'" & Replace(Me.tb_port.Text, "'", "''") & "'"
			newServer(0, 5) = cl_rootData.e_servserMasCol.c_ローカル初期位置.ToString
			newServer(1, 5) = "'" & Replace(Me.tb_stretDirLocal.Text, "'", "''") & "'"
			newServer(0, 6) = cl_rootData.e_servserMasCol.c_リモート初期位置.ToString
			newServer(1, 6) = "'" & Replace(Me.tb_stretDirRim.Text, "'", "''") & "'"
			newServer(0, 7) = cl_rootData.e_servserMasCol.c_pasvフラグ.ToString
			newServer(1, 7) = "'" & Me.cb_pasv.Checked.ToString & "'"
			newServer(0, 8) = cl_rootData.e_servserMasCol.c_anonymousフラグ.ToString
			newServer(1, 8) = "'" & Me.cb_anon.Checked.ToString & "'"

			newServer(0, 9) = cl_rootData.e_servserMasCol.c_ユーザーコード.ToString
			newServer(1, 9) = "'" & Me._ROOTDATA.mp_userData(cl_rootData.e_servserMasCol.c_ユーザーコード.ToString) & "'"

			newServer(0, 10) = cl_rootData.e_servserMasCol.c_削除フラグ.ToString
			newServer(1, 10) = "'false'"

			' addNewRow returns the generated server codes, and the first is taken as this entry's
			' code.
			newCode = sqlClient.addNewRow("t_サーバーマスタ", "c_サーバーコード", newServer, 1)(0)

			' saveDate runs first so the master holds the current edits, and the master index is
			' found by the old negative code before that code is replaced.
			Me.saveDate()
			serverMasIndex = Me._ROOTDATA.getServerMasIndex(Me.dg_serverList(e_dgcol.サーバーコード, Me.dg_serverList.CurrentRow.Index).Value.ToString)
			' The bookmark data is told to replace the old code with the new one. This must happen
			' before the master is overwritten, since the old code is read from it.
			Me._mainFroem.cli_bookmaerk.udData(Me._ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_サーバーコード, serverMasIndex), newCode.ToString)

			' From here the entry has a positive code and the user's code, so the closing handler
			' updates it in the database instead of writing it to the local file.
			Me._ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_サーバーコード, serverMasIndex) = newCode.ToString
			Me._ROOTDATA.mp_serverMas(cl_rootData.e_servserMasCol.c_ユーザーコード, serverMasIndex) = Me._ROOTDATA.mp_userData(cl_rootData.e_servserMasCol.c_ユーザーコード.ToString).ToString
			Me.dg_serverList(e_dgcol.サーバーコード, Me.dg_serverList.CurrentRow.Index).Value = newCode

			Me.setServerList()
			Me.setCont()
		End Using

	End Sub

	Private Sub dg_serverList_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg_serverList.CellContentClick

	End Sub
End Class
