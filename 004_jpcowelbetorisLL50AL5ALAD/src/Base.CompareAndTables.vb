' Compares two sets of controller ladder data item by item and collects each difference as a
' string-array row in a list passed ByRef. The list is created on the first difference, and slot 0
' of each row holds a running number taken from the list's count. CompareOfLadderData walks every
' sheet cell and hands one prepared row to the command, register and line checks in that order,
' stopping at the first check that reports a difference. CommunicationForCommentDelete produces
' the per-sheet row lists that CompareOfLadderData uses to map compacted rows back to displayed
' row numbers. The rest covers numeric text formatting, constant-register selection lookup and
' parameter writes, and shared lookups that read command, compile and mnemonic tables from named
' fields by reflection, loading the command and compile tables from XML when the field is empty.
Option Strict On
Option Explicit On
Option Infer Off

Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports System.Xml.Serialization
Imports System.Reflection

Partial Public Class Base
    Implements IL5A_LAD

#Region "プロパティ"

#End Region

#Region "プライベート関数"

    ''' <summary>
    ''' Compares burn-out settings entry by entry and returns True only when every entry matches.
    ''' toValue must have at least as many entries as fromValue, and fromValue at most four, one per
    ''' item name. Each mismatch adds an eight-slot row: slot 0 is the running number, 1 the
    ''' category, 3 the item name, and 5 and 7 the from and to terminal lists, with slots 2, 4 and 6
    ''' empty.
    ''' </summary>
    Private Function CompareOfBurnOut(fromValue As Integer(), toValue As Integer(), ByRef itemList As IList(Of String())) As Boolean
        Dim retFlag As Boolean = True
        Dim index As Integer
        Dim tempErrorItem As String()
        Dim value As Integer
        Dim i As Integer

        ' Indexed by entry position, so entry 0 is the loop 1 PV item and entry 3 is the loop 2
        ' RSP item.
        Dim burnOutItemNames As String() = New String(3) {My.Resources.BurnOutLoop1PV, _
                                                          My.Resources.BurnOutLoop1RSP, _
                                                          My.Resources.BurnOutLoop2PV, _
                                                          My.Resources.BurnOutLoop2RSP}
        ' Indexed by bit position of a setting value; bit 3 has an empty name.
        Dim burnOutTerminalNames As String() = New String(4) {My.Resources.BurnOutTerminalPV1, _
                                                              My.Resources.BurnOutTerminalRSP, _
                                                              My.Resources.BurnOutTerminalIN3, _
                                                              String.Empty, _
                                                              My.Resources.BurnOutTerminalIN4}

        For index = 0 To fromValue.GetUpperBound(0)
            If fromValue(index).CompareTo(toValue(index)) <> 0 Then
                retFlag = False
                If itemList Is Nothing Then
                    itemList = New List(Of String())
                End If

                tempErrorItem = New String(7) {}
                ' Numbering continues from rows already in the list, including rows added by other
                ' comparisons that share it.
                tempErrorItem(0) = (itemList.Count + 1).ToString()
                tempErrorItem(1) = My.Resources.ErrorTextOfBurnOut
                tempErrorItem(2) = String.Empty
                tempErrorItem(3) = burnOutItemNames(index)
                tempErrorItem(4) = String.Empty
                tempErrorItem(6) = String.Empty

                value = fromValue(index)
                ' Decodes the low five bits, lowest first, into terminal names joined by the step
                ' delimiter; for example, value 5 (binary 101) yields the PV1 and IN3 terminal
                ' names. If no bit is set, slot 5 stays Nothing.
                For i = 0 To 4
                    If (value And 1) = 1 Then
                        ' Adding the delimiter only once the slot has text keeps it from appearing
                        ' before the first name.
                        If Not String.IsNullOrEmpty(tempErrorItem(5)) Then
                            tempErrorItem(5) += My.Resources.StepNumDelemiter
                        End If
                        tempErrorItem(5) += burnOutTerminalNames(i)
                    End If
                    value >>= 1
                Next

                ' The to side is decoded the same way into slot 7, so the two lists can be read
                ' side by side.
                value = toValue(index)
                For i = 0 To 4
                    If (value And 1) = 1 Then
                        If Not String.IsNullOrEmpty(tempErrorItem(7)) Then
                            tempErrorItem(7) += My.Resources.StepNumDelemiter
                        End If
                        tempErrorItem(7) += burnOutTerminalNames(i)
                    End If
                    value >>= 1
                Next

                itemList.Add(tempErrorItem)
            End If
        Next

        Return retFlag
    End Function

    ''' <summary>
    ''' Returns True when every cell of every sheet matches. It loops over fromValue's sheets and
    ''' cell grid, so toValue needs at least the same dimensions. commentList maps a sheet number to
    ''' the row indexes from CommunicationForCommentDelete and is used only to turn the compared row
    ''' into the displayed row number.
    ''' </summary>
    Private Function CompareOfLadderData(fromValue As LadderClass(), toValue As LadderClass(), FromDataSys As IL5A_Host.L5A_DataSystem, ToDataSys As IL5A_Host.L5A_DataSystem, ByRef itemList As IList(Of String()), commentList As Hashtable) As Boolean
        Dim retFlag As Boolean = True
        Dim bkError As Boolean

        For Sheet As Integer = 0 To fromValue.GetUpperBound(0) 'シート数
            For Row As Integer = 0 To fromValue(Sheet).CellInfo.GetUpperBound(0) 'ステップ数
                For Column As Integer = 0 To fromValue(Sheet).CellInfo.GetUpperBound(1)
                    Dim offsetRow As Integer = Row
                    Dim i As Integer

                    ' Each list entry at or below Row adds one to the displayed row. For example,
                    ' the list {2, 2} turns compared Row 2 into offsetRow 4, shown as row 5, while
                    ' Row 1 is still shown as row 2. Entries never decrease, so the loop can stop
                    ' at the first one larger than Row.
                    If (commentList IsNot Nothing AndAlso commentList.ContainsKey(Sheet)) Then
                        Dim _RowList As IList(Of Integer) = CType(commentList(Sheet), IList(Of Integer))

                        If _RowList IsNot Nothing Then
                            For i = 0 To _RowList.Count - 1
                                If _RowList(i) > Row Then Exit For
                                offsetRow += 1
                            Next i
                        End If
                    End If

                    Dim item As String()

                    Dim cellName As String = My.Resources.ErrorTextPostion
                    'セルの情報から列を確定する
                    cellName = cellName.Replace("@ROW", (offsetRow + 1).ToString())
                    cellName = cellName.Replace("@COLUMN", (Column + 1).ToString())

                    ' One row per cell is prefilled with the number, category, sheet name and the
                    ' same position for both sides. Only the first check that finds a difference
                    ' fills slots 3, 5 and 7 and adds the row.
                    item = New String(7) {}
                    If (itemList Is Nothing) Then
                        item(0) = "1"
                    Else
                        item(0) = (itemList.Count + 1).ToString()
                    End If
                    item(1) = My.Resources.ErrorTextOfLadderData
                    item(2) = sheetName(Sheet)
                    item(4) = cellName
                    item(6) = cellName

                    'コマンドの比較を行う
                    bkError = CompareOfCommand(GetCoreCommandInfo(fromValue(Sheet), Row, Column, 0, FromDataSys.PARA_VER, IL5A_Host.ModelDLLReference.GetSeriesByModel(FromDataSys.GetModel(), FromDataSys.GetSYS_TYPE1())), _
                                               GetCoreCommandInfo(toValue(Sheet), Row, Column, 0, ToDataSys.PARA_VER, IL5A_Host.ModelDLLReference.GetSeriesByModel(ToDataSys.GetModel(), ToDataSys.GetSYS_TYPE1())), _
                                               fromValue(Sheet).RowComment(Row), toValue(Sheet).RowComment(Row), item, Row, Column, itemList)
                    ' The helper checks return True on a difference, the opposite of this method's
                    ' result. The jump skips the remaining checks, so a cell yields at most one
                    ' row.
                    If bkError Then
                        retFlag = False
                        GoTo NextRowColumn
                    End If

                    'レジスタの比較を行う
                    Dim registerFrom As String = fromValue(Sheet).CellInfo(Row, Column).regesterName
                    Dim registerTo As String = toValue(Sheet).CellInfo(Row, Column).regesterName
                    bkError = CompareOfRegister(registerFrom, registerTo, item, itemList)
                    If bkError Then
                        retFlag = False
                        GoTo NextRowColumn
                    End If

                    ' Line flags are compared only after the command and register of the cell
                    ' agree.
                    Dim upLineFrom As Boolean = fromValue(Sheet).CellInfo(Row, Column).isUpLine
                    Dim downLineFrom As Boolean = fromValue(Sheet).CellInfo(Row, Column).isDownLine
                    Dim upLineTo As Boolean = toValue(Sheet).CellInfo(Row, Column).isUpLine
                    Dim downLineTo As Boolean = toValue(Sheet).CellInfo(Row, Column).isDownLine
                    bkError = CompareOfLine(upLineFrom, downLineFrom, upLineTo, downLineTo, item, itemList)
                    If bkError Then
                        retFlag = False
                        GoTo NextRowColumn
                    End If

NextRowColumn:
                Next Column
            Next Row
        Next Sheet

        Return retFlag
    End Function

    ''' <summary>
    ''' Returns True and adds item when the command numbers differ, or when both cells are comments
    ''' whose text differs in column 0. fromTable and toTable must both have values. When the
    ''' commands differ, slot 3 holds the comment label if the from side is a comment and the
    ''' command label otherwise.
    ''' </summary>
    Private Function CompareOfCommand(fromTable As TS_LADDER_COMMAND?, toTable As TS_LADDER_COMMAND?, fromComment As String, toComment As String, item As String(), rowNo As Integer, colNo As Integer, ByRef itemList As IList(Of String())) As Boolean
        Dim retFlag As Boolean = False
        Dim ErrorText As String

        With fromTable.Value
            If .CmdNo.CompareTo(toTable.Value.CmdNo) <> 0 Then
                retFlag = True
                '命令の型番が異なるため命令記号を表記
                If (fromTable.Value.CmdNo = LadderCommand.COMMENT) Then
                    item(3) = My.Resources.ErrorTextOfComment
                Else
                    item(3) = My.Resources.ErrorTextOfCommand
                End If

                If fromTable.Value.CmdNo = LadderCommand.COMMENT Then
                    item(5) = fromComment
                Else
                    ' A non-comment side is shown as the differential-down text when IsStandUpCmd
                    ' is set, followed by either the custom prefix with the display sign or the
                    ' resource string named by CmdName.
                    item(5) = String.Empty
                    If fromTable.Value.IsStandUpCmd Then
                        item(5) = My.Resources.CommandDifferentialDown
                    End If
                    'ユーザー名称取り出し
                    If IsCustomLadderCommand(fromTable.Value.CmdNo) Then
                        item(5) &= My.Resources.DataCUSTOM & ":" & fromTable.Value.CmdDisplaySign
                    Else
                        item(5) &= My.Resources.ResourceManager.GetString(fromTable.Value.CmdName)
                    End If

                End If

                If toTable.Value.CmdNo = LadderCommand.COMMENT Then
                    item(7) = toComment
                Else
                    item(7) = String.Empty
                    If toTable.Value.IsStandUpCmd Then
                        item(7) = My.Resources.CommandDifferentialDown
                    End If
                    'ユーザー名称取り出し
                    If IsCustomLadderCommand(toTable.Value.CmdNo) Then
                        item(7) &= My.Resources.DataCUSTOM & ":" & toTable.Value.CmdDisplaySign
                    Else
                        item(7) &= My.Resources.ResourceManager.GetString(toTable.Value.CmdName)
                    End If
                End If

                If itemList Is Nothing Then
                    itemList = New List(Of String())()
                End If

                itemList.Add(item)
            Else
                ' With matching commands, only comment cells are checked, and only in column 0, so
                ' a differing row comment is reported once per row instead of once per column.
                ' Both positions use the row-only text in place of the cell name.
                If fromTable.Value.CmdNo = LadderCommand.COMMENT AndAlso (Not fromComment.Equals(toComment) And colNo = 0) Then
                    retFlag = True
                    ErrorText = My.Resources.ErrorTextRowPostion
                    ErrorText = ErrorText.Replace("@ROW", (rowNo + 1).ToString())
                    item(3) = My.Resources.ErrorTextOfComment
                    item(4) = ErrorText
                    item(5) = fromComment
                    item(6) = ErrorText
                    item(7) = toComment

                    If itemList Is Nothing Then
                        itemList = New List(Of String())()
                    End If

                    itemList.Add(item)
                End If

            End If
        End With

        Return retFlag
    End Function

    ''' <summary>
    ''' Null and empty register names are treated as equal before the culture-aware
    ''' String.CompareTo. On a difference, slot 3 gets the register label, slots 5 and 7 get the
    ''' names, and the method returns True.
    ''' </summary>
    Private Function CompareOfRegister(fromRegister As String, toRegister As String, item As String(), ByRef itemList As IList(Of String())) As Boolean
        Dim retFlag As Boolean = False

        If String.IsNullOrEmpty(fromRegister) Then
            fromRegister = String.Empty
        End If

        If String.IsNullOrEmpty(toRegister) Then
            toRegister = String.Empty
        End If

        If fromRegister.CompareTo(toRegister) <> 0 Then
            retFlag = True

            item(3) = My.Resources.ErrorTextOfRegister
            item(5) = fromRegister
            item(7) = toRegister

            If itemList Is Nothing Then
                itemList = New List(Of String())
            End If

            itemList.Add(item)
        End If

        Return retFlag
    End Function

    ''' <summary>
    ''' Returns True and adds item when the up/down line flags differ. The branches are ordered from
    ''' the most specific case to the least.
    ''' </summary>
    Private Function CompareOfLine(fromUpLine As Boolean, fromDownLine As Boolean, toUpLine As Boolean, toDownLine As Boolean, item As String(), ByRef itemList As IList(Of String())) As Boolean
        Dim retFlag As Boolean = False
        ' Covers the case where one side has both lines and the other has neither. For example,
        ' from (True, True) and to (False, False) put the combined up/down text in slot 5 and
        ' leave slot 7 unset.
        If fromUpLine.CompareTo(fromDownLine) = 0 AndAlso _
            toUpLine.CompareTo(toDownLine) = 0 AndAlso _
            fromUpLine.CompareTo(toUpLine) <> 0 AndAlso _
            fromDownLine.CompareTo(toDownLine) <> 0 Then  '比較条件の見直し(RevField可否比較更新)
            retFlag = True
            item(3) = My.Resources.ErrorTextOfLine
            If fromUpLine Then
                item(5) = My.Resources.ErrorTextUpDownLine
            End If
            If toUpLine Then
                item(7) = My.Resources.ErrorTextUpDownLine
            End If

        ElseIf fromUpLine.CompareTo(toUpLine) <> 0 Then
            retFlag = True
            item(3) = My.Resources.ErrorTextOfLine
            If fromUpLine Then
                item(5) = My.Resources.ErrorTextUpLine
            End If
            If toUpLine Then
                item(7) = My.Resources.ErrorTextUpLine
            End If

        ElseIf fromDownLine.CompareTo(toDownLine) <> 0 Then
            retFlag = True
            item(3) = My.Resources.ErrorTextOfLine
            If fromDownLine Then
                item(5) = My.Resources.ErrorTextDownLine
            End If
            If toDownLine Then
                item(7) = My.Resources.ErrorTextDownLine
            End If

        End If

        If retFlag = True Then
            If itemList Is Nothing Then
                itemList = New List(Of String())
            End If

            itemList.Add(item)
        End If

        Return retFlag
    End Function

    ''' <summary>
    ''' Compares row comments sheet by sheet and returns True only when all match, with null counted
    ''' as empty. The three sheet labels mean fromValue has at most three sheets, and toValue needs
    ''' as many rows per sheet. Rows carry the row-only position on both sides and an empty slot 3.
    ''' </summary>
    Private Function CompareOfComment(fromValue As LadderClass(), toValue As LadderClass(), ByRef itemList As IList(Of String())) As Boolean
        Dim retFlag As Boolean = True

        Dim tabseets As String() = New String() {My.Resources.LadderSheetInputName, _
                                                 My.Resources.LadderSheetOutputName, _
                                                 My.Resources.LadderSheetUserName}

        For SheetNo As Integer = 0 To fromValue.GetUpperBound(0)
            For RowNo As Integer = 0 To fromValue(SheetNo).RowComment.GetUpperBound(0)
                Dim commentFrom As String = fromValue(SheetNo).RowComment(RowNo)
                Dim commentTo As String = toValue(SheetNo).RowComment(RowNo)

                If commentFrom Is Nothing Then
                    commentFrom = String.Empty
                End If

                If commentTo Is Nothing Then
                    commentTo = String.Empty
                End If

                If commentFrom.CompareTo(commentTo) <> 0 Then
                    retFlag = False
                    If itemList Is Nothing Then
                        itemList = New List(Of String())
                    End If

                    Dim cellName As String = My.Resources.ErrorTextRowPostion
                    cellName = cellName.Replace("@ROW", (RowNo + 1).ToString)

                    'セルの情報から列を確定する
                    Dim item As String() = New String(7) {}
                    item(0) = (itemList.Count + 1).ToString()
                    item(1) = My.Resources.ErrorTextOfComment
                    item(2) = tabseets(SheetNo)
                    item(3) = String.Empty
                    item(4) = cellName
                    item(5) = commentFrom
                    item(6) = cellName
                    item(7) = commentTo
                    itemList.Add(item)
                End If
            Next RowNo
        Next SheetNo

        Return retFlag
    End Function

    ''' <summary>
    ''' Compares constant registers pairwise up to the shorter array length, so extra entries on
    ''' either side are ignored. Rows have four slots: number, Sign, from text and to text. Returns
    ''' True when no pair differs.
    ''' </summary>
    Private Function CompareOfConst(fromValue As L5A_DataLadder.ConstRegisterInfo(), toValue As L5A_DataLadder.ConstRegisterInfo(), _
                                ByRef itemList As IList(Of String())) As Boolean
        Dim retFlag As Boolean = True
        Dim index As Integer
        Dim item As String()
        Dim fromCon As L5A_DataLadder.ConstRegisterInfo
        Dim toCon As L5A_DataLadder.ConstRegisterInfo
        Dim fromData As String
        Dim toData As String
        Dim dataCount As Integer

        ' index counts only mismatches, so row numbers run 1, 2, 3 without gaps.
        index = 1
        dataCount = fromValue.Length

        If fromValue.Length > toValue.Length Then
            dataCount = toValue.Length
        End If

        For i As Integer = 0 To dataCount - 1
            fromCon = fromValue(i)
            toCon = toValue(i)

            item = New String(3) {}
            item(0) = index.ToString
            item(1) = fromCon.Sign

            ' Each side is formatted with its own DecimalPlace, so a value of 1.5 with one place
            ' ("1.5") and with two places ("1.50") counts as a difference.
            fromData = fromCon.Data.ToString("F" + fromCon.DecimalPlace.ToString)
            toData = toCon.Data.ToString("F" + toCon.DecimalPlace.ToString)


            If fromData.CompareTo(toData) <> 0 Then
                retFlag = False
                If itemList Is Nothing Then
                    itemList = New List(Of String())
                End If

                item(2) = fromData
                item(3) = toData
                itemList.Add(item)

                index += 1
            End If
        Next

        Return retFlag
    End Function

    ''' <summary>
    ''' Formats value text with place decimals, parsing with the current culture; non-numeric text
    ''' throws. A zero value is simply formatted. With changeFormat, the text is read as a scaled
    ''' integer: every character except digits and '-' is stripped, then the result is multiplied by
    ''' 10^-place, so "1234" and "12.34" with place 2 both give "12.34".
    ''' </summary>
    Public Function ConvertToFormatString(value As String, place As Integer, Optional changeFormat As Boolean = True) As String
        Dim retValue As String = String.Empty
        Dim fromVal As Double = Double.Parse(value)
        Dim Format As String = "F" + place.ToString

        If (Double.Parse(value) = 0) Then
            retValue = fromVal.ToString(Format)
        Else
            If changeFormat Then
                retValue = CutDecimalDot(value)
                Dim mul As Double = GetMultiplicationValue(place)

                retValue = (Double.Parse(retValue) * mul).ToString(Format)
            Else
                ' Without changeFormat, the value is rounded to place digits with Math.Round
                ' (midpoint to even): "2.71828" with place 2 becomes 271.828, then 272, then
                ' "2.72".
                Dim mul As Double = Math.Pow(10, place)
                Dim tempValue As Double = fromVal * mul

                tempValue = Math.Round(tempValue)

                tempValue = tempValue / mul

                retValue = tempValue.ToString(Format)
            End If

        End If


        Return retValue
    End Function

    ''' <summary>
    ''' Returns 10^-place by multiplying by 0.1 place times. Each product is turned to text and
    ''' parsed back, so the value stays at its default text form (place 3 gives 0.1, 0.01, then
    ''' 0.001). A zero or negative place returns 1.
    ''' </summary>
    Private Function GetMultiplicationValue(place As Integer) As Double
        Dim mul As Double = 1

        If place.Equals(0) Then
            Return mul
        Else
            For i As Integer = 1 To place
                mul = Double.Parse((mul * 0.1).ToString)
            Next
        End If

        Return mul

    End Function

    ''' <summary>
    ''' Keeps only digits and '-', in order, so "-1.50" becomes "-150". Null or empty input gives an
    ''' empty string.
    ''' </summary>
    Private Function CutDecimalDot(value As String) As String
        Dim retValue As String = String.Empty

        If String.IsNullOrEmpty(value) Then
            Return retValue
        End If

        For i As Integer = 0 To value.Length - 1
            Dim subStr As String = value.Substring(i, 1)

            If (Text.RegularExpressions.Regex.IsMatch(subStr, "[0-9\-]")) Then
                retValue += subStr
            End If
        Next

        Return retValue
    End Function

    ''' <summary>
    ''' Deletes each row of toValue whose comment is non-empty, inserts a row at the last index each
    ''' time, and returns the indexes where deletions happened, or Nothing if there were none. A
    ''' deletion does not advance rowNo, so consecutive commented rows record the same index:
    ''' comments at rows 2 and 3 give {2, 2}. The loop bound comes from a clone taken before any
    ''' change.
    ''' </summary>
    Private Function CommunicationForCommentDelete(ByRef toValue As LadderClass) As IList(Of Integer)
        '変数の初期化
        Dim rowList As IList(Of Integer) = Nothing
        '行範囲内のコメントを削除する
        'コメントの空行を削除した分行を追加して対応する
        Dim table As LadderClass
        table = CType(toValue.Clone(), LadderClass)
        Dim rowNo As Integer = 0

        While rowNo <= table.RowComment.GetUpperBound(0)
            If String.IsNullOrEmpty(toValue.RowComment(rowNo)) Then
                rowNo += 1
            Else
                toValue.DeleteRow(rowNo, 1)
                Dim bottomRowNo As Integer = toValue.CellInfo.GetUpperBound(0)
                toValue.InsertRow(bottomRowNo, 1)
                If rowList Is Nothing Then
                    rowList = New List(Of Integer)()
                End If
                rowList.Add(rowNo)
            End If
        End While

        Return rowList
    End Function
