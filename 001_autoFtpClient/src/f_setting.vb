''' <summary>
''' Dialog that shows two on/off options from the shared settings array held by _ROOTDATA as
''' checkboxes and writes them back only when OK is pressed. On load it moves to the position in
''' _t/_l and fills the boxes. OK stores both values and then asks the main form to refresh its
''' buttons before closing. Cancel closes without writing anything. _ROOTDATA and _mainFroem must be
''' assigned before OK is pressed.
''' </summary>
Public Class f_setting
    Public _t As Integer
    Public _l As Integer
    Public _ROOTDATA As cl_rootData
    Public _mainFroem As f_main
    Public _cli_setting As cl_setting
    Private Sub f_setting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = _t
        Me.Left = _l
        getSettingVal()
    End Sub
    ''' <summary>
    ''' A failed read of either setting leaves its box checked.
    ''' </summary>
    Public Sub getSettingVal()
        ' The box is disabled so the user cannot change it, but its value is still written back on
        ' OK.
        cb_dispAdr.Enabled = False
        Try
            cb_dispAdr.Checked = _ROOTDATA.mp_settingArray(cl_rootData.e_settingArrayCol.広告表示)
        Catch ex As Exception
            cb_dispAdr.Checked = True
        End Try
        Try
            cb_keepWarkDir.Checked = _ROOTDATA.mp_settingArray(cl_rootData.e_settingArrayCol.最終ディレクトリの記録)
        Catch ex As Exception
            cb_keepWarkDir.Checked = True
        End Try
    End Sub
    Public Sub setSettingVal()
        _ROOTDATA.mp_settingArray(cl_rootData.e_settingArrayCol.広告表示) = cb_dispAdr.Checked
        _ROOTDATA.mp_settingArray(cl_rootData.e_settingArrayCol.最終ディレクトリの記録) = cb_keepWarkDir.Checked
    End Sub

    Private Sub bt_ok_Click(sender As Object, e As EventArgs) Handles bt_ok.Click
        setSettingVal()
        ' Runs after setSettingVal so the main form rebuilds its buttons from the updated values.
        Me._mainFroem.setButtoms()
        Me.Close()
    End Sub

    Private Sub bt_cancel_Click(sender As Object, e As EventArgs) Handles bt_cancel.Click
        Me.Close()
    End Sub
End Class
