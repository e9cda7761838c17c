' Implements a find-and-replace dialog for the register names stored in the cells of one ladder
' sheet, which the radio buttons choose from the LadderCampusData array. Find Next, Replace and
' Replace All each set a start position and call FindCell, which walks the sheet's CellInfo grid
' one cell at a time and tests each name with the Like operator. The owner, cast to Base, then
' selects the found cell. Replacements are built in SetRegister and written into the live cell
' only when the new name is empty or appears in the autocomplete list for that cell's register
' type. The fields _position, _sheet, searchResult, fOption and clickButtonFlag carry the search
' state from one click to the next, so the owner, sheet data and register lists must be set
' through the properties before a button is used.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports jp.co.welbetor.[is].LL50A.L5A_MNG.L5A_LAD
Public Class ReplacementDialog

#Region "列挙"

    ''' <summary>
    ''' 探索オプション設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum FindOption
        ''' <summary>
        ''' Bits 0, 1 and 2 follow the checkbox order used by GetFindOption and InitGrpFindOption
        ''' (chkWordUnit, chkSensitive, chkFindUp). The combined members give a name to every mix,
        ''' so IsWordUnit, IsWideChar and IsFindUp can test the exact value with Select Case.
        ''' </summary>
        Non = 0
        WordUnit = 1 << 0
        Sensitive = 1 << 1
        WordUnit_Sensitive = WordUnit Or Sensitive
        FindUp = 1 << 2
        WordUnit_FindUp = WordUnit Or FindUp
        Sensitive_FindUp = Sensitive Or FindUp
        All = WordUnit Or Sensitive Or FindUp
    End Enum

    ''' <summary>
    ''' ボタン活性/非活性設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum ButtonStatus
        ''' <summary>
        ''' As InitButton shows, FindNext enables only the Find Next button, Replace_All enables
        ''' both Replace and Replace All, and All enables all three.
        ''' </summary>
        Non = 0
        FindNext = 1 << 0
        Replace_All = 1 << 1
        All = FindNext Or Replace_All
    End Enum

    ''' <summary>
    ''' ラダーシート設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum LadderSheet
        ''' <summary>
        ''' The values 0, 1 and 2 index _ladderCampusData directly, so the array needs an element
        ''' for each sheet that can be selected.
        ''' </summary>
        Input
        Output
        User
    End Enum

    ''' <summary>
    ''' 前回クリックされたボタンのフラグ
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum ClickButton
        ''' <summary>
        ''' Non is the starting value and is set again after Replace All, which makes the next Find
        ''' Next start from the edge of the sheet.
        ''' </summary>
        Non = 0
        FindNext = 1
        Replace = 2
    End Enum

#End Region

#Region "構造体"

    ''' <summary>
    ''' 座標
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure StockPosition
        ''' <summary>
        ''' Row indexes the first dimension and Column the second dimension of a sheet's CellInfo
        ''' array.
        ''' </summary>
        Public Row As Integer
        Public Column As Integer
    End Structure

#End Region

#Region "定数"

    ''' <summary>
    ''' Placeholder in the not-found message text; it is replaced by the search string before the
    ''' message is shown.
    ''' </summary>
    Private Const C_REPLACE_TEXT As String = "@SEARCH_TEXT@"
    ''' <summary>
    ''' These are the wildcard and dot characters the KeyPress filters let through. SetRegister also
    ''' uses C_DOT as a regex that matches every character of the search text.
    ''' </summary>
    Private Const C_ASTERRISK As String = "*"
    Private Const C_QUESTION As String = "?"
    Private Const C_DOT As String = "."

#End Region

#Region "変数"

    '所属クラス
    Private _myOwner As IL5A_LAD
    'フォーム表示前の外部値
    Private _paramVer As String
    ''' <summary>
    ''' Holds one entry per LadderSheet value. The search reads each entry's CellInfo grid, and
    ''' replacements overwrite its regesterName fields.
    ''' </summary>
    Private _ladderCampusData() As IL5A_LAD.LadderClass
    ''' <summary>
    ''' The sheet that the stored search position belongs to. FindCell updates it when the radio
    ''' buttons select another sheet.
    ''' </summary>
    Private _sheet As LadderSheet = LadderSheet.Input
    ''' <summary>
    ''' The cell found or selected last. Nothing means the next Find Next or Replace starts from the
    ''' edge of the sheet.
    ''' </summary>
    Private _position As StockPosition?
    ''' <summary>
    ''' Autocomplete collections, one per register type, looked up by GetRegisterType. A replacement
    ''' result is accepted only if it appears in the collection for the cell's type.
    ''' </summary>
    Private _LDRegList As System.Windows.Forms.AutoCompleteStringCollection
    Private _STRegList As System.Windows.Forms.AutoCompleteStringCollection
    Private _APPRegInputList As System.Windows.Forms.AutoCompleteStringCollection
    Private _APPRegOutputList As System.Windows.Forms.AutoCompleteStringCollection
    Private _TimeClockRegList As System.Windows.Forms.AutoCompleteStringCollection
    Private _TIMBitRegList As System.Windows.Forms.AutoCompleteStringCollection
    Private _CNTBitRegList As System.Windows.Forms.AutoCompleteStringCollection
    Private _TIMBit_BKRegList As System.Windows.Forms.AutoCompleteStringCollection
    Private _CNTBit_BKRegList As System.Windows.Forms.AutoCompleteStringCollection
    ''' <summary>
    ''' Positions returned by successive Find Next clicks since the last reset. It reveals when
    ''' FindCell has handed back a position that was already visited because nothing further
    ''' matched.
    ''' </summary>
    Private searchResult As ArrayList
    ''' <summary>
    ''' The option set in force when searchResult was last reset. It is compared with the current
    ''' checkboxes to decide whether to start a new list.
    ''' </summary>
    Private fOption As FindOption
    'ボタン押下フラグ
    Private _searchButtonFlag As Boolean = False

    'クリックされたボタン
    Private clickButtonFlag As ClickButton = ClickButton.Non

