''' <summary>
''' Form for buying extra usage counts. It builds a price-tier grid and a count combo from the
''' enabled rows of _authTable, and on load it reads the coupons valid now. Editing the count or the
''' coupon code recomputes the price through setPlice. setKupon stores a matched coupon's values in
''' _downPlice, _persentDown and _siteiPlice, which setPlice applies before tax. The buy button
''' writes a log row holding the final price, the unit price and the coupon code.
''' </summary>
Public Class f_addUseNum
    Public _cli_autoftp As cl_autoftp
    Public _cli_con As cl_con
    Public _ROOTDATA As cl_rootData
    Public _mainFroem As f_main
    ''' <summary>
    ''' Unit price picked by the last setPlice run; it is logged as c_一回単価.
    ''' </summary>
    Public _indPlice As Integer = 0
    Public _t As Integer
    Public _l As Integer
    ''' <summary>
    ''' -1 means no coupon value; setPlice also ignores 0.
    ''' </summary>
    Public _downPlice As Integer = -1
    Public _siteiPlice As Integer = -1
    Public _persentDown As Integer = -1
    ''' <summary>
    ''' Indexed (column, row); setKupon skips matching when cell (0,0) equals "can".
    ''' </summary>
    Public _kuponTable As String(,)
    ''' <summary>購入に確定した時のプライス</summary>
    Dim buyPliceTmp As Integer
    ''' <summary>使用可能クーポンコード</summary>
    Dim useKuponCode As String = ""
    Enum e_dgPliceList
        回数
        単価
        表示内容
    End Enum
    Public Sub updPliceList()

        Dim contanginCount As Integer = 0
        Dim pliceListRow As New List(Of DataGridViewRow)
        Dim dg As DataGridView = Me.dg_pliceList

        ' Columns of _authTable: index 2 is the count, 3 the tier total price and 6 the enabled
        ' flag.
        For contanginCount = 0 To _cli_autoftp._authTable.GetUpperBound(1)
            If CBool(_cli_autoftp._authTable(6, contanginCount)) = False Then

            Else
                Dim gr As New DataGridViewRow
                gr.CreateCells(dg)
                gr.Height = dg.RowTemplate.Height
                gr.Cells(0).Value = _cli_autoftp._authTable(2, contanginCount)
                ' Unit price is total divided by count, e.g. 5000 for 10 gives 500.
                gr.Cells(e_dgPliceList.単価).Value = CInt(_cli_autoftp._authTable(3, contanginCount)) / CInt(_cli_autoftp._authTable(2, contanginCount))
                gr.Cells(2).Value = hs_lib.hs_string.getEcliString("  " & _cli_autoftp._authTable(2, contanginCount) & "回", 15) _
                    & Format(CInt(_cli_autoftp._authTable(3, contanginCount)), "###,###円") _
                    & " (単価" & CDbl(CInt(_cli_autoftp._authTable(3, contanginCount)) / CInt(_cli_autoftp._authTable(2, contanginCount))) & "円)"
                ' Combo items are added in the same order as grid rows, so dg_pliceList_Click can
                ' reuse the row index as the combo index.
                Me.cb_buyCount.Items.Add(CInt(_cli_autoftp._authTable(2, contanginCount)))
                pliceListRow.Add(gr)
            End If


        Next
        dg.Rows.AddRange(pliceListRow.ToArray())

    End Sub

    Private Sub f_addUseNum_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        '現在時刻取得
        Dim nowDate As DateTime = hs_lib.hs_getGloTime.DoSocketNTPTime
        updPliceList()
        'クーポンマスタ読込
        _kuponTable = hs_lib.hs_sql.sql_dr_return(My.Settings.autoFtpConnetionString, "t_クーポンマスタ", _
                                                        System.Enum.GetNames(GetType(cl_rootData.e_kuponMasCol)), _
                                                        "c_削除フラグ='false' and c_回数購入フラグ='true' and c_有効期限開始日<='" & nowDate & _
                                                        "' and c_有効期限終了日>='" & nowDate & "'")


        ' The caller sets _t and _l before the form loads.
        Me.Top = _t
        Me.Left = _l

        ' Runs after updPliceList because setPlice reads the grid rows.
        setPlice()

    End Sub
    Public Sub setPlice()
        Dim perQty As Integer = 0
        ' A non-numeric or zero count sets the -1 marker that bt_buy_Click rejects.
        If IsNumeric(Me.tb_addNum.Value) = False OrElse Me.tb_addNum.Value = 0 Then
            buyPliceTmp = -1
            Me.la_plice.Text = "------円"

        Else

            ' Keeps the unit price of the last row in grid order whose count does not exceed the
            ' entered number; with tiers 10@500 and 50@400, entering 60 gives 400, and entering 5
            ' leaves 0.
            For Each item As DataGridViewRow In Me.dg_pliceList.Rows
                If Me.tb_addNum.Value >= item.Cells(e_dgPliceList.回数).Value Then
                    perQty = CInt(item.Cells(e_dgPliceList.単価).Value)
                End If
            Next
            _indPlice = perQty

            ' The coupon steps below run in a fixed order: subtract amount, apply percentage, then
            ' the fixed price replaces both.
            buyPliceTmp = Convert.ToInt32(Me.tb_addNum.Value * perQty)

            If _downPlice <> -1 AndAlso _downPlice <> 0 Then
                'ディスカウント処理
                buyPliceTmp = CInt(hs_lib.hs_math.ToHalfAdjust(buyPliceTmp - _downPlice, 0))
            End If

            ' The percentage is a multiplier, so 90 means paying 90%: 60×400=24000, minus 1000
            ' gives 23000, times 0.9 gives 20700.
            If _persentDown <> -1 AndAlso _persentDown <> 0 Then
                '%処理
                buyPliceTmp = CInt(hs_lib.hs_math.ToHalfAdjust(buyPliceTmp * (_persentDown / 100), 0))
            End If

            If _siteiPlice <> -1 AndAlso _siteiPlice <> 0 Then
                '固定価格処理
                buyPliceTmp = _siteiPlice
            End If

            ' A deduction larger than the price would go negative, so it is floored at 0.
            If buyPliceTmp < 0 Then
                buyPliceTmp = 0
            End If
            '消費税
            buyPliceTmp = CInt(hs_lib.hs_math.ToRoundUp(buyPliceTmp + (buyPliceTmp * 0.05), 0))
            Me.la_plice.Text = Format(buyPliceTmp, "c") & "円"



        End If


    End Sub

    Public Sub setKupon()
        '設定したコードに該当するクーポンの読込と設定

        Dim row As Integer = 0
        ' On a match the textbox is disabled, so only one coupon can be applied per form.
        If _kuponTable(0, 0) <> "can" Then
            For row = 0 To _kuponTable.GetUpperBound(1)
                If Me.tb_kuponCode.Text = _kuponTable(1, row) Then
                    '一致するクーポンコードを発見
                    Me.tb_kuponCode.Enabled = False

                    '内容を記載
                    Me.la_kuponCont.Text = _kuponTable(11, row)
                    useKuponCode = _kuponTable(0, row)

                    'クーポンの種類を判別
                    If _kuponTable(2, row) <> "" Then
                        _downPlice = CInt(_kuponTable(2, row))

                    End If

                    If _kuponTable(3, row) <> "" Then
                        _siteiPlice = CInt(_kuponTable(3, row))

                    End If

                    If _kuponTable(4, row) <> "" Then
                        _persentDown = CInt(_kuponTable(4, row))

                    End If

                    Exit For

                End If

            Next
        End If

        ' Runs even without a match, so the label stays current.
        setPlice()

    End Sub

    Private Sub tb_kuponCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb_kuponCode.TextChanged
        setKupon()
    End Sub

    Private Sub bt_buy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_buy.Click
        If buyPliceTmp = -1 Then
            MsgBox("有効な回数を入力して下さい。")
            Exit Sub
        End If

        Dim ret As MsgBoxResult = MsgBox("使用回数購入処理を行います。よろしいですか？", MsgBoxStyle.OkCancel)

        If ret = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        Try
            Dim sql As New hs_lib.hs_sql_ins_var(My.Settings.autoFtpConnetionString)
            '回数変更ログ登録
            Dim insArr(,) As String
            ' Row 0 holds column names and row 1 the quoted values, for eight columns.
            ReDim insArr(1, 7)
            insArr(0, 0) = cl_rootData.e_kaisuLog.c_ユーザーコード.ToString
            insArr(1, 0) = "'" & _ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_ユーザーコード.ToString) & "'"
            insArr(0, 1) = cl_rootData.e_kaisuLog.c_案内メール送信済みフラグ.ToString
            insArr(1, 1) = "'" & "false" & "'"
            insArr(0, 2) = cl_rootData.e_kaisuLog.c_変更数.ToString
            insArr(1, 2) = "'" & tb_addNum.Value & "'"
            insArr(0, 3) = cl_rootData.e_kaisuLog.c_変更日時.ToString
            ' Uses the local clock in the short "g" format, unlike the NTP time used for coupons.
            insArr(1, 3) = "'" & Now.ToString("g") & "'"
            insArr(0, 4) = cl_rootData.e_kaisuLog.c_案内金額.ToString
            insArr(1, 4) = "'" & buyPliceTmp & "'"
            insArr(0, 5) = cl_rootData.e_kaisuLog.c_支払い済みフラグ.ToString
            insArr(1, 5) = "'" & "false" & "'"
            insArr(0, 6) = cl_rootData.e_kaisuLog.c_一回単価.ToString
            insArr(1, 6) = "'" & _indPlice.ToString & "'"
            insArr(0, 7) = cl_rootData.e_kaisuLog.c_クーポンマスタコード.ToString
            insArr(1, 7) = "'" & useKuponCode & "'"

            sql.addNewRow("t_回数変更ログ", "c_回数変更ログコード", insArr, 1)
            sql.Dispose()
            MsgBox("購入処理が正常に完了しました。" & vbCrLf & vbCrLf & _
                        "いつもautoFTPをご利用いただきありがとうございます。" & vbCrLf & _
                        "支払方法等につきましては、後ほど送信いたします案内メールをご覧ください。")
            ' Closes only after a successful insert; on failure the form stays open to retry.
            Close()

        Catch ex As Exception
            MsgBox("購入処理に失敗しました。" & vbCrLf & _
                        "再度操作を繰り返し、正常に完了しない場合はお問い合わせ下さい。")
        End Try


    End Sub

    Private Sub tb_addNum_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb_addNum.ValueChanged
        setPlice()
    End Sub

    Private Sub cb_buyCount_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_buyCount.SelectedIndexChanged
        ' Setting Value raises ValueChanged, which reprices through setPlice.
        tb_addNum.Value = CInt(Me.cb_buyCount.SelectedItem.ToString)
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            System.Diagnostics.Process.Start("http://www.sample-company.example/")
        Catch ex As Exception
            MsgBox("URLの取得に失敗しました。")
        End Try
    End Sub

    Private Sub dg_pliceList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dg_pliceList.Click
        ' Works because combo items and grid rows share one order; the selection then sets the
        ' count and the price.
        Me.cb_buyCount.SelectedIndex = Me.dg_pliceList.CurrentRow.Index
    End Sub
End Class
