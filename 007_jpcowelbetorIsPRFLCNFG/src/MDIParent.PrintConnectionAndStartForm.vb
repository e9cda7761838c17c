' Prints the connection page of a profile and manages the start form that opens the main window's
' work. GetPrintPage_Connection draws the master unit once, on the page where header_flg is 1. It
' then draws one slave row per slave entry for as long as rows fit above the footer, and it keeps
' its place in the class field connect_index so that the next page resumes at the first undrawn
' row. Drawing_position, Fit_Width, CtrlMode_Conversion and WordOrder_Conversion supply the text
' alignment, the line wrapping and the display strings. print_start runs the print dialog, and
' preview_Load replaces the preview's print button. ShowStartForm, StartFormResults and
' StartForm_FormClosed create the start form, route its choice and release it when it closes.
Option Explicit On
Imports System.Drawing.Printing

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements IMDIParent

    ' 印刷クリック処理

    'Connectionのインデックス用

#Region " Print "
    '------------------------------------*
    ' Function Name : GetPrintPage_Connection
    ' Parameters    : e:PrintPageEventArgs 
    '                 headerEnd:ヘッダ行の終了位置Y座標
    '                 footerStart:フッタ行の開始位置Y座標
    ' Return Value  : None
    ' Function      : Connection用印刷ページの取得
    '------------------------------------*
    Private Sub GetPrintPage_Connection(ByRef e As PrintPageEventArgs _
                                        , ByVal headerEnd As Integer _
                                        , ByVal footerStart As Integer)

        ' Height of every table row, in page units. It is set to 30 below.
        Dim rowMaxHeight As Integer   ' 改行可能な最大文字列幅

        Dim ColumnInterval As Integer

        Dim Width_Start As Integer
        Dim Width_End As Integer
        Dim Width_Model As Integer
        Dim Width_Address As Integer
        Dim Width_CTLMD As Integer
        Dim Width_WorldOrder As Integer

        ' The table is inset 40 units from the left margin edge and 50 units from the right one,
        ' because Width_End equals MarginBounds.X + MarginBounds.Width - 50.
        Width_Start = e.MarginBounds.X + 40
        Width_End = Width_Start + e.MarginBounds.Width - 90

        Dim penSize As Pen = New Pen(Color.Black, 1)
        Dim fontsettings As Font
        Dim string_pos_y As Integer     ' 文字列Y座標
        Dim string_offset_y As Integer  ' 行内の文字列Y座標オフセット
        Dim x_lineY As Integer                    '線Y座標
        Dim i As Integer
        Dim j As Integer
        Dim InfoNum As Integer
        Dim ModelInfo As ModelReference.ModelInfomation
        Dim master_flg As Integer

        Dim Img_size_w As Integer
        Dim Img_size_h As Integer
        Dim ImgLeft_x As Integer

        ' 印刷するフォントとフォームを指定する
        fontsettings = New Font(Me.Font.Name, 10, FontStyle.Regular)
        ' 文字列Y座標設定
        x_lineY = headerEnd
        rowMaxHeight = 30
        ' Centres the 10 pt text vertically in the 30-unit row. For a font height of 16 the offset
        ' is 15 - 8 = 7.
        string_offset_y = (rowMaxHeight / 2) - (fontsettings.Height / 2)
        string_pos_y = x_lineY + string_offset_y

        ' 各列の幅を決定する
        ColumnInterval = (Width_End - Width_Start) / 5
        ' The column edges use weights 0.8, 0.8, 0.6 and 1.7 of a fifth of the table width, and
        ' the word-order column takes the rest. For a span of 600 the interval is 120, which gives
        ' edges at Start+96, +192, +264 and +468 and leaves 132 units for word order.
        Width_Model = Width_Start + CInt(ColumnInterval * 0.8)
        Width_Address = Width_Model + CInt(ColumnInterval * 0.8)
        Width_CTLMD = Width_Address + CInt(ColumnInterval * 0.6)
        Width_WorldOrder = Width_CTLMD + CInt(ColumnInterval * 1.7)

        Img_size_w = 50
        Img_size_h = 28
        ' The model picture is drawn 15 units inside the left border at 50 by 28, so it fits in
        ' the 30-unit row at y+2. The model name starts at Width_Model.
        ImgLeft_x = Width_Start + 15

        ' This is reset on every call, so the slave column header is drawn at the top of every
        ' page.
        master_flg = 1

        Dim offset_flg As Single = 0
        Dim strModel() As String = Nothing
        Dim j_count As Integer = 0
        Dim ctrlmode_str As String

        Static NextV As Integer
        Dim MaxV As Integer
        ' This is the last slave index. With no slave entries it is -1, the row loop below does
        ' not run, and the page is marked finished when connect_index is 0 or more.
        MaxV = Linq.Enumerable.Count(Of Connection)(_l5adevicesheet.ConnectionInfo.ModbusSlave.SlaveInfo) - 1

        ' Static, so the row map built on the header page is kept for every later page. The bounds
        ' are set again from MaxV on each header page.
        Static direction_Conv(MaxV) As Integer

        ' The master's control mode is wrapped to the control-mode column width. strModel receives
        ' one element per printed line, and InfoNum is the index of the last one, so 0 means a
        ' single line.
        ctrlmode_str = CtrlMode_Conversion(_l5adevicesheet.ConnectionInfo.ModbusMaster.MasterInfo.Model, _
                        _l5adevicesheet.ConnectionInfo.ModbusMaster.MasterInfo.CTLMD, _
                        _l5adevicesheet.ProfileInfo.PatternExist)

        Fit_Width(ctrlmode_str, Width_WorldOrder - Width_CTLMD, strModel, e)
        InfoNum = UBound(strModel)


        ' Everything in this block runs only on the page where header_flg is 1. It is cleared at
        ' once, so the master section and the slave index map are produced once per print.
        If header_flg = 1 Then
            header_flg = 0
            e.Graphics.DrawString(My.Resources.PRINT_OPENNETWORK_MASTER, fontsettings, Brushes.Black, Width_Start, string_pos_y)
            x_lineY = x_lineY + rowMaxHeight
            string_pos_y = x_lineY + string_offset_y

            e.Graphics.DrawString(My.Resources.PRINT_OPENNETWORK_PROTCOL, fontsettings, Brushes.Black, Width_Start, string_pos_y)

            Dim buf_str As String
            Dim pos As Single

            e.Graphics.DrawString(ModbusMaster.GetProtcolName( _
            _l5adevicesheet.ConnectionInfo.ModbusMaster.Protcols), fontsettings, Brushes.Black, Width_WorldOrder + 1, string_pos_y)

            ' Closes the protocol row as a box, with a divider at the word-order edge. The label
            ' sits on the left and the value sits to its right.
            e.Graphics.DrawLine(penSize, Width_WorldOrder, x_lineY, Width_WorldOrder, x_lineY + rowMaxHeight)
            e.Graphics.DrawLine(penSize, Width_Start, x_lineY, Width_End, x_lineY)
            e.Graphics.DrawLine(penSize, Width_Start, x_lineY, Width_Start, x_lineY + rowMaxHeight)
            e.Graphics.DrawLine(penSize, Width_End, x_lineY, Width_End, x_lineY + rowMaxHeight)
            e.Graphics.DrawLine(penSize, Width_Start, x_lineY + rowMaxHeight, Width_End, x_lineY + rowMaxHeight)

            '------------------------------------'
            ' CCLink occupaiton & bairitu   
            '------------------------------------'
            If _l5adevicesheet.ConnectionInfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.CCLinkV1 _
             Or _l5adevicesheet.ConnectionInfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.CCLinkV2 Then
                x_lineY = x_lineY + rowMaxHeight
                string_pos_y = x_lineY + string_offset_y

                e.Graphics.DrawString(My.Resources.PRINT_CCLINK_1, fontsettings, Brushes.Black, Width_Start, string_pos_y)

                ' The stored occupation is shown plus one, so a stored 0 prints as "1",
                ' right-aligned in the value cell.
                buf_str = (_l5adevicesheet.ProfileInfo.CCLinkOccupation + 1).ToString
                pos = Drawing_position(buf_str, Width_WorldOrder, Width_End, fontsettings, 2)
                e.Graphics.DrawString(buf_str, fontsettings, Brushes.Black, pos, string_pos_y)


                e.Graphics.DrawLine(penSize, Width_WorldOrder, x_lineY, Width_WorldOrder, x_lineY + rowMaxHeight)
                e.Graphics.DrawLine(penSize, Width_Start, x_lineY, Width_End, x_lineY)
                e.Graphics.DrawLine(penSize, Width_Start, x_lineY, Width_Start, x_lineY + rowMaxHeight)
                e.Graphics.DrawLine(penSize, Width_End, x_lineY, Width_End, x_lineY + rowMaxHeight)
                e.Graphics.DrawLine(penSize, Width_Start, x_lineY + rowMaxHeight, Width_End, x_lineY + rowMaxHeight)
            End If

            If _l5adevicesheet.ConnectionInfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.CCLinkV2 Then
                x_lineY = x_lineY + rowMaxHeight
                string_pos_y = x_lineY + string_offset_y

                e.Graphics.DrawString(My.Resources.PRINT_CCLINK_2, fontsettings, Brushes.Black, Width_Start, string_pos_y)

                Dim profileinfo As ProfileInfo
                Dim ccLinkStr As String

                ' A new ProfileInfo is used only to convert the sheet's stored ratio value to
                ' text.
                profileinfo = New ProfileInfo
                ccLinkStr = profileinfo.ConverCCLinkBairituToString(_l5adevicesheet.ProfileInfo.CCLinkBairitu)

                pos = Drawing_position(ccLinkStr, Width_WorldOrder, Width_End, fontsettings, 2)
                e.Graphics.DrawString(ccLinkStr, fontsettings, Brushes.Black, pos, string_pos_y)

                e.Graphics.DrawLine(penSize, Width_WorldOrder, x_lineY, Width_WorldOrder, x_lineY + rowMaxHeight)
                e.Graphics.DrawLine(penSize, Width_Start, x_lineY, Width_End, x_lineY)
                e.Graphics.DrawLine(penSize, Width_Start, x_lineY, Width_Start, x_lineY + rowMaxHeight)
                e.Graphics.DrawLine(penSize, Width_End, x_lineY, Width_End, x_lineY + rowMaxHeight)
                e.Graphics.DrawLine(penSize, Width_Start, x_lineY + rowMaxHeight, Width_End, x_lineY + rowMaxHeight)
            End If
            ' Skips two row heights, which leaves one blank row before the master table.
            x_lineY = x_lineY + rowMaxHeight * 2
            string_pos_y = x_lineY + string_offset_y

            ' モデル
            offset_flg = Drawing_position(My.Resources.COLHEADER_MODEL, Width_Start, Width_Address, fontsettings, 1)
            e.Graphics.DrawString(My.Resources.COLHEADER_MODEL, fontsettings, Brushes.Black, offset_flg, string_pos_y)

            ' アドレス
            offset_flg = Drawing_position(My.Resources.COLHEADER_ADDRESS, Width_Address, Width_CTLMD, fontsettings, 1)
            e.Graphics.DrawString(My.Resources.COLHEADER_ADDRESS, fontsettings, Brushes.Black, offset_flg, string_pos_y)

            ' 制御モード
            offset_flg = Drawing_position(My.Resources.COLHEADER_CTLMD, Width_CTLMD, Width_WorldOrder, fontsettings, 1)
            e.Graphics.DrawString(My.Resources.COLHEADER_CTLMD, fontsettings, Brushes.Black, offset_flg, string_pos_y)

            ' ワードオーダ
            offset_flg = Drawing_position(My.Resources.COLHEADER_WORDORDER, Width_WorldOrder, Width_End, fontsettings, 1)
            e.Graphics.DrawString(My.Resources.COLHEADER_WORDORDER, fontsettings, Brushes.Black, offset_flg, string_pos_y)

            ' These are the header row's column dividers and outer box. The model header is
            ' centred across both the picture and name area, so no divider is drawn at Width_Model
            ' here.
            e.Graphics.DrawLine(penSize, Width_Address, x_lineY, Width_Address, x_lineY + rowMaxHeight)
            e.Graphics.DrawLine(penSize, Width_CTLMD, x_lineY, Width_CTLMD, x_lineY + rowMaxHeight)
            e.Graphics.DrawLine(penSize, Width_WorldOrder, x_lineY, Width_WorldOrder, x_lineY + rowMaxHeight)
            e.Graphics.DrawLine(penSize, Width_Start, x_lineY, Width_End, x_lineY)
            e.Graphics.DrawLine(penSize, Width_Start, x_lineY, Width_Start, x_lineY + rowMaxHeight)
            e.Graphics.DrawLine(penSize, Width_End, x_lineY, Width_End, x_lineY + rowMaxHeight)
            e.Graphics.DrawLine(penSize, Width_Start, x_lineY + rowMaxHeight, Width_End, x_lineY + rowMaxHeight)

            x_lineY = x_lineY + rowMaxHeight
            string_pos_y = x_lineY + string_offset_y

            ' 画像の描画
            ModelInfo = ModelReference.GetModelInfo(_l5adevicesheet.ConnectionInfo.ModbusMaster.MasterInfo.Model)
            ' This is the master unit's row. The picture and name come from ModelReference for the
            ' master's model.
            e.Graphics.DrawImage(ModelInfo.img, ImgLeft_x, x_lineY + 2, Img_size_w, Img_size_h)
            e.Graphics.DrawString(ModelInfo.ModelName, fontsettings, Brushes.Black, Width_Model, string_pos_y)

            ' アドレス表示
            offset_flg = Drawing_position("00", Width_Address, Width_CTLMD, fontsettings, 2)
            ' The address is formatted with at least two digits, so 5 prints as "05". It is
            ' right-aligned against the width of "00", so a longer value extends further left.
            e.Graphics.DrawString(String.Format("{0:00}", _l5adevicesheet.ConnectionInfo.ModbusMaster.MasterInfo.Address), fontsettings, Brushes.Black, offset_flg, string_pos_y)

            '　制御モード表示
            If String.Equals(ctrlmode_str, My.Resources.Bar) Then
                offset_flg = Drawing_position(ctrlmode_str, Width_CTLMD, Width_WorldOrder, fontsettings, 1)
                e.Graphics.DrawString(ctrlmode_str, fontsettings, Brushes.Black, offset_flg, string_pos_y)
            Else
                e.Graphics.DrawString(strModel(j_count), fontsettings, Brushes.Black, Width_CTLMD + 1, string_pos_y)
            End If
                e.Graphics.DrawString(WordOrder_Conversion( _
                _l5adevicesheet.ConnectionInfo.ModbusMaster.MasterInfo.WordOrder), fontsettings, Brushes.Black, Width_WorldOrder + 1, string_pos_y)

                ' Only vertical lines are drawn for the master row and its continuation rows. The
                ' single bottom line after the loop makes them read as one tall row.
                e.Graphics.DrawLine(penSize, Width_Start, x_lineY, Width_Start, x_lineY + rowMaxHeight)
                e.Graphics.DrawLine(penSize, Width_Model, x_lineY, Width_Model, x_lineY + rowMaxHeight)
                e.Graphics.DrawLine(penSize, Width_Address, x_lineY, Width_Address, x_lineY + rowMaxHeight)
                e.Graphics.DrawLine(penSize, Width_CTLMD, x_lineY, Width_CTLMD, x_lineY + rowMaxHeight)
                e.Graphics.DrawLine(penSize, Width_WorldOrder, x_lineY, Width_WorldOrder, x_lineY + rowMaxHeight)
                e.Graphics.DrawLine(penSize, Width_End, x_lineY, Width_End, x_lineY + rowMaxHeight)

                ' A wrapped text adds one more row per extra line, with only the control-mode cell
                ' filled.
                Do While j_count < InfoNum
                    x_lineY = x_lineY + rowMaxHeight
                    string_pos_y = x_lineY + string_offset_y

                    j_count = j_count + 1

                    e.Graphics.DrawString(strModel(j_count), fontsettings, Brushes.Black, Width_CTLMD + 1, string_pos_y)

                    e.Graphics.DrawLine(penSize, Width_Start, x_lineY, Width_Start, x_lineY + rowMaxHeight)
                    e.Graphics.DrawLine(penSize, Width_Model, x_lineY, Width_Model, x_lineY + rowMaxHeight)
                    e.Graphics.DrawLine(penSize, Width_Address, x_lineY, Width_Address, x_lineY + rowMaxHeight)
                    e.Graphics.DrawLine(penSize, Width_CTLMD, x_lineY, Width_CTLMD, x_lineY + rowMaxHeight)
                    e.Graphics.DrawLine(penSize, Width_WorldOrder, x_lineY, Width_WorldOrder, x_lineY + rowMaxHeight)
                    e.Graphics.DrawLine(penSize, Width_End, x_lineY, Width_End, x_lineY + rowMaxHeight)
                Loop

            ' Closes the master row below its last wrapped line, then leaves a blank row before
            ' the slave section.
            e.Graphics.DrawLine(penSize, Width_Start, x_lineY + rowMaxHeight, Width_End, x_lineY + rowMaxHeight)

            x_lineY = x_lineY + rowMaxHeight * 2
            string_pos_y = x_lineY + string_offset_y

            ' ワードオーダ方向変換本数
            ReDim direction_Conv(MaxV)
            ' Builds a compact map of the slave indexes whose address is real. For entries 0 to 3
            ' with entry 1 set to ADDRESS_NODATA, direction_Conv becomes 0, 2, 3 and NextV becomes
            ' 3.
            NextV = 0
            For i = 0 To MaxV
                ' 数あわせアドレスなので無視
                If _l5adevicesheet.ConnectionInfo.ModbusSlave.SlaveInfo(i).Address = Connection.ADDRESS_NODATA Then
                    Continue For
                End If
                direction_Conv(NextV) = i
                NextV = NextV + 1
            Next
        End If

        ' Draws the slave section title and column header, then moves the pen position below them
        ' so that slave rows start on the next row.
        If master_flg = 1 Then
            master_flg = 0
            e.Graphics.DrawString(My.Resources.PRINT_MODBUS_SLAVE, fontsettings, Brushes.Black, Width_Start, string_pos_y)
            x_lineY = x_lineY + rowMaxHeight
            string_pos_y = x_lineY + string_offset_y

            ' モデル
            offset_flg = Drawing_position(My.Resources.COLHEADER_MODEL, Width_Start, Width_Address, fontsettings, 1)
            e.Graphics.DrawString(My.Resources.COLHEADER_MODEL, fontsettings, Brushes.Black, offset_flg, string_pos_y)

            ' アドレス
            offset_flg = Drawing_position(My.Resources.COLHEADER_ADDRESS, Width_Address, Width_CTLMD, fontsettings, 1)
            e.Graphics.DrawString(My.Resources.COLHEADER_ADDRESS, fontsettings, Brushes.Black, offset_flg, string_pos_y)

            ' 制御モード
            offset_flg = Drawing_position(My.Resources.COLHEADER_CTLMD, Width_CTLMD, Width_WorldOrder, fontsettings, 1)
            e.Graphics.DrawString(My.Resources.COLHEADER_CTLMD, fontsettings, Brushes.Black, offset_flg, string_pos_y)

            ' ワードオーダ
            offset_flg = Drawing_position(My.Resources.COLHEADER_WORDORDER, Width_WorldOrder, Width_End, fontsettings, 1)
            e.Graphics.DrawString(My.Resources.COLHEADER_WORDORDER, fontsettings, Brushes.Black, offset_flg, string_pos_y)

            e.Graphics.DrawLine(penSize, Width_Address, x_lineY, Width_Address, x_lineY + rowMaxHeight)
            e.Graphics.DrawLine(penSize, Width_CTLMD, x_lineY, Width_CTLMD, x_lineY + rowMaxHeight)
            e.Graphics.DrawLine(penSize, Width_WorldOrder, x_lineY, Width_WorldOrder, x_lineY + rowMaxHeight)
            e.Graphics.DrawLine(penSize, Width_Start, x_lineY, Width_End, x_lineY)
            e.Graphics.DrawLine(penSize, Width_Start, x_lineY, Width_Start, x_lineY + rowMaxHeight)
            e.Graphics.DrawLine(penSize, Width_End, x_lineY, Width_End, x_lineY + rowMaxHeight)
            e.Graphics.DrawLine(penSize, Width_Start, x_lineY + rowMaxHeight, Width_End, x_lineY + rowMaxHeight)
            x_lineY = x_lineY + rowMaxHeight
            string_pos_y = x_lineY + string_offset_y
        End If

        ' Resumes at connect_index, which is shared across pages, and draws rows until one no
        ' longer fits or the last index has been printed.
        For j = connect_index To MaxV
            'インデックス取得（ただし、末尾からフッタ行開始位置の差が一行未満なら次ページへ
            '                   または、Connection最終項目を出力済み）
            If footerStart - rowMaxHeight > x_lineY _
            Or connect_index > MaxV Then

                ' The first NextV rows show the real slaves through direction_Conv. The remaining
                ' rows, one for each skipped entry, are printed as empty placeholders, so every
                ' page set lists MaxV + 1 rows.
                If j < NextV Then
                    ' 画像の描画
                    ModelInfo = ModelReference.GetModelInfo(_l5adevicesheet.ConnectionInfo.ModbusSlave.SlaveInfo(direction_Conv(j)).Model)
                    e.Graphics.DrawImage(ModelInfo.img, ImgLeft_x, x_lineY + 2, Img_size_w, Img_size_h)
                    e.Graphics.DrawString(ModelInfo.ModelName, fontsettings, Brushes.Black, Width_Model, string_pos_y)

                    ' アドレス
                    offset_flg = Drawing_position("00", Width_Address, Width_CTLMD, fontsettings, 2)
                    e.Graphics.DrawString(String.Format("{0:00}", _l5adevicesheet.ConnectionInfo.ModbusSlave.SlaveInfo(direction_Conv(j)).Address), fontsettings, Brushes.Black, offset_flg, string_pos_y)

                    '制御モード
                    ctrlmode_str = CtrlMode_Conversion(_l5adevicesheet.ConnectionInfo.ModbusSlave.SlaveInfo(direction_Conv(j)).Model, _
                                                       _l5adevicesheet.ConnectionInfo.ModbusSlave.SlaveInfo(direction_Conv(j)).CTLMD, _
                                                       False)
                    If String.Equals(ctrlmode_str, My.Resources.Bar) Then
                        offset_flg = Drawing_position(ctrlmode_str, Width_CTLMD, Width_WorldOrder, fontsettings, 1)
                        e.Graphics.DrawString(ctrlmode_str, fontsettings, Brushes.Black, offset_flg, string_pos_y)
                    Else
                        ' Slave control-mode text is not wrapped and is drawn on one line from the
                        ' column's left edge.
                        e.Graphics.DrawString(ctrlmode_str, fontsettings, Brushes.Black, Width_CTLMD + 1, string_pos_y)
                    End If
                    e.Graphics.DrawString(WordOrder_Conversion( _
                    _l5adevicesheet.ConnectionInfo.ModbusSlave.SlaveInfo(direction_Conv(j)).WordOrder), _
                     fontsettings, Brushes.Black, Width_WorldOrder + 1, string_pos_y)

                Else
                    ' A placeholder row shows the no-model text with bars for address and control
                    ' mode, but still prints a word order.
                    e.Graphics.DrawString(My.Resources.MODEL_NONE, fontsettings, Brushes.Black, Width_Model, string_pos_y)

                    offset_flg = Drawing_position(My.Resources.Bar, Width_Address, Width_CTLMD, fontsettings, 1)
                    e.Graphics.DrawString(My.Resources.Bar, fontsettings, Brushes.Black, offset_flg, string_pos_y)

                    offset_flg = Drawing_position(My.Resources.Bar, Width_CTLMD, Width_WorldOrder, fontsettings, 1)
                    e.Graphics.DrawString(My.Resources.Bar, fontsettings, Brushes.Black, offset_flg, string_pos_y)

                    e.Graphics.DrawString(WordOrder_Conversion( _
                    _l5adevicesheet.ConnectionInfo.ModbusSlave.SlaveInfo(j).WordOrder), _
                     fontsettings, Brushes.Black, Width_WorldOrder + 1, string_pos_y)

                End If

                ' Each slave row gets full cell dividers plus its own top and bottom lines. This
                ' includes a divider at Width_Model between the picture and the name.
                e.Graphics.DrawLine(penSize, Width_Model, x_lineY, Width_Model, x_lineY + rowMaxHeight)
                e.Graphics.DrawLine(penSize, Width_Address, x_lineY, Width_Address, x_lineY + rowMaxHeight)
                e.Graphics.DrawLine(penSize, Width_CTLMD, x_lineY, Width_CTLMD, x_lineY + rowMaxHeight)
                e.Graphics.DrawLine(penSize, Width_WorldOrder, x_lineY, Width_WorldOrder, x_lineY + rowMaxHeight)
                e.Graphics.DrawLine(penSize, Width_Start, x_lineY, Width_End, x_lineY)
                e.Graphics.DrawLine(penSize, Width_Start, x_lineY, Width_Start, x_lineY + rowMaxHeight)
                e.Graphics.DrawLine(penSize, Width_End, x_lineY, Width_End, x_lineY + rowMaxHeight)

                e.Graphics.DrawLine(penSize, Width_Start, x_lineY + rowMaxHeight, Width_End, x_lineY + rowMaxHeight)

                x_lineY = x_lineY + rowMaxHeight
                string_pos_y = x_lineY + string_offset_y
                ' connect_index moves forward with j, so when the loop exits for lack of space,
                ' the next page starts at the first row not drawn.
                connect_index = connect_index + 1
            Else
                Exit For
            End If
        Next
        ' Once every row index has been drawn, printend_flg is set to 3 and connect_index stays
        ' past MaxV.
        If connect_index > MaxV Then
            printend_flg = 3
        End If

        ' The pen and font are created on every call and released here.
        penSize.Dispose()
        fontsettings.Dispose()

    End Sub

    '------------------------------------*
    ' Function Name : Drawing_position
    ' Parameters    : text:表示する文字列
    '               : left_x_line:表示領域の左座標
    '               : right_x_line:表示領域の右座標
    '               : fontSize:フォントサイズ
    '               : pos_flg:0→左寄せ、1→中央、2→右寄せ
    ' Return Value  : Left_Width:表示する文字列の左座標
    ' Function      : 部分セルへ文字列を表示する際の左座標を取得する
    '------------------------------------*
    Private Function Drawing_position(ByVal text As String, _
                                      ByVal left_x_line As Integer, _
                                      ByVal right_x_line As Integer, _
                                      ByVal fontSize As Font, _
                                      ByVal pos_flg As Integer) As Single

        ' Any pos_flg other than 0, 1 or 2 leaves the result at 0.
        Dim Left_Width As Single = 0
        Dim preTextSize As System.Drawing.Size

        ' Measures the text with TextRenderer, without the page's Graphics.
        preTextSize = TextRenderer.MeasureText(text, fontSize)

        If pos_flg = 0 Then     '左寄せ
            Left_Width = left_x_line
        ElseIf pos_flg = 1 Then '中央
            ' Centres the text in the cell. For edges 100 and 220 and a text width of 40, the
            ' result is 100 + 60 - 20 = 140.
            Left_Width = left_x_line + (((right_x_line - left_x_line) / 2) - (preTextSize.Width / 2))
        ElseIf pos_flg = 2 Then '右寄せ
            ' Right alignment places the text's right end on the right edge.
            Left_Width = right_x_line - preTextSize.Width
        End If
        Drawing_position = Left_Width

    End Function

    '------------------------------------*
    ' Function Name : Rtn_point
    ' Parameters    : e:PrintPageEventArgs
    '               : text:文字列の配列群
    '               : left_x_line:表示領域の左座標
    '               : right_x_line:表示領域の右座標
    '               : fontSize:フォントサイズ
    '               : penSize:ペン
    '               : x_lineY:計算されたY座標
    '               : stringY:計算されたy座標
    '               : x_point:計算されたx座標
    ' Return Value  : なし
    ' Function      : 表示する文字列に改行が含まれていた場合　改行後の座標の印刷
    '------------------------------------*
    Private Sub Rtn_point(ByRef e As PrintPageEventArgs, ByVal text() As String, ByVal left_x_line As Integer, ByVal right_x_line As Integer, ByVal fontSize As Font _
                          , ByVal penSize As Pen, ByVal x_lineY As Integer, ByVal stringY As Integer, ByVal x_point As Single)

        Dim string_pos_y As Integer
        Dim rowMaxHeight As Integer   ' 改行可能な最大文字列幅
        Dim i As Integer
        ' These rows are 20 units high, not the 30 used by the connection table. string_pos_y here
        ' holds the in-row text offset.
        rowMaxHeight = 20
        string_pos_y = (rowMaxHeight / 2) - (fontSize.Height / 2)
        ' Each string gets its own row with left and right borders. x_lineY and stringY are passed
        ' ByVal, so the caller's coordinates do not move.
        For i = 0 To UBound(text)
            e.Graphics.DrawString(text(i), fontSize, Brushes.Black, x_point, stringY)

            e.Graphics.DrawLine(penSize, left_x_line, x_lineY, left_x_line, x_lineY + rowMaxHeight)
            e.Graphics.DrawLine(penSize, right_x_line, x_lineY, right_x_line, x_lineY + rowMaxHeight)
            x_lineY = x_lineY + rowMaxHeight
            stringY = x_lineY + string_pos_y
        Next
    End Sub

    '------------------------------------*
    ' Function Name : GetStrWidth
    ' Parameters    : strArg:取得する文字列
    ' Return Value  : Single:文字列の幅
    ' Function      : 文字列の幅を取得する
    '------------------------------------*
    Private Function GetStrWidth(ByVal strArg As String _
                                 , ByVal e As PrintPageEventArgs) As Single

        Dim textSize As System.Drawing.Size

        ' Width is measured with the class font Font_DataArea on the page's Graphics, not with the
        ' 10 pt font the table is drawn in.
        textSize = TextRenderer.MeasureText(e.Graphics, strArg, Font_DataArea)
        GetStrWidth = textSize.Width

    End Function

    '------------------------------------*
    ' Function Name : Fit_Width
    ' Parameters    : strLongString:分割する文字列
    '               : intMAXWidth:各セルの幅
    '               : strRowData:分割した文字列が入る配列
    '               : e:PrintPageEventArgs
    ' Return Value  : None
    ' Function      : 指定幅になるべく合わせるように文字列を改行する
    '------------------------------------*
    Private Sub Fit_Width(ByVal strLongString As String, ByVal intMAXWidth As Integer, ByRef strRowData() As String, ByVal e As PrintPageEventArgs)
        ' rowpos, the next free slot in strRowData, starts at 0, so results are written from index
        ' 0 and the array is grown with ReDim Preserve as lines are added.
        Dim i As Integer
        Dim rowpos As Integer
        Dim bypos As Integer
        Dim strReginAddString As String
        Dim bySearch() As String
        Dim buStr As String = String.Empty
        Dim CaptionWidth As Integer
        Dim AddWidth As Integer
        Dim j As Integer
        Dim textSize As System.Drawing.Size


        ' Existing line feeds always start a new output line. Each piece is then wrapped on its
        ' own.
        bySearch = Split(strLongString, vbLf)

        ' A piece is wrapped only when its measured width exceeds 90% of the cell width. Otherwise
        ' it is stored whole as one line, and an empty input still yields one empty line.
        For i = 0 To UBound(bySearch)
            bypos = 0
            CaptionWidth = GetStrWidth(bySearch(i), e)

            'Fを枠幅の90%に対するデータピクセル数とする
            If CaptionWidth > intMAXWidth * 0.9 Then
                Do
                    '語尾より後方、つまり先頭まで走査されたら（キャプション文字列バイト数より大きくなったら）
                    If bypos > (bySearch(i).Length - 1) Then
                        ReDim Preserve strRowData(rowpos)

                        strRowData(rowpos) = buStr
                        buStr = String.Empty        '値を代入する前に、バッファは空にする

                        rowpos += 1
                        Exit Do
                    End If

                    ' Grows the line one character at a time and measures each candidate with
                    ' Font_DataArea, without the page's Graphics.
                    strReginAddString = buStr + bySearch(i)(bypos)
                    textSize = TextRenderer.MeasureText(strReginAddString, Font_DataArea)
                    AddWidth = textSize.Width
                    'Preserve 新しいサイズで配列を再定義する際に、以前格納してあったデータを保持する
                    If AddWidth > intMAXWidth * 0.9 Then
                        ReDim Preserve strRowData(rowpos)
                        For j = buStr.Length - 1 To 0 Step -1
                            '後方から走査、スペースを見つけたら、スペースの後ろまでカット
                            If (buStr.Chars(j).Equals(" "c)) Then
                                bypos = bypos - (buStr.Length - 1 - j)
                                buStr = Microsoft.VisualBasic.Left(buStr, j + 1)
                                Exit For
                            End If
                        Next
                        strRowData(rowpos) = buStr
                        buStr = String.Empty
                        rowpos += 1
                    End If

                    ' The character that caused the overflow is not lost. It starts the next line
                    ' because it is appended after the buffer is flushed.
                    buStr += bySearch(i)(bypos)
                    bypos += 1
                Loop
            Else
                '改行が必要ない場合でも、文字配列データの格納は必要
                ReDim Preserve strRowData(rowpos)
                strRowData(rowpos) = bySearch(i)
                rowpos += 1
            End If
        Next
    End Sub

    '------------------------------------*
    ' Function Name : CtrlMode_Conversion
    ' Parameters    : Model:slaveのモデル
    '               : check_num:コントロールモードの値
    '               : PatternExist:パターンがあるかどうか（UT75AのみPRGモードがPIDに統合されている）
    ' Return Value  : String:コントールモードの文字列
    ' Function      : コントロールモードを文字列へ変換する
    '------------------------------------*
    Private Function CtrlMode_Conversion(ByVal Model As Connection.Models, ByVal check_num As Integer, ByVal PatternExist As Boolean) As String
        ' Any code other than -1, 0, 1 or 2 yields an empty string.
        Dim ctrlmode_string As String = String.Empty

        ' -1 gives the bar text, or its pattern variant when PatternExist is True.
        ' GetPrintPage_Connection centres only the plain bar.
        If check_num = -1 Then              ' バー表示
            If (PatternExist) Then
                ctrlmode_string = My.Resources.CONTROLMODE_BAR_PTN
            Else
                ctrlmode_string = My.Resources.Bar
            End If
        ElseIf check_num = 0 Then           ' 制御なし
            ' Codes 0 and 1 use separate strings for the UT75A model. Code 2 uses the same strings
            ' for every model.
            If Model = Connection.Models.UT75A Then
                If (PatternExist) Then
                    ctrlmode_string = My.Resources.CONTROLMODE_UT7_PID_PRG
                Else
                    ctrlmode_string = My.Resources.CONTROLMODE_UT7_PID
                End If

            Else
                If (PatternExist) Then
                    ctrlmode_string = My.Resources.CONTROLMODE_EXCEPT_PTN
                Else
                    ctrlmode_string = My.Resources.CONTROLMODE_EXCEPT
                End If
            End If
        ElseIf check_num = 1 Then           ' カスケード
            If Model = Connection.Models.UT75A Then
                If (PatternExist) Then
                    ctrlmode_string = My.Resources.CONTROLMODE_UT7_CAS_PRG
                Else
                    ctrlmode_string = My.Resources.CONTROLMODE_UT7_CAS
                End If
            Else
                If (PatternExist) Then
                    ctrlmode_string = My.Resources.CONTROLMODE_CAS_PTN
                Else
                    ctrlmode_string = My.Resources.CONTROLMODE_CAS
                End If
            End If
        ElseIf check_num = 2 Then           ' 2局PR選択
            If (PatternExist) Then
                ctrlmode_string = My.Resources.CONTROLMODE_UT7_2LP_PRG
            Else
                ctrlmode_string = My.Resources.CONTROLMODE_UT7_2LP
            End If
        End If

        Return ctrlmode_string

    End Function

    '------------------------------------*
    ' Function Name : WordOrder_Conversion
    ' Parameters    : check_num:ワードオーダの値
    ' Return Value  : String:ワードオーダの文字列
    ' Function      : ワードオーダを文字列へ変換する
    '------------------------------------*
    Private Function WordOrder_Conversion(ByVal check_num As Integer) As String
        ' Only 0 and 1 have text. Any other value prints as an empty string.
        Dim wordorder_str As String = String.Empty
        If check_num = 0 Then               ' H→L
            wordorder_str = My.Resources.WORDORDER_HL
        ElseIf check_num = 1 Then           ' L→H
            wordorder_str = My.Resources.WORDORDER_LH
        End If
        Return wordorder_str

    End Function

    ' ﾌﾟﾚﾋﾞｭｰで作成した印刷ボタンを登録
    Private Sub preview_Load(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The tool bar is taken by position as the second control of ppDialog. Its first item's
        ' image is reused for the new button.
        Dim tstrip As ToolStrip = TryCast(ppDialog.Controls(1), ToolStrip)
        ' Mono's preview has an older tool bar instead, whose own print button prints.
        If tstrip Is Nothing Then Return
        Dim timageBtn As System.Drawing.Image = tstrip.Items(0).Image
        tstrip.Items.RemoveAt(0)
        Dim tVs As ToolStripItem
        ' Add appends the new button with print_click as its click handler, and Insert at 0 then
        ' moves that same item to the front. print_start's error path relies on it being first,
        ' because it re-enables item 0.
        tVs = tstrip.Items.Add("", timageBtn, print_click)
        tstrip.Items.Insert(0, tVs)

    End Sub

    ' 印刷実行
    Private Sub print_start()
        ' direction_flg is cleared before each print run.
        direction_flg = 0
        Dim PrintSetup As PrintDocument
        Dim MyPD As New PrintDialog()

        ' PrintSetup starts as Nothing and is handed to GetPrintSettings. The dialog then uses
        ' whatever document it holds afterwards.
        PrintSetup = Nothing
        ' 印刷の設定を取得
        GetPrintSettings(PrintSetup)

        ' 印刷設定（Document）
        MyPD.Document = PrintSetup

        Try
            ' 印刷ダイアログ呼出し
            ' 印刷する時に終了FLG初期化
            If MyPD.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' PrintInitialize is set only when the user confirms, just before Print starts
                ' raising page events.
                PrintInitialize = True
                MyPD.Document.Print()
            End If
        Catch ex As Exception
            ' After any failure the message is shown, and item 0 of every tool bar in the preview,
            ' the print button placed there by preview_Load, is enabled again.
            MessageBox.Show(ex.Message, My.Resources.MSGBOX_TITLE_C, MessageBoxButtons.OK, MessageBoxIcon.Error)
            If (ppDialog IsNot Nothing) Then
                For Each tmpCtrl As Control In ppDialog.Controls
                    If TypeOf tmpCtrl Is ToolStrip Then
                        Dim tstrip As ToolStrip = TryCast(tmpCtrl, ToolStrip)
                        If tstrip IsNot Nothing Then
                            tstrip.Items(0).Enabled = True
                        End If
                    End If
                Next
            End If
        End Try

    End Sub

#End Region

    ' スタートフォーム表示処理
    Private Function ShowStartForm() As Boolean

        ' すでにスタートフォームが表示されている場合は中断する
        If IsNothing(_startform) Then
            ' The form and its four handlers are set up only when no start form exists.
            ' StartForm_FormClosed clears _startform, so a later call builds and wires a new one.
            _startform = New StartForm
            _startform.MdiParent = Me
            AddHandler _startform.StartFormResults, AddressOf StartFormResults
            AddHandler _startform.StartForm_ToolBarSetting, AddressOf StartForm_ToolBarSetting
            AddHandler _startform.InitializeToolBar, AddressOf InitializeToolBar
            AddHandler _startform.FormClosed, AddressOf StartForm_FormClosed
        End If

        ' Show, the title bar refresh and the menu update run on every call, whether the form is
        ' new or already exists. The function always returns True.
        _startform.Show()

        RefleshTitleBar() '     タイトルバー更新
        AllMenuCommandEnabled() ' メニューコマンド状態遷移

        Return True

    End Function

    ' スタートフォーム　処理選択時の処理
    Private Sub StartFormResults(ByVal Result As StartForm.StartFormResult)

        ' Routes the start form's choice. Each result value is handled at most once, and any other
        ' value does nothing.
        If Result = StartForm.StartFormResult.DataNew Then
            ' データ新規作成処理

            DataNew()

        ElseIf Result = StartForm.StartFormResult.Upload Then
            ' データアップロード処理

            If (ShowCommunicatinDialog(CommunicationDialog.CommunicationDialogType.Upload_Profile) = Windows.Forms.DialogResult.Cancel) Then
                ' A cancelled upload brings the start form back, so the user can choose again.
                ShowStartForm()
            End If

        ElseIf Result = StartForm.StartFormResult.FileOpen Then
            ' ファイルオープン処理

            If FileOpen() Then
                ' The profile form is opened only when FileOpen reports success.
                ShowProfileForm()
            End If

        ElseIf Result = StartForm.StartFormResult.Initialized Then
            ' データクリア処理
            InitializedProfileData()

        End If

    End Sub

    ' スタートフォーム　フォームクローズ後の処理
    Private Sub StartForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)

        ' Disposing and clearing the field lets ShowStartForm detect that no start form exists and
        ' create a new one next time.
        _startform.Dispose()
        _startform = Nothing

    End Sub

End Class
