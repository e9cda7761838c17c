Imports jp.co.welbetor.[is].LL50A.L5A_MNG

''' <summary>
''' GetPrintPage の各部の印刷(見出し、システム情報の行、パラメータの行、SP-PTNのSEG表)
''' </summary>
Partial Public Class Base
    Implements IL5A_PAR

    ''' <summary>SP-PTNグラフの高さ(行数)</summary>
    Private Const SPPTN_GRAPH_ROWS As Integer = 8

    ''' <summary>
    ''' 見出しを印刷する前の処理。プログラムメニューはグループ1(START)を通常の行で、
    ''' グループ2(SEG1)以降をSEG表の列で印刷する(intLineCount = グループ番号)。
    ''' SEG表が残りに入らない時は改ページの状態を保存して False を返す。
    ''' </summary>
    Private Function getPrintPage_MenuChange(ByVal menuPara As MenuParameter, ByRef bln_Pbreak As Boolean, ByRef intLineCount As Integer,
                                             ByVal GIdx As Integer, ByVal SIdx As Integer, ByVal DreIdx As Integer, ByVal MIdx As Integer,
                                             ByVal dregWidth As Integer, ByVal unitWidth As Integer, ByVal commentRowKeta As Integer,
                                             ByVal MenuNameLngMax As Integer, ByVal nameWidth As Integer, ByRef pbNo As Integer,
                                             ByVal yTop As Integer, ByVal yBottom As Integer, ByVal PIdx As Integer,
                                             ByVal gParaInfo() As GroupInformation, ByVal RFlg As Boolean, ByVal intDispLevlSw As Boolean,
                                             ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Boolean
        ' Only the program menu outside the system information section is printed with SEG table
        ' columns.
        Dim isProg As Boolean = Not intDispLevlSw AndAlso menuPara.MenuName = "PNO_MENU_PROG"
        ' Other menus, and START (group 1) of the program menu, are printed as normal rows.
        If Not isProg OrElse GIdx <= 1 Then
            ' SEG表の後は表の下から続ける
            If intLineCount > 1 Then
                ' Moves the line counter below the printed SEG table, rounding up and never moving
                ' it back. For example, with yTop 100, row height 20, table top 400 and 5 rows,
                ' the counter becomes at least 20.
                pbNo = Math.Max(pbNo, CInt(Math.Ceiling((_spptnSEGYPos + MenuNameLngMax * _spptnParamIndex - yTop) / MenuNameLngMax)))
            End If
            ' 0 marks normal-row printing, which other routines test through intLineCount.
            intLineCount = 0
            If isProg Then
                ' Loads _SPParam at START, before any SEG group. The print graph is built with
                ' zero geometry here, and getPrintPage_SPPTN_SEGHeader sets its positions later.
                GetSPParamList(menuPara, paraSheetData(SIdx).sheetIndex, DreIdx)
                _printSPGraphData = getSPGraphScallingParameter(0, 0, 0, 0, 0, 0)
            End If
            Return True
        End If

        ' Storing the group number lets each SEG group find its column. Group 2 is SEG1 and uses
        ' the first SEG column.
        intLineCount = GIdx
        ' Resetting the row index starts every SEG column at the table's first row.
        _spptnParamIndex = 0
        ' Only SEG1 sets the table position and checks whether it fits. Later groups reuse
        ' _spptnSEGYPos.
        If GIdx > 2 Then Return True

        ' SEG1: 題名、グラフ、列見出しの下からSEG表
        Dim y3 As Integer = yTop + MenuNameLngMax * pbNo + If(blnPageTopFlg, 0, MenuNameLngMax)
        ' The table body starts after the title row, 8 graph rows and the header row. For example,
        ' y3 300 with rows of 20 gives 500.
        _spptnSEGYPos = y3 + MenuNameLngMax * (SPPTN_GRAPH_ROWS + 2)
        Dim rows As Integer = If(_SPParam.Count > 1 AndAlso _SPParam(1) IsNot Nothing, _SPParam(1).Length, 0)
        ' The break is skipped when printing is already at the top of the page (pbNo = 0), which
        ' prevents endless page breaks. The saved counters let the next page resume at this SEG1
        ' group.
        If pbNo > 0 AndAlso _spptnSEGYPos + MenuNameLngMax * (rows + 1) >= yBottom Then
            intWritedSCnt = SIdx
            intWritedDcnt = DreIdx
            intWritedPCnt = PIdx
            intWritedGCnt = GIdx
            gParaInfoSave = gParaInfo
            RFlgSave = RFlg
            intWSystemCnt = MIdx
            SystemFlgSave = intDispLevlSw
            blnLoopflg = True
            e.HasMorePages = True
            bln_Pbreak = True
            blnPageTopFlg = True
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' 見出し(システム情報の題名、または「シート - メニュー - グループ」)を印刷する
    ''' </summary>
    Private Sub getPrintPage_PrintMenuTitle(ByVal strs() As Parameter, ByVal SIdx As Integer, ByVal DreIdx As Integer, ByVal x As Integer, ByVal y As Integer,
                                            ByVal GIdx As Integer, ByVal intLineCount As Integer, ByVal RFlg As Boolean,
                                            ByVal gParaInfo() As GroupInformation, ByVal intDispLevlSw As Boolean,
                                            ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim title As String
        If intDispLevlSw Then
            title = _printSystemTitle
        ElseIf intLineCount > 2 Then
            Return
        Else
            Dim menuPara As MenuParameter = strs(SIdx).menuPara(DreIdx)
            title = strs(SIdx).sheetName & " - " & GetMenuDispName(menuPara)
            If menuPara.MenuName = "PNO_MENU_PROG" Then
                title &= " - " & If(intLineCount = 2, SPPTN_SEG, SPPTN_START)
            ElseIf gParaInfo IsNot Nothing AndAlso UBound(gParaInfo) > 0 Then
                ' With the general group present, any GIdx above UBound(gParaInfo) is labelled
                ' "GroupR". For example, with UBound 3 and RFlg set, GIdx 4 prints "GroupR".
                title &= If(RFlg And GIdx > UBound(gParaInfo), " - GroupR", " - Group" & GIdx.ToString())
            End If
        End If
        ' The title is centred vertically in a row Cyousei_20 high.
        e.Graphics.DrawString(title, Font_DataArea, Brushes.Black, x, y + (Cyousei_20 - Font_DataArea.Height) / 2)
    End Sub

    ''' <summary>
    ''' システム情報の1行(折り返しの col 行目): 名称と値
    ''' </summary>
    Private Sub getPrintPage_SystemData(ByVal col As Integer, ByVal rect As Rectangle, ByVal nameLines() As String, ByVal valueLines() As String,
                                        ByVal curY As Integer, ByVal rowHeight As Integer, ByVal valueX As Integer,
                                        ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim y As Single = curY + (rowHeight - Font_DataArea.Height) / 2
        ' An index past either array's end prints nothing. This lets a name and a value that wrap
        ' to different line counts share rows.
        If nameLines IsNot Nothing AndAlso col <= UBound(nameLines) Then e.Graphics.DrawString(nameLines(col), Font_DataArea, Brushes.Black, rect.X + 2, y)
        If valueLines IsNot Nothing AndAlso col <= UBound(valueLines) Then e.Graphics.DrawString(valueLines(col), Font_DataArea, Brushes.Black, valueX + 2, y)
    End Sub

    ''' <summary>
    ''' パラメータの1行(折り返しの col 行目): 記号、名称、設定値(右寄せ)、単位
    ''' </summary>
    Private Sub getPrintPage_RowData(ByVal paraInfo As ParameterInfomation, ByVal markLines() As String, ByVal nameLines() As String,
                                     ByVal valueLines() As String, ByVal unitLines() As String, ByVal col As Integer,
                                     ByVal markX As Single, ByVal nameX As Single, ByVal valueX As Single, ByVal unitStartX As Single,
                                     ByVal unitX As Single, ByVal y As Single, ByVal sfR As StringFormat,
                                     ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        If markLines IsNot Nothing AndAlso col <= UBound(markLines) Then e.Graphics.DrawString(markLines(col), Font_DataArea, Brushes.Black, markX + 2, y)
        If nameLines IsNot Nothing AndAlso col <= UBound(nameLines) Then e.Graphics.DrawString(nameLines(col), Font_DataArea, Brushes.Black, nameX, y)
        ' The value is right-aligned through sfR so that it ends 4 units before the unit column
        ' starts.
        If valueLines IsNot Nothing AndAlso col <= UBound(valueLines) Then e.Graphics.DrawString(valueLines(col), Font_DataArea, Brushes.Black, unitStartX - 4, y, sfR)
        If unitLines IsNot Nothing AndAlso col <= UBound(unitLines) Then e.Graphics.DrawString(unitLines(col), Font_DataArea, Brushes.Black, unitX, y)
    End Sub

    ''' <summary>SEG表の列の左端と幅: 記号、名称、単位、SEG1..n</summary>
    Private Sub getPrintPage_SPPTN_Columns(ByVal x As Integer, ByVal width As Integer, ByVal dregWidth As Integer, ByVal unitWidth As Integer,
                                           ByRef markW As Integer, ByRef nameW As Integer, ByRef segW As Integer)
        ' The SEG count is at least 1, which avoids dividing by zero. For example, width 700,
        ' dregWidth 100, unitWidth 50 and 4 SEGs give mark 50, name 100 and SEG 125.
        Dim segCount As Integer = Math.Max(_SPParam.Count - 1, 1)
        markW = dregWidth \ 2
        nameW = dregWidth
        segW = (width - markW - nameW - unitWidth) \ segCount
    End Sub

    ''' <summary>
    ''' SEG表の見出し: SP-PTNグラフと列見出し(記号、名称、単位、SEG1..n)
    ''' </summary>
    Private Sub getPrintPage_SPPTN_SEGHeader(ByVal x As Integer, ByVal y3 As Integer, ByVal rowHeight As Integer, ByVal width As Integer,
                                             ByVal dregWidth As Integer, ByVal unitWidth As Integer, ByVal commentRowKeta As Integer,
                                             ByVal nameWidth As Integer, ByVal reportFont As Font, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim markW, nameW, segW As Integer
        getPrintPage_SPPTN_Columns(x, width, dregWidth, unitWidth, markW, nameW, segW)
        Dim segCount As Integer = _SPParam.Count - 1

        ' グラフ: DrawSPGraph の列幅の並び(0:行見出し=記号、1:名称、2:単位、3以降:SEG)で描く
        Dim graphTop As Integer = y3 + rowHeight
        Dim graphHeight As Integer = rowHeight * SPPTN_GRAPH_ROWS
        Dim graph As SPGraph = _printSPGraphData
        ' left is the offset of the first SEG column from x, and the graph's horizontal start uses
        ' the same value.
        Dim left As Integer = markW + nameW + unitWidth
        graph.DrawMinXPos = left
        graph.TotalDrawWidth = segW * segCount
        graph.DispScaleFontHeight = reportFont.Height
        ' The PRH and PRL positions are relative to the graph origin passed to DrawSPGraph, 10
        ' units inside its top and bottom edges.
        graph.PointPRH = New PointF(0, 10)
        graph.PointPRL = New PointF(0, graphHeight - 10)
        graph.DrawScaleHeight1 = CSng((graph.PointPRL.Y - graph.PointPRH.Y) / Math.Max(graph.PRH(0) - graph.PRL(0), 1))
        graph.DrawScaleHeight2 = CSng((graph.PointPRL.Y - graph.PointPRH.Y) / Math.Max(graph.PRH(1) - graph.PRL(1), 1))
        Dim colWidths(segCount + 3) As Integer
        colWidths(0) = markW
        colWidths(1) = nameW
        colWidths(2) = unitWidth
        Dim displayed(segCount + 2) As Boolean
        For i As Integer = 0 To segCount - 1
            colWidths(i + 3) = segW
            displayed(i + 2) = True
        Next
        e.Graphics.DrawRectangle(Pens.Black, x, graphTop, width, graphHeight)
        ' A configured color with alpha 0 falls back to red for loop 1 and blue for loop 2.
        Using pen1 As New Pen(If(_spptnLP1Color.A = 0, Color.Red, _spptnLP1Color), 2), pen2 As New Pen(If(_spptnLP2Color.A = 0, Color.Blue, _spptnLP2Color), 2)
            DrawSPGraph(graph, e.Graphics, pen1, pen2, reportFont, 2, 0, New Point(x, graphTop), colWidths, displayed)
        End Using

        ' 列見出し
        Dim y As Integer = graphTop + graphHeight
        Dim heads As New List(Of String)({My.Resources.DREGI_MARK, My.Resources.NAME, My.Resources.UNIT})
        Dim lefts As New List(Of Integer)({x, x + markW, x + markW + nameW})
        For i As Integer = 1 To segCount
            heads.Add(SPPTN_SEG & i.ToString())
            ' SEG i starts at x + left + segW * (i - 1). For example, with x 50, left 200 and segW
            ' 125, SEG2 starts at 375.
            lefts.Add(x + left + segW * (i - 1))
        Next
        e.Graphics.DrawRectangle(Pens.Black, x, y, width, rowHeight)
        For i As Integer = 0 To heads.Count - 1
            e.Graphics.DrawLine(Pens.Black, lefts(i), y, lefts(i), y + rowHeight)
            e.Graphics.DrawString(heads(i), reportFont, Brushes.Black, lefts(i) + 2, y + (rowHeight - reportFont.Height) / 2)
        Next
    End Sub

    ''' <summary>
    ''' SEG表の1行(折り返しは1行目だけ): SEG1(intLineCount=2)は記号、名称、単位も、その他はそのSEGの列の値だけを印刷する
    ''' </summary>
    Private Sub getPrintPage_SPPTN_SEG(ByVal paraInfo As ParameterInfomation, ByVal markLines() As String, ByVal nameLines() As String,
                                       ByVal valueLines() As String, ByVal unitLines() As String, ByVal x As Integer, ByVal rowHeight As Integer,
                                       ByVal width As Integer, ByVal dregWidth As Integer, ByVal unitWidth As Integer, ByVal commentRowKeta As Integer,
                                       ByVal col As Integer, ByVal reportFont As Font, ByVal intLineCount As Integer, ByVal sfR As StringFormat,
                                       ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Only the first wrapped line is printed. This return comes before the increment, so the
        ' row index moves once per parameter.
        If col > 0 Then Return
        Dim markW, nameW, segW As Integer
        getPrintPage_SPPTN_Columns(x, width, dregWidth, unitWidth, markW, nameW, segW)
        Dim y As Integer = _spptnSEGYPos + rowHeight * _spptnParamIndex
        Dim textY As Single = y + (rowHeight - reportFont.Height) / 2
        ' SEG1 draws the row frame and the mark, name and unit cells. Later groups add only their
        ' own column to rows already drawn.
        If intLineCount = 2 Then
            e.Graphics.DrawRectangle(Pens.Black, x, y, width, rowHeight)
            e.Graphics.DrawLine(Pens.Black, x + markW, y, x + markW, y + rowHeight)
            e.Graphics.DrawLine(Pens.Black, x + markW + nameW, y, x + markW + nameW, y + rowHeight)
            e.Graphics.DrawString(removeMARK_SPPTN_SEG(paraInfo.ParaMark), reportFont, Brushes.Black, x + 2, textY)
            e.Graphics.DrawString(paraInfo.ParaDispName, reportFont, Brushes.Black, x + markW + 2, textY)
            e.Graphics.DrawString(paraInfo.ParaUnit, reportFont, Brushes.Black, x + markW + nameW + 2, textY)
        End If
        ' Group g's column starts (g - 2) SEG widths after the label columns. For example, group 3
        ' starts one segW to the right.
        Dim segLeft As Integer = x + markW + nameW + unitWidth + segW * (intLineCount - 2)
        e.Graphics.DrawLine(Pens.Black, segLeft, y, segLeft, y + rowHeight)
        If valueLines IsNot Nothing AndAlso UBound(valueLines) >= 0 Then
            ' The value is right-aligned 2 units inside the column's right edge.
            e.Graphics.DrawString(valueLines(0), reportFont, Brushes.Black, segLeft + segW - 2, textY, sfR)
        End If
        ' The next parameter of the same group prints one row lower. getPrintPage_MenuChange
        ' resets this index for each group.
        _spptnParamIndex += 1
    End Sub

End Class