#End Region

#Region "スキーマの設定"

    ''' <summary>
    ''' Returning Nothing from GetSchema is the usual IXmlSerializable choice when no schema is
    ''' supplied.
    ''' </summary>
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(reader As System.Xml.XmlReader) Implements IXmlSerializable.ReadXml

    End Sub
    Public Sub WriteXml(writer As System.Xml.XmlWriter) Implements IXmlSerializable.WriteXml

    End Sub

#End Region

#Region "定数レジスタ"
    ''' <summary>
    ''' L5A_データシステム情報
    ''' </summary>
    Public Property L5A_DataSystem As IL5A_Host.L5A_DataSystem Implements IL5A_LAD.L5A_DataSystem
        Get
            Return _l5a_dataSystem
        End Get
        Set(value As IL5A_Host.L5A_DataSystem)
            _l5a_dataSystem = value
        End Set
    End Property

    ''' <summary>
    ''' 定数レジスタの選択肢を取得するメソッド
    ''' </summary>
    ''' <param name="pNo">パラメータNo</param>
    ''' <returns>選択肢情報</returns>
    ''' <remarks></remarks>
    Public Function GetConstComboBoxList(pNo As Integer) As IL5A_Host.SelectionItem() Implements IL5A_LAD.GetConstComboBoxList
        Dim _ret As IL5A_Host.SelectionItem() = Nothing

        '===============================================================
        '変数の初期化
        Dim ParameterStructureName As String = String.Empty
        'パラメータ詳細構成体の取得
        _host.PAR_GetParameterDetails(pNo, _
                                  String.Empty, _
                                  String.Empty, _
                                  String.Empty, _
                                  String.Empty, _
                                  ParameterStructureName, _
                                  String.Empty, _
                                  0, _
                                  0, _
                                  0, _
                                  0, _
                                  0, _
                                  0, _
                                  0, _
                                  0, _
                                  0, _
                                  0, _
                                  0, _
                                  _l5a_dataSystem.PARA_VER, _
                                  CType(-1, IL5A_Host.DLLType))


        ' Only the parameter structure name is taken from PAR_GetParameterDetails, with the other
        ' arguments passed empty or zero. The selection names are then fetched by that structure
        ' name for the current PARA_VER. A failed lookup or an empty result returns Nothing.
        If Not _host.PAR_GetALLSelectionNamesByName(ParameterStructureName, _ret, _l5a_dataSystem.PARA_VER, False, CType(-1, IL5A_Host.DLLType)) Then
            Return Nothing
        End If

        If _ret.Count = 0 Then
            Return Nothing
        End If


        '===============================================================

        Return _ret
    End Function

    ''' <summary>
    ''' 定数サービスデータをパラメータに設定するメソッド
    ''' </summary>
    ''' <param name="writeLadderData"></param>
    ''' <param name="paraVer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetConstDataParameterDLL(writeLadderData As L5A_DataLadder, paraVer As String) As Boolean
        Dim constInfo As L5A_DataLadder.ConstRegisterInfo

        ' For each constant register, the decimal places are written to ParamDNo before the value
        ' is written to ParamNo. The first failed write returns False, and this method does not
        ' undo earlier writes.
        For Each constInfo In writeLadderData.ConstRegister
            If Not _host.PAR_SetParameter(constInfo.ParamDNo, constInfo.DecimalPlace.ToString(), paraVer) Then
                Return False
            End If

            If Not _host.PAR_SetParameter(constInfo.ParamNo, constInfo.Data.ToString(), paraVer) Then
                Return False
            End If
        Next

        Return True
    End Function
