' Searches one sheet of a ladder program for cells whose register name or command sign matches a
' wildcard pattern, lists the hits, and moves the owner's grid selection to whichever hit is
' chosen. On load the dialog sets up its controls and builds two command lookup tables from
' Base.GetLadderCommandTable using _dllType and _paramVer, so ParamVer, LadderCampusData, MyOwner
' and optionally DllType must be set before the form is shown. The search button reads the kind,
' text and sheet, runs one of two grid scanners, and keeps the hits in _resultList and the
' searched sheet in _ladderSheet. The list selection handler later reads both fields by item index
' to move the owner's selection.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

''' <summary>
''' 検索文字列を受け取り、ラダーシートの検索を行うダイアログの動作を定める。
''' </summary>
Public Class RetrievalDialog

#Region "定数宣言"
    ''' <summary>
    ''' Placeholder inside the MSG_E_NOT_SEARCH resource text, replaced with the search text exactly
    ''' as typed, not the uppercased pattern.
    ''' </summary>
    Private Const C_REPLACE_TEXT As String = "@SEARCH_TEXT@"
    ''' <summary>
    ''' Placeholders inside the ListViewColumnFormat resource, replaced with one-based row and
    ''' column numbers when results are listed.
    ''' </summary>
    Private Const C_REPLACE_TEXT_ROW As String = "@ROW@"
    Private Const C_REPLACE_TEXT_COLUMN As String = "@COLUMN@"
#End Region

#Region "列挙型宣言"
    ''' <summary>
    ''' Values equal the combo box indexes, because btnRetrieval_Click casts SelectedIndex straight
    ''' to this type, so the combo items must stay in this order.
    ''' </summary>
    Private Enum SearchKind
        RegisterName = 0
        CommandName
    End Enum

    ''' <summary>
    ''' Values index _ladderCampusData directly (Input 0, Output 1, User 2), so the canvas array
    ''' passed in must use the same order.
    ''' </summary>
    Private Enum LadderSheet
        Input = 0
        Output
        User
    End Enum

    ''' <summary>
    ''' Values are the pixel widths handed to ListView column headers, not identifiers.
    ''' </summary>
    Private Enum LstResultWidth
        RegisterName = 110
        Column = 130
        Command = 110
    End Enum
#End Region

#Region "構造体宣言"
    ''' <summary>
    ''' 検索結果表示リストの1行を表す構造体
    ''' </summary>
    Private Structure LstResultColumn
        ''' <summary>
        ''' レジスタ名
        ''' </summary>
        Public RegisterName As String
        ''' <summary>
        ''' 行(0から始まる行番号)
        ''' </summary>
        Public RowIndex As Integer
        ''' <summary>
        ''' 列(0から始まる列番号)
        ''' </summary>
        Public ColumnIndex As Integer
        ''' <summary>
        ''' 命令記号
        ''' </summary>
        Public Sign As String
    End Structure
#End Region

#Region "内部変数"
    ''' <summary>
    ''' 呼び出し元フォーム
    ''' </summary>
    Private _myOwner As IL5A_LAD
    ''' <summary>
    ''' パラメータ管理情報のバージョン名
    ''' </summary>
    Private _paramVer As String
    ''' <summary>
    ''' ラダーキャンパス情報
    ''' </summary>
    Private _ladderCampusData() As IL5A_LAD.LadderClass
    ''' <summary>
    ''' ラダー命令格納テーブル
    ''' </summary>
    Private _ladderCommand As IDictionary(Of Integer, IL5A_LAD.TS_LADDER_COMMAND)
    ''' <summary>
    ''' カスタムラダー命令格納テーブル
    ''' </summary>
    Private _customladderCommand As IDictionary(Of String, IL5A_LAD.TS_LADDER_COMMAND)
    ''' <summary>
    ''' ユーザ操作でどのシートが選択されているのか
    ''' </summary>
    Private _ladderSheet As LadderSheet
    ''' <summary>
    ''' 検索結果
    ''' </summary>
    Private _resultList As IList(Of LstResultColumn)
    ''' <summary>
    ''' 開始時どのシートが選択されているのか
    ''' </summary>
    Private _sheet As LadderSheet = LadderSheet.Input
    ''' <summary>
    ''' DLLタイプ
    '''    Hostより取得する。Nothingでもよい。
    ''' (UnitConvNoより取得可能)
    ''' </summary>
    Private _dllType As IL5A_Host.DLLType = CType(-1, IL5A_Host.DLLType)
