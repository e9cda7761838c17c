' Keeps one page of command definition rows in a list and edits it in place. A row is either a
' single word entry or part of a block of 16 bit entries that share one WordPos and have BitPos 0
' to 15, and most editing methods assume that block layout and rows kept in word order.
' ChangeParaType, InsertRow and DeleteRow rewrite blocks and renumber WordPos so the page keeps
' its word count, with getSelectionWordCount and ExistDelData sizing those edits. SortOfData
' reorders the list, ConvertCCLink rebuilds it into a CC-Link layout, and GetBytes writes it into
' one 32768-byte page image. Every method works on the one list in _commandtable, which the
' CommandTable property hands out by reference.
Imports jp.co.welbetor.[is].PRFLCNFG.CommandDefinitionTable

'============================================================================
'CLASS:Command Table Page
'
'----------------------------------------------------------------------------
Public Class CommandTablePage
    Implements ICloneable


#Region " Variables and Const "
    ''' <summary>
    ''' The page's rows. The property returns this same list, so callers that edit it edit the page.
    ''' Initialize, Clone and SortOfData put a new list here, so a reference taken earlier then no
    ''' longer follows the page.
    ''' </summary>
    Private _commandtable As List(Of CommandDefinitionTable)

    ''' <summary>
    ''' Length of the buffer GetBytes returns: 32768 bytes, all set to &amp;HFF before data is
    ''' written.
    ''' </summary>
    Private Const PAGE_SIZE As Integer = 32768
    ''' <summary>
    ''' ExistDelData and InsertRow leave out fixed bit rows whose WordPos is above this value when
    ''' they work out where the editable bit rows end.
    ''' </summary>
    Public Const CCLINK_FIXED2_WORDPOS As Integer = 3  'cclinkに使用する固定２個所ワード位置数

#End Region

#Region " Properties "
    Public Property CommandTable() As List(Of CommandDefinitionTable)
        Get
            Return _commandtable
        End Get
        Set(ByVal value As List(Of CommandDefinitionTable))
            _commandtable = value
        End Set
    End Property

#End Region
    ''' <summary>
    ''' コマンド定義テーブルを初期化する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Initialize()
        ' Puts a new empty list here rather than clearing the old one. Lists handed out earlier by
        ' CommandTable keep their rows.
        _commandtable = New List(Of CommandDefinitionTable)
    End Sub
    ''' <summary>
    ''' データ型を変換する
    ''' </summary>
    ''' <param name="rowIndex">取得するインデックス位置</param>
    ''' <param name="changedValue">true:ワードをビットに変換　false:ビットをワードに変換</param>
    ''' <param name="currentRowIndex">見つかった位置　参照渡し</param>
    ''' <remarks></remarks>
    Public Sub ChangeParaType(ByVal rowIndex As Integer, ByVal changedValue As Boolean, Optional ByRef currentRowIndex As Integer = 0)
        ' The row is cloned first because both branches remove the original row from the table
        ' before the new rows are built from its values.
        Dim cmdData As CommandDefinitionTable = CType(CommandTable(rowIndex).Clone(), CommandDefinitionTable)
        ' Defaults to rowIndex; the bit-to-word branch moves it back to the first row of the
        ' block, and the caller reads the result through the ByRef parameter.
        currentRowIndex = rowIndex
        If changedValue Then    'ワードからビットへの変換ならば
            CommandTable.RemoveAt(rowIndex)
            ' The one word row is replaced in place by 16 bit rows with BitPos 0 to 15, so the
            ' rows after it move down by 15 positions.
            CommandTable.InsertRange(rowIndex, createBitParaList(cmdData))
        Else    'ビットからワードへの変換なら
            ' Counts the rows of the same word that come before rowIndex. Example: a bit block at
            ' indices 4 to 19 with WordPos 2 and rowIndex 10 gives six earlier rows, so
            ' currentRowIndex becomes 4, the first row of the block.
            For i As Integer = 0 To rowIndex - 1
                If CommandTable(i).WordPos = cmdData.WordPos Then currentRowIndex -= 1
            Next

            ' Removes every row in the table that has this WordPos, whatever its type, before one
            ' word row is put where the block started.
            CommandTable.RemoveAll(Function(cmdData2) cmdData2.WordPos = cmdData.WordPos)
            CommandTable.Insert(currentRowIndex, createWordPara(cmdData))
        End If
    End Sub
    ''' <summary>
    ''' Builds the 16 bit rows for one word. Each row comes from Initialize with Area, Page and
    ''' WordPos copied from the source and BitPos set to its index. Its other fields keep their
    ''' Initialize values.
    ''' </summary>
    Private Function createBitParaList(ByVal cmdData As CommandDefinitionTable) As CommandDefinitionTable()
        Dim insNewCmd(15) As CommandDefinitionTable

        For i As Integer = 0 To 15
            insNewCmd(i) = New CommandDefinitionTable
            insNewCmd(i).Initialize()
            insNewCmd(i).Area = cmdData.Area        '領域をコピー
            insNewCmd(i).Page = cmdData.Page  'ページをコピー
            insNewCmd(i).Type = CommandDefineTypes.Bit  'データタイプビット
            insNewCmd(i).BitPos = CByte(i)              '値はインデックス
            insNewCmd(i).WordPos = cmdData.WordPos      'ワードをコピー
        Next

        Return insNewCmd
    End Function
    ''' <summary>
    ''' Builds one word row with the source's Area, Page and WordPos. BitPos keeps its Initialize
    ''' value.
    ''' </summary>
    Private Function createWordPara(ByVal cmdData As CommandDefinitionTable) As CommandDefinitionTable
        Dim insNewCmd As New CommandDefinitionTable

        insNewCmd.Initialize()
        insNewCmd.Area = cmdData.Area        '領域をコピー
        insNewCmd.Page = cmdData.Page  'ページをコピー
        insNewCmd.Type = CommandDefineTypes.Word 'データタイプワード
        insNewCmd.WordPos = cmdData.WordPos     'ワード位置
        Return insNewCmd
    End Function
    ''' <summary>
    ''' 削除対象のコマンド定義にデータが存在するか確認
    ''' </summary>
    ''' <param name="startRow">開始位置</param>
    ''' <param name="targetRange">対象数</param>
    ''' <param name="checkType">チェックするタイプ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExistDelData(ByVal startRow As Integer, ByVal targetRange As Integer, ByVal checkType As CommandDefineTypes) As Boolean
        ' Sets how many words to check from the end of the table: the number of words the
        ' selection spans, or targetRange itself when startRow is negative.
        Dim wordEndPos As Integer = getSelectionWordCount(startRow, targetRange)   'ワード間隔をカウント

        Dim tmpTable As List(Of CommandDefinitionTable) = CommandTable
        ' Scanning starts at the last row. For a bit check, only bit rows are scanned, and the
        ' count of fixed bit rows past word 3 is taken off the end, as if those rows sit last.
        Dim iloopCount As Integer = tmpTable.Count - 1  'ループカウンタを設定
        If checkType = CommandDefineTypes.Bit Then  'bit型が選択されてたならば
            tmpTable = CommandTable.Where(Function(bitItem) bitItem.Type = CommandDefineTypes.Bit).ToList    'bit列のみに絞り込む
            Dim tmpTable2 As List(Of CommandDefinitionTable) = tmpTable.Where(Function([fixed]) [fixed].IsFixed And [fixed].WordPos > CCLINK_FIXED2_WORDPOS).ToList  '2つとも固定の場合
            iloopCount = tmpTable.Count - tmpTable2.Count - 1    '対象のループの最終位置を取得
        End If

        Dim isExist As Boolean = False

        ' The loop counter i is not used. iloopCount is the index that moves backward through
        ' tmpTable, one row per word row or up to 16 rows per bit block.
        For i As Integer = iloopCount To 0 Step -1  'テーブル件数分ループ
            If tmpTable(iloopCount).Type = CommandDefineTypes.Bit Then   '対象がbit型のブロックならば
                ' Walks down through one bit block and stops at the first row that holds a
                ' command. wordEndPos only drops once the whole block has been looked at.
                For xByte As Integer = 15 To 0 Step -1
                    If tmpTable(iloopCount).IsExistCommand Then
                        isExist = True
                        Exit For
                    Else
                        iloopCount -= 1 'ループカウンタを一つ下げる
                    End If
                Next
                wordEndPos -= 1 'ワード処理をしたら-1する

            Else
                If tmpTable(iloopCount).IsExistCommand Then
                    isExist = True
                    Exit For
                Else
                    iloopCount -= 1 'ループカウンタを一つ下げる
                    wordEndPos -= 1 'ワード処理をしたら-1する
                End If
            End If
            ' Stops once as many words as the selection spans have been checked from the end.
            ' Example: a two-word selection checks only the last two words of the scanned rows, so
            ' True means inserting or shifting that many words would push out rows that hold data.
            If wordEndPos <= 0 Or isExist = True Then   'ワード分終わったら
                Exit For
            End If

        Next
        Return isExist
    End Function
    ''' <summary>
    ''' コマンド定義テーブルにデータを追加
    ''' </summary>
    ''' <param name="insertIndex">挿入する位置</param>
    ''' <param name="insertRange">挿入する数</param>
    ''' <param name="insertType">挿入する書式</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InsertRow(ByVal insertIndex As Integer, ByVal insertRange As Integer, ByVal insertType As CommandDefineTypes, ByVal sortType As Integer) As Boolean
        ' Number of words being inserted, taken from the selection (see getSelectionWordCount).
        Dim wordCount As Integer = getSelectionWordCount(insertIndex, insertRange)

        'ワードを取得
        Dim fixedofword As New List(Of Byte)

        ' Collects the distinct WordPos values of the selected rows, walking from the last
        ' selected row up to the first, so index 0 holds the last selected word.
        For i As Integer = insertIndex + insertRange - 1 To insertIndex Step -1
            If Not fixedofword.Contains(CommandTable.Item(i).WordPos) Then
                fixedofword.Add(CommandTable.Item(i).WordPos)
            End If
        Next


        Dim tmpTable As List(Of CommandDefinitionTable) = CommandTable
        Dim iloopCount As Integer = tmpTable.Count - 1  'ループカウンタを設定
        Dim wordEndPos As Integer
        Dim addRow As Integer = 0
        If insertType = CommandDefineTypes.Bit Then     'タイプを決定
            tmpTable = CommandTable.Where(Function(bitItem) bitItem.Type = CommandDefineTypes.Bit).ToList    'bit列のみに絞り込む
            Dim tmpTable2 As List(Of CommandDefinitionTable) = tmpTable.Where(Function([fixed]) [fixed].IsFixed And [fixed].WordPos > CCLINK_FIXED2_WORDPOS).ToList  '2つとも固定の場合
            iloopCount = tmpTable.Count - tmpTable2.Count - 1    '対象のループの最終位置を取得
            ' For bit inserts, addRow keeps the last index of the editable bit rows. The
            ' renumbering at the end then stops there, so fixed bit rows after it keep their
            ' WordPos.
            addRow = iloopCount
        End If
        wordEndPos = wordCount

        Dim delordward As New List(Of Byte)
        ' Area and Page for the new rows come from the last row in range, read before anything is
        ' removed.
        Dim tmparea As Byte = tmpTable(iloopCount).Area
        Dim tmppage As Byte = tmpTable(iloopCount).Page
        ' Removes wordCount words from the end of the range so the page keeps its size. delordward
        ' records the freed WordPos values from last to first.
        For i As Integer = iloopCount To 0 Step -1  'テーブル件数分ループ
            If Not delordward.Contains(tmpTable(iloopCount).WordPos) Then
                delordward.Add(tmpTable(iloopCount).WordPos)
            End If

            If tmpTable(iloopCount).Type = CommandDefineTypes.Bit Then   '対象がbit型のブロックならば
                ' A bit row here is the last of its block, so the 16 rows ending at iloopCount are
                ' removed together.
                CommandTable.RemoveRange(iloopCount - 15, 16)
                iloopCount -= 16
                wordEndPos -= 1 'ワード処理をしたら-1する
            Else
                ' For word inserts tmpTable is the same list as CommandTable, so this removes from
                ' the page itself.
                tmpTable.RemoveAt(iloopCount)
                iloopCount -= 1 'ループカウンタを一つ下げる
                wordEndPos -= 1 'ワード処理をしたら-1する
            End If
            If wordEndPos <= 0 Then 'ワード分終わったら
                Exit For
            End If
        Next

        'ワードの後ろに追加
        Dim add As Integer = insertIndex
        ' Walks the recorded positions from the end of the list back to index 0, so the earliest
        ' word goes in first. add then moves past that word so each later word follows it.
        For i As Integer = delordward.Count - 1 To 0 Step -1  'ワード分繰り返し
            If insertType = CommandDefineTypes.Bit Then '選択タイプがbitならば
                For bitCount As Integer = 0 To 15
                    Dim insNewCmd As New CommandDefinitionTable
                    ' With sortType 0 the new rows take the selected rows' WordPos and the
                    ' renumbering below shifts everything after them. Otherwise they reuse the
                    ' WordPos values freed at the end of the table, and nothing is renumbered.
                    If sortType = 0 Then
                        insNewCmd.WordPos = fixedofword(i)
                    Else
                        insNewCmd.WordPos = delordward(i)       'ワード位置
                    End If
                    insNewCmd.BitPos = CByte(bitCount)          'ビット位置
                    insNewCmd.Area = tmparea                          'Area
                    insNewCmd.Page = tmppage        'ページ
                    insNewCmd.Type = CommandDefineTypes.Bit     'ビットタイプ
                    CommandTable.Insert(add + bitCount, insNewCmd)
                Next
            Else
                Dim insNewCmd As New CommandDefinitionTable
                If sortType = 0 Then
                    insNewCmd.WordPos = fixedofword(i)
                Else
                    insNewCmd.WordPos = delordward(i)       'ワード位置
                End If
                insNewCmd.Area = tmparea                          'Area
                insNewCmd.Page = tmppage        'ページ
                insNewCmd.Type = CommandDefineTypes.Word    'ワードタイプ
                CommandTable.Insert(add, insNewCmd)
            End If
            add += If(insertType = CommandDefineTypes.Bit, 16, 1)
        Next


        ' Example for sortType 0: word rows at indices 5 and 6 with WordPos 5 and 6 are selected.
        ' Two rows with WordPos 5 and 6 are inserted at 5, and every row from index 7 to the end
        ' gets 2 added, so the old rows become WordPos 7 and 8.
        If sortType = 0 Then
            Dim addnewsort As Integer = wordCount
            If insertType = CommandDefineTypes.Bit Then '選択タイプがbitならば
                ' A bit word takes 16 rows, so renumbering starts 16 rows per inserted word past
                ' insertIndex and stops at addRow.
                addnewsort = wordCount * 16
            Else
                addRow = CommandTable.Count - 1
            End If
            'alias現在の数+追加数
            For no As Integer = insertIndex + addnewsort To addRow
                CommandTable.Item(no).WordPos += CByte(wordCount)
            Next
        End If
        ' Always returns True.
        Return True
    End Function
    ''' <summary>
    ''' コマンド定義テーブルからデータを削除
    ''' </summary>
    ''' <param name="deleteItem">削除するコマンド定義</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteRow(ByVal deleteItem As CommandDefinitionTable, _
                              ByRef delwordcount As Integer, _
                              ByVal addType As CommandDefineTypes) As Boolean
        '固定判定
        If deleteItem.Type = 2 AndAlso deleteItem.BitPos > 0 Then
            ' For a bit block, only the row with BitPos 0 does the deletion. The calls for the
            ' other 15 rows of the block return at once.
            Return True
        End If
        ' delwordcount counts words already deleted in this batch, and each deletion has moved
        ' later words down by one. Example: deleting words 3 and 7 in that order turns the second
        ' item's 7 into 6. This changes the caller's object, and items have to be passed in
        ' ascending word order.
        deleteItem.WordPos -= CByte(delwordcount)

        ' Every row with the adjusted WordPos is removed. Area and Page for the replacement rows
        ' are taken from the first of them.
        Dim selItems As List(Of CommandDefinitionTable) = CommandTable.Where(Function(item) item.WordPos = deleteItem.WordPos).ToList

        Dim addworid As Byte = selItems(0).Area
        Dim addpage As Byte = selItems(0).Page
        For i As Integer = 0 To selItems.Count - 1
            CommandTable.Remove(selItems(i))

        Next
        delwordcount = delwordcount + 1

        Dim maxWordPos As Byte = 0  '最大ワード位置を格納　初期値は適合しないように0
        Dim addproc As Integer = 1
        If addType = CommandDefineTypes.Bit Then    '選択タイプがbit
            ' The non-fixed bit row with the highest WordPos is found before the shift. Because it
            ' is the same object, reading its WordPos afterwards gives the shifted value.
            addproc = 16

            '削除したワード位置の次に出てくるbitコマンドのワード位置を取得
            Dim addcount As CommandDefinitionTable = CommandTable.Where(Function(bit) bit.Type = 2 And bit.IsFixed = False).OrderByDescending(Function(ord) ord.WordPos).First
            '1つ削除してシフト
            For Irowcount As Integer = 0 To CommandTable.Count - 1
                ' Only non-fixed bit rows above the deleted word move down one, so fixed bit rows
                ' keep their positions.
                If CommandTable(Irowcount).WordPos > deleteItem.WordPos AndAlso _
                   CommandTable(Irowcount).Type = 2 And CommandTable(Irowcount).IsFixed = False Then
                    CommandTable(Irowcount).WordPos -= 1
                End If
            Next
            maxWordPos = addcount.WordPos           'ワード位置を最大ワード位置に代入
        Else
            ' Moves every row above the deleted word down one and tracks the highest WordPos after
            ' the shift. Example: words 0 to 9 with word 4 deleted become 0 to 8, and the new word
            ' goes at 9.
            For Iloopcount = 0 To CommandTable.Count - 1
                If CommandTable(Iloopcount).WordPos > deleteItem.WordPos Then
                    CommandTable(Iloopcount).WordPos -= 1
                End If
                If maxWordPos < CommandTable(Iloopcount).WordPos Then
                    maxWordPos = CommandTable(Iloopcount).WordPos
                End If

            Next
        End If

        '追加するワード位置より1つ大きいワード位置ごとに、
        '削除した個数分または、bitパラメータの追加数分、追加する。
        For insertCount As Integer = 0 To addproc - 1
            Dim newData As New CommandDefinitionTable
            If addType = CommandDefineTypes.Bit Then
                newData.BitPos = CByte(insertCount)
            End If

            ' Appends one row, or 16 bit rows with BitPos 0 to 15, one word past the highest
            ' position. The page keeps its word count and the gap moves to the end.
            newData.WordPos = CByte(maxWordPos + 1)
            newData.Type = CByte(addType)
            newData.Area = addworid
            newData.Page = addpage

            CommandTable.Add(newData)
        Next

        Return True
    End Function
    ''' <summary>
    ''' １ページ内で必要なワード数を取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPageWordCount(ByVal fixedType As GetFixedType) As Integer
        ' Words needed equal word rows, plus two per double word, plus one per 16 bit rows.
        ' Example: 3 words, 1 double word and 32 bit rows give 3 + 2 + 2 = 7.
        Dim ret As Integer = 0
        Dim bitCount As Integer = getCommandTypeCount(CommandDefineTypes.Bit, fixedType)    'ビットパラメータの数
        Dim wordCount As Integer = getCommandTypeCount(CommandDefineTypes.Word, fixedType)  'ワードパラメータの数
        Dim dWordCount As Integer = getCommandTypeCount(CommandDefineTypes.DoubleWord, fixedType)   'ロングパラメータの数

        ret += wordCount
        ret += dWordCount * 2
        ret += bitCount \ 16
        Return ret
    End Function
    ''' <summary>
    ''' 対象定義の個数を取得する
    ''' </summary>
    ''' <param name="cmdType">検索するデータタイプ</param>
    ''' <param name="fixedType">検索するFix</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getCommandTypeCount(ByVal cmdType As CommandDefineTypes, ByVal fixedType As GetFixedType) As Integer
        Dim ret As Integer = 0
        For i As Integer = 0 To _commandtable.Count - 1
            If _commandtable(i).Type = cmdType Then
                ' GetFixedType.all counts every row of the type; GetFixedType.fixed counts only
                ' rows with IsFixed set.
                If fixedType = GetFixedType.all Then
                    ret += 1
                ElseIf fixedType = GetFixedType.fixed AndAlso _commandtable(i).IsFixed Then
                    ret += 1
                End If

            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' クローンを取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        ' The copy gets its own list filled with each row's Clone result, so adding or removing
        ' rows in the copy leaves this page's list alone.
        Dim ret As New CommandTablePage
        ret._commandtable = New List(Of CommandDefinitionTable)
        For i As Integer = 0 To _commandtable.Count - 1
            ret._commandtable.Add(CType(_commandtable(i).Clone, CommandDefinitionTable))
        Next
        Return ret
    End Function
    ''' <summary>
    ''' 並び替えを行います。（指定された列に対し昇順）
    ''' </summary>
    ''' <param name="sortCol">並び替えの列（定数）</param>
    ''' <remarks></remarks>
    Public Sub SortOfData(ByVal sortCol As SortColumn)
        Select Case sortCol
            Case SortColumn.wordPos
                ' Every sort puts rows with IsFixed True first, since True sorts above False when
                ' descending. The named key comes next, then WordPos and BitPos to break ties.
                _commandtable = _commandtable.OrderByDescending(Function(cmdData) cmdData.IsFixed).ThenBy(Function(cmdData) cmdData.WordPos).ThenBy(Function(cmdData) cmdData.BitPos).ToList

            Case SortColumn.address_Asc
                _commandtable = _commandtable.OrderByDescending(Function(cmdData) cmdData.IsFixed).ThenBy(Function(cmdData) cmdData.Address).ThenBy(Function(cmdData) cmdData.WordPos).ThenBy(Function(cmdData) cmdData.BitPos).ToList

            Case SortColumn.address_Desc
                _commandtable = _commandtable.OrderByDescending(Function(cmdData) cmdData.IsFixed).ThenByDescending(Function(cmdData) cmdData.Address).ThenBy(Function(cmdData) cmdData.WordPos).ThenBy(Function(cmdData) cmdData.BitPos).ToList

            Case SortColumn.parameter_Asc
                _commandtable = _commandtable.OrderByDescending(Function(cmdData) cmdData.IsFixed).ThenBy(Function(cmdData) cmdData.DregNum).ThenBy(Function(cmdData) cmdData.WordPos).ThenBy(Function(cmdData) cmdData.BitPos).ToList
                ' After a parameter sort, non-fixed bit rows are moved after everything else.
                sort_MoveBitToEnd()

            Case SortColumn.parameter_Desc
                _commandtable = _commandtable.OrderByDescending(Function(cmdData) cmdData.IsFixed).ThenByDescending(Function(cmdData) cmdData.DregNum).ThenBy(Function(cmdData) cmdData.WordPos).ThenBy(Function(cmdData) cmdData.BitPos).ToList
                sort_MoveBitToEnd()

            Case SortColumn.CCLink
                ' The CCLink order has no IsFixed key. It orders by descending Type, then word and
                ' bit position.
                _commandtable = _commandtable.OrderByDescending(Function(cmdData) cmdData.Type).ThenBy(Function(cmdData) cmdData.WordPos).ThenBy(Function(cmdData) cmdData.BitPos).ToList

        End Select
    End Sub

    Private Sub sort_MoveBitToEnd()
        '------------bit型(特殊Fix0以外）を末尾にする
        Dim tmpNotBitModule As List(Of CommandDefinitionTable) = _commandtable.FindAll(Function(cmdData) cmdData.IsFixed = False And cmdData.Type = 2)
        _commandtable.RemoveAll(Function(cmdData) cmdData.IsFixed = False And cmdData.Type = 2)
        _commandtable.AddRange(tmpNotBitModule)
        '-----------
    End Sub

    ''' <summary>
    ''' バイト配列として取得
    ''' </summary>
    ''' <returns>データ群</returns>
    ''' <remarks></remarks>
    Public Function GetBytes() As Byte()
        ' Layout: bytes 16 to 47 are zero, bytes 48 to 79 hold the CC link value, row data starts
        ' at 80, and the end offset goes in bytes 4 to 7. Bytes not written stay &HFF.
        Dim sourceArray(PAGE_SIZE - 1) As Byte

        Dim dataPos As Integer = 16

        'ページの領域を0XFFで初期化
        For i As Integer = 0 To sourceArray.Length - 1
            sourceArray(i) = &HFF
        Next

        '業務予約エリア
        Dim reserve() As Byte = {0}
        For i As Integer = 0 To 32 - 1
            reserve.CopyTo(sourceArray, dataPos)
            dataPos = dataPos + 1
        Next

        Dim cclink() As Byte = Nothing
        'ＣＣバッドリンクエリア（0のとき２SV ,1のとき４SV)
        ReDim cclink(0)
        ' Reads row 0, so the table needs at least one row. Area 0 writes 100 and any other Area
        ' writes 50 into each of the 32 bytes.
        If (_commandtable(0).Area = 0) Then
            cclink(0) = 100
        Else
            cclink(0) = 50
        End If
        For i As Integer = 0 To 32 - 1
            cclink.CopyTo(sourceArray, dataPos)
            dataPos = dataPos + 1
        Next

        Dim sizeData As Byte()
        Dim address As Byte
        Dim dregnum As UInt16
        For i As Integer = 0 To _commandtable.Count - 1
            address = _commandtable(i).Address
            dregnum = _commandtable(i).DregNum
            'addressが&H40か接続装置番号が無い場合書き込まれない
            If address.Equals(CommandDefinitionTable.ADDRESS_NONE) Or dregnum.Equals(CommandDefinitionTable.DREGNUM_NONE) Then
                Continue For
            End If
            Dim currentArray() As Byte = _commandtable(i).GetBytes
            currentArray.CopyTo(sourceArray, dataPos)
            dataPos = dataPos + currentArray.Length
        Next

        ' dataPos is the offset just past the last row, stored as a 4-byte Int32 in the machine's
        ' byte order at offset 4. With no rows written it is 80.
        sizeData = BitConverter.GetBytes(dataPos)
        sizeData.CopyTo(sourceArray, 4)
        Return sourceArray
    End Function
    ''' <summary>
    ''' パラメータアドレス一覧を取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetParAdrList() As List(Of Byte)

        If IsNothing(_commandtable) OrElse _commandtable.Count = 0 Then
            Return New List(Of Byte)
        End If
        ' Each address appears once, in order of first appearance, and rows with ADDRESS_NONE are
        ' left out.
        Dim adrList As List(Of Byte) = _commandtable.Where(Function(tmpData) tmpData.Address <> CommandDefinitionTable.ADDRESS_NONE).Select(Function(tmpData) tmpData.Address).Distinct.ToList

        Return adrList
    End Function
    ''' <summary>
    ''' CCLinkに変換します
    ''' </summary>
    ''' <param name="MaxSizeOfBit">bit型にすることができる最大個数</param>
    ''' <param name="MaxSizeOfWord">word型にすることができる最大個数</param>
    ''' <returns>true:完了 false:失敗</returns>
    ''' <remarks></remarks>
    Public Function ConvertCCLink(ByVal MaxSizeOfBit As Integer, ByVal MaxSizeOfWord As Integer) As Boolean
        Dim convOk As Boolean = True

        Dim fix0Bit As New List(Of CommandDefinitionTable)
        Dim fix1Bit As New List(Of CommandDefinitionTable)
        ' Only fixed bit rows below word 3 and non-fixed bit rows are carried over. Fixed bit rows
        ' at word 3 or above are dropped. The call needs at least one fixed bit row below word 3,
        ' because Area, Page and Type are read from the first one.
        fix0Bit = _commandtable.FindAll(Function(cmdData) cmdData.IsFixed And cmdData.Type = 2 And cmdData.WordPos < 3) '固定ビット型を取得
        fix1Bit = _commandtable.FindAll(Function(cmdData) Not cmdData.IsFixed And cmdData.Type = 2) '固定以外のビット型を取得
        Dim cclinkPage As Byte = fix0Bit(0).Page
        Dim cclinkArea As Byte = fix0Bit(0).Area
        'CCLINKに必要なFixbitを取得
        Dim cclinkFixBit As New List(Of CommandDefinitionTable)
        ' The fixed CC-Link bit rows for this area and page. These objects are given new positions
        ' below and added to the table as they are.
        cclinkFixBit = KoteiList.Kotei_cclink.Where(Function(fixbit2) fixbit2.Area = cclinkArea And fixbit2.Page = cclinkPage).ToList

        Dim fix0Word As New List(Of CommandDefinitionTable)
        Dim fix1Word As New List(Of CommandDefinitionTable)
        fix0Word = _commandtable.FindAll(Function(cmdData) cmdData.IsFixed And Not (cmdData.Type = 2))
        fix1Word = _commandtable.FindAll(Function(cmdData) Not cmdData.IsFixed And Not (cmdData.Type = 2))
        ' Exceeding either limit sets the result to False, but the conversion still runs and the
        ' trimming below fits the rows to the limits.
        If MaxSizeOfBit < fix0Bit.Count + fix1Bit.Count + cclinkFixBit.Count Then
            convOk = False
        End If

        If MaxSizeOfWord < fix0Word.Count + fix1Word.Count Then '規定サイズ
            convOk = False
        End If

        _commandtable.Clear()
        _commandtable.AddRange(fix0Bit)
        _commandtable.AddRange(fix1Bit)

        Dim wpidx As Byte = 0
        Dim bpidx As Byte = 0
        ' Bit rows are renumbered in order, 16 to a word, so BitPos runs 0 to 15 and WordPos goes
        ' up each time BitPos wraps.
        For i As Integer = 0 To _commandtable.Count - 1
            _commandtable(i).BitPos = bpidx     'ビット位置をセット
            _commandtable(i).WordPos = wpidx    'ワード位置をセット

            If bpidx < 15 Then
                bpidx += 1
            Else
                bpidx = 0
                wpidx += 1
            End If
        Next

        ' Pads with blank bit rows until the bit rows plus the CC-Link fixed rows reach
        ' MaxSizeOfBit. Example: MaxSizeOfBit 64, 16 CC-Link rows and 20 existing bits add 28
        ' rows, filling words 0 to 2.
        For i As Integer = 0 To MaxSizeOfBit - (fix0Bit.Count + fix1Bit.Count + cclinkFixBit.Count) - 1
            Dim cmdData As New CommandDefinitionTable
            cmdData.Area = fix0Bit(0).Area
            cmdData.Page = fix0Bit(0).Page
            cmdData.Type = fix0Bit(0).Type
            cmdData.BitPos = bpidx     'ビット位置をセット
            cmdData.WordPos = wpidx    'ワード位置をセット
            _commandtable.Add(cmdData)

            If bpidx < 15 Then
                bpidx += 1
            Else
                bpidx = 0
                wpidx += 1
            End If
        Next
        'fix0のcclink固定否か
        Dim sizeCcLinkFix0 As Integer = (MaxSizeOfBit - cclinkFixBit.Count) \ 16
        Dim over As List(Of CommandDefinitionTable)
        over = _commandtable.Where(Function(cmdData) cmdData.WordPos >= sizeCcLinkFix0).ToList
        For i As Integer = 0 To over.Count - 1
            _commandtable.Remove(over(i))
        Next

        ' The CC-Link fixed bits start at the first word after the ordinary bits. In the example,
        ' 48 rows give word 3, and the 16 fixed rows fill it.
        wpidx = CByte(_commandtable.Count \ 16)

        For i As Integer = 0 To cclinkFixBit.Count - 1
            cclinkFixBit(i).WordPos = wpidx
            cclinkFixBit(i).BitPos = bpidx
            cclinkFixBit(i).IsFixed = True

            _commandtable.Add(cclinkFixBit(i))

            If bpidx < 15 Then
                bpidx += 1
            Else
                bpidx = 0
                wpidx += 1
            End If
        Next

        ' Fixed non-bit rows come next, one WordPos each, right after the bit area.
        For i As Integer = 0 To fix0Word.Count - 1
            fix0Word(i).WordPos = wpidx
            _commandtable.Add(fix0Word(i))

            wpidx += 1
        Next

        ' Fills the words left after the fixed ones: non-fixed rows are kept first, then blank
        ' Word rows. Non-fixed rows past that count are left out of the table.
        For i As Integer = 0 To MaxSizeOfWord - fix0Word.Count - 1
            Dim cmdData As New CommandDefinitionTable
            If i < fix1Word.Count Then
                cmdData = fix1Word(i)
            Else
                cmdData.Area = cclinkArea
                cmdData.Page = cclinkPage
                cmdData.Type = CommandDefineTypes.Word
            End If
            cmdData.WordPos = wpidx
            _commandtable.Add(cmdData)
            wpidx += 1
        Next

        Return convOk
    End Function
    ''' <summary>
    ''' 個数を求めます
    ''' </summary>
    ''' <param name="Type">選択タイプ</param>
    ''' <param name="IncludeFixedData">ノーマルのみ：false</param>
    ''' <returns>個数</returns>
    ''' <remarks></remarks>
    Public Function GetDataCount(ByVal Type As CommandDefinitionTable.CommandDefineTypes, ByVal IncludeFixedData As Boolean) As Integer
        Dim ret As Integer = 0
        Dim candtype() As Byte = Nothing
        ' Bit counts only bit rows. Any other type counts word and double word rows together.
        If Type = CommandDefineTypes.Bit Then
            ReDim candtype(0)
            candtype(0) = CommandDefineTypes.Bit
        Else
            ReDim candtype(1)
            candtype(0) = CommandDefineTypes.Word
            candtype(1) = CommandDefineTypes.DoubleWord
        End If
        For i As Integer = 0 To _commandtable.Count - 1
            If candtype.Contains(_commandtable(i).Type) Then
                ' With IncludeFixedData False, fixed rows are skipped.
                If Not IncludeFixedData And _commandtable(i).IsFixed Then   'Fix
                    Continue For
                Else
                    ret += 1
                End If
            End If
        Next

        Return ret
    End Function
    ''' <summary>
    ''' ワード数を取得
    ''' </summary>
    ''' <param name="startRow"></param>
    ''' <param name="Length">長さ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getSelectionWordCount(ByVal startRow As Integer, ByVal Length As Integer) As Integer
        ' A negative startRow means no selection, so Length is returned as the word count
        ' unchanged.
        Dim ret As Integer = Length
        If startRow >= 0 Then   '行が選択されているならば
            Dim getCount As Integer = 0

            ' A word row counts as one, and a bit block counts once through its BitPos 0 row.
            ' Example: a range covering one full bit block and two word rows gives 3. A range
            ' starting partway into a block does not count that block.
            For i As Integer = startRow To startRow + Length - 1
                If CommandTable(i).Type = CommandDefineTypes.Bit Then
                    If Me.CommandTable(i).BitPos = 0 Then getCount += 1
                Else
                    getCount += 1
                End If
            Next

            ret = getCount
        End If
        Return ret
    End Function


    Public Sub New()
        ' The list is set up here, so a new page starts with an empty list rather than Nothing.
        Initialize()
    End Sub
    ''' <summary>
    ''' Chooses whether getCommandTypeCount counts all rows of a type or only fixed rows.
    ''' </summary>
    Public Enum GetFixedType
        all
        fixed
    End Enum
    ''' <summary>
    ''' ソート列挙
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum SortColumn
        ''' <summary>
        ''' SortOfData reads these values: word order, address or parameter number ascending or
        ''' descending, and the CCLink ordering.
        ''' </summary>
        wordPos
        address_Asc
        address_Desc
        parameter_Asc
        parameter_Desc
        CCLink
    End Enum

End Class
