' Implements the ladder plugin interface for the host. It reports this assembly's name, version
' and title, opens the dialogs that edit the ladder data, and pushes edited values into host
' parameters through SetParameterData. SetParameterData turns a parameter name into a number and a
' type, writes the value and reads it back. UpdateData runs the program check, may ask the user
' whether to go on, then refreshes the grid and calls WriteParameterData. CreateCommandNode builds
' the command tree shown by the command input dialog. The printing helpers measure and wrap text,
' capture the ladder grid as a bitmap and cut it into one band of rows per page.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_DLL

Partial Public Class Base
  Implements IL5A_LAD

#Region "フィールド:プライベート"

  '新名称期の規定値
#End Region

#Region "Property:IL5A_LAD"
#Region "Get"
  ''' <summary>プラグイン情報取得</summary>
  ''' <returns>プラグイン情報を返す。</returns>
  Public ReadOnly Property PluginInfo() As L5A_MNG.IL5A_LAD.PluginInformation _
      Implements L5A_MNG.IL5A_LAD.PluginInfo
    Get
      ' GetExecutingAssembly returns the assembly that holds this code, so the information
      ' describes the plugin itself and not the host.
      Dim asm As System.Reflection.Assembly _
          = System.Reflection.Assembly.GetExecutingAssembly()

      'アセンブリに関する情報をPluginInformation構造体に格納
      Dim info As New L5A_MNG.IL5A_LAD.PluginInformation
      ' ManifestModule.Name is the module's file name, including its extension.
      info.Name = asm.ManifestModule.Name
      info.Version = asm.GetName().Version
      ' GetCustomAttribute returns Nothing when the attribute is absent, so the Title read below
      ' depends on the assembly declaring an AssemblyTitleAttribute.
      Dim assembtitle As System.Reflection.AssemblyTitleAttribute _
          = System.Attribute.GetCustomAttribute(asm, GetType(System.Reflection.AssemblyTitleAttribute))

      info.Description = assembtitle.Title
      Return info
    End Get
  End Property
#End Region

#Region "ShowDialog"

#Region "ラダー.プログラム名"
  ''' <summary>プログラム名の設定</summary>
  Public Function ShowProgramNameSetDialog() As System.Windows.Forms.DialogResult Implements L5A_MNG.IL5A_LAD.ShowProgramNameSetDialog
    ''プログラム名設定ダイアログ設定
    Me._programNameSetDialog = New ProgramNameSetDialog
    ' The dialog starts from the current name and Modified flag. INITIAL_NAME is passed as the
    ' name the dialog must treat as invalid.
    Me._programNameSetDialog.ProgramName = Me._LadderData.ProgramName
    Me._programNameSetDialog.InvalidityName = Me.INITIAL_NAME
    Me._programNameSetDialog.Modified = Me._LadderData.Modified

    ' ShowDialog is modal, so the lines below run only after the dialog closes.
    Dim isOK As Boolean = (Me._programNameSetDialog.ShowDialog _
        = Windows.Forms.DialogResult.OK)
    If isOK Then
      'プログラム名をセット
      Me._LadderData.Modified = Me._programNameSetDialog.Modified
      ' paraData is ByRef, so after the call ProgramName holds the value read back from the host.
      ' For an ASCII parameter that is the name padded to the parameter size and then
      ' right-trimmed.
      Me._LadderData.ProgramName = Me._programNameSetDialog.ProgramName
      'LL-NT.PAR_SetParameter
      Me.SetParameterData("PNO_LADDER_NAME", Me._LadderData.ProgramName, Me._l5a_dataSystem.PARA_VER)
    End If
    ' The field refers to the dialog only while it is open.
    Me._programNameSetDialog = Nothing
    ' OK is returned when the dialog was accepted, Cancel otherwise. The name and Modified are
    ' written back only on OK.
    If isOK Then
      Return Windows.Forms.DialogResult.OK
    End If
    Return Windows.Forms.DialogResult.Cancel
  End Function


#End Region

#Region "ラダー.出力初期化設定"
  ''' <summary>出力初期化設定ダイアログの呼び出し</summary>
  Public Function ShowBurnOutInfoForm() As System.Windows.Forms.DialogResult Implements L5A_MNG.IL5A_LAD.ShowBurnOutInfoForm
    '出力初期化設定ダイアログ設定
    Me._burnoutInfoForm = New BurnOutInfoForm
    ' The control mode and the system model come from the system data and go to the form before it
    ' is shown.
    Me._burnoutInfoForm.Control = _l5a_dataSystem.CTLMD
    Me._burnoutInfoForm.SYS_MODEL = _l5a_dataSystem.SYSCODE_STD.SYS_MODEL
    Me._burnoutInfoForm.BurnOutData = Me._LadderData.BurnOutData
    Me._burnoutInfoForm.Modified = Me._LadderData.Modified

    ' Only an OK result copies BurnOutData and Modified back to the ladder data and writes the
    ' four parameters. Any other result leaves them unchanged.
    If Me._burnoutInfoForm.ShowDialog = Windows.Forms.DialogResult.OK Then
      Me._LadderData.BurnOutData = Me._burnoutInfoForm.BurnOutData
      Me._LadderData.Modified = Me._burnoutInfoForm.Modified
      Me._burnoutInfoForm = Nothing

      ' Indexes 0 to 3 map to PV and RSP for L1, then PV and RSP for L2, so BurnOutData must have
      ' at least four elements. The argument is a ToString temporary, so the value read back is
      ' discarded.
      Me.SetParameterData("PNO_PV_BOSEL_STS_L1", Me._LadderData.BurnOutData(0).ToString, _l5a_dataSystem.PARA_VER)
      Me.SetParameterData("PNO_RSP_BOSEL_STS_L1", Me._LadderData.BurnOutData(1).ToString, _l5a_dataSystem.PARA_VER)
      Me.SetParameterData("PNO_PV_BOSEL_STS_L2", Me._LadderData.BurnOutData(2).ToString, _l5a_dataSystem.PARA_VER)
      Me.SetParameterData("PNO_RSP_BOSEL_STS_L2", Me._LadderData.BurnOutData(3).ToString, _l5a_dataSystem.PARA_VER)
      Return DialogResult.OK
    Else
      ' The field is cleared on cancel as well, which matches the OK path.
      Me._burnoutInfoForm = Nothing
      Return DialogResult.Cancel
    End If
  End Function