#End Region

#Region "プロパティ"

    ''' <summary>
    ''' 所属クラス
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MyOwner() As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_LAD
        Get
            Return _myOwner
        End Get
        Set(ByVal value As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_LAD)
            ' The button handlers cast the owner to Base, so the object assigned here must be a
            ' Base as well as an IL5A_LAD, or those casts throw.
            _myOwner = value
        End Set
    End Property

    ''' <summary>
    ''' バージョン情報
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ParamVer() As String
        Get
            Return _paramVer
        End Get
        Set(ByVal value As String)
            _paramVer = value
        End Set
    End Property

    ''' <summary>
    ''' ラダーシートタイプ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SheetType() As Integer
        Get
            Return _sheet
        End Get
        Set(ByVal value As Integer)
            ' The Integer is stored in the LadderSheet field and Load uses it to check a radio
            ' button. A value outside 0 to 2 matches no Case in InitGrpLadderSheet.
            _sheet = value
        End Set
    End Property

    ''' <summary>
    ''' ラダーデータ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property LadderCampusData() As IL5A_LAD.LadderClass()
        Get
            Return Me._ladderCampusData
        End Get
        Set(ByVal value() As IL5A_LAD.LadderClass)
            Me._ladderCampusData = value
        End Set
    End Property

    ''' <summary>
    ''' LDレジスタリスト
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property LDRegListName() As System.Windows.Forms.AutoCompleteStringCollection
        Set(ByVal value As System.Windows.Forms.AutoCompleteStringCollection)
            ' Each of these setters only stores its collection. SetRegister reads it through
            ' GetRegisterType when a cell of that register type is replaced.
            _LDRegList = value
        End Set
    End Property

    ''' <summary>
    ''' STレジスタリスト
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property STRegListName() As System.Windows.Forms.AutoCompleteStringCollection
        Set(ByVal value As System.Windows.Forms.AutoCompleteStringCollection)
            _STRegList = value
        End Set
    End Property

    ''' <summary>
    ''' アプリレジスタリスト(入力)
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property APPRegInputListName() As System.Windows.Forms.AutoCompleteStringCollection
        Set(ByVal value As System.Windows.Forms.AutoCompleteStringCollection)
            _APPRegInputList = value
        End Set
    End Property

    ''' <summary>
    ''' アプリレジスタリスト(出力)
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property APPRegOutputListName() As System.Windows.Forms.AutoCompleteStringCollection
        Set(ByVal value As System.Windows.Forms.AutoCompleteStringCollection)
            _APPRegOutputList = value
        End Set
    End Property

    ''' <summary>
    ''' タイムクロックレジスタリスト
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property TimeClockRegListName() As System.Windows.Forms.AutoCompleteStringCollection
        Set(ByVal value As System.Windows.Forms.AutoCompleteStringCollection)
            _TimeClockRegList = value
        End Set
    End Property
    ''' <summary>
    ''' タイマBITレジスタリスト
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property TIMBitRegListName() As System.Windows.Forms.AutoCompleteStringCollection
        Set(ByVal value As System.Windows.Forms.AutoCompleteStringCollection)
            _TIMBitRegList = value
        End Set
    End Property

    ''' <summary>
    ''' カウンタBITレジスタリスト
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property CNTBitRegListName() As System.Windows.Forms.AutoCompleteStringCollection
        Set(ByVal value As System.Windows.Forms.AutoCompleteStringCollection)
            _CNTBitRegList = value
        End Set
    End Property

    ''' <summary>
    ''' タイマBITレジスタ(バックアップ)リスト
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property TIMBit_BKRegListName() As System.Windows.Forms.AutoCompleteStringCollection
        Set(ByVal value As System.Windows.Forms.AutoCompleteStringCollection)
            _TIMBit_BKRegList = value
        End Set
    End Property

    ''' <summary>
    ''' カウンタBITレジスタ(バックアップ)リスト
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property CNTBit_BKRegListName() As System.Windows.Forms.AutoCompleteStringCollection
        Set(ByVal value As System.Windows.Forms.AutoCompleteStringCollection)
            _CNTBit_BKRegList = value
        End Set
    End Property

#End Region

#Region "フォームイベント"

    ''' <summary>
    ''' フォームロードイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ReplacementDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitTxtConditionString(String.Empty)
        InitTxtReplaceString(String.Empty)
        ' Checks the radio button for the sheet given through SheetType before the dialog is
        ' shown.
        InitGrpLadderSheet(_sheet)
        ' InitGrpFindOption only ever sets boxes to checked, so passing Non leaves every checkbox
        ' as the designer created it.
        InitGrpFindOption(FindOption.Non)
        ' The buttons stay disabled until TextChanged sees a non-empty search string.
        InitButton(ButtonStatus.Non)
    End Sub

    ''' <summary>
    ''' Escキー押下処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ReplacementDialog_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If (e.KeyCode = Windows.Forms.Keys.Escape) Then
            '"Esc"キーで閉じる
            Me.Close()
        End If
    End Sub

#End Region

#Region "コントロールイベント"

    Private Sub txtConditionString_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtConditionString.TextChanged

        ' Replace and Replace All are switched together with Find Next, so no button can run with
        ' an empty search string.
        Dim textString As String = CType(sender, System.Windows.Forms.TextBox).Text

        If (String.IsNullOrEmpty(textString)) Then
            'ボタン非活性
            Call InitButton(ButtonStatus.Non)
        Else
            'ボタン全活性
            Call InitButton(ButtonStatus.All)
        End If

    End Sub

