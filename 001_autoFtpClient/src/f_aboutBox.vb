''' <summary>
''' A dialog that shows the product name and version at the position given by _t and _l before
''' loading, and closes on OK.
''' </summary>
Public Class f_aboutBox
    Public _t As Integer
    Public _l As Integer

    Private Sub f_aboutBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = _t
        Me.Left = _l
        la_product.Text = My.Application.Info.ProductName
        la_version.Text = "バージョン " & My.Application.Info.Version.ToString
    End Sub

    Private Sub bt_ok_Click(sender As Object, e As EventArgs) Handles bt_ok.Click
        Me.Close()
    End Sub
End Class