#End Region

#Region "ラダー.検索"
  ''' <summary>検索用ダイアログの呼び出し</summary>
  Public Function ShowRetrievalDialog() As System.Windows.Forms.DialogResult Implements L5A_MNG.IL5A_LAD.ShowRetrievalDialog
    '検索ダイアログ設定
    Me._retrievalDialog = New RetrievalDialog
    ' MyOwner gives the dialog a reference back to this Base.
    Me._retrievalDialog.MyOwner = Me
    Me._retrievalDialog.ParamVer = Me._l5a_dataSystem.PARA_VER
    Me._retrievalDialog.SheetType = Me._ladderForm.SelectSheet
    ' The search dialog gets the result of Clone on the canvas array, cast back to LadderClass().
    ' The replacement dialog, by contrast, is given the array itself.
    Me._retrievalDialog.LadderCampusData = CType(_LadderData.LadderCampasData.Clone(), LadderClass())
    Me._retrievalDialog.ShowInTaskbar = False
    ' The DLL series is looked up from the model and SYS_TYPE1, just as CreateCommandNode does for
    ' the command table.
    Me._retrievalDialog.DllType = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.ModelDLLReference.GetSeriesByModel(_l5a_dataSystem.GetModel, _l5a_dataSystem.GetSYS_TYPE1)

    ' Using disposes the dialog when either Return leaves the block. The field still refers to the
    ' disposed object afterwards.
    Using Me._retrievalDialog
      ' Any result other than OK is reported as Cancel.
      If Me._retrievalDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
        Return Windows.Forms.DialogResult.OK
      Else
        Return Windows.Forms.DialogResult.Cancel
      End If
    End Using
  End Function
#End Region

#Region "ラダー.置換"
  ''' <summary>置換ダイアログの呼び出し</summary>
  Public Function ShowReplacementDialog() As System.Windows.Forms.DialogResult _
      Implements L5A_MNG.IL5A_LAD.ShowReplacementDialog
    '置換ダイアログ設定
    Me._replacementDialog = New ReplacementDialog
    Me._replacementDialog.MyOwner = Me
    Me._replacementDialog.ParamVer = Me._l5a_dataSystem.PARA_VER
    Me._replacementDialog.SheetType = Me._ladderForm.SelectSheet
    ' The array is assigned without Clone, unlike the search dialog.
    Me._replacementDialog.LadderCampusData = Me._LadderData.LadderCampasData
    ' The register list names are read from the open ladder form, so _ladderForm must be set
    ' before this dialog is opened.
    Me._replacementDialog.LDRegListName = _ladderForm.LDRegListName
    Me._replacementDialog.STRegListName = _ladderForm.STRegListName
    Me._replacementDialog.APPRegInputListName = _ladderForm.APPRegInputListName
    Me._replacementDialog.APPRegOutputListName = _ladderForm.APPRegOutputListName
    Me._replacementDialog.TimeClockRegListName = _ladderForm.TimeClockRegListName
    Me._replacementDialog.TIMBitRegListName = _ladderForm.TIMBitRegListName
    Me._replacementDialog.CNTBitRegListName = _ladderForm.CNTBitRegListName
    Me._replacementDialog.TIMBit_BKRegListName = _ladderForm.TIMBit_BKRegListName
    Me._replacementDialog.CNTBit_BKRegListName = _ladderForm.CNTBit_BKRegListName
    Me._replacementDialog.ShowInTaskbar = False

    ' As with the search dialog, Using disposes the dialog on return and only OK is passed
    ' through.
    Using Me._replacementDialog
      If Me._replacementDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
        Return Windows.Forms.DialogResult.OK
      Else
        Return Windows.Forms.DialogResult.Cancel
      End If
    End Using
  End Function
#End Region

#Region "ラダー.オプション設定"
  ''' <summary>オプション設定ダイアログの呼び出し</summary>
  Public Function ShowOptionSetDialog() As System.Windows.Forms.DialogResult _
      Implements L5A_MNG.IL5A_LAD.ShowOptionSetDialog
    ' No values are copied back in this method. The dialog gets the LadderOption object and
    ' MyOwner, and its raw ShowDialog result is returned.
    Me._optionSetDialog = New OptionSetDialog
    Me._optionSetDialog.LadderOption = Me._ladderSetting.LadderOption
    Me._optionSetDialog.MyOwner = Me

    Return Me._optionSetDialog.ShowDialog
  End Function
#End Region

#Region "ラダー.定数設定"
  ''' <summary>定数設定ダイアログの呼び出し</summary>
  Public Function ShowConstValueSetForm() As System.Windows.Forms.DialogResult Implements L5A_MNG.IL5A_LAD.ShowConstValueSetForm
    '定数設定ダイアログが呼び出し済みにする。
    _issetconstvalueexecute = True
    ' Only one constant setting form exists at a time. A second call brings the open form to the
    ' front instead of creating another.
    If IsNothing(Me._constValuesetForm) Then
      Me._constValuesetForm = New ConstValueSetForm
      ' The FormClosed handler clears the field, which lets the next call create a fresh form.
      AddHandler Me._constValuesetForm.FormClosed, AddressOf ShowConstValueSetForm_FormClosed
      Me._constValuesetForm.MyOwner = Me
      ' Making the host the MDI parent turns the form into a child window of the host.
      Me._constValuesetForm.MdiParent = Me.Host
      ' Show is modeless and returns at once, so this function returns OK whatever the user later
      ' does in the form.
      Me._constValuesetForm.Show()
    Else
      Me._constValuesetForm.Activate()
    End If
    Return System.Windows.Forms.DialogResult.OK
  End Function

  '定数設定ダイアログが閉じられた時発生→定数設定フォームフィールドをNothing
  Private Sub ShowConstValueSetForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
    'ラダーのロジックがロックされた時に利用したいので
    'Formが閉じた時はフィールドをNothingにする。
    Me._constValuesetForm = Nothing
    '定数設定ダイアログが閉じる。
    _issetconstvalueexecute = False
  End Sub
