' Shows and edits directory bookmarks in two lists: local entries under the code "L" and remote
' entries under the current server code. Before the form loads, the caller must set _cli_bookMark,
' which owns the data and does the adding and deleting, and _SeverCode. Each add or delete goes
' through _cli_bookMark and then calls setList again, so the lists always mirror _bmData. If
' _SeverCode is empty, the remote list stays empty and remote add and delete do nothing.
Imports hs_lib.hs_var

Public Class f_bookMark
    Public _bmData(,) As String
    Public _SeverCode As String
    Public _cli_bookMark As cl_bookMaerk

    Private Sub f_bookMark_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call setList()
    End Sub

    ''' <summary>
    ''' Clears both lists first, so a missing _bmData leaves them empty rather than stale.
    ''' </summary>
    Public Sub setList()
        Call Me.ls_local.Items.Clear()
        Call Me.ls_rim.Items.Clear()

        _bmData = _cli_bookMark._bmData
        If IsNothing(_bmData) Then Exit Sub

        Dim list As New List(Of String)
        list.Add(_SeverCode)

        Dim ix As Integer = 0
        If Not _SeverCode = "" Then
            Dim data(,) As String = getArrayRows(_bmData, list, 0)
            If Not IsNothing(data) Then
                ' The returned array is indexed (field, entry): the second dimension counts
                ' entries, and field 1 is the directory that is shown.
                For ix = 0 To data.GetUpperBound(1)
                    Call ls_rim.Items.Add(data(1, ix))
                Next
            End If
        End If

        list.Clear()
        list.Add("L")
        Dim dataL(,) As String = getArrayRows(_bmData, list, 0)
        If Not IsNothing(dataL) Then
            For ix = 0 To dataL.GetUpperBound(1)
                Call ls_local.Items.Add(dataL(1, ix))
            Next
        End If

    End Sub

    ' Under Mono a click on the tool bar takes the focus, so the list last entered gets it back first.
    Private _lastLs As ListBox
    Private Sub ls_Enter(sender As Object, e As EventArgs) Handles ls_local.Enter, ls_rim.Enter
        _lastLs = sender
    End Sub

    Private Sub bt_del_Click(sender As Object, e As EventArgs) Handles bt_del.Click
        ' Focus must be restored before the Focused checks below, or they fail and the click does
        ' nothing.
        If Not IsNothing(_lastLs) Then _lastLs.Focus()
        If Me.ls_local.Focused = False AndAlso Me.ls_rim.Focused = False Then
            Exit Sub
        End If

        Dim SelectedCode As String = ""
        Dim SelectedDir As String = ""

        ' The first focused list decides the key: "L" for local, the server code for remote.
        Select Case True
            Case Me.ls_local.Focused
                SelectedCode = "L"
                If IsNothing(Me.ls_local.SelectedItem) Then Exit Sub
                SelectedDir = Me.ls_local.SelectedItem.ToString

            Case Me.ls_rim.Focused
                If _SeverCode = "" Then Exit Sub
                If IsNothing(Me.ls_rim.SelectedItem) Then Exit Sub
                SelectedCode = _SeverCode
                SelectedDir = Me.ls_rim.SelectedItem.ToString

        End Select

        _cli_bookMark.delData(SelectedCode, SelectedDir)

        Call setList()
    End Sub

    Private Sub bt_addNew_Click(sender As Object, e As EventArgs) Handles bt_addNewRim.Click
        If _SeverCode = "" Then Exit Sub

        Dim dir As String = InputBox("追加するリモートディレクトリを入力して下さい。")

        ' An empty answer, as InputBox gives on cancel, adds nothing.
        If dir = "" Then Exit Sub

        _cli_bookMark.addNewDataRim(dir)
        Call setList()

    End Sub

    Private Sub bt_addNewLocal_Click(sender As Object, e As EventArgs) Handles bt_addNewLocal.Click
        Dim dir As String = InputBox("追加するローカルディレクトリを入力して下さい。")

        If dir = "" Then Exit Sub
        _cli_bookMark.addNewDataLocal(dir)
        Call setList()
    End Sub
End Class
