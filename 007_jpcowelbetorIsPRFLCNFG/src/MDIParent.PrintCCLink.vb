' Prints one page of the CC-Link assignment table into a PrintPageEventArgs: a title line, a
' five-column header row and then one framed, possibly multi-line row per command entry until the
' next row would cross the footer. The table is printed in two passes per command page: a bit pass
' that draws entries whose Type is not 1, then a word pass that draws Type 1 entries. Progress is
' held in form fields (page_index, prf_index, word_flg, bit_index, word_index, cclink_fixedIndex,
' printend_flg), so each print-page call resumes where the previous one stopped. Fit_Width,
' Drawing_position and Rtn_point are used for wrapping, horizontal placement and drawing the
' wrapped lines.
Option Explicit On 
Option Strict On
Imports System.Drawing.Printing
Imports System.Linq

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements IMDIParent

    '印字用


    '--------------------------------------------------
    '機能： Print処理
    '--------------------------------------------------
    Private Sub GetPrintPage_CCLink(ByRef e As PrintPageEventArgs, ByVal headerEnd As Integer _
                                    , ByVal footerStart As Integer _
                                    , ByVal targetCmdPages() As CommandTablePage _
                                    , ByVal CCLink_title As String _
                                    , ByVal hash As Hashtable _
                                    , ByVal fixedNo(,) As Integer _
                                    )

        '印刷ポジション変数
        Dim leftCol As Integer              ' 印刷位置変数
        Dim rightCol As Integer
        Dim startY As Integer
        Dim spaceY As Integer
        Dim colWidth_a As Integer
        Dim colWidth_b As Integer
        Dim colWidth_c As Integer

        'スタート座標
        Dim Start_point As Integer = e.MarginBounds.X + 40
        ' The table spans from 40 units right of the left margin to 90 units less than the margin
        ' width further on, so tableWidth is MarginBounds.Width - 90.
        Dim rightEdge As Integer = Start_point + e.MarginBounds.Width - 90
        Dim RtnTestPos As Single

        '各項目文字
        Dim H_address() As String
        Dim H_parameter() As String
        Dim H_signal() As String
        Dim H_bikou() As String
        Dim idx As Integer
        Dim loop_cnt As Integer


        '項目タイトル格納変数
        Dim Str_address As String
        Dim Str_mark As String
        Dim Str_Bikou As String
        Dim Str_Parameter As String
        Dim DetailModelDReg As Module_ProfileForm.ModelDRegInfo


        '印刷ペン設定
        Dim drowpen As Pen = New Pen(Drawing.Color.Black, 1.0F)

        ' 印刷 font
        Dim printFont As Font = New Font(Me.Font.Name, 10, FontStyle.Regular)

        ' Drawing starts right under the header area; every table line is spaceY (20) units high
        ' and row heights are multiples of it.
        startY = headerEnd
        spaceY = 20

        Dim tableWidth As Integer = rightEdge - Start_point
        ' Vertical offset that centres the font inside a 20-unit row; for example, a font height
        ' of 16 gives CInt(10 - 8) = 2.
        Dim addiY As Integer = CInt(spaceY / 2 - printFont.Height / 2)
        Dim addStartY As Integer = startY + addiY

        ' 列の横幅と開始位置
        colWidth_a = CInt((rightEdge - Start_point) / 5)

        RtnTestPos = 0

        ' Column edges are fractions of a fifth of the table width (a). With a width of 600, a =
        ' 120, so leftCol = S+48, rightCol = S+96, colWidth_b = S+168 and colWidth_c = S+324, and
        ' the last column takes the remaining 276. colWidth_b and colWidth_c are x positions, not
        ' widths.
        leftCol = Start_point + CInt(colWidth_a * 0.4)
        rightCol = leftCol + CInt(colWidth_a * 0.4)
        colWidth_b = rightCol + CInt(colWidth_a * 0.6)
        colWidth_c = colWidth_b + CInt(colWidth_a * 1.3)

        H_address = Nothing
        H_signal = Nothing
        H_bikou = Nothing
        H_parameter = Nothing
        idx = 0
        loop_cnt = 0
        Str_address = String.Empty
        Str_mark = String.Empty
        Str_Bikou = String.Empty
        Str_Parameter = String.Empty

        ' Last index of the current command page's table; entries prf_index..loop_cnt are
        ' candidates for this page.
        loop_cnt = targetCmdPages(page_index).CommandTable.Count - 1

        ' 見出しの印刷
        If word_flg = False Then
            ' The title template's @BITWORD@ is replaced by the bit or word label, depending on
            ' which pass is active, and @PAGE@ by the 1-based command page number.
            e.Graphics.DrawString(CCLink_title.Replace("@BITWORD@", My.Resources.PRINT_BIT).Replace("@PAGE@", CStr(page_index + 1)), printFont, Brushes.Black, CSng(Start_point), CSng(addStartY))
        Else
            e.Graphics.DrawString(CCLink_title.Replace("@BITWORD@", My.Resources.PRINT_WORD).Replace("@PAGE@", CStr(page_index + 1)), printFont, Brushes.Black, CSng(Start_point), CSng(addStartY))
        End If
        startY = startY + spaceY
        addStartY = startY + addiY

        ' Outer box of the header row: top line, the two side lines and the bottom line, each one
        ' row high.
        e.Graphics.DrawLine(drowpen, Start_point, startY, rightEdge, startY)
        e.Graphics.DrawLine(drowpen, Start_point, startY, Start_point, startY + spaceY)
        e.Graphics.DrawLine(drowpen, rightEdge, startY, rightEdge, startY + spaceY)
        e.Graphics.DrawLine(drowpen, Start_point, startY + spaceY, rightEdge, startY + spaceY)

        ' テーブル１行目を書く
        RtnTestPos = Drawing_position("No", Start_point, leftCol, printFont, 1)
        ' Header cells are drawn left to right, each followed by its right-hand divider, except
        ' the last cell, whose right edge is already drawn.
        e.Graphics.DrawString("No", printFont, Brushes.Black, RtnTestPos, CSng(addStartY))
        e.Graphics.DrawLine(drowpen, leftCol, startY, leftCol, startY + spaceY)

        RtnTestPos = Drawing_position(My.Resources.PRINT_ADDRESS, leftCol, rightCol, printFont, 1)
        e.Graphics.DrawString(My.Resources.PRINT_ADDRESS, printFont, Brushes.Black, RtnTestPos, CSng(addStartY))
        e.Graphics.DrawLine(drowpen, rightCol, startY, rightCol, startY + spaceY)

        RtnTestPos = Drawing_position(My.Resources.PRINT_PARAMETER, rightCol, colWidth_b, printFont, 1)
        e.Graphics.DrawString(My.Resources.PRINT_PARAMETER, printFont, Brushes.Black, RtnTestPos, CSng(addStartY))
        e.Graphics.DrawLine(drowpen, colWidth_b, startY, colWidth_b, startY + spaceY)

        RtnTestPos = Drawing_position(My.Resources.PRINT_PARAMETER_SIGN, colWidth_b, colWidth_c, printFont, 1)
        e.Graphics.DrawString(My.Resources.PRINT_PARAMETER_SIGN, printFont, Brushes.Black, RtnTestPos, CSng(addStartY))
        e.Graphics.DrawLine(drowpen, colWidth_c, startY, colWidth_c, startY + spaceY)

        RtnTestPos = Drawing_position(My.Resources.PRINT_PARAMETER_NAME, colWidth_c, rightEdge, printFont, 1)
        e.Graphics.DrawString(My.Resources.PRINT_PARAMETER_NAME, printFont, Brushes.Black, RtnTestPos, CSng(addStartY))

        '２行目以降
        startY = startY + spaceY
        addStartY = startY + addiY

        ' The loop starts at prf_index, so a page that overflowed earlier continues with the entry
        ' that did not fit.
        For idx = prf_index To loop_cnt
            ' Per-address register info is taken from the hashtable by the entry's Address. When
            ' it equals a newly constructed ModelDRegInfo, it is treated as empty below.
            DetailModelDReg = CType(hash(targetCmdPages(page_index).CommandTable(idx).Address), Module_ProfileForm.ModelDRegInfo)

            '２行目　アドレス
            If targetCmdPages(page_index).CommandTable(idx).Address = 64 Then
                Str_address = My.Resources.Bar
            Else
                Str_address = String.Format("{0:00}", targetCmdPages(page_index).CommandTable(idx).Address)
            End If

            If (DetailModelDReg.Equals(New Module_ProfileForm.ModelDRegInfo)) Then
                Str_mark = String.Empty
                Str_Bikou = String.Empty
            Else
                Dim p As Integer
                ' Mark and remark come from the shown-register list entry with the same KeyName;
                ' if there is none, both are blank.
                p = RegisterManager.FindRegIndexByKeyName(DetailModelDReg.dRegShowList, targetCmdPages(page_index).CommandTable(idx).KeyName)
                If p <> -1 Then
                    Str_mark = DetailModelDReg.dRegShowList(p).pMark
                    Str_Bikou = DetailModelDReg.dRegShowList(p).DregMark
                Else
                    Str_mark = String.Empty
                    Str_Bikou = String.Empty
                End If
            End If

            '0になっているコマンドの内容を設定
            If (targetCmdPages(page_index).CommandTable(idx).IsFixed) Or (DetailModelDReg.Equals(New Module_ProfileForm.ModelDRegInfo)) Then

                ' For fixed or empty entries, a "PNO_" key is looked up in the full register list,
                ' and its name, remark and mark replace the values set above. Any other key is
                ' used as a resource name for the parameter text.
                If (targetCmdPages(page_index).CommandTable(idx).KeyName.StartsWith("PNO_")) Then
                    Dim t_regidx As Integer
                    t_regidx = RegisterManager.FindRegIndexByKeyName(DetailModelDReg.dRegAllList, targetCmdPages(page_index).CommandTable(idx).KeyName)
                    If t_regidx <> -1 Then
                        Str_Parameter = DetailModelDReg.dRegAllList(t_regidx).pName.ToString()
                        Str_Bikou = DetailModelDReg.dRegAllList(t_regidx).DregMark.ToString()
                        Str_mark = DetailModelDReg.dRegAllList(t_regidx).pMark.ToString()
                    Else
                        Str_Parameter = String.Empty
                    End If
                Else
                    Str_Parameter = My.Resources.ResourceManager.GetString(targetCmdPages(page_index).CommandTable(idx).KeyName.ToString())
                End If
            Else
                Dim t_regidx As Integer
                ' For non-fixed entries with register info, the parameter name comes from the
                ' shown-register list; when the key is not found it is blank.
                t_regidx = RegisterManager.FindRegIndexByKeyName(DetailModelDReg.dRegShowList, targetCmdPages(page_index).CommandTable(idx).KeyName)
                If t_regidx <> -1 Then
                    Str_Parameter = DetailModelDReg.dRegShowList(t_regidx).pName.ToString()

                Else
                    Str_Parameter = String.Empty
                End If
            End If

            ' Text is wrapped to column widths only for rows whose contents will be drawn. The
            ' address is fitted to the combined No and address columns, from Start_point to
            ' rightCol. When this is skipped, the H_ arrays keep the lines from an earlier entry.
            If detail_flg = True Or targetCmdPages(page_index).CommandTable(idx).IsFixed = False Then
                Fit_Width(Str_address, CInt(rightCol - (Start_point)), H_address, e)
                Fit_Width(Str_mark, CInt(colWidth_b - (rightCol)), H_signal, e)
                Fit_Width(Str_Bikou, CInt(colWidth_c - (colWidth_b)), H_bikou, e)
                Fit_Width(Str_Parameter, CInt(rightEdge - (colWidth_c)), H_parameter, e)
            End If

            ' 各々の行数と最大行数を取得
            Dim u(4) As Integer
            Dim row As Integer
            If detail_flg = True Or targetCmdPages(page_index).CommandTable(idx).IsFixed = False Then
                ' Each UBound is a column's line count minus one. u has five slots, so the unused
                ' fifth stays 0 and after sorting the largest value is in u(4).
                u(0) = UBound(H_address)
                u(1) = UBound(H_signal)
                u(2) = UBound(H_bikou)
                u(3) = UBound(H_parameter)
                Array.Sort(u)
            End If
            ' Row height in lines; for example, an address of 1 line and a parameter of 3 lines
            ' give UBound 2, so row = 3 and the row is 60 units high. If nothing was fitted, every
            ' slot is 0 and row = 1.
            row = u(UBound(u)) + 1
            ' 描画ポジション計算用
            Dim posIndex As Integer = 0
            ' Top y of the row's last line; the row is drawn only if that line still ends above
            ' the footer.
            Dim lastRowY As Integer = startY + (spaceY * (row - 1))
            If (footerStart - spaceY) > lastRowY Or prf_index > loop_cnt Then
                ' In the bit pass (word_flg False) only entries whose Type is not 1 are drawn;
                ' other entries are passed over but still advance prf_index.
                If targetCmdPages(page_index).CommandTable(idx).Type <> 1 And word_flg = False Then
                    ' In summary mode (detail_flg False), a fixed entry is drawn only at BitPos 0
                    ' or BITPOS_NONE, as a single row for a whole fixed block; fixed entries at
                    ' other bit positions are not drawn.
                    If detail_flg = True Or (targetCmdPages(page_index).CommandTable(idx).BitPos = 0 Or _
                                             targetCmdPages(page_index).CommandTable(idx).BitPos = CommandDefinitionTable.BITPOS_NONE Or _
                                             targetCmdPages(page_index).CommandTable(idx).IsFixed = False) Then


                        ' 変更（灰色描画）
                        If targetCmdPages(page_index).CommandTable(idx).IsFixed = True Then
                            ' Fixed entries are shaded light grey across the full table width and
                            ' the row's height before any text goes on top.
                            e.Graphics.FillRectangle(Brushes.LightGray, Start_point, startY, tableWidth, spaceY * row)
                        End If

                        If detail_flg = False And targetCmdPages(page_index).CommandTable(idx).IsFixed = True Then
                            'FixedNoの値を参照し、行数を計算
                            Dim add_num As String
                            ' A fixed block in summary mode shows a number range. With bit_index 8
                            ' and fixedNo 4, it prints "8-11", and bit_index becomes 11; the +1
                            ' after the frame makes it 12. cclink_fixedIndex then moves to the
                            ' next fixedNo column for this page.
                            add_num = bit_index.ToString() & "-" & CStr(bit_index + fixedNo(page_index, cclink_fixedIndex) - 1)
                            RtnTestPos = Drawing_position(add_num, Start_point, leftCol, printFont, 2)
                            e.Graphics.DrawString(add_num, printFont, Brushes.Black, RtnTestPos, CSng(addStartY))
                            bit_index = bit_index + (fixedNo(page_index, cclink_fixedIndex) - 1)
                            cclink_fixedIndex = cclink_fixedIndex + 1
                        Else
                            ' Any other drawn row shows the running bit number in the No column.
                            RtnTestPos = Drawing_position(bit_index.ToString(), Start_point, leftCol, printFont, 2)

                            e.Graphics.DrawString(bit_index.ToString(), printFont, Brushes.Black, RtnTestPos, CSng(addStartY))
                        End If

                        ' 描画
                        If (detail_flg = True) Or targetCmdPages(page_index).CommandTable(idx).IsFixed = False Then


                            ' 中央寄せの処理にモードを追加
                            If Str_address = My.Resources.Bar Then
                                ' For the bar address, the x position is computed within the
                                ' address column alone (mode 1); for a numeric address, it is
                                ' computed across Start_point..rightCol (mode 2). In both cases
                                ' Rtn_point draws the lines within Start_point..rightCol.
                                RtnTestPos = Drawing_position(Str_address, leftCol, rightCol, printFont, 1)
                                '改行計算
                                Rtn_point(e, H_address, Start_point, rightCol, printFont, drowpen, startY, addStartY, RtnTestPos)
                            Else
                                RtnTestPos = Drawing_position(Str_address, Start_point, rightCol, printFont, 2)
                                '改行計算
                                Rtn_point(e, H_address, Start_point, rightCol, printFont, drowpen, startY, addStartY, RtnTestPos)
                            End If

                            ' The other columns start their lines at their left edges instead of a
                            ' computed x position.
                            Rtn_point(e, H_signal, rightCol, colWidth_b, printFont, drowpen, startY, addStartY, rightCol)
                            '改行計算
                            Rtn_point(e, H_bikou, colWidth_b, colWidth_c, printFont, drowpen, startY, addStartY, colWidth_b)
                            Rtn_point(e, H_parameter, colWidth_c, rightEdge, printFont, drowpen, startY, addStartY, colWidth_c)

                        End If
                        '枠の書き込み
                        e.Graphics.DrawLine(drowpen, Start_point, startY, rightEdge, startY)
                        ' Frame for the row: top line plus every column divider, all extended to
                        ' the full height of the row.
                        e.Graphics.DrawLine(drowpen, Start_point, startY, Start_point, startY + (spaceY * row))
                        e.Graphics.DrawLine(drowpen, leftCol, startY, leftCol, startY + (spaceY * row))
                        e.Graphics.DrawLine(drowpen, rightCol, startY, rightCol, startY + (spaceY * row))
                        e.Graphics.DrawLine(drowpen, colWidth_b, startY, colWidth_b, startY + (spaceY * row))
                        e.Graphics.DrawLine(drowpen, colWidth_c, startY, colWidth_c, startY + (spaceY * row))
                        e.Graphics.DrawLine(drowpen, rightEdge, startY, rightEdge, startY + (spaceY * row))

                        'スペース開始位置へ移動
                        startY = startY + (spaceY * row)
                        addStartY = startY + addiY

                        ' Each drawn bit row advances the bit number by one, on top of any range
                        ' added for a fixed block.
                        bit_index = bit_index + 1

                    End If
                ElseIf targetCmdPages(page_index).CommandTable(idx).Type = 1 And word_flg = True Then
                    If detail_flg = True Or (targetCmdPages(page_index).CommandTable(idx).BitPos = 0 Or _
                                             targetCmdPages(page_index).CommandTable(idx).BitPos = CommandDefinitionTable.BITPOS_NONE Or _
                                             targetCmdPages(page_index).CommandTable(idx).IsFixed = False) Then

                        ' 変更（灰色描画）
                        If targetCmdPages(page_index).CommandTable(idx).IsFixed = True Then
                            e.Graphics.FillRectangle(Brushes.LightGray, Start_point, startY, tableWidth, spaceY * row)
                        End If

                        If detail_flg = False And targetCmdPages(page_index).CommandTable(idx).IsFixed = True Then
                            'FixedNoの値を参照し、行数を計算
                            Dim add_num As String
                            ' In the word pass, a fixed block prints "0" when fixedNo(page_index,
                            ' 2) is 1; otherwise it prints a range in the same way as the bit
                            ' pass. word_index is advanced by that fixedNo value in both cases.
                            If fixedNo(page_index, 2) = 1 Then
                                add_num = (0).ToString()
                            Else
                                add_num = word_index.ToString() & "-" & CStr(word_index + fixedNo(page_index, cclink_fixedIndex) - 1)
                            End If

                            RtnTestPos = Drawing_position(add_num, Start_point, leftCol, printFont, 2)
                            e.Graphics.DrawString(add_num, printFont, Brushes.Black, RtnTestPos, CSng(addStartY))
                            word_index = word_index + (fixedNo(page_index, cclink_fixedIndex) - 1)
                            cclink_fixedIndex = cclink_fixedIndex + 1
                        Else
                            RtnTestPos = Drawing_position(word_index.ToString(), Start_point, leftCol, printFont, 2)

                            e.Graphics.DrawString(word_index.ToString(), printFont, Brushes.Black, RtnTestPos, CSng(addStartY))
                        End If

                        ' 描画
                        If (detail_flg = True) Or targetCmdPages(page_index).CommandTable(idx).IsFixed = False Then

                            ' 中央寄せの処理にモードを追加
                            If Str_address = My.Resources.Bar Then
                                RtnTestPos = Drawing_position(Str_address, leftCol, rightCol, printFont, 1)
                                '改行計算
                                Rtn_point(e, H_address, Start_point, rightCol, printFont, drowpen, startY, addStartY, RtnTestPos)
                            Else
                                RtnTestPos = Drawing_position(Str_address, Start_point, rightCol, printFont, 2)
                                '改行計算
                                Rtn_point(e, H_address, Start_point, rightCol, printFont, drowpen, startY, addStartY, RtnTestPos)
                            End If

                            Rtn_point(e, H_signal, rightCol, colWidth_b, printFont, drowpen, startY, addStartY, rightCol)
                            Rtn_point(e, H_bikou, colWidth_b, colWidth_c, printFont, drowpen, startY, addStartY, colWidth_b)
                            Rtn_point(e, H_parameter, colWidth_c, rightEdge, printFont, drowpen, startY, addStartY, colWidth_c)

                        End If

                        '枠の書き込み
                        e.Graphics.DrawLine(drowpen, Start_point, startY, rightEdge, startY)
                        e.Graphics.DrawLine(drowpen, Start_point, startY, Start_point, startY + (spaceY * row))
                        e.Graphics.DrawLine(drowpen, leftCol, startY, leftCol, startY + (spaceY * row))
                        e.Graphics.DrawLine(drowpen, rightCol, startY, rightCol, startY + (spaceY * row))
                        e.Graphics.DrawLine(drowpen, colWidth_b, startY, colWidth_b, startY + (spaceY * row))
                        e.Graphics.DrawLine(drowpen, colWidth_c, startY, colWidth_c, startY + (spaceY * row))
                        e.Graphics.DrawLine(drowpen, rightEdge, startY, rightEdge, startY + (spaceY * row))

                        'スペース開始位置へ移動
                        startY = startY + (spaceY * row)
                        addStartY = startY + addiY

                        ' Each drawn word row advances the word number by one.
                        word_index = word_index + 1
                    End If
                End If
                ' At the last entry of the bit pass, the table is closed and the word pass is
                ' switched on. prf_index is set to 0 and then to 1 by the next line, so the next
                ' call starts the word pass at index 1.
                If prf_index = loop_cnt And word_flg = False Then
                    prf_index = 0
                    word_flg = True
                    e.Graphics.DrawLine(drowpen, Start_point, startY, rightEdge, startY)
                End If
                ' prf_index follows idx. After the last entry of the word pass, it exceeds
                ' loop_cnt and the page is finished below.
                prf_index = prf_index + 1
            Else
                ' The row does not fit: the table is closed, and prf_index stays at this entry so
                ' the next call prints it first. Reaching a Type 1 entry here switches the next
                ' call to the word pass.
                e.Graphics.DrawLine(drowpen, Start_point, startY, rightEdge, startY)
                If targetCmdPages(page_index).CommandTable(idx).Type = 1 Then
                    word_flg = True
                End If
                Exit For
            End If
        Next
        ' The whole command page, both passes, is done: move to the next command page and reset
        ' every counter for it.
        If prf_index > loop_cnt Then
            e.Graphics.DrawLine(drowpen, Start_point, startY, rightEdge, startY)
            page_index = page_index + 1
            prf_index = 0
            bit_index = 0
            cclink_fixedIndex = 0
            word_index = 0
            word_flg = False
        End If

        ' After command page index 3, printing wraps to the first page and printend_flg is
        ' incremented; bit, word and fixed-block counters are reset, while prf_index and word_flg
        ' keep the values set above.
        If page_index > 3 Then
            page_index = 0
            printend_flg = printend_flg + 1
            bit_index = 0
            word_index = 0
            cclink_fixedIndex = 0
        End If

        ' The pen and font are created on each call, so they are disposed before returning.
        drowpen.Dispose()
        printFont.Dispose()

    End Sub


End Class