#End Region

#Region "ラダー.コマンド入力"
  ''' <summary>コマンド入力支援ダイアログの呼び出し</summary>
  Public Function ShowCommandInputDialog( _
      ByRef CmdNo As Integer, _
      ByRef CustomLadderName As String) _
      As System.Windows.Forms.DialogResult Implements L5A_MNG.IL5A_LAD.ShowCommandInputDialog

    ' The command tree is rebuilt each time the dialog opens, so it reflects the current system
    ' data and parameter version.
    Me._commandInputDialog = New CommandInputDialog
    Me._commandInputDialog.CommandNode = Me.CreateCommandNode(_l5a_dataSystem.PARA_VER)
    Me._commandInputDialog.MyOwner = Me

    If Me._commandInputDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
      ' On OK both ByRef outputs are set from the dialog.
      CmdNo = Me._commandInputDialog.selectCmdNo
      CustomLadderName = Me._commandInputDialog.CustomLadderName

      Return Windows.Forms.DialogResult.OK
    Else
      ' On cancel CmdNo becomes 0 and CustomLadderName keeps the caller's value.
      CmdNo = 0
      Return Windows.Forms.DialogResult.Cancel
    End If
  End Function
#End Region

#End Region
#End Region


#Region "再読込み"
  ''' <summary>画面状態を再読込み実行</summary>
  Public Sub ReloadData() Implements L5A_MNG.IL5A_LAD.ReloadData

    ' stepCount is only used when the ladder form is open.
    Dim stepCount As Integer

    'ワークデータの更新
    If Not (Me._ladderForm Is Nothing) Then
      ' If the ladder holds an auto-created custom ladder command, the user is warned and the form
      ' is closed. Exit Sub then skips the constant form refresh below as well.
      If IncludeAutoCreateCustomLadderCommand(_LadderData.LadderCampasData) Then
        Me._host.NeptuneMsgBox(My.Resources.MSG_E_AUTOCREATECUSTOMLADDER_USE, MsgBoxStyle.Exclamation)
        Me._ladderForm.Close()
        Exit Sub
      End If

      'ラダーステップ数の更新.(内部ステップ数分ステップ数を更新する)
      stepCount = Me._LadderData.LadderCampasData(0).StepNum + _
                  Me._LadderData.LadderCampasData(1).StepNum + 1

      ' For example, 10 input steps and 5 output steps give 10 + 5 + 1 = 16, which is passed with
      ' MaxStepCnt. LadderCampasData needs at least two elements.
      Me._ladderForm.SetStepNumber( _
          stepCount, Me._LadderData.MaxStepCnt)

      ' The form is given the current canvas array before its row numbers are redrawn and the grid
      ' is repainted.
      Me._ladderForm.LadderCampasData = Me._LadderData.LadderCampasData
      Me._ladderForm.DrawRowNo()
      Me._ladderForm.GridLadder.Refresh()
    End If

    ' The open constant form, if any, is rebuilt from the data. InitialFlg stays True for the
    ' whole grid rebuild and SetData, and is reset before RefreshEdit.
    If Not (Me._constValuesetForm Is Nothing) Then
      Me._constValuesetForm.InitialFlg = True
      Me._constValuesetForm.InitDataGridView()
      Me._constValuesetForm.SetData()
      Me._constValuesetForm.InitialFlg = False
      Me._constValuesetForm.GridConstValue.RefreshEdit()
    End If
  End Sub
#End Region