#Region "ボタンイベント"

    ''' <summary>
    ''' 検索ボタン押下イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindNext.Click

        Me._searchButtonFlag = True

        '検索文字列
        Dim searchString As String = txtConditionString.Text
        ' The sheet is read from the radio buttons on every click, while _sheet holds the sheet
        ' that the stored position belongs to.
        Dim sheet As LadderSheet = GetLadderSheet()
        Dim freshStart As Boolean = False
        '検索開始位置
        If (((Not _position.HasValue) Or (Not _sheet.Equals(sheet))) _
            Or (Me.clickButtonFlag = ClickButton.Non)) Then
            ' A fresh start happens when no position is stored, after a sheet change, or when the
            ' last click was Replace All or no click at all. The start sits one step before the
            ' first cell because FindCell always moves before it tests a cell.
            freshStart = True
            Me.searchResult = New ArrayList
            _position = New StockPosition

            Dim cellInfos As IL5A_LAD.CellInfomation(,) = _ladderCampusData(sheet).CellInfo
            Dim spos As New StockPosition
            If (IsFindUp()) Then
                ' When searching up, the start is Column = UBound(1)+1 on the last row, so
                ' FindCell's first step lands on the last cell.
                spos.Column = cellInfos.GetUpperBound(1) + 1
                spos.Row = cellInfos.GetUpperBound(0)
                Me._position = spos
            Else
                ' For a zero-based 3x4 grid the start is Column = -1, Row = 0, so the first step
                ' lands on (0,0).
                spos.Column = cellInfos.GetLowerBound(1) - 1
                spos.Row = cellInfos.GetLowerBound(0)
                Me._position = spos
            End If
        End If
        '検索処理
        Dim existFlag As Boolean = False
        ' Without a fresh start the search resumes after the cell found last time, so repeated
        ' clicks walk through the matches. With the default count FindCell does not wrap: at the
        ' end of the sheet it sets existFlag to False and returns the position it was given.
        _position = Me.FindCell(searchString, _position, existFlag)

        ' FindCell has already set _sheet to the selected sheet. The list is therefore reset here
        ' when the checkbox options have changed since the last reset, or when the previous click
        ' was not Find Next.
        If (Not _sheet.Equals(sheet)) OrElse (Not fOption.Equals(Me.GetFindOption)) OrElse (Me.clickButtonFlag <> ClickButton.FindNext) Then
            Me.searchResult = New ArrayList
            Me.fOption = Me.GetFindOption
        End If

        ' A position already in the list means FindCell returned its own input after finding
        ' nothing more. Example: the only match is (0,2). The first click records (0,2); the
        ' second click searches past it, reaches the end and gets (0,2) back, so the click counts
        ' as not found.
        If (IsExistSearchResult(Me._position, Me.searchResult)) Then
            '既に検索している座標ならば一個前の座標を確認
            Dim idx As Integer = Me.searchResult.Count - 1
            Me._position = Me.searchResult.Item(idx)
            Me.searchResult = New ArrayList
            existFlag = False
        Else
            Me.searchResult.Add(Me._position)
        End If

        '検索できなかった場合の終了処理
        If (existFlag = False) Then
            Dim msg As String = My.Resources.MSG_E_NOT_SEARCH
            msg = msg.Replace(C_REPLACE_TEXT, searchString)
            _myOwner.NeptuneMsgBox(msg, MsgBoxStyle.Information)
            ' After a fresh start that found nothing, the position is cleared so the next click
            ' starts fresh again. Otherwise it stays on the last match, and the next click
            ' searches after it once more.
            If (freshStart) Then Me._position = Nothing
            Me.clickButtonFlag = ClickButton.FindNext
            Exit Sub
        End If
        ' If the owner cannot select the cell, all search state is reset so the next Find Next
        ' starts from the edge of the sheet.
        If Not CType(_myOwner, Base).SelectedGridCell(sheet, _position.Value.Row, _position.Value.Column) Then
            Me._position = Nothing
            Me.searchResult = New ArrayList
            Me.fOption = Me.GetFindOption
        End If
        Me.clickButtonFlag = ClickButton.FindNext

    End Sub

    ''' <summary>
    ''' 置換ボタン押下イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.Click

        '検索文字列
        Dim searchString As String = txtConditionString.Text
        Dim sheet As LadderSheet = GetLadderSheet()

        Dim existFlag As Boolean = True

        ' Replace searches first only when there is no stored position, another sheet is
        ' selected, or the stored cell does not match the search text, and in that case it
        ' selects and replaces the found cell in the same click.
        ' Otherwise it acts on the cell at _position, the one last selected by Find Next or a
        ' previous Replace.
        If ((Not _position.HasValue) Or (Not _sheet.Equals(sheet))) OrElse (Not IsMatchCell(searchString, sheet, _position.Value)) Then
            ' The start position is set up as in Find Next, so FindCell's first step lands on the
            ' first cell, or on the last cell when searching up.
            Me.searchResult = New ArrayList
            Me._position = New StockPosition
            '検索開始位置
            Dim cellInfos As IL5A_LAD.CellInfomation(,) = _ladderCampusData(sheet).CellInfo
            Dim spos As New StockPosition
            If (IsFindUp()) Then
                spos.Column = cellInfos.GetUpperBound(1) + 1
                spos.Row = cellInfos.GetUpperBound(0)
                Me._position = spos
            Else
                spos.Column = cellInfos.GetLowerBound(1) - 1
                spos.Row = cellInfos.GetLowerBound(0)
                Me._position = spos
            End If

            '検索処理
            Dim flag As Boolean = False
            _position = FindCell(searchString, _position, flag)
            If (Not _sheet.Equals(sheet)) Then
                Me.searchResult = New ArrayList
                Me.fOption = Me.GetFindOption
            End If
            If (IsExistSearchResult(Me._position, Me.searchResult)) Then
                '既に検索している座標ならば一個前の座標を確認
                Dim idx As Integer = Me.searchResult.Count - 1
                Me._position = Me.searchResult.Item(idx)
                Me.searchResult = New ArrayList
                flag = False
            Else
                Me.searchResult.Add(Me._position)
            End If

            '検索できなかった場合の終了処理
            If (flag = False) Then
                Dim msg As String = My.Resources.MSG_E_NOT_SEARCH
                msg = msg.Replace(C_REPLACE_TEXT, searchString)
                _myOwner.NeptuneMsgBox(msg, MsgBoxStyle.Information)
                ' Clearing the position makes the next Replace search from the edge of the sheet
                ' again.
                Me._position = Nothing
                Me.clickButtonFlag = ClickButton.Replace
                Exit Sub
            End If
            ' If the owner refuses the selection, nothing is replaced and the position is cleared.
            If Not CType(_myOwner, Base).SelectedGridCell(sheet, _position.Value.Row, _position.Value.Column) Then
                Me._position = Nothing
                Exit Sub
            End If
        End If
        Me._searchButtonFlag = False

        If existFlag Then
            Dim replaceString As String = txtReplaceString.Text

            ' At this point _position is the selected matching cell: either the one just found
            ' above or the one left by Find Next or the previous Replace.
            Dim setCell As IL5A_LAD.CellInfomation = SetRegister(searchString, _
                                                                 replaceString, _
                                                                 sheet, _
                                                                 Me._position)

            ' Nothing means the new name is not in the register list for the cell's type. The
            ' position is kept, so after the replacement text is changed, Replace acts on the same
            ' cell again.
            If (setCell Is Nothing) Then
                '置換処理が失敗しているなら処理を終了する
                Dim msg As String = My.Resources.MSG_E_NOT_REPLACE
                _myOwner.NeptuneMsgBox(msg, MsgBoxStyle.Exclamation)
                Me.clickButtonFlag = ClickButton.Replace
                Exit Sub
            End If
            ' CallSetUndoData runs before the live cell is overwritten. Only the clone's
            ' regesterName is copied back; the cell's other fields stay as they were.
            CType(_myOwner, Base).CallSetUndoData()
            _ladderCampusData(sheet).CellInfo(_position.Value.Row, _position.Value.Column).regesterName = setCell.regesterName

            CType(_myOwner, Base).GridLadderRefresh()
        End If

        Dim existFlag2 As Boolean = False

        'FindCellメソッドをコールし、
        '戻り値が"True"なら(検索条件に重複あり、繰り返し置換え処理へ行く
        '戻り値が"False"なら入力された検索条件での検索置換え処理を終わる

        Me._position = FindCell(searchString, _position, existFlag2)

        ' FindCell searches only after the replaced cell, so that cell is not tested again even if
        ' its new name still matches. When nothing follows, FindCell returns the replaced cell,
        ' which is selected again before the position is cleared.
        If (Not existFlag2) Then
            If (Not existFlag) Then
                Dim msg As String = My.Resources.MSG_E_NOT_SEARCH
                msg = msg.Replace(C_REPLACE_TEXT, searchString)
                _myOwner.NeptuneMsgBox(msg, MsgBoxStyle.Information)
            End If

            If (Me._position.HasValue) Then
                CType(_myOwner, Base).SelectedGridCell(sheet, _position.Value.Row, _position.Value.Column)
            End If
            Me._position = Nothing
            Me.clickButtonFlag = ClickButton.Replace
            Exit Sub
        End If

        ' Otherwise the next match is selected. While it still matches, the following Replace acts
        ' on it straight away, because IsMatchCell succeeds.
        If (Me._position.HasValue) Then
            CType(_myOwner, Base).SelectedGridCell(sheet, _position.Value.Row, _position.Value.Column)
            fOption = GetFindOption()
        End If

        Me.clickButtonFlag = ClickButton.Replace

    End Sub

    ''' <summary>
    ''' 全置換ボタン押下イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnReplaceAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplaceAll.Click

        '検索文字列
        Dim searchString As String = txtConditionString.Text
        Dim sheet As LadderSheet = GetLadderSheet()
        '検索開始位置
        Dim cellInfos As IL5A_LAD.CellInfomation(,) = Nothing

        Me._position = New StockPosition
        Dim spos As New StockPosition

        If (IsFindUp()) Then
            cellInfos = _ladderCampusData(sheet).CellInfo
            spos.Column = cellInfos.GetUpperBound(1) + 1
            spos.Row = cellInfos.GetUpperBound(0)
            Me._position = spos
        Else
            cellInfos = _ladderCampusData(sheet).CellInfo
            spos.Column = cellInfos.GetLowerBound(1) - 1
            spos.Row = cellInfos.GetLowerBound(0)
            Me._position = spos
        End If
        Me._searchButtonFlag = False
        '検索処理
        Dim existFlag As Boolean = False
        ' This first call only selects the first match. The loop below searches again from the
        ' same start position, so its first pass finds the same cell.
        Dim startposi As StockPosition? = FindCell(searchString, _
                                                   _position, _
                                                   existFlag, _
                                                   1)
        If (existFlag) Then
            ' If the owner refuses the selection, no cell is replaced.
            If (Not CType(_myOwner, Base).SelectedGridCell(sheet, startposi.Value.Row, startposi.Value.Column)) Then
                Exit Sub
            End If
        End If
        Dim firstFlag As Boolean = True
        Dim searchFlag As Boolean = True

        Dim replaceCount As Integer = 0
        ' Each FindCell call moves forward from the last replaced cell and stops at the end of the
        ' sheet without wrapping. Every cell is visited at most once, so a replacement that still
        ' matches (for example A replaced by AB) cannot loop.
        While (searchFlag)

            Dim existFlag2 As Boolean = False

            _position = FindCell(searchString, _
                                 _position, _
                                 existFlag2, _
                                 1)

            If (existFlag2) Then
                CType(_myOwner, Base).SelectedGridCell(sheet, _position.Value.Row, _position.Value.Column)

                Dim replaceString As String = txtReplaceString.Text

                Dim setCell As IL5A_LAD.CellInfomation = SetRegister(searchString, replaceString, _
                                                                     sheet, _
                                                                     _position)
                ' The loop stops at the first rejected result. Cells replaced before it keep their
                ' new names, and the grid is refreshed so they are shown before the error message.
                If (setCell Is Nothing) Then
                    Dim msg As String = My.Resources.MSG_E_NOT_REPLACE
                    If (replaceCount > 0) Then CType(_myOwner, Base).GridLadderRefresh()
                    _myOwner.NeptuneMsgBox(msg, MsgBoxStyle.Exclamation)
                    Exit While

                End If
                ' CallSetUndoData is called only once per Replace All, just before the first
                ' write, not once for each cell.
                If (firstFlag) Then
                    CType(_myOwner, Base).CallSetUndoData()
                    firstFlag = False
                End If
                _ladderCampusData(sheet).CellInfo(_position.Value.Row, _position.Value.Column).regesterName = setCell.regesterName
                ' The count decides both the final message and whether the grid is refreshed; the
                ' grid is not redrawn after each cell.
                replaceCount = replaceCount + 1
            Else
                Dim msg As String = String.Empty
                If (replaceCount > 0) Then
                    '置換が一度行われていれば、画面を再描画する
                    msg = My.Resources.MSG_REPLACE_COMPLETE
                    CType(_myOwner, Base).GridLadderRefresh()
                Else
                    '置換が行われていない場合、検索条件が１つもないので、MSG_E_NOT_SEARCHを表示する
                    msg = My.Resources.MSG_E_NOT_SEARCH
                    msg = msg.Replace(C_REPLACE_TEXT, searchString)
                End If
                _myOwner.NeptuneMsgBox(msg, MsgBoxStyle.Information)
                Me._position = Nothing
                Exit While
            End If
        End While
        ' Together with the cleared position, Non makes the next Find Next or Replace start from
        ' the edge of the sheet.
        Me.clickButtonFlag = ClickButton.Non


    End Sub

