''' <summary>
''' A list item that also carries a full path, an item kind and an optional code. In e_itemType the
''' local kinds share values 0 and 1 with the first two members, and the remote kinds start at 4.
''' </summary>
Public Class listViewItemForAutoFtp
    Inherits System.Windows.Forms.ListViewItem
    Public Enum e_itemType
        既存ファイル
        既存フォルダ
        予定ファイル
        予定フォルダ
        fileOfLocal = 既存ファイル
        dirOfLocal = 既存フォルダ
        fileOfRem = 4
        dirOfRem
        fileOfFileMas
        diroprOfFileMas
        fileOfSchedule
        direopOfSchedule
    End Enum
    Public _itemType As e_itemType
    Public _fullPath As String
    Public _code As String

    Public Sub New(ByVal _text As String, ByVal _imgIndex As Integer, itemFullPath As String, itemType As e_itemType, Optional code As String = "")
        _itemType = itemType
        _fullPath = itemFullPath
        _code = code
        MyBase.Text = _text
        MyBase.ImageIndex = _imgIndex
    End Sub
End Class