#Region "データ更新"
  ''' <summary>データ更新処理.(主にリモート処理中に、データ更新時に呼ばれる)</summary>
  ''' <param name="isSave">保存時呼び出されていればTrue,モード切り替えのリモート処理中に更新されたらFalse</param>
  ''' <history>2008.07.09 ラダー画面が呼び出されているときのデータ取得処理を追加</history>
  Public Function UpdateData(ByVal isSave As Boolean, ByVal CancelMessage As Boolean) As Boolean Implements L5A_MNG.IL5A_LAD.UpdateData

    ''画面のデータを更新
    Dim message As String
    ' When CancelMessage is True the check result is ignored and the data is written anyway. When
    ' it is False, errors lead to the question below.
    If Not ProgramCheck(_LadderData, False, Nothing, "", L5A_MNG.IL5A_Host.DLLType.Find, False) AndAlso CancelMessage = False Then
      'messageを初期化する
      message = String.Empty
      'エラーデータがある時
      If isSave = True Then
        ' isSave takes priority. After that the current program check action picks the question,
        ' and any other action falls back to the exit question.
        message = My.Resources.MSG_Q_SAVE_ERRORDATA
      ElseIf _programCheckAction = L5A_MNG.IL5A_Host.ProgramCheckForAction.CompareData Then
        message = My.Resources.MSG_Q_COMPARE_ERRORDATA
      ElseIf _programCheckAction = L5A_MNG.IL5A_Host.ProgramCheckForAction.SaveExportUserLadder Then
        message = My.Resources.MSG_Q_EXPORTUSERLADDER_ERRORDATA
      Else
        message = My.Resources.MSG_Q_EXIT_LADDERWINDOW
      End If
      ' No question is asked while the action is CloseDataLoadingForm, so the data is refreshed
      ' and written despite the errors.
      If Me._programCheckAction <> L5A_MNG.IL5A_Host.ProgramCheckForAction.CloseDataLoadingForm AndAlso _
          Me.NeptuneMsgBox(message, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
        ' After a No, the check runs again with True as its second argument. The action is reset,
        ' and False is returned without writing anything.
        Me.ProgramCheck(_LadderData, True, Nothing, "", L5A_MNG.IL5A_Host.DLLType.Find, False)
        Me.ProgramCheckAction = L5A_MNG.IL5A_Host.ProgramCheckForAction.NoAction
        Return False
      End If
    End If

    ' The grid is refreshed before the parameters are written.
    Me.GridLadderRefresh()

    ' The Boolean from WriteParameterData is not used. UpdateData returns True once it reaches
    ' this point.
    Me.WriteParameterData(_LadderData, _l5a_dataSystem.PARA_VER)

    ' 再度プログラムチェック実施を有効にする
    Me.ProgramCheckAction = L5A_MNG.IL5A_Host.ProgramCheckForAction.NoAction

    Return True
  End Function

#End Region

#Region "パラメータ関連関数定義"

  '''----------------------------------------------------------------------------------
  ''' <summary> パラメータ名を指定して、パラメータデータをセットする </summary>
  ''' <param name="paraName">パラメータ名</param>
  ''' <param name="paraData">書込むデータ</param>
  '''----------------------------------------------------------------------------------
  Private Sub SetParameterData( _
        ByVal paraName As String, _
        ByRef paraData As String, _
        ByVal paraVer As String)


    ' The number, type and size start at 0 and are filled by the host calls through their ByRef
    ' arguments.
    Dim paraNo As Integer = 0
    Dim paraType As Integer = 0
    Dim paraSize As Integer = 0

    ' The name is turned into a parameter number, and that number is used to read the parameter's
    ' data type.
    Me.Host.PAR_GetParameterNoByName(paraName, paraNo, paraVer, L5A_MNG.IL5A_Host.DLLType.Find)
    Me.Host.PAR_GetType(paraNo, paraType, paraVer, L5A_MNG.IL5A_Host.DLLType.Find)

    ' ASCII parameters are resized to the host's declared size before writing. The value read back
    ' is right-trimmed, so the caller sees the name without trailing spaces.
    If paraType = L5A_MNG.IL5A_Host.ProParamDataType.PPDT_ASCII Then
      Me.Host.PAR_GetSize(paraNo, paraSize, paraVer)
      paraData = jp.co.welbetor.[is].LL50A.L5A_LAD.LL50ACommon.ResizeStringdata(paraData, paraSize)
      _host.PAR_SetParameter(paraNo, paraData, paraVer)

      'LL-NT.PAR_GetParameter
      Me._host.PAR_GetParameter(paraNo, paraData, paraVer, IL5A_Host.DLLType.Find)
      ' RTrim removes only trailing spaces, so leading spaces in the stored value are kept.
      paraData = RTrim(paraData)
    Else
      'LL-NT.PAR_SetParameter
      _host.PAR_SetParameter(paraNo, paraData, paraVer)

      'LL-NT.PAR_GetParameter
      Me._host.PAR_GetParameter(paraNo, paraData, paraVer, IL5A_Host.DLLType.Find)
    End If
  End Sub

  '''----------------------------------------------------------------------------------
  ''' <summary> ラダーデータをコンパイルし、パラメータを書込む </summary>
  ''' <param name="writeLadderData">書込みを行うラダークラス</param>
  ''' <returns>書込み結果[成功:True,失敗:False]</returns>
  '''----------------------------------------------------------------------------------
  Public Function WriteParameterData(ByVal writeLadderData As L5A_DataLadder, ByVal paraVer As String) As Boolean _
          Implements L5A_MNG.IL5A_LAD.WriteParameterData

    ''プログラム名の設定
    'LL-NT.PAR_SetParameter
    Me.SetParameterData("PNO_LADDER_NAME", writeLadderData.ProgramName, paraVer)


    ' 定数設定
    If Me.SetConstDataParameterDLL(writeLadderData, paraVer) = False Then
      ' A failed constant write shows the message and returns False. The program name is already
      ' written at that point, but the output initialization values and step counts are not.
      Me.NeptuneMsgBox(My.Resources.MSG_N_WRITE_CONST_DATA, MsgBoxStyle.Exclamation)
      Return False
    End If

    ''出力初期化設定
    'LL-NT.PAR_SetParameter
    Me.SetParameterData("PNO_PV_BOSEL_STS_L1", writeLadderData.BurnOutData(0).ToString, paraVer)
    ' These four writes use the same index-to-parameter mapping as ShowBurnOutInfoForm.
    Me.SetParameterData("PNO_RSP_BOSEL_STS_L1", writeLadderData.BurnOutData(1).ToString, paraVer)
    Me.SetParameterData("PNO_PV_BOSEL_STS_L2", writeLadderData.BurnOutData(2).ToString, paraVer)
    Me.SetParameterData("PNO_RSP_BOSEL_STS_L2", writeLadderData.BurnOutData(3).ToString, paraVer)

    'ラダーステップ数の設定

    'LL-NT.PAR_SetParameter
    Me.SetParameterData("PNO_IN_LDR_CNT", writeLadderData.LadderCampasData(0).StepNum.ToString, paraVer)
    ' Element 0 of the canvas array holds the input-side step count and element 1 the output-side
    ' count.
    Me.SetParameterData("PNO_OUT_LDR_CNT", writeLadderData.LadderCampasData(1).StepNum.ToString, paraVer)

    Return True
  End Function

#End Region

#Region "コマンドツリーの作成"
  '''----------------------------------------------------------------------------------
  ''' <summary> コマンドツリーを作成する </summary>
  '''----------------------------------------------------------------------------------
  Private Function CreateCommandNode( _
    ByVal paraVer As String _
  ) As System.Windows.Forms.TreeNode

    ' The root node is returned even when nothing can be added, so the dialog always gets a tree.
    Dim commandNode As New System.Windows.Forms.TreeNode(My.Resources.Command)

    ' Without system data the model cannot be resolved, so only the bare root is returned.
    If IsNothing(Me._l5a_dataSystem) = True Then
      Return commandNode
    End If

    ' The command table depends on the series derived from model and SYS_TYPE1, and on the
    ' parameter version.
    Dim commandTable() As IL5A_LAD.TS_LADDER_COMMAND _
        = Me.GetLadderCommandTable(ModelDLLReference.GetSeriesByModel( _
          Me._l5a_dataSystem.GetModel, _
          Me._l5a_dataSystem.GetSYS_TYPE1), _
              paraVer)

    ' A Nothing table also yields just the root node.
    If commandTable Is Nothing Then
      Return commandNode
    End If

    ' 基本 -------------------------------------------------------------------
    If Array.Exists(Of TS_LADDER_COMMAND)(commandTable, AddressOf ExistBasicElement) = True Then

      ' The basic group node is added only when the table holds at least one basic element. Cnt
      ' then indexes that node among the root's children.
      commandNode.Nodes.Add(My.Resources.BasicCommand)
      Dim Cnt As Integer = commandNode.Nodes.Count - 1
      Dim basicNode As System.Windows.Forms.TreeNode = commandNode.Nodes(Cnt)

      Dim basicInstCollection() As IL5A_LAD.TS_LADDER_COMMAND = _
          Array.FindAll(Of TS_LADDER_COMMAND)(commandTable, AddressOf Me.ExistBasicElement)

      ' Cnt is reused as the child index and grows only when a child is added, so Nodes.Item(Cnt)
      ' always refers to the node just added.
      Cnt = 0
      Dim basicInst As IL5A_LAD.TS_LADDER_COMMAND
      For Each basicInst In basicInstCollection
        ' Bit 1 of notDispCondition hides the command unless Fahrenheit is in use. Bit 2 shows it
        ' only when SYS_CP is 1. A value of 3 needs both conditions.
        If (basicInst.notDispCondition And 1) > 0 AndAlso Not _isFahrenheit Then
          Continue For
        End If
        If (basicInst.notDispCondition And 2) = 0 OrElse Me._l5a_dataSystem.SYSCODE_STD.SYS_CP = 1 Then
          basicNode.Nodes.Add(basicInst.CmdSign)
          ' The tooltip is the resource text named by CmdName. The Tag carries CmdNo for the node.
          basicNode.Nodes.Item(Cnt).ToolTipText = My.Resources.ResourceManager.GetString(basicInst.CmdName)
          basicNode.Nodes.Item(Cnt).Tag = basicInst.CmdNo
          Cnt = Cnt + 1
        End If
      Next
    End If
    ' 基本 -------------------------------------------------------------------

    ' 応用 -------------------------------------------------------------------
    If Array.Exists(Of TS_LADDER_COMMAND)(commandTable, AddressOf ExistAppElement) = True Then
      ' The application group node is added the same way as the basic one, but its children are
      ' arranged into sub-levels below.
      commandNode.Nodes.Add(My.Resources.AppCommand)
      Dim Cnt As Integer = commandNode.Nodes.Count - 1
      Dim appNode As System.Windows.Forms.TreeNode = commandNode.Nodes(Cnt)

      Dim appInstCollection() As IL5A_LAD.TS_LADDER_COMMAND = _
          Array.FindAll(Of TS_LADDER_COMMAND)(commandTable, AddressOf Me.ExistAppElement)

      Cnt = 0
      Dim SubNodeCnt As Integer = 0

      Dim SubNode As Windows.Forms.TreeNode = Nothing
      Dim CustomLadderNode As Windows.Forms.TreeNode = Nothing
      Dim appInst As IL5A_LAD.TS_LADDER_COMMAND
      For Each appInst In appInstCollection
        If (appInst.notDispCondition And 1) > 0 AndAlso Not _isFahrenheit Then
          Continue For
        End If
        ' This is the same bit 2 rule as in the basic loop, written as a skip.
        If (appInst.notDispCondition And 2) > 0 AndAlso Not Me._l5a_dataSystem.SYSCODE_STD.SYS_CP = 1 Then
          'SPLの時
          Continue For
        End If
        'ラダー処理ユーザー設定が追加されたときに処理を変更
        'CustomLadder(一般的なユーザー設定)についてはDataCUSTOM直下に表示してほか階層に
        If (appInst.GroupCmdName = "DataCUSTOM") Then
          ' DataCUSTOM entries go under a separate top-level node, a sibling of the application
          ' node. It is created when the first shown entry arrives, and entries whose CmdSign
          ' starts with an underscore are left out.
          If appInst.CmdSign.StartsWith("_") Then
            Continue For
          End If
          If IsNothing(CustomLadderNode) Then
            commandNode.Nodes.Add(My.Resources.DataCUSTOM)
            SubNodeCnt = commandNode.Nodes.Count - 1
            CustomLadderNode = commandNode.Nodes(SubNodeCnt)
          End If
          CustomLadderNode.Nodes.Add(appInst.CmdSign)
          Cnt = CustomLadderNode.Nodes.Count - 1
          CustomLadderNode.Nodes.Item(Cnt).ToolTipText = My.Resources.ResourceManager.GetString(appInst.CmdName)
          CustomLadderNode.Nodes.Item(Cnt).Tag = appInst.CmdNo
        Else
          'グループ名ラベルをサーチ
          Dim subMenu() As String = Split(My.Resources.ResourceManager.GetString(appInst.GroupCmdName), "@")
          Dim targetNode As Windows.Forms.TreeNode = appNode
          '階層を作成
          Dim i As Integer
          For i = 0 To subMenu.Length - 1
            ' findNode is called with the same string as key and text, so each level is identified
            ' by its label.
            targetNode = Me.findNode(targetNode, subMenu(i), subMenu(i))
          Next
          SubNode = targetNode.Nodes.Add(appInst.CmdSign)
          SubNode.ToolTipText = My.Resources.ResourceManager.GetString(appInst.CmdName)
          SubNode.Tag = appInst.CmdNo
        End If
      Next
    End If
    ' 応用 -------------------------------------------------------------------

    commandNode.ExpandAll()
    Return commandNode

  End Function

  Private Function findNode(ByVal node As Windows.Forms.TreeNode, ByVal key As String, ByVal text As String) As Windows.Forms.TreeNode
    Dim resultNode As Windows.Forms.TreeNode = node
    ' A node whose Name matches key is reused. Otherwise a child is added with Name key and Text
    ' text, so commands with the same group path share one branch.
    Dim nodes As Windows.Forms.TreeNode() = node.Nodes.Find(key, True)
    If nodes.Length > 0 Then
      resultNode = node.Nodes.Item(key)
    Else
      resultNode = node.Nodes.Add(key, text)
    End If
    Return resultNode
  End Function