#End Region

#Region "キーイベント"

    Private Sub txtConditionString_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtConditionString.KeyPress

        ' imputFlag True means the key is rejected, because setting e.Handled stops the character
        ' from reaching the box. Only ASCII digits and letters, ?, *, ., _ and control keys such
        ' as Backspace are let through.
        Dim imputFlag As Boolean = True

        '数字の範囲を指定します
        If (e.KeyChar >= "0"c) AndAlso (e.KeyChar <= "9"c) Then
            '0から9の数字であれば許可します。
            imputFlag = False
        End If


        '小文字、大文字の範囲を指定します
        If ((e.KeyChar >= "a"c) AndAlso (e.KeyChar <= "z"c)) OrElse _
           ((e.KeyChar >= "A"c) AndAlso (e.KeyChar <= "Z"c)) Then
            imputFlag = False
        End If

        'ワイルドカードの入力項目を追加します
        If (e.KeyChar = C_QUESTION) OrElse _
           (e.KeyChar = C_ASTERRISK) Then

            '"?"または、"*"が入力されたとき
            imputFlag = False
        End If

        'ワイルドカードの追加を行う置き換える文字です
        If (e.KeyChar = C_DOT) OrElse _
           (e.KeyChar = "_"c _
           ) Then

            '"."または、"_"が入力されたとき
            imputFlag = False
        End If

        '制御文字（バックスペースキーなど）を入力できるようにします。

        If (System.Char.IsControl(e.KeyChar)) Then
            imputFlag = False
        End If


        'Handledプロパティをtrueにし、文字が表示されることをキャンセルします
        e.Handled = imputFlag
    End Sub

    Private Sub txtReplaceString_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtReplaceString.KeyPress

        ' Same filter as the search box, so the replacement text can also contain ? and *. In a
        ' regex replacement these are not wildcards, so SetRegister inserts them literally in
        ' upper case.
        Dim imputFlag As Boolean = True

        '数字の範囲を指定します
        If (e.KeyChar >= "0"c) AndAlso (e.KeyChar <= "9"c) Then
            '0から9の数字であれば許可します。
            imputFlag = False
        End If


        '小文字、大文字の範囲を指定します
        If ((e.KeyChar >= "a"c) AndAlso (e.KeyChar <= "z"c)) OrElse _
           ((e.KeyChar >= "A"c) AndAlso (e.KeyChar <= "Z"c)) Then
            imputFlag = False
        End If

        'ワイルドカードの入力項目を追加します
        If (e.KeyChar = C_QUESTION) OrElse _
           (e.KeyChar = C_ASTERRISK) Then

            '"?"または、"*"が入力されたとき
            imputFlag = False
        End If

        'ワイルドカードの追加を行う置き換える文字です
        If (e.KeyChar = C_DOT) OrElse _
           (e.KeyChar = "_"c _
           ) Then

            '"."または、"_"が入力されたとき
            imputFlag = False
        End If

        '制御文字（バックスペースキーなど）を入力できるようにします。

        If (System.Char.IsControl(e.KeyChar)) Then
            imputFlag = False
        End If

        'Handledプロパティをtrueにし、文字が表示されることをキャンセルします
        e.Handled = imputFlag
    End Sub