#End Region

#Region "Publicプロパティ"
    ''' <summary>
    ''' 呼び出し元フォーム
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MyOwner() As IL5A_LAD
        Get
            Return _myOwner
        End Get
        Set(ByVal value As IL5A_LAD)
            _myOwner = value
        End Set
    End Property

    ''' <summary>
    ''' パラメータ管理情報のバージョン名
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
    ''' ラダーキャンパス情報
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property LadderCampusData() As IL5A_LAD.LadderClass()
        Get
            Return _ladderCampusData
        End Get
        Set(ByVal value As IL5A_LAD.LadderClass())
            _ladderCampusData = value
        End Set
    End Property

    ''' <summary>
    ''' 最初にどのシートが選択されるか
    ''' </summary>
    ''' <value>Define.RetrieveSheet</value>
    ''' <returns>Define.RetrieveSheet</returns>
    Public Property SheetType() As Integer
        Get
            ' Exposes the enum as a plain Integer so callers outside the class can set the
            ' starting sheet.
            Return CInt(_sheet)
        End Get
        Set(ByVal value As Integer)
            ' No range check is made; a value outside 0 to 2 makes InitLadderSheet check no radio
            ' button, and GetLadderSheet then falls back to Input.
            _sheet = CType(value, LadderSheet)
        End Set
    End Property

    ''' <summary>
    ''' DLLType プロパティ
    ''' </summary>
    ''' <value>設定パラメータ</value>
    ''' <remarks>設定パラメータ</remarks>
    Friend WriteOnly Property DllType() As IL5A_Host.DLLType
        Set(ByVal value As IL5A_Host.DLLType)
            ' When this is never set, the field keeps its initial -1 cast, and that value is
            ' passed to GetLadderCommandTable when the form loads.
            _dllType = value
        End Set
    End Property

#End Region

#Region "private属性"
    ''' <summary>
    ''' 表示時に初期化する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RetrievalDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' 検索窓初期化
        InitCboRtrvlCondition(0)
        ' The search box starts empty, and the key filter below only governs typed characters from
        ' then on.
        InitTxtRtrvlString(String.Empty)
        ' シート選択初期化
        InitLadderSheet(_sheet)
        ' 検索結果表示初期化
        InitLstResult(SearchKind.RegisterName)
        ' Builds the command tables once per load; both search functions read _ladderCommand, so
        ' this must run before any search.
        LoadLadderCommandMap()
    End Sub

    ''' <summary>
    ''' 検索実行ボタンクリック時，ラダーシートを検索する。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnRetrieval_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRetrieval.Click
        ' The combo index is cast straight to SearchKind; any other index reaches Case Else and
        ' runs no search.
        Dim kind As SearchKind = CType(cboRtrvlCondition.SelectedIndex, SearchKind)
        Dim searchStr As String = txtRtrvlString.Text
        ' The sheet is captured at search time, so list selections later point at the sheet that
        ' was searched even if the radio buttons change afterwards.
        _ladderSheet = GetLadderSheet()

        ' Rebuilds the column headers for this kind, so they match the sub-items SetLstResult
        ' adds.
        InitLstResult(kind)

        Select Case kind
            Case SearchKind.RegisterName
                ' The pattern is uppercased before matching, so typing x1* becomes X1* and is
                ' tested with Like, where ? stands for one character and * for any run.
                _resultList = GetRegisterNameList(searchStr.ToUpper(), _ladderSheet)
            Case SearchKind.CommandName
                _resultList = GetCommandNameList(searchStr.ToUpper(), _ladderSheet)
            Case Else
                ' 何もしない
        End Select

        ' Both scanners create their list only on the first hit, so Nothing here means zero
        ' matches.
        If _resultList Is Nothing Then
            ' 検索結果0件
            Dim errMsg As String = My.Resources.MSG_E_NOT_SEARCH
            ' Inserts the user's original text, not the uppercased pattern, into the not-found
            ' message.
            errMsg = errMsg.Replace(C_REPLACE_TEXT, searchStr)
            _myOwner.NeptuneMsgBox(errMsg, MsgBoxStyle.Information)
        Else
            ' 検索結果が1件でもあれば
            SetLstResult(_resultList, kind)

            ' Hits are collected row by row, so index 0 is the first match in the top rows, and it
            ' is selected in the grid straight away.
            Dim col As LstResultColumn = _resultList(0)
            _myOwner.SelectedGridCell(_ladderSheet, col.RowIndex, col.ColumnIndex)
            ' Moves focus to the list so the arrow keys can step through the remaining hits.
            lstResult.Select()
        End If

    End Sub

    ''' <summary>
    ''' 検索結果のリスト選択された時，該当セルを選択状態にする
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lstResult_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lstResult.ItemSelectionChanged
        ' ItemSelectionChanged also fires for the item losing selection; only the newly selected
        ' item is acted on.
        If Not e.IsSelected Then Exit Sub

        ' The item index equals the position in _resultList, because SetLstResult adds one item
        ' per entry in list order.
        Dim col As LstResultColumn = _resultList(e.ItemIndex)
        _myOwner.SelectedGridCell(_ladderSheet, col.RowIndex, col.ColumnIndex)

    End Sub

    ''' <summary>
    ''' 文字入力チェック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtRtrvlString_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRtrvlString.KeyPress
        ' Every key starts out rejected, and each allowed character class below clears the flag.
        Dim cancelFlg As Boolean = True
        ' 数字は入力できる
        If e.KeyChar >= "0"c Then
            If e.KeyChar <= "9"c Then
                cancelFlg = False
            End If
        End If

        ' アルファベットは入力できる
        If e.KeyChar >= "a"c Then
            If e.KeyChar <= "z"c Then
                cancelFlg = False
            End If
        ElseIf e.KeyChar >= "A"c Then
            If e.KeyChar <= "Z"c Then
                cancelFlg = False
            End If
        End If

        ' ? and * are kept because they are the wildcards the Like comparison understands.
        If e.KeyChar = "?"c Or e.KeyChar = "*"c Then
            cancelFlg = False
        End If
        If e.KeyChar = "."c Or e.KeyChar = "_"c Then
            cancelFlg = False
        End If

        ' BackSpaceなど制御キーを押した場合は入力できる
        If Char.IsControl(e.KeyChar) Then
            cancelFlg = False
        End If

        ' Setting Handled to True stops the character from reaching the text box.
        e.Handled = cancelFlg
    End Sub

    ''' <summary>
    ''' Escキーが押された時，ウィンドウを閉じる
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RetrievalDialog_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

#End Region

#Region "ローカル関数"
    ''' <summary>
    ''' 検索条件の選択をindexで初期化する
    ''' </summary>
    ''' <param name="index"></param>
    ''' <remarks></remarks>
    Private Sub InitCboRtrvlCondition(ByVal index As Integer)
        cboRtrvlCondition.SelectedIndex = index
    End Sub

    ''' <summary>
    ''' 検索文字列をvalueで初期化する
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Private Sub InitTxtRtrvlString(ByVal value As String)
        txtRtrvlString.Text = value
    End Sub

    ''' <summary>
    ''' sheetで指定されたシートを選択する
    ''' </summary>
    ''' <param name="sheet"></param>
    ''' <remarks></remarks>
    Private Sub InitLadderSheet(ByVal sheet As LadderSheet)
        Select Case sheet
            Case LadderSheet.Input
                rdoInputSheet.Checked = True
            Case LadderSheet.Output
                rdoOutputSheet.Checked = True
            Case LadderSheet.User
                rdoUserSheet.Checked = True
            Case Else
                ' 何もしない
        End Select
    End Sub

    ''' <summary>
    ''' 検索結果リストをkindで指定されたタイプの設定を行い，初期化する
    ''' </summary>
    ''' <param name="kind"></param>
    ''' <remarks></remarks>
    Private Sub InitLstResult(ByVal kind As SearchKind)
        ' Clear removes both the items and the column headers, so the columns are added again for
        ' every search.
        lstResult.Clear()
        Select Case kind
            Case SearchKind.RegisterName
                ' Register mode shows register, position and command; command mode below shows
                ' only command and position, matching the sub-items written in SetLstResult.
                lstResult.Columns.Add(My.Resources.ListViewTitleRegister, CInt(LstResultWidth.RegisterName), HorizontalAlignment.Left)
                lstResult.Columns.Add(My.Resources.ListViewTitleColumn, CInt(LstResultWidth.Column), HorizontalAlignment.Left)
                lstResult.Columns.Add(My.Resources.ListViewTitleCommand, CInt(LstResultWidth.Command), HorizontalAlignment.Left)
            Case SearchKind.CommandName
                lstResult.Columns.Add(My.Resources.ListViewTitleCommand, CInt(LstResultWidth.Command), HorizontalAlignment.Left)
                lstResult.Columns.Add(My.Resources.ListViewTitleColumn, CInt(LstResultWidth.Column), HorizontalAlignment.Left)
            Case Else
                ' 何もしない.
        End Select

        ' Single full-row selection means exactly one hit drives the owner's grid selection at a
        ' time.
        lstResult.FullRowSelect = True
        lstResult.MultiSelect = False
    End Sub

    ''' <summary>
    ''' ラダー命令格納テーブル設定処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadLadderCommandMap()
        ' The table is fetched for the current _dllType and _paramVer, so those must be set before
        ' Load runs.
        Dim ladderCmd() As IL5A_LAD.TS_LADDER_COMMAND

        ' ラダーコマンド情報取得
        ladderCmd = Base.GetLadderCommandTable(_dllType, _paramVer)

        ' Both dictionaries are created only when the table has an entry; an empty table leaves
        ' _ladderCommand Nothing.
        For i As Integer = 0 To ladderCmd.GetUpperBound(0)
            ' ラダー命令格納テーブル作成
            If _ladderCommand Is Nothing Then
                _ladderCommand = New Dictionary(Of Integer, IL5A_LAD.TS_LADDER_COMMAND)()
            End If
            ' Entries are keyed by command number and the first entry for a number is kept, so
            ' later duplicates are ignored.
            If Not (_ladderCommand.ContainsKey(ladderCmd(i).CmdNo)) Then
                _ladderCommand.Add(ladderCmd(i).CmdNo, ladderCmd(i))
            End If
            ' カスタムラダー命令ならカスタムラダー命令テーブルも作成する
            If (Base.IsCustomLadderCommand(ladderCmd(i).CmdNo)) Then
                If _customladderCommand Is Nothing Then
                    _customladderCommand = New Dictionary(Of String, IL5A_LAD.TS_LADDER_COMMAND)()
                End If
                If Not (_customladderCommand.ContainsKey(ladderCmd(i).CmdSign)) Then
                    _customladderCommand.Add(ladderCmd(i).CmdSign, ladderCmd(i))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' ユーザが選択したラダーシートを返す
    ''' </summary>
    ''' <returns>ユーザが選択したラダーシート</returns>
    ''' <remarks></remarks>
    Private Function GetLadderSheet() As LadderSheet
        ' Input has value 0, so if no radio button is checked the result is Input.
        Dim sheet As LadderSheet

        If rdoInputSheet.Checked Then
            sheet = LadderSheet.Input
        ElseIf rdoOutputSheet.Checked Then
            sheet = LadderSheet.Output
        ElseIf rdoUserSheet.Checked Then
            sheet = LadderSheet.User
        End If

        Return sheet
    End Function

    ''' <summary>
    ''' レジスタ名を検索する
    ''' </summary>
    ''' <param name="searchCondition">検索条件</param>
    ''' <param name="sheet">検索対象シート</param>
    ''' <returns>検索結果</returns>
    ''' <remarks></remarks>
    Private Function GetRegisterNameList(ByVal searchCondition As String, ByVal sheet As LadderSheet) As IList(Of LstResultColumn)
        Dim resultList As IList(Of LstResultColumn) = Nothing
        ' The search works on a clone of the selected sheet's cell grid, where dimension 0 is the
        ' row and dimension 1 the column.
        Dim cellInfo(,) As IL5A_LAD.CellInfomation = CType(_ladderCampusData(sheet).CellInfo.Clone(), IL5A_LAD.CellInfomation(,))

        ' Rows are scanned in the outer loop and columns in the inner one, which fixes the order
        ' hits appear in the list.
        For i As Integer = 0 To cellInfo.GetUpperBound(0)
            For j As Integer = 0 To cellInfo.GetUpperBound(1)
                Dim regName As String = cellInfo(i, j).regesterName
                Dim commandNoFlg As Nullable(Of IL5A_LAD.TS_LADDER_COMMAND) = Nothing
                Dim CommandNo As Integer

                ' Cells without a register name can never match and are skipped.
                If String.IsNullOrEmpty(regName) Then
                    Continue For
                End If

                If regName Like searchCondition Then
                    ' The owner resolves the command at this cell; a match is only listed when
                    ' that command number exists in _ladderCommand.
                    commandNoFlg = MyOwner.GetCoreCommandInfo(_ladderCampusData(sheet), i, j, 0, "", CType(-1, IL5A_Host.DLLType))
                    CommandNo = commandNoFlg.Value.CmdNo
                    If (_ladderCommand.ContainsKey(CommandNo)) Then
                        Dim col As New LstResultColumn

                        col.RegisterName = regName
                        col.RowIndex = i
                        col.ColumnIndex = j
                        '-------------------------------------------------------------
                        'カスタムラダー命令への対応
                        ' カスタムラダー命令ならコマンドNoも比較して
                        '一致したオブジェクトを返す
                        '-------------------------------------------------------------
                        If Base.IsCustomLadderCommand(CommandNo) Then
                            Dim lCommand As IL5A_LAD.TS_LADDER_COMMAND
                            lCommand = getCustomLadderCommand(CommandNo, commandNoFlg.Value.CmdSign)
                            If Not IsNothing(lCommand) Then
                                col.Sign = lCommand.CmdSign
                            End If
                        Else
                            ' For standard commands the full CmdSign text from the table is shown,
                            ' which can hold several comma-separated signs.
                            col.Sign = _ladderCommand(CommandNo).CmdSign
                        End If

                        If resultList Is Nothing Then
                            resultList = New List(Of LstResultColumn)
                        End If
                        resultList.Add(col)
                    End If
                End If
            Next
        Next

        Return resultList
    End Function
    ''' <summary>
    ''' 命令を検索する
    ''' </summary>
    ''' <param name="searchCondition">検索条件</param>
    ''' <param name="sheet">検索対象シート</param>
    ''' <returns>検索結果</returns>
    ''' <remarks></remarks>
    Private Function GetCommandNameList(ByVal searchCondition As String, ByVal sheet As LadderSheet) As IList(Of LstResultColumn)
        Dim resultList As IList(Of LstResultColumn) = Nothing
        Dim cellInfo(,) As IL5A_LAD.CellInfomation = CType(_ladderCampusData(sheet).CellInfo.Clone(), IL5A_LAD.CellInfomation(,))

        For i As Integer = 0 To cellInfo.GetUpperBound(0)
            For j As Integer = 0 To cellInfo.GetUpperBound(1)
                ' A command number of 0 marks a cell with no command, so it is skipped below.
                Dim commandNo As Integer = cellInfo(i, j).commandNo
                Dim customCommand As String = cellInfo(i, j).CustomName

                If commandNo.Equals(0) Then
                    Continue For
                End If

                If Not (_ladderCommand.ContainsKey(commandNo)) Then
                    Continue For
                End If

                Dim hit As Boolean = False
                ' CmdSign can list several signs separated by commas; any one matching counts,
                ' except the literal "No". For example, "AND,ANDB" with pattern "ANDB" is a hit.
                Dim signList() As String = Split(_ladderCommand(commandNo).CmdSign, ",")
                Dim bIsCustomLadderCommand As Boolean = Base.IsCustomLadderCommand(commandNo)
                Dim setCommand As New IL5A_LAD.TS_LADDER_COMMAND()
                If bIsCustomLadderCommand = False Then
                    For Each sign As String In signList
                        If (sign Like searchCondition) And (Not (sign.Equals("No"))) Then
                            hit = True
                        End If
                    Next
                Else
                    ' Custom commands are resolved through the cell's CustomName and count only
                    ' when the stored number equals the cell's number.
                    setCommand = getCustomLadderCommand(commandNo, customCommand)
                    If setCommand.CmdNo = commandNo Then
                        If (setCommand.CmdSign) Like searchCondition Then
                            hit = True
                        End If
                    End If
                End If
                If hit = False Then
                    Continue For
                End If

                Dim col As New LstResultColumn

                col.RegisterName = cellInfo(i, j).regesterName
                col.RowIndex = i
                col.ColumnIndex = j
                If bIsCustomLadderCommand = False Then
                    ' The whole comma-separated sign text is displayed, not just the part that
                    ' matched.
                    col.Sign = _ladderCommand(commandNo).CmdSign
                Else
                    col.Sign = setCommand.CmdSign
                End If
                If resultList Is Nothing Then
                    resultList = New List(Of LstResultColumn)
                End If

                resultList.Add(col)
            Next
        Next

        Return resultList
    End Function

    ''' <summary>
    ''' 検索結果をリストに表示する
    ''' </summary>
    ''' <param name="resultList">検索結果</param>
    ''' <param name="kind">検索対象種類</param>
    ''' <remarks></remarks>
    Private Sub SetLstResult(ByVal resultList As IList(Of LstResultColumn), ByVal kind As SearchKind)
        ' Indexes are shown one-based; a hit at RowIndex 0 and ColumnIndex 4 is written into the
        ' format as row 1 and column 5.
        For i As Integer = 0 To resultList.Count - 1
            Dim lstitem As New ListViewItem
            Dim col As LstResultColumn = resultList(i)

            Select Case kind
                Case SearchKind.RegisterName
                    lstitem.Text = col.RegisterName
                    Dim columnStr As String = My.Resources.ListViewColumnFormat
                    columnStr = columnStr.Replace(C_REPLACE_TEXT_ROW, (col.RowIndex + 1).ToString())
                    columnStr = columnStr.Replace(C_REPLACE_TEXT_COLUMN, (col.ColumnIndex + 1).ToString())
                    lstitem.SubItems.Add(columnStr)
                    lstitem.SubItems.Add(col.Sign)
                Case SearchKind.CommandName
                    lstitem.Text = col.Sign
                    Dim columnStr As String = My.Resources.ListViewColumnFormat
                    columnStr = columnStr.Replace(C_REPLACE_TEXT_ROW, (col.RowIndex + 1).ToString())
                    columnStr = columnStr.Replace(C_REPLACE_TEXT_COLUMN, (col.ColumnIndex + 1).ToString())
                    lstitem.SubItems.Add(columnStr)
                Case Else
                    ' 何もしない
            End Select

            lstResult.Items.Add(lstitem)
        Next
    End Sub

    ''' <summary>
    ''' カスタムラダー命令情報取得処理(内部)
    '''  対象カスタムラダー命令のカスタムラダー命令構造体を取得する
    ''' </summary>
    ''' <param name="CommandNo">コマンド番号</param>
    ''' <param name="CommandSign">コマンド記号</param>
    ''' <returns>カスタムラダー命令構造体(通常命令の場合null)</returns>
    ''' <remarks></remarks>
    Private Function getCustomLadderCommand(ByVal CommandNo As Integer, ByVal CommandSign As String) As IL5A_LAD.TS_LADDER_COMMAND

        ' The default value is returned when the sign is unknown or the stored number differs, so
        ' callers compare CmdNo to tell a real match from this default.
        getCustomLadderCommand = Nothing

        If (_customladderCommand.ContainsKey(CommandSign)) Then

            getCustomLadderCommand = _customladderCommand(CommandSign)

            ' カスタムラダー命令の場合コマンドコード比較実施
            If getCustomLadderCommand.CmdNo <> CommandNo Then
                getCustomLadderCommand = Nothing
            End If

        End If

    End Function

#End Region

End Class