#End Region

#Region "印刷機能"
  ' 印刷データ設定

  '印刷に使用するフォント

  ''' <summary>文字列ごとの幅を求める（印刷用）</summary>
  Private Function GetDataStrWidth(ByVal strArg As String, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Single
    ' The text is measured in pixels on the page Graphics with the data-area font, and only the
    ' width is returned.
    Dim dataSize As Size = TextRenderer.MeasureText(e.Graphics, strArg, Me.Font_DataArea)
    Return dataSize.Width
  End Function

  'ヘッダー部の印刷x軸座標
  Private Function GetPrint_X(ByVal showPlaces() As ShowPlace,
                              ByVal textWidth As Single, _
                              ByVal colNo As Integer, _
                              ByVal ColWidth As Single, _
                              ByVal isDataHedder As Boolean, _
                              ByVal isColHedder As Boolean, _
                              ByVal marginLeft As Integer, _
                              ByVal X_ParaDiv As Single) _
                              As Single
    Dim DataStrStartX As Single = 0
    Dim ColrightEdge As Single = 0
    Dim ColLeftEdge As Single = 0
    ColLeftEdge = 0
    'x軸座標を求める
    If colNo = 0 Then '第一カラム（左側余白）あり
      ColLeftEdge = marginLeft
      If isColHedder Then 'カラム名ヘッダー行
        'ステップ位置カラムの左端
        ColrightEdge = X_ParaDiv
      Else
        'コメント行
        'ステップ位置カラムの右端
        ColrightEdge = ColLeftEdge + ColWidth
      End If
    Else '2番目以降のカラム（左側に余白がない）
      ' In header rows, later columns are offset by colNo minus 1 because column 0 reaches
      ' X_ParaDiv. With X_ParaDiv 100, ColWidth 50 and colNo 2, a header cell spans 150 to 200 and
      ' a comment cell spans 200 to 250.
      If isColHedder Then 'カラム名ヘッダー行
        'ステップ位置カラムの左端
        ColLeftEdge = X_ParaDiv + (ColWidth * (colNo - 1))
      Else
        'コメント行
        'ステップ位置カラムの左端（左に余白がない）
        ColLeftEdge = X_ParaDiv + (ColWidth * colNo)
      End If
      'ステップ位置カラムの右端（余白がない）
      ColrightEdge = ColLeftEdge + ColWidth
    End If
    ' Data header text is centred only while printedLadderRowCount is 0. For a cell from 150 to
    ' 200 and text 20 wide, it starts at 175 − 10 = 165.
    If isDataHedder = True And Me.printedLadderRowCount = 0 Then
      DataStrStartX = (ColLeftEdge + ColrightEdge) / 2 - textWidth / 2
    Else
      'それ以外（回路データの印刷時）
      Select Case showPlaces(colNo)
        ' Left-aligned text gets a 2-pixel inset, and right-aligned text ends exactly at the right
        ' edge. A placement outside these three cases returns 0.
        Case ShowPlace.LeftPlace
          DataStrStartX = ColLeftEdge + 2
        Case ShowPlace.CenterPlace
          DataStrStartX = (ColLeftEdge + ColrightEdge) / 2 - textWidth / 2
        Case ShowPlace.RightPlace
          DataStrStartX = ColrightEdge - textWidth
      End Select
    End If
    Return DataStrStartX
  End Function

  '印刷時の行数を決定する
  Private Function GetMaxRowCnt(ByRef DivStr(,) As String, _
                                    ByVal printItems(,) As String, _
                                    ByVal itemIndex As Integer, _
                                    ByVal MaxColWidth As Single, ByVal ColunmCount As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Integer
    ' Row itemIndex of printItems is copied into one array with one entry per column.
    Dim DivItms(ColunmCount - 1) As String
    Dim colNo As Integer
    For colNo = 0 To DivItms.Length - 1
      DivItms(colNo) = printItems(itemIndex, colNo)
    Next
    '改行や長い文字列に対応
    ReDim DivStr(ColunmCount - 1, 0)
    Me.Fit_Width(DivItms, MaxColWidth, DivStr, ColunmCount - 1, e)
    ' The upper bound of the line dimension is returned, so a column wrapped into 3 lines gives 2.
    Return UBound(DivStr, 2)
  End Function

  '長い文・改行対応
  Private Sub Fit_Width(ByVal strLongStrings() As String, _
                           ByVal intMAXWidth As Single, _
                           ByRef strRowData(,) As String, ByVal ColunmCount As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
    Dim GetFitLength As String
    Dim intSingleWidth As Integer
    Dim intStr, intData, intRow, strTextWidth As Integer
    Dim strOneColLines() As String
    Dim strDataColunm As String = ""

    ' Each column is split on line feeds. intRow restarts at 0 for each column, so each column's
    ' lines fill its own rows of strRowData.
    For intStr = 0 To strLongStrings.Length - 1
      strOneColLines = Split(strLongStrings(intStr), vbLf)
      strDataColunm = ""
      intRow = 0
      For intData = 0 To UBound(strOneColLines)
        Dim cnt As Integer = 0
        strTextWidth = Me.GetDataStrWidth(strOneColLines(intData), e)
        ' The limit is 90 percent of the column width. With intMAXWidth 100, a line measuring up
        ' to 90 is kept whole.
        If strTextWidth > intMAXWidth * 0.9 Then
          Dim MaxLength As Integer = strOneColLines(intData).Length - 1
          Do
            ' Once every character is consumed, the remaining text becomes the last row for this
            ' line and the buffer is cleared for the next line.
            If cnt > MaxLength Then '最後まで作った
              If intRow > UBound(strRowData, 2) Then '追加が必要だったら
                ReDim Preserve strRowData(ColunmCount, intRow)
              End If
              strRowData(intStr, intRow) = strDataColunm
              intRow = intRow + 1
              strDataColunm = ""
              Exit Do
            End If

            ' A long line is rebuilt one character at a time. When adding the next character would
            ' pass the limit, the text so far becomes a row and that character starts a new one.
            GetFitLength = strDataColunm & _
                           strOneColLines(intData).Chars(cnt)
            intSingleWidth = TextRenderer.MeasureText(GetFitLength, Me.Font_DataArea).Width
            If intSingleWidth > intMAXWidth * 0.9 Then
              ' ReDim Preserve can only grow the last dimension, which here is the row dimension.
              ' It grows by one row whenever intRow passes the current bound.
              If intRow > UBound(strRowData, 2) Then '追加が必要だったら
                ReDim Preserve strRowData(ColunmCount, intRow)
              End If
              strRowData(intStr, intRow) = strDataColunm
              intRow = intRow + 1
              strDataColunm = ""
            End If
            strDataColunm = strDataColunm & strOneColLines(intData).Chars(cnt)
            cnt = cnt + 1
          Loop
        Else
          If intRow > UBound(strRowData, 2) Then '追加が必要だったら
            ReDim Preserve strRowData(ColunmCount, intRow)
          End If
          strRowData(intStr, intRow) = strOneColLines(intData)
          intRow = intRow + 1
        End If
      Next
    Next
  End Sub

  'ラダーを画面から画像を取得
  Private Function GetLadderCampasImage(ByVal LadderPrintForm As LadderForm, ByVal printedRowCount As Integer, ByVal printMaxRowNo As Integer) As Bitmap
    Dim ladderImage As Bitmap = Nothing
    Dim LadderGridControl As Control = Nothing
    Dim Width, Height As Integer
    Width = 0
    Height = 0
    With LadderPrintForm
      ' The form, tab control, pages and grid are resized to fit every row, using row 0's height
      ' for all of them, so the drawing includes rows beyond the visible area.
      .Height = LadderPrintForm.GridLadder.Rows(0).Height * .GridLadder.RowCount + 10
      .TabLadder.Height = LadderPrintForm.GridLadder.Rows(0).Height * .GridLadder.RowCount + 8
      .TabPageInput.Height = LadderPrintForm.GridLadder.Rows(0).Height * .GridLadder.RowCount + 8
      .TabPageOutPut.Height = LadderPrintForm.GridLadder.Rows(0).Height * .GridLadder.RowCount + 8
      .GridLadder.Height = LadderPrintForm.GridLadder.Rows(0).Height * .GridLadder.RowCount + 1

      .DrawRowNo()
      If Not IsNothing(.GridLadder.SelectedCells) Then
        ' Cells are deselected so that selection highlighting does not appear in the captured
        ' image.
        For Each cell As DataGridViewCell In .GridLadder.SelectedCells
          cell.Selected = False
        Next
      End If
    End With

    LadderGridControl = LadderPrintForm.GridLadder
    ' The width assumes every column is as wide as column 0. It adds the row header width and 3
    ' pixels.
    Width = LadderPrintForm.GridLadder.Columns(0).Width * LadderPrintForm.GridLadder.ColumnCount + LadderPrintForm.GridLadder.RowHeadersWidth + 3
    ' The bitmap covers only the first printMaxRowNo rows.
    Height = LadderPrintForm.GridLadder.Rows(0).Height * printMaxRowNo

    ladderImage = New Bitmap(Width, Height)
    ' The grid's tab page is made as wide as the image: the form is never shown, and under Mono
    ' its tab page keeps the designer's width, so the grid filling it cut off the right columns.
    LadderGridControl.Parent.Width = Width
    ' DrawToBitmap renders the grid into the new bitmap. The caller receives that bitmap and is
    ' responsible for disposing it.
    LadderGridControl.DrawToBitmap(ladderImage, New Rectangle(0, 0, Width, Height))

    Return ladderImage
  End Function

  ''' <summary>ラダー用の印刷処理(実行時に対象の行を切り取って印刷)</summary>
  ''' <param name="e">ページ印刷イベント引数</param>
  ''' <param name="PrintStartRowNo">開始行</param>
  ''' <param name="printRowNum">印刷回数</param>
  ''' <param name="printBitMap">印刷するビットマップ</param>
  ''' <param name="CellHeight">セル一つあたりのpx数</param>
  ''' <param name="hiritu">書類拡大率</param>
  ''' <param name="HedderHeight">ヘッダ部分の情報</param>
  ''' <param name="marginLeft">印刷時の余白</param>
  ''' <param name="marginRitht">印刷時の余白</param>
  Private Sub LadderPrintPage(ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
                              ByVal PrintStartRowNo As Integer, _
                              ByVal printRowNum As Integer, _
                              ByVal printBitMap As Bitmap, _
                              ByVal CellHeight As Integer, _
                              ByVal hiritu As Double, _
                              ByVal HedderHeight As Integer, _
                              ByVal marginLeft As Integer, _
                              ByVal marginRitht As Integer)

    'ステップ行の部分を切り取り後、縮小して印刷する
    Dim ladderCutImageRectangle As Rectangle = New Rectangle( _
    0, PrintStartRowNo * CellHeight, _
    printBitMap.Width, printRowNum * CellHeight)

    ' The band for the rows on this page is copied out. With CellHeight 20, PrintStartRowNo 30 and
    ' printRowNum 10, the band starts at y 600 and is 200 pixels high.
    Dim ladderCutImage As Image = printBitMap.Clone(ladderCutImageRectangle, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
    '印刷対象の矩形設定
    Dim ladderPageRectangle = New Rectangle( _
    marginLeft, _
    HedderHeight, _
    marginRitht - marginLeft, _
    CInt((printRowNum * CellHeight) / hiritu))
    ' marginRitht acts as the right edge x. The band's height is divided by hiritu, so 200 pixels
    ' at a ratio of 2 print 100 high.
    e.Graphics.DrawImage(ladderCutImage, ladderPageRectangle)
    'キャプチャー画面はdispose
    ladderCutImage.Dispose()
  End Sub


  ''' <summary>１ページ当たりの印刷行数を取得</summary>
  ''' <param name="e">ページ印刷イベント</param>
  ''' <param name="LadderPrintForm">印刷するラダーデータ</param>
  ''' <param name="LadCampasData">印刷するラダーデータ</param>
  ''' <param name="printedRowCnt">印刷する行数</param>
  ''' <param name="PrintMaxRowCount">行数</param>
  ''' <param name="hiritu">印刷倍率</param>
  ''' <param name="HedderHeight">ヘッダー情報</param>
  ''' <param name="FooterHeight">フッタ情報</param>
  ''' <returns>１ページ当たりの印刷行数</returns>
  Private Function GetPrintRowCount(
      ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
      ByVal LadderPrintForm As LadderForm, _
      ByVal LadCampasData As LadderClass, _
      ByVal printedRowCnt As Integer, _
      ByVal PrintMaxRowCount As Integer, _
      ByVal hiritu As Double, _
      ByVal HedderHeight As Integer, _
      ByVal FooterHeight As Integer) As Integer

    ' i becomes the number of rows to print on this page.
    Dim i As Integer = 0

    '印刷倍率加味したマージン行数の算出
    Dim PrintAreaPixel As Double = e.MarginBounds.Height * hiritu
    '印刷可能行数
    Dim printableRowcount = CInt((PrintAreaPixel - (HedderHeight + FooterHeight)) / LadderPrintForm.GridLadder.Rows(0).Height)
    Dim ladderStartNo As Integer
    Dim ladderEndNo As Integer
    Dim circuitRowCount As Integer
    Dim printRowList As IList(Of Integer)
    ' In row mode a page holds as many rows as fit. Otherwise pages break only between whole
    ' circuits.
    If Me._PrintLadderType = PrintLadderUnit.Row Then
      i = printableRowcount
    Else
      ' Element 0 is taken as the circuit's first row and element 1 as its last. i starts as the
      ' rows from printedRowCnt to the end of its circuit.
      printRowList = LadCampasData.GetOneCircuitRowArea(printedRowCnt)
      i = printRowList(1) - printedRowCnt + 1
      circuitRowCount = 0

      ' Whole circuits are added until the page overflows or the total reaches row 200.
      Do Until (i > printableRowcount) Or printedRowCnt + i >= 200
        printRowList = LadCampasData.GetOneCircuitRowArea(printedRowCnt + i)
        ' 印刷開始行の回路の回路行数を取得する
        ladderStartNo = printRowList(0)
        ladderEndNo = printRowList(1)
        circuitRowCount = ladderEndNo - ladderStartNo + 1
        i = i + circuitRowCount
      Loop

      ' The last circuit added is removed unless the 200 limit stopped the loop. For example,
      ' circuits of 4, 5 and 4 rows with 10 printable rows give 13, then 13 − 4 = 9.
      If printedRowCnt + i < 200 Then
        i = i - circuitRowCount
      End If

      ' A first circuit taller than the page is cut to the printable row count.
      If printableRowcount < i Then
        i = printableRowcount
      End If
    End If

    ' The result never goes past PrintMaxRowCount, so the last page prints only the rows that
    ' remain.
    If PrintMaxRowCount <= printedRowCnt + i Then
      i = PrintMaxRowCount - printedRowCnt
    End If

    Return i

  End Function

#End Region

End Class