#End Region

#End Region

#Region "初期表示"

    ''' <summary>
    ''' テキストコンフィグ
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Private Sub InitTxtConditionString(ByVal value As String)

        txtConditionString.Text = value
    End Sub

    ''' <summary>
    ''' テキストコンフィグ
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Private Sub InitTxtReplaceString(ByVal value As String)

        txtReplaceString.Text = value
    End Sub

    ''' <summary>
    ''' ラジオボタンコンフィグ
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Private Sub InitGrpLadderSheet(ByVal value As LadderSheet)
        ' A value outside the three sheets checks no radio button.
        Select Case (value)
            Case LadderSheet.Input
                rdoInputSheet.Checked = True

            Case LadderSheet.Output
                rdoOutputSheet.Checked = True

            Case LadderSheet.User
                rdoUserSheet.Checked = True

        End Select
    End Sub

    ''' <summary>
    ''' チェックボックスコンフィグ
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Private Sub InitGrpFindOption(ByVal value As Integer)

        ' The list order sets the bit order: chkWordUnit is bit 0, chkSensitive is bit 1 and
        ' chkFindUp is bit 2.
        Dim chkList As New ArrayList
        chkList.Add(chkWordUnit)
        chkList.Add(chkSensitive)
        chkList.Add(chkFindUp)

        Dim workValue As Integer = value

        For idx As Integer = 0 To chkList.Count - 1
            ' Example: for value 6, chkWordUnit tests 6 And 1 = 0. After the shift, chkSensitive
            ' tests 3 And 1 = 1, and chkFindUp then tests 1, so those two boxes are checked. Boxes
            ' whose bit is 0 are left as they are, not unchecked.
            If ((workValue And &H1) = 1) Then
                CType(chkList.Item(idx), CheckBox).Checked = True
            End If
            workValue = (workValue >> 1)
        Next
    End Sub

    ''' <summary>
    ''' ボタン活性コンフィグ
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Private Sub InitButton(ByVal value As ButtonStatus)

        Dim findNextEnableB As Boolean = False
        Dim replaceEnableB As Boolean = False

        ' Non, and any value not listed, disables all three buttons. Replace and Replace All
        ' always share one state.
        Select Case (value)
            Case ButtonStatus.FindNext
                findNextEnableB = True

            Case ButtonStatus.Replace_All
                replaceEnableB = True

            Case ButtonStatus.All
                findNextEnableB = True
                replaceEnableB = True
        End Select

        btnFindNext.Enabled = findNextEnableB
        btnReplace.Enabled = replaceEnableB
        btnReplaceAll.Enabled = replaceEnableB
    End Sub

