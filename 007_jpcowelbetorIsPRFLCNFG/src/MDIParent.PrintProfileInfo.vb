' Draws printed pages that list profile command tables. PrintHeaderFooter draws the page title,
' file name, page number, two horizontal rules, the print date and a version string. It returns
' the vertical band between header and footer through headerEnd and footerStart.
' GetPrintPage_profileInfo fills that band with rows from targetCmdPages(page_index), starting at
' prf_index, and stops at the first row that would not fit. It then leaves prf_index and
' page_index pointing at where the next page must resume. The Print_Init_* routines reset these
' class-level cursors and flags, so one must run before the first page of a job.
Imports System.Text

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form

#Region "Print Function--------------------------------------------------"

    '*************************************************************************************************
    ' Method       : PrintHeaderFooter
    ' Action       : print header & footer
    '-------------------------------------------------------------------------------------------------
    ' Argument     : (I)e              :Printing Event Handle
    '              : (O)headerEnd      :header End Position
    '              : (O)footerStart    :footer Start Position
    ' Return Value : none
    ' NOTE         : none
    '*************************************************************************************************
    Private Sub PrintHeaderFooter(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByRef headerEnd As Integer, ByRef footerStart As Integer)
        ' The counter is incremented before it is drawn, so if it starts at 0 the first page
        ' prints as 1. It is never reset here, so it has to be cleared elsewhere between print
        ' jobs.
        _currentPage += 1 'Page Counter

        ' Left & Right Position
        Dim Left As Integer = e.MarginBounds.X + 40
        ' The drawing band runs from 40 px inside the left margin to 50 px inside the right
        ' margin. For example, with MarginBounds.X = 100 and Width = 650, Left is 140 and Right is
        ' 700.
        Dim Right As Integer = Left + e.MarginBounds.Width - 90

        Dim pageNo As String
        ' The pen and both fonts are created on every call and disposed at the end of the method.
        Dim pen As Pen = New Pen(Color.Black, 3)
        Dim topLefttitleFont As Font = New Font(Me.Font.Name, 8, FontStyle.Bold)
        Dim topRightFont As Font = New Font(Me.Font.Name, 5, FontStyle.Bold)

        Dim topLeftTextX As Integer = Left
        Dim topLeftTextY As Integer = e.MarginBounds.Y
        ' Header rows are stacked in title-font heights. With Y = 100 and a font height of 13,
        ' title 1 sits at 139, title 2 at 154 (one height plus 2 px lower) and the top rule at
        ' 170.
        Dim topLeftTitle1Y As Integer = topLeftTextY + topLefttitleFont.Height * 3
        Dim topLeftTitle2Y As Integer = topLeftTitle1Y + topLefttitleFont.Height * 1 + 2
        Dim topLineY As Integer = topLeftTextY + topLefttitleFont.Height * 4 + 18

        Dim bottomLeftTextX As Integer = Left
        Dim bottomLineHeight As Integer = e.MarginBounds.Y + e.MarginBounds.Height
        Dim bottomLineY As Integer = bottomLineHeight - topRightFont.Height * 4
        Dim bottomTextY As Integer = bottomLineHeight - topRightFont.Height * 3
        Dim bottomRightY As Integer = bottomLineHeight - topRightFont.Height * 2

        e.Graphics.DrawString(My.Resources.PRINT_PROFILE_TITLE, topLefttitleFont, Brushes.Black, topLeftTextX, topLeftTitle1Y)

        Dim fileName As String
        fileName = _prfstatus.FileName.ToString
        ' An empty file name is replaced by the default-name resource before printing.
        If fileName = String.Empty Then
            fileName = My.Resources.FILENAME_DEFAULT
        End If
        e.Graphics.DrawString(My.Resources.PRINT_FILE_NAME + fileName, topLefttitleFont, Brushes.Black, topLeftTextX, topLeftTitle2Y)


        ' Page Number
        pageNo = My.Resources.PRINT_HEADER_PAGE + _currentPage.ToString

        ' Calculate "pageNo" Strings Area
        Dim measure As System.Drawing.Size = TextRenderer.MeasureText(e.Graphics, pageNo, topLefttitleFont)
        ' The page number is right-aligned: its x is Right minus the measured text width.
        e.Graphics.DrawString(pageNo, topLefttitleFont, Brushes.Black, topLeftTextX + (Right - Left) - measure.Width, topLeftTitle2Y)

        e.Graphics.DrawLine(pen, topLeftTextX, topLineY, topLeftTextX + (Right - Left), topLineY)
        e.Graphics.DrawLine(pen, bottomLeftTextX, bottomLineY, bottomLeftTextX + (Right - Left), bottomLineY)

        e.Graphics.DrawString(_printDate, topRightFont, Brushes.Black, bottomLeftTextX, bottomTextY)
        ' The footer line is the resource text followed by " R" and whatever Common.GetVersion3
        ' returns for the application version.
        e.Graphics.DrawString(My.Resources.PRINT_FOOTER_PRFCNFG + String.Format(" R{0}", Common.GetVersion3(My.Application.Info.Version)), topRightFont, Brushes.Black, bottomLeftTextX, bottomRightY)
        ' headerEnd lies one title-font height below the top rule. footerStart lies one small-font
        ' height plus 5 px above the bottom rule. GetPrintPage_profileInfo uses these two values
        ' as the top of its table and the limit for fitting rows.
        headerEnd = topLineY + topLefttitleFont.Height
        footerStart = bottomLineY - topRightFont.Height - 5
        pen.Dispose()
        topLefttitleFont.Dispose()
        topRightFont.Dispose()
    End Sub

    ''' <summary>
    ''' Rebuilds the class-level hash from _l5adevicesheet.ConnectionInfo and restarts at row 0 of
    ''' table page 0, with direction_flg set to 0.
    ''' </summary>
    Private Sub Print_Init_ProfileInfo()

        ' create hash
        hash = CreateHashAdrDreg(_l5adevicesheet.ConnectionInfo, Nothing)

        prf_index = 0
        page_index = 0
        direction_flg = 0
        printend_flg = 0

    End Sub

    ''' <summary>
    ''' Does the same reset as Print_Init_ProfileInfo and also clears the bit/word indices, word_flg
    ''' and cclink_fixedIndex. Here direction_flg starts at 2 instead of 0.
    ''' </summary>
    Private Sub Print_Init_CCLink()

        ' create hash
        hash = CreateHashAdrDreg(_l5adevicesheet.ConnectionInfo, Nothing)

        prf_index = 0
        page_index = 0
        bit_index = 0
        word_index = 0
        direction_flg = 2
        printend_flg = 0
        word_flg = False
        cclink_fixedIndex = 0

    End Sub

    ''' <summary>
    ''' Resets the connection cursor and sets header_flg to 1.
    ''' </summary>
    Private Sub Print_Init_connection()
        connect_index = 0
        header_flg = 1
    End Sub

    ''' <summary>
    ''' Draws one page of the table for targetCmdPages(page_index): a title, a one-row column
    ''' header, then data rows starting at prf_index. A row grows to as many 20 px lines as its
    ''' longest wrapped cell needs. The hash parameter hides the class field of the same name, and
    ''' it maps a row's Address to a ModelDRegInfo.
    ''' </summary>
    Private Sub GetPrintPage_profileInfo(ByRef e As System.Drawing.Printing.PrintPageEventArgs, _
                                         ByVal headerEnd As Integer, ByVal footerStart As Integer, _
                                         ByVal targetCmdPages() As CommandTablePage, ByVal profile_title As String, _
                                         ByVal hash As Hashtable)
        'データ行の高さ
        Dim rowheight As Integer

        Dim topTitleFont As Font
        Dim limitBottom As Integer

        Dim Text_Left As Integer
        Dim Text_Right As Integer

        Dim i As Integer
        Dim u_wordposlines() As String
        Dim u_bitposAsteriskLines() As String
        Dim u_bitposlines() As String
        Dim u_adrLines() As String
        Dim u_paramLines() As String
        Dim u_signLines() As String
        Dim u_nameLines() As String
        Dim loop_endIndex As Integer
        Dim bitposAstr As String
        Dim bitposStr As String
        Dim adrStr As String
        Dim paramStr As String
        Dim signStr As String
        Dim nameStr As String
        Dim wordposBefore As Integer
        Dim param_information As Module_ProfileForm.ModelDRegInfo

        '----- ▼CL-DM&DI Profile Information Print ------------------- 2013.08.20

        'Area Setting(upper leftX Position)
        Text_Left = e.MarginBounds.X + 40
        ' Text_Left and Text_Right use the same 40/50 px insets as the header rules, so the table
        ' lines up with them.
        Text_Right = Text_Left + e.MarginBounds.Width - 90
        'Upper title Area Setting(font)
        Dim profileTopTitleFont As Font
        Dim line_pen As Pen
        line_pen = New Pen(Color.Black, 1)
        profileTopTitleFont = New Font(Me.Font.Name, 10, FontStyle.Regular)

        topTitleFont = profileTopTitleFont
        limitBottom = headerEnd

        '1column set 20(Height)
        rowheight = 20
        Dim top_backgColor As Brush
        'string write y position setting
        Dim str_topMargin As Integer
        Dim backcolor_count As Integer
        ' backcolor_count only carries headerEnd into the first text baseline calculation.
        backcolor_count = limitBottom

        Dim loopcount As Integer
        ' A loopcount of 1 marks the first row drawn on this page. That row always gets its
        ' word-position cells and a full-width top rule, even when its WordPos equals the previous
        ' row's.
        loopcount = 1

        Dim bottomLeftTextY As Integer
        Dim profileTitleX As Integer
        Dim bottomLineX As Single
        Dim wordposLine1 As Integer
        Dim wordposLine2 As Integer
        Dim bitposAsteriskLine As Integer
        Dim bitposLine As Integer
        Dim adrLine As Integer
        Dim paramLine As Integer

        top_backgColor = Brushes.LightGray
        ' Text is vertically centred in a 20 px row. With a font height of 16, the offset is
        ' CInt(10 - 8) = 2 px.
        str_topMargin = CInt(rowheight / 2 - topTitleFont.Height / 2)
        bottomLeftTextY = backcolor_count + str_topMargin
        ' One unit is a seventh of the table width. Columns take 0.7, 0.7, 0.7, 0.7, 1.3 and 1.0
        ' units, and the name column takes the remainder. For a width of 560 the unit is 80, the
        ' boundaries fall at +56, +112, +168, +224, +328 and +408, and the name column is 152 px
        ' wide.
        profileTitleX = CInt((Text_Right - Text_Left) / 7)
        bottomLineX = 0
        'Each strings output Position Setting
        wordposLine1 = Text_Left + CInt(profileTitleX * 0.7)
        wordposLine2 = wordposLine1 + CInt(profileTitleX * 0.7)
        bitposAsteriskLine = wordposLine2 + CInt(profileTitleX * 0.7)
        bitposLine = bitposAsteriskLine + CInt(profileTitleX * 0.7)
        adrLine = bitposLine + CInt(profileTitleX * 1.3)
        paramLine = adrLine + 1 * profileTitleX


        ' initialize
        u_wordposlines = Nothing
        u_bitposAsteriskLines = Nothing
        u_bitposlines = Nothing
        u_adrLines = Nothing
        u_paramLines = Nothing
        u_signLines = Nothing
        u_nameLines = Nothing

        i = 0
        loop_endIndex = 0
        bitposAstr = String.Empty
        bitposStr = String.Empty
        adrStr = String.Empty
        signStr = String.Empty
        paramStr = String.Empty
        nameStr = String.Empty
        wordposBefore = 0

        ' Get Line Number
        loop_endIndex = targetCmdPages(page_index).CommandTable.Count - 1

        ' Profile Title
        e.Graphics.DrawString(profile_title.Replace("@PAGE@", CStr(page_index + 1)), topTitleFont, Brushes.Black, Text_Left, bottomLeftTextY)
        limitBottom = limitBottom + rowheight
        bottomLeftTextY = limitBottom + str_topMargin

        ' Column Header Frame
        e.Graphics.DrawLine(line_pen, Text_Left, limitBottom, Text_Right, limitBottom)
        e.Graphics.DrawLine(line_pen, Text_Left, limitBottom, Text_Left, limitBottom + rowheight)
        e.Graphics.DrawLine(line_pen, Text_Right, limitBottom, Text_Right, limitBottom + rowheight)
        e.Graphics.DrawLine(line_pen, Text_Left, limitBottom + rowheight, Text_Right, limitBottom + rowheight)

        ' Column Header Text
        bottomLineX = Drawing_position(My.Resources.PRINT_BIT_ENTRY, Text_Left, wordposLine1, topTitleFont, 1)
        e.Graphics.DrawString(My.Resources.PRINT_BIT_ENTRY, topTitleFont, Brushes.Black, bottomLineX, bottomLeftTextY)
        e.Graphics.DrawLine(line_pen, wordposLine1, limitBottom, wordposLine1, limitBottom + rowheight)

        bottomLineX = Drawing_position(My.Resources.PRINT_WORD_POS, wordposLine1, wordposLine2, topTitleFont, 1)
        e.Graphics.DrawString(My.Resources.PRINT_WORD_POS, topTitleFont, Brushes.Black, bottomLineX, bottomLeftTextY)
        e.Graphics.DrawLine(line_pen, wordposLine2, limitBottom, wordposLine2, limitBottom + rowheight)

        bottomLineX = Drawing_position(My.Resources.PRINT_BIT_POS, wordposLine2, bitposAsteriskLine, topTitleFont, 1)
        e.Graphics.DrawString(My.Resources.PRINT_BIT_POS, topTitleFont, Brushes.Black, bottomLineX, bottomLeftTextY)
        e.Graphics.DrawLine(line_pen, bitposAsteriskLine, limitBottom, bitposAsteriskLine, limitBottom + rowheight)

        bottomLineX = Drawing_position(My.Resources.PRINT_ADDRESS, bitposAsteriskLine, bitposLine, topTitleFont, 1)
        e.Graphics.DrawString(My.Resources.PRINT_ADDRESS, topTitleFont, Brushes.Black, bottomLineX, bottomLeftTextY)
        e.Graphics.DrawLine(line_pen, bitposLine, limitBottom, bitposLine, limitBottom + rowheight)

        bottomLineX = Drawing_position(My.Resources.PRINT_PARAMETER, bitposLine, adrLine, topTitleFont, 1)
        e.Graphics.DrawString(My.Resources.PRINT_PARAMETER, topTitleFont, Brushes.Black, bottomLineX, bottomLeftTextY)
        e.Graphics.DrawLine(line_pen, adrLine, limitBottom, adrLine, limitBottom + rowheight)

        bottomLineX = Drawing_position(My.Resources.PRINT_PARAMETER_SIGN, adrLine, paramLine, topTitleFont, 1)
        e.Graphics.DrawString(My.Resources.PRINT_PARAMETER_SIGN, topTitleFont, Brushes.Black, bottomLineX, bottomLeftTextY)
        e.Graphics.DrawLine(line_pen, paramLine, limitBottom, paramLine, limitBottom + rowheight)

        bottomLineX = Drawing_position(My.Resources.PRINT_PARAMETER_NAME, paramLine, Text_Right, topTitleFont, 1)
        e.Graphics.DrawString(My.Resources.PRINT_PARAMETER_NAME, topTitleFont, Brushes.Black, bottomLineX, bottomLeftTextY)

        ' Data rows start directly below the header row.
        limitBottom = limitBottom + rowheight
        bottomLeftTextY = limitBottom + str_topMargin

        ' Panel Dwaw Start
        For i = prf_index To loop_endIndex  'i:CSV Row Index
            ' Select what Sequnc FixedInfo
            If (prf_index - 1 >= 0) Then
                ' Once prf_index is at least 1, including the first row of a continuation page,
                ' the previous row's WordPos is kept for grouping rows that share a word.
                wordposBefore = targetCmdPages(page_index).CommandTable(i - 1).WordPos
            End If
            ' Find model register information
            Dim param_info As ModelDRegInfo
            Dim param_default As New ModelDRegInfo
            ' A Hashtable returns Nothing for a missing key, so an unmatched Address falls back to
            ' an empty ModelDRegInfo.
            param_info = If(hash(targetCmdPages(page_index).CommandTable(i).Address) Is Nothing, param_default, CType(hash(targetCmdPages(page_index).CommandTable(i).Address), ModelDRegInfo))
            param_information = param_info

            ' Judge wordBit Status
            If (targetCmdPages(page_index).CommandTable(i).Type = 2) Then
                bitposAstr = "*"
            Else
                bitposAstr = My.Resources.Bar
            End If
            ' Judge bitposStr
            If (targetCmdPages(page_index).CommandTable(i).BitPos = CommandDefinitionTable.BITPOS_NONE) Then
                bitposStr = My.Resources.Bar
            Else
                bitposStr = targetCmdPages(page_index).CommandTable(i).BitPos.ToString()
            End If
            ' Judge Address Status
            If (targetCmdPages(page_index).CommandTable(i).Address = 64) Then
                adrStr = My.Resources.Bar
            Else
                adrStr = String.Format("{0:00}", targetCmdPages(page_index).CommandTable(i).Address)
            End If
            ' Pick Out signStr
            ' Check whether Register Information is created
            If param_info.Equals(New Module_ProfileForm.ModelDRegInfo()) Then
                signStr = String.Empty
                paramStr = String.Empty
            Else
                If (RegisterManager.FindRegIndexByKeyName(param_info.dRegShowList, targetCmdPages(page_index).CommandTable(i).KeyName) <> -1) Then
                    signStr = param_info.dRegShowList(RegisterManager.FindRegIndexByKeyName(param_info.dRegShowList, targetCmdPages(page_index).CommandTable(i).KeyName)).pMark.ToString
                Else
                    signStr = String.Empty
                End If
                ' Pick Out ParameterInfo
                If (RegisterManager.FindRegIndexByKeyName(param_info.dRegShowList, targetCmdPages(page_index).CommandTable(i).KeyName) <> -1) Then
                    paramStr = param_info.dRegShowList(RegisterManager.FindRegIndexByKeyName(param_info.dRegShowList, targetCmdPages(page_index).CommandTable(i).KeyName)).DregMark.ToString
                Else
                    paramStr = String.Empty
                End If
            End If

            ' Check CSV Line(ColumsHeader-Grey color Paint)
            If (targetCmdPages(page_index).CommandTable(i).IsFixed Or param_info.Equals(New Module_ProfileForm.ModelDRegInfo)) Then
                ' CSV Data
                ' Pick out rom code
                nameStr = My.Resources.ResourceManager.GetString(targetCmdPages(page_index).CommandTable(i).KeyName.ToString)
            Else
                If (RegisterManager.FindRegIndexByKeyName(param_info.dRegShowList, targetCmdPages(page_index).CommandTable(i).KeyName) <> -1) Then
                    nameStr = param_info.dRegShowList(RegisterManager.FindRegIndexByKeyName(param_info.dRegShowList, targetCmdPages(page_index).CommandTable(i).KeyName)).pName.ToString
                Else
                    nameStr = String.Empty
                End If
            End If

            ' The word position is always wrapped. The other cells are rewrapped only for rows
            ' that will show them, that is in detail mode or for non-fixed rows.
            Fit_Width(targetCmdPages(page_index).CommandTable(i).WordPos.ToString, CInt(wordposLine2 - wordposLine1), u_wordposlines, e)

            ' bitPosAstr Array Setting
            If (detail_flg Or targetCmdPages(page_index).CommandTable(i).IsFixed = False) Then
                Fit_Width(bitposAstr, CInt(wordposLine1 - Text_Left), u_bitposAsteriskLines, e)
                Fit_Width(bitposStr, CInt(bitposAsteriskLine - wordposLine2), u_bitposlines, e)
                Fit_Width(adrStr, CInt(bitposLine - bitposAsteriskLine), u_adrLines, e)
                ' signStr, which holds pMark, is wrapped into u_paramLines and drawn under the
                ' PRINT_PARAMETER heading. paramStr, which holds DregMark, goes into u_signLines
                ' under PRINT_PARAMETER_SIGN.
                Fit_Width(signStr, CInt(adrLine - bitposLine), u_paramLines, e)
                Fit_Width(paramStr, CInt(paramLine - adrLine), u_signLines, e)
                Fit_Width(nameStr, CInt(Text_Right - paramLine), u_nameLines, e)
            End If

            ' Compare Length String
            Dim lengths(6) As Integer

            lengths(1) = UBound(u_wordposlines) 'DupWord

            If (detail_flg Or targetCmdPages(page_index).CommandTable(i).IsFixed = False) Then
                lengths(0) = UBound(u_bitposAsteriskLines)
                lengths(2) = UBound(u_bitposlines)
                lengths(3) = UBound(u_adrLines)
                lengths(4) = UBound(u_paramLines)
                lengths(5) = UBound(u_signLines)
                lengths(6) = UBound(u_nameLines)
                ' Sort
                Array.Sort(lengths)
            End If

            ' Write CSV into Panel(Debug)
            Dim CsvTotal As Integer = lengths(UBound(lengths)) + 1
            Dim j As Integer = 0

            Dim str_top As Integer
            ' str_top is the top of the row's last line. The row is drawn only if that top is more
            ' than one rowheight above footerStart.
            str_top = limitBottom + rowheight * (CsvTotal - 1)

            ' Line Number Control
            If footerStart - rowheight > str_top Or prf_index > loop_endIndex Then
                ' Roop Write Start
                If detail_flg Or _
                    (targetCmdPages(page_index).CommandTable(i).BitPos = 0 Or targetCmdPages(page_index).CommandTable(i).BitPos = CommandDefinitionTable.BITPOS_NONE Or targetCmdPages(page_index).CommandTable(i).IsFixed = False) Then


                    ' Paint CSV Head Column(defoult:RADAR Display)
                    If (targetCmdPages(page_index).CommandTable(i).IsFixed) Then
                        ' Fixed rows are shaded light grey over their full width and wrapped
                        ' height.
                        e.Graphics.FillRectangle(top_backgColor, Text_Left, limitBottom, Text_Right - Text_Left, rowheight * CsvTotal)
                    End If

                    ' Word-position and bit-entry cells are drawn only when WordPos changes, or on
                    ' the first drawn row of the page, so consecutive rows of one word appear
                    ' merged.
                    If (targetCmdPages(page_index).CommandTable(i).WordPos <> wordposBefore) Or loopcount = 1 Then
                        If (detail_flg Or targetCmdPages(page_index).CommandTable(i).IsFixed = False) Then
                            'set bitposAsterisk start point string array list.(from (input) string)
                            bottomLineX = Drawing_position(bitposAstr, Text_Left, wordposLine1, topTitleFont, 1)
                            Rtn_point(e, u_bitposAsteriskLines, Text_Left, wordposLine1, topTitleFont, line_pen, limitBottom, bottomLeftTextY, bottomLineX)
                        End If

                        'set wordpos start point string array list.(from (input) string)
                        bottomLineX = Drawing_position(targetCmdPages(page_index).CommandTable(i).WordPos.ToString, wordposLine1, wordposLine2, topTitleFont, 2)
                        Rtn_point(e, u_wordposlines, wordposLine1, wordposLine2, topTitleFont, line_pen, limitBottom, bottomLeftTextY, bottomLineX)

                    End If

                    If (detail_flg Or targetCmdPages(page_index).CommandTable(i).IsFixed = False) Then
                        ' Drawing start position

                        If (bitposStr = My.Resources.Bar) Then
                            'set bitposStr start point string array list.(from (input) string)
                            bottomLineX = Drawing_position(bitposStr, wordposLine2, bitposAsteriskLine, topTitleFont, 1)
                            Rtn_point(e, u_bitposlines, wordposLine2, bitposAsteriskLine, topTitleFont, line_pen, limitBottom, bottomLeftTextY, bottomLineX)
                        Else
                            'set bitposStr start point string array list.(from (input) string)
                            bottomLineX = Drawing_position(bitposStr, wordposLine2, bitposAsteriskLine, topTitleFont, 2)
                            Rtn_point(e, u_bitposlines, wordposLine2, bitposAsteriskLine, topTitleFont, line_pen, limitBottom, bottomLeftTextY, bottomLineX)
                        End If

                        ' Drawing start position
                        If (adrStr = My.Resources.Bar) Then
                            'set adrStr start point string array list.(from (input) string)
                            bottomLineX = Drawing_position(adrStr, bitposAsteriskLine, bitposLine, topTitleFont, 1)
                            Rtn_point(e, u_adrLines, bitposAsteriskLine, bitposLine, topTitleFont, line_pen, limitBottom, bottomLeftTextY, bottomLineX)
                        Else
                            'set adrStr start point string array list.(from (input) string)
                            bottomLineX = Drawing_position(adrStr, bitposAsteriskLine, bitposLine, topTitleFont, 2)
                            Rtn_point(e, u_adrLines, bitposAsteriskLine, bitposLine, topTitleFont, line_pen, limitBottom, bottomLeftTextY, bottomLineX)
                        End If

                        'set paramSignStr start point string array list.(from (input) string)
                        Rtn_point(e, u_paramLines, bitposLine, adrLine, topTitleFont, line_pen, limitBottom, bottomLeftTextY, bitposLine)

                        'set paramStr start point string array list.(from (input) string)
                        Rtn_point(e, u_signLines, adrLine, paramLine, topTitleFont, line_pen, limitBottom, bottomLeftTextY, adrLine)

                        'set nameStr start point string array list.(from (input) string)
                        Rtn_point(e, u_nameLines, paramLine, Text_Right, topTitleFont, line_pen, limitBottom, bottomLeftTextY, paramLine)

                    End If
                    'Next Line Load(CSV row check)
                    If (targetCmdPages(page_index).CommandTable(i).WordPos <> wordposBefore) Or loopcount = 1 Then
                        ' A new word gets a full-width rule above it. A continuation of the same
                        ' word gets a rule only from wordposLine2 rightward, which leaves the
                        ' first two columns open.
                        loopcount = 0
                        'Line Drawing(OVV Line)
                        e.Graphics.DrawLine(line_pen, Text_Left, limitBottom, Text_Right, limitBottom)
                    Else
                        'Line Drawing(wordPos difference Line)
                        e.Graphics.DrawLine(line_pen, wordposLine2, limitBottom, Text_Right, limitBottom)
                    End If
                    ' Drawing CSV HeaderLine
                    ' Left Vertical Line
                    e.Graphics.DrawLine(line_pen, Text_Left, limitBottom, Text_Left, limitBottom + rowheight * CsvTotal)
                    e.Graphics.DrawLine(line_pen, wordposLine1, limitBottom, wordposLine1, limitBottom + rowheight * CsvTotal)
                    e.Graphics.DrawLine(line_pen, wordposLine2, limitBottom, wordposLine2, limitBottom + rowheight * CsvTotal)
                    e.Graphics.DrawLine(line_pen, bitposAsteriskLine, limitBottom, bitposAsteriskLine, limitBottom + rowheight * CsvTotal)
                    e.Graphics.DrawLine(line_pen, bitposLine, limitBottom, bitposLine, limitBottom + rowheight * CsvTotal)
                    e.Graphics.DrawLine(line_pen, adrLine, limitBottom, adrLine, limitBottom + rowheight * CsvTotal)
                    e.Graphics.DrawLine(line_pen, paramLine, limitBottom, paramLine, limitBottom + rowheight * CsvTotal)

                    ' Right Vertical Line
                    e.Graphics.DrawLine(line_pen, Text_Right, limitBottom, Text_Right, limitBottom + rowheight * CsvTotal)

                    ' Move Next Address_line
                    limitBottom = limitBottom + rowheight * CsvTotal
                    bottomLeftTextY = bottomLeftTextY + rowheight * CsvTotal
                End If
                ' Increase prf_index
                prf_index = prf_index + 1
                'exceed print Page Area
            Else
                'Underline Drawing
                e.Graphics.DrawLine(line_pen, Text_Left, limitBottom, Text_Right, limitBottom)
                Exit For
            End If
        Next

        ' Once all rows of this table page are consumed, it is closed and the cursor moves to row
        ' 0 of the next table page.
        If prf_index > loop_endIndex Then
            'end Drawing Line
            e.Graphics.DrawLine(line_pen, Text_Left, limitBottom, Text_Right, limitBottom)
            'Next Page Movement
            page_index = page_index + 1
            prf_index = 0
        End If
        line_pen.Dispose()
        profileTopTitleFont.Dispose()
        ' page_index Roop Setting
        If (page_index > 3) Then
            page_index = 0
            printend_flg = printend_flg + 1
            direction_flg = direction_flg + 1
        Else
            Return
        End If
    End Sub

#End Region

End Class
