Option Strict On
Option Explicit On

''' <summary>
''' カスタムディスプレイ画面: 画像上の各項目の位置と、編集終了後の表示の更新
''' </summary>
Partial Public Class CustomDisp

    ''' <summary>
    ''' 画像(幅 MAX_IMAGE_WIDTH)上の各項目の描画位置(RECT_*)とマウスの判定範囲(RECT_*_M)
    ''' </summary>
    Private Sub InitializeItemAreas()
        RECT_GROUP = New Rectangle(8, 8, 16, 16)
        RECT_PV = New Rectangle(20, 36, 276, 64)
        RECT_MARKDATA = New Rectangle(20, 108, 276, 36)
        RECT_LOOP = New Rectangle(250, 8, 46, 20)
        RECT_BAR1 = New Rectangle(20, 154, 276, 16)
        RECT_BAR2 = New Rectangle(20, 176, 276, 16)
        ' Eight event boxes sit in one row, each 30 wide at a 35 pixel pitch, leaving a 5 pixel
        ' gap. For example, i = 7 gives x = 20 + 245 = 265 with a right edge of 295, which stays
        ' inside the 276 wide column that ends at 296.
        Dim events As Rectangle() = New Rectangle(7) {}
        For i As Integer = 0 To 7
            events(i) = New Rectangle(20 + i * 35, 204, 30, 18)
        Next
        RECT_EV1 = events(0) : RECT_EV2 = events(1) : RECT_EV3 = events(2) : RECT_EV4 = events(3)
        RECT_EV5 = events(4) : RECT_EV6 = events(5) : RECT_EV7 = events(6) : RECT_EV8 = events(7)
        RECT_STS = New Rectangle(20, 236, 276, 28)

        ' Each mouse range is a plain copy of its drawing rectangle. RECT_GROUP gets no mouse
        ' range here.
        RECT_PV_M = RECT_PV
        RECT_MARKDATA_M = RECT_MARKDATA
        RECT_LOOP_M = RECT_LOOP
        RECT_BAR1_M = RECT_BAR1
        RECT_BAR2_M = RECT_BAR2
        RECT_EV1_M = RECT_EV1 : RECT_EV2_M = RECT_EV2 : RECT_EV3_M = RECT_EV3 : RECT_EV4_M = RECT_EV4
        RECT_EV5_M = RECT_EV5 : RECT_EV6_M = RECT_EV6 : RECT_EV7_M = RECT_EV7 : RECT_EV8_M = RECT_EV8
        RECT_STS_M = RECT_STS
    End Sub

    ''' <summary>
    ''' 編集の終了: 値を書込んだ(UpdateFlg)時は、タイマーでパラメータを読み直して次の行を選ぶ
    ''' </summary>
    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If Not _initialized OrElse Not UpdateFlg Then Return
        ' A row index outside pKeyNameArray, such as a header row at -1, is ignored rather than
        ' indexed.
        If pKeyNameArray Is Nothing OrElse e.RowIndex < 0 OrElse e.RowIndex >= pKeyNameArray.Length Then Return
        _EditKeyName = pKeyNameArray(e.RowIndex)
        ' The 50 ms timer runs the reload after this end-edit event has returned, so the grid is
        ' not rebuilt while it is still finishing the edit.
        UpdateTimer.Interval = 50
        UpdateTimer.Start()
    End Sub

End Class