#End Region

#Region "Ladder制御"

    ''' <summary>
    ''' ラジオボタンステータス取得処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetLadderSheet() As LadderSheet

        ' Input is returned when no radio button is checked.
        Dim orZeroFF = LadderSheet.Input

        If (rdoInputSheet.Checked) Then
            orZeroFF = LadderSheet.Input
        ElseIf (rdoOutputSheet.Checked) Then
            orZeroFF = LadderSheet.Output
        ElseIf (rdoUserSheet.Checked) Then
            orZeroFF = LadderSheet.User
        End If

        Return orZeroFF
    End Function

    ''' <summary>
    ''' チェックボックス取得処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetFindOption() As FindOption

        Dim chkList As New ArrayList
        chkList.Add(chkWordUnit)
        chkList.Add(chkSensitive)
        chkList.Add(chkFindUp)

        ' Example: with chkWordUnit and chkFindUp checked, the result is 1 Or 4 = 5, which is
        ' WordUnit_FindUp.
        Dim bits As Integer = 1
        Dim returnVal As Integer
        For idx As Integer = 0 To chkList.Count - 1
            If CType(chkList.Item(idx), CheckBox).Checked Then
                returnVal = returnVal Or bits
            End If
            bits = bits << 1
        Next
        ' The Integer is converted to FindOption on return; every value from 0 to 7 has a named
        ' member.
        Return returnVal
    End Function

    ''' <summary>
    ''' 検索処理
    ''' </summary>
    ''' <param name="searchString">検索する文字列</param>
    ''' <param name="position">検索開始座標</param>
    ''' <param name="threwCount">何周目まで検索を行うか</param>
    ''' <param name="existFlag">検索できたかしていないかの判定</param>
    ''' <returns>検索がヒットした座標</returns>
    ''' <remarks></remarks>
    Private Function FindCell(ByVal searchString As String, _
                              ByVal position As StockPosition?, _
                              ByRef existFlag As Boolean, _
                              Optional ByVal threwCount As Integer = 1) As StockPosition?

        ' Returns the next matching cell after position, or position itself when nothing matches
        ' before the walk passes the sheet's end threwCount times; existFlag tells the caller
        ' which case occurred. position must have a value, because .Value is read at once.
        FindCell = Nothing

        Dim posi As StockPosition = position.Value

        Dim sheet As LadderSheet = GetLadderSheet()
        Dim fOption As FindOption = GetFindOption()

        Dim cellInfos = _ladderCampusData(sheet).CellInfo
        '選択されていたシートとラジオボタンが選択しているシートが異なれば検索する開始位置を再設定する
        If (Not _sheet.Equals(sheet)) Then
            _sheet = sheet
            posi = New StockPosition
            If (IsFindUp()) Then
                posi.Column = cellInfos.GetLowerBound(1) - 1
                posi.Row = cellInfos.GetUpperBound(0) + 1
            Else
                posi.Column = cellInfos.GetUpperBound(1) + 1
                posi.Row = cellInfos.GetLowerBound(0) - 1
            End If
        End If

        '入力検索文字列が適切かチェック
        Dim searchText As String = searchString

        ' Outside word-unit mode a trailing * makes the pattern a prefix match: X1 becomes X1*,
        ' which matches X10 as well as X1. In word-unit mode the whole cell name must match the
        ' pattern.
        If Not (IsWordUnit()) Then
            '単語単位でない場合は前方一致で検索する
            If Not (searchText.EndsWith(C_ASTERRISK)) Then
                searchText = searchText & C_ASTERRISK
            End If
        End If

        ' Only the pattern is upper-cased; Like compares it with the cell text exactly as stored.
        If Not IsWideChar() Then
            '大文字小文字の区別なし
            searchText = searchText.ToUpper()
        End If

        Dim searchFlag As Boolean = True

        Dim threwCounter As Integer = 0
        ' existFlag starts as True and is set to False only when the wrap count reaches
        ' threwCount.
        existFlag = True
        While (searchFlag)

            ' Backward step: move one column left. From the first column, go to the last column of
            ' the previous row; going above the first row wraps to the last row and counts one
            ' pass.
            If (IsFindUp()) Then
                posi.Column = posi.Column - 1
                If (posi.Column < cellInfos.GetLowerBound(1)) Then
                    posi.Column = cellInfos.GetUpperBound(1)
                    posi.Row = posi.Row - 1
                End If

                If (posi.Row < cellInfos.GetLowerBound(0)) Then
                    posi.Row = cellInfos.GetUpperBound(0)
                    threwCounter += 1
                End If
            Else
                ' Forward step: move one column right. Past the last column, go to column 0 of the
                ' next row; past the last row, wrap to row 0 and count one pass. The step comes
                ' before the test, so the starting cell itself is never tested.
                posi.Column = posi.Column + 1
                If (posi.Column > cellInfos.GetUpperBound(1)) Then
                    posi.Column = 0
                    posi.Row = posi.Row + 1
                End If

                If (posi.Row > cellInfos.GetUpperBound(0)) Then
                    posi.Row = 0
                    threwCounter += 1
                End If
            End If

            ' With the default threwCount of 1 the loop ends the first time it wraps, so cells
            ' before the starting position are not searched in this call.
            If (threwCounter = threwCount) Then
                existFlag = False
                Exit While
            End If

            Dim regCell As String = cellInfos(posi.Row, _
                                              posi.Column).regesterName

            ' Empty cells are skipped and never match, even for the pattern *.
            If (String.IsNullOrEmpty(regCell)) Then Continue While


            ' Like treats ? as any single character and * as any run of characters, so the
            ' wildcards typed into the search box work here without conversion.
            If (regCell Like searchText) Then
                searchFlag = False
            End If
        End While

        ' 周回数がしきい値より小さい（該当するセルが見つかった）場合
        If (threwCounter < threwCount) Then
            Dim foundPosi As New StockPosition
            foundPosi.Row = posi.Row
            foundPosi.Column = posi.Column
            FindCell = foundPosi
        Else
            ' 該当するセルが見つからなかった場合は引数の座標を返す
            FindCell = position
        End If

    End Function

    ''' <summary>
    ''' 単語単位モードか判断します
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsWordUnit() As Boolean
        Dim flag As Boolean = False

        Dim fOption As FindOption = GetFindOption()

        ' The listed members (1, 3, 5, 7) are exactly the values with the WordUnit bit set. The
        ' checkboxes are read again, so the result follows the current screen state and not the
        ' fOption field.
        Select Case (fOption)
            Case FindOption.WordUnit, _
                 FindOption.WordUnit_Sensitive, _
                 FindOption.WordUnit_FindUp, _
                 FindOption.All
                Return True
        End Select

        Return flag
    End Function

    ''' <summary>
    ''' 大文字小文字区別の判定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsWideChar() As Boolean
        Dim flag As Boolean = False

        Dim fOption As FindOption = GetFindOption()

        ' The listed members (2, 3, 6, 7) are exactly the values with the Sensitive bit set.
        Select Case (fOption)
            Case FindOption.Sensitive, _
                 FindOption.WordUnit_Sensitive, _
                 FindOption.Sensitive_FindUp, _
                 FindOption.All
                Return True
        End Select

        Return flag
    End Function

    ''' <summary>
    ''' 前方探索かの判定処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsFindUp() As Boolean
        Dim flag As Boolean = False

        Dim fOption As FindOption = GetFindOption()

        ' The listed members (4, 5, 6, 7) are exactly the values with the FindUp bit set.
        Select Case (fOption)
            Case FindOption.FindUp, _
                 FindOption.WordUnit_FindUp, _
                 FindOption.Sensitive_FindUp, _
                 FindOption.All
                Return True
        End Select

        Return flag

    End Function

    ''' <summary>
    ''' レジスタタイプのリストを取得する
    ''' </summary>
    ''' <param name="regesterType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetRegisterType(ByVal regesterType As IL5A_LAD.InputRegisterType) As System.Windows.Forms.AutoCompleteStringCollection

        ' Returns Nothing for InputNone and for any type that has no list here.
        Select Case regesterType
            Case IL5A_LAD.InputRegisterType.InputNone
                Return Nothing
            Case IL5A_LAD.InputRegisterType.LD
                Return _LDRegList
            Case IL5A_LAD.InputRegisterType.ST
                Return _STRegList
            Case IL5A_LAD.InputRegisterType.APP_RegInput
                Return _APPRegInputList
            Case IL5A_LAD.InputRegisterType.APP_RegOutput
                Return _APPRegOutputList
            Case IL5A_LAD.InputRegisterType.TimeClock
                Return _TimeClockRegList
            Case IL5A_LAD.InputRegisterType.TIM_BIT
                Return _TIMBitRegList
            Case IL5A_LAD.InputRegisterType.CNT_BIT
                Return _CNTBitRegList
            Case IL5A_LAD.InputRegisterType.TIM_BIT_BK
                Return _TIMBit_BKRegList
            Case IL5A_LAD.InputRegisterType.CNT_BIT_BK
                Return _CNTBit_BKRegList
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' 登録
    ''' </summary>
    ''' <param name="serachString">検索された文字列</param>
    ''' <param name="replaceString">置換用の文字列</param>
    ''' <param name="sheet">ラダーシートタイプ</param>
    ''' <param name="position">登録する座標</param>
    ''' <returns>登録を行ったCellInfomation</returns>
    ''' <remarks></remarks>
    Private Function SetRegister(ByVal serachString As String, _
                                 ByVal replaceString As String, _
                                 ByVal sheet As LadderSheet, _
                                 ByVal position As StockPosition) As IL5A_LAD.CellInfomation

        '設定されているレジスタリストを取得する
        Dim parmList As System.Windows.Forms.AutoCompleteStringCollection
        ' Returns Nothing when the new name is rejected. Otherwise it returns a clone of the cell
        ' carrying the new name, which the caller copies into the live cell.
        SetRegister = Nothing

        '指定の座標の情報を取得
        Dim cell As IL5A_LAD.CellInfomation = _ladderCampusData(sheet).CellInfo(position.Row, position.Column)
        Dim regstr As String = cell.regesterName

        ' A cell with no name is treated as empty text.
        If (regstr Is Nothing) Then regstr = String.Empty

        ' In word-unit mode, or when the search text is exactly *, the whole name is replaced by
        ' the upper-cased replacement text.
        If ((IsWordUnit() Or serachString.Equals("*"))) Then
            regstr = replaceString.ToUpper()
        Else
            ' The pattern . matches every character of the upper-cased search text, so
            ' WildCardEvaluator rewrites it one character at a time. Example: X?1* becomes X.1.*
            ' and X0 stays X0.
            Dim Pattern As String = System.Text.RegularExpressions.Regex.Replace(serachString.ToUpper(), _
                                                                   C_DOT, _
                                                                   AddressOf WildCardEvaluator)
            ' Every occurrence is replaced, ignoring case, and the trailing * that FindCell adds
            ' is not used here. Example: name X0X0, search X0 and replacement y1 give Y1Y1. Parts
            ' of the name outside a match keep their case.
            regstr = System.Text.RegularExpressions.Regex.Replace(regstr, _
                                                                  Pattern, _
                                                                  replaceString.ToUpper(), _
                                                                  System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        End If

        '1.空文字チェック
        '2.レジスタリストに入力値がなければNG
        Dim invalid As Boolean = True
        ' An empty result is allowed and clears the cell. A non-empty result must equal an entry
        ' in the list for the cell's register type.
        If Not (String.IsNullOrEmpty(regstr)) Then

            'レジスタタイプからレジスタリストを取得する
            parmList = GetRegisterType(cell.RegType)

            Dim list As System.Windows.Forms.AutoCompleteStringCollection = parmList

            For Each parm As String In list
                ' String.Equals is ordinal and case-sensitive, so an entry matches only if its
                ' case is exactly the same.
                If (parm.Equals(regstr)) Then
                    invalid = False
                    Exit For
                End If
            Next
        Else
            invalid = False
        End If

        If (Not invalid) Then
            ' The returned object is the clone, not the live cell, so the grid changes only when
            ' the caller copies regesterName back.
            SetRegister = cell.Clone

            SetRegister.regesterName = regstr

        End If


    End Function

    Private Function WildCardEvaluator( _
        ByVal m As System.Text.RegularExpressions.Match _
) As String

        ' Called once for each character of the search text. ? becomes . (one character) and *
        ' becomes .* (any run); anything else is escaped, so characters such as . match literally.
        Dim rep As String = String.Empty
        '?1文字、*複数をそのまま変換するとエラーになるので置き換える
        Select Case m.Value
            Case "?"
                rep = "."
            Case "*"
                rep = ".*"
            Case Else
                rep = System.Text.RegularExpressions.Regex.Escape(m.Value)
        End Select

        Return rep
    End Function

    Private Function IsExistSearchResult(ByVal position As StockPosition?, _
                                         ByVal searchResult As ArrayList) As Boolean
        IsExistSearchResult = False
        ' Returns False for a Nothing position. Otherwise it compares Row and Column with each
        ' stored entry in turn.
        If (position.HasValue) Then
            For Each sp As StockPosition In searchResult
                If (position.Value.Row.Equals(sp.Row)) Then
                    If (position.Value.Column.Equals(sp.Column)) Then
                        Return True
                    End If
                End If
            Next
        End If

    End Function

    Private Function IsMatchCell(ByVal searchString As String, _
                                 ByVal sheet As LadderSheet, _
                                 ByVal position As StockPosition) As Boolean
        ' Same matching rule as FindCell, applied to one cell.
        Dim searchText As String = searchString
        If Not (IsWordUnit()) AndAlso Not (searchText.EndsWith(C_ASTERRISK)) Then
            searchText = searchText & C_ASTERRISK
        End If
        If Not IsWideChar() Then searchText = searchText.ToUpper()
        ' position must lie within the bounds of the sheet's CellInfo array.
        Dim regCell As String = _ladderCampusData(sheet).CellInfo(position.Row, position.Column).regesterName
        ' An empty or missing name never matches. Replace relies on this to choose between acting
        ' on the stored position and starting a new search.
        Return (Not String.IsNullOrEmpty(regCell)) AndAlso (regCell Like searchText)
    End Function


#End Region

End Class