#End Region

#Region "ニーモニック情報 "

    ''' <summary>
    ''' Resolves a field name for this DLL type and version with GetTableName, then reads that field
    ''' of LadderCommand by reflection. Returns Nothing when no name is found or the type has no
    ''' such field. If the field is empty, command definitions are loaded from XML for the version
    ''' returned by GetCompVer, custom commands may be appended, and the table is passed to
    ''' LadderCommand.Initialize and returned. If loading fails, the empty field value is returned.
    ''' </summary>
    Public Shared Function GetLadderCommandTable(dllType As IL5A_Host.DLLType, paraVer As String) As TS_LADDER_COMMAND()
        Dim ladderCommandType As Type = GetType(LadderCommand)
        Dim ladderCommandName As String = GetTableName(dllType, paraVer, ladderCommandType.Name)

        If String.IsNullOrEmpty(ladderCommandName) Then
            Return Nothing
        End If

        If ladderCommandType.GetField(ladderCommandName) IsNot Nothing Then
            Dim commandTable As Object = ladderCommandType.InvokeMember(ladderCommandName, BindingFlags.GetField, _
                                                           Nothing, _
                                                           ladderCommandType, _
                                                           Nothing)

            '同一ラダーバージョンでＤＬＬが通信のみの場合
            Dim bkVer As Boolean = False
            Dim ladderVer As String = GetCompVer(dllType, paraVer, bkVer)
            Dim table As TS_LADDER_COMMAND() = DirectCast(commandTable, TS_LADDER_COMMAND())

            ' A filled field is returned as it is, so XML loading and custom merging happen only
            ' while the field is empty.
            If IsNothing(table) Then
                Dim xmlTable As LadderCommands = New LadderCommands()
                If xmlTable.Load(ladderVer) Then

                    ' Custom commands are added for the communication DLL type or -1, or when
                    ' GetCompVer sets bkVer. Command files that fail to load are skipped.
                    If (dllType = IL5A_Host.DLLType.TelComm Or dllType = -1) Or bkVer Then
                        Dim folderInfo As IL5A_Host.FolderInfo = New IL5A_Host.FolderInfo
                        Dim commandArry As List(Of String) = getCustomladdercommandList(folderInfo.CustomLadderFolder())
                        'CUSTOMニーモニック名
                        Dim CustomTbl As TS_LADDER_COMMAND() = Nothing
                        Dim CustomCount As Integer = 0
                        For Each action As String In commandArry
                            Dim CustomCmd As CustomLadderCommand = New CustomLadderCommand()
                            If CustomCmd.Load(action) Then
                                Dim tblRec As TS_LADDER_COMMAND = New TS_LADDER_COMMAND()
                                ' The custom array grows by one slot for each command file that
                                ' loads.
                                ReDim Preserve CustomTbl(CustomCount)
                                CustomTbl(CustomCount) = ConvertCustomLadderCommand2TS_LADDER_COMMAND(CustomCmd)
                                CustomCount += 1
                            End If
                        Next

                        'XMLに追加
                        Dim itmCnt As Integer = xmlTable.CommandTables.Length
                        ' Extends the command array by CustomCount slots and copies the custom
                        ' entries after the standard ones; for example, 40 standard and 3 custom
                        ' commands give an upper bound of 42. With no custom commands, the size is
                        ' unchanged.
                        ReDim Preserve xmlTable.CommandTables(itmCnt + CustomCount - 1)
                        For i As Integer = 0 To CustomCount - 1
                            xmlTable.CommandTables(itmCnt + i) = CustomTbl(i)
                        Next
                    End If


                    ' Initialize receives the merged table, so custom entries are registered
                    ' together with the standard ones under ladderVer.
                    LadderCommand.Initialize(ladderVer, xmlTable.CommandTables)
                    table = xmlTable.CommandTables
                End If
            End If

            Return table
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Follows the same lookup as the command table but without custom commands. It reads the named
    ''' CompileTable field and, when that field is empty, loads from XML for the GetCompVer version
    ''' and passes the loaded table to CompileTable.Initialize.
    ''' </summary>
    Public Shared Function GetCompileTable(dllType As IL5A_Host.DLLType, paraVer As String) As TBL_COMPILE()
        Dim compileType As Type = GetType(CompileTable)
        Dim compileName As String = GetTableName(dllType, paraVer, compileType.Name)

        If String.IsNullOrEmpty(compileName) Then
            Return Nothing
        End If

        If compileType.GetField(compileName) IsNot Nothing Then
            Dim compileTable As Object = compileType.InvokeMember(compileName, BindingFlags.GetField, _
                                                           Nothing, _
                                                           compileType, _
                                                           Nothing)


            '同一ラダーバージョンでＤＬＬが通信のみの場合
            Dim bkVer As Boolean = False
            Dim ladderVer As String = GetCompVer(dllType, paraVer, bkVer)
            Dim table As TBL_COMPILE() = DirectCast(compileTable, TBL_COMPILE())

            If IsNothing(table) Then
                Dim xmlTable As CompileTables = New CompileTables()
                If xmlTable.Load(ladderVer) Then
                    Global.jp.co.welbetor.[is].LL50A.L5A_LAD.CompileTable.Initialize(ladderVer, xmlTable.CompileTable)
                    table = xmlTable.CompileTable
                End If
            End If

            Return table
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the named field's value with no XML fallback. The result is Nothing when the name or
    ''' field is missing, and is also Nothing when the field itself is empty.
    ''' </summary>
    Public Shared Function GetNimoniccTable(dllType As IL5A_Host.DLLType, paraVer As String) As TBL_NIMONICC()
        Dim nimoniccType As Type = GetType(NimoniccCmdTable)
        Dim nimoniccName As String = GetTableName(dllType, paraVer, nimoniccType.Name)

        If String.IsNullOrEmpty(nimoniccName) Then
            Return Nothing
        End If

        If nimoniccType.GetField(nimoniccName) IsNot Nothing Then
            Dim nimoniccTable As Object = nimoniccType.InvokeMember(nimoniccName, BindingFlags.GetField, _
                                                           Nothing, _
                                                           nimoniccType, _
                                                           Nothing)

            Return DirectCast(nimoniccTable, TBL_NIMONICC())
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Performs the same name-and-field lookup as GetNimoniccTable, reading from
    ''' RvsNimoniccCmdTable instead, again with no XML fallback.
    ''' </summary>
    Public Shared Function GetRvsNimoniccTable(dllType As IL5A_Host.DLLType, paraVer As String) As TBL_RVSNIMONICC()
        Dim nimoniccType As Type = GetType(RvsNimoniccCmdTable)
        Dim nimoniccName As String = GetTableName(dllType, paraVer, nimoniccType.Name)

        If String.IsNullOrEmpty(nimoniccName) Then
            Return Nothing
        End If

        If nimoniccType.GetField(nimoniccName) IsNot Nothing Then
            Dim nimoniccTable As Object = nimoniccType.InvokeMember(nimoniccName, BindingFlags.GetField, _
                                                           Nothing, _
                                                           nimoniccType, _
                                                           Nothing)

            Return DirectCast(nimoniccTable, TBL_RVSNIMONICC())
        End If

        Return Nothing
    End Function

#End Region

End Class
