' Opens the parameter window and the custom display window as MDI children of the host and feeds
' them sheet, menu and parameter data read through the host's PAR_ and GetAll calls. Show builds
' two sheets, setting and operating, via ParameterDataSetting, which fills each menu through
' GetDispMenuParameter. ShowCustom reuses a live window or creates one. Both windows share the
' register resource _nept and the autocomplete list built from it. These are loaded by whichever
' window opens first and released only when both windows have closed. The remaining helpers
' compute tab group ranges, relay display names and decimal-point scaling.
Option Explicit On 
Imports System.Linq
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class Base
    Implements IL5A_PAR

    ''' <summary>
    ''' Raised from FormClosed only while a wizard is running, the form's result is No, and the
    ''' close did not come from the MDI close command.
    ''' </summary>
    Public Event AbortWizard As IL5A_PAR.AbortWizardEventHandler Implements IL5A_PAR.AbortWizard
    Public Event SaveWizard As IL5A_PAR.SaveWizardEventHandler Implements IL5A_PAR.SaveWizard
    ''' <summary>
    ''' Raised from FormClosed when no wizard is running, after the PAR sub window has been removed
    ''' from the host.
    ''' </summary>
    Public Event SynchronizeParameterDLL As IL5A_PAR.SynchronizeParameterDLLEventHandler Implements IL5A_PAR.SynchronizeParameterDLL
    ''' <summary>
    ''' GetIrelayDRegisterDispData shows this text for a relay value of 0 and also accepts it as
    ''' input.
    ''' </summary>
    Private Const txtOFF As String = "OFF"

    ''' <summary>
    ''' Appends one new CUSTOMDISP_GROUP that holds the given key names to the caller's list.
    ''' </summary>
    Private Sub create_CustomdispList(ByRef CUSTOMDISPLIST As List(Of CUSTOMDISP_GROUP), ByVal KeyNames() As String)
        Dim newAllocation As New CUSTOMDISP_GROUP
        newAllocation.KeyNames = KeyNames
        CUSTOMDISPLIST.Add(newAllocation)
    End Sub

    ''' <summary>
    ''' Builds one GroupInformation per tab group of menu mIndex on sheet intsheetCnt, each with the
    ''' first and last key names found on that group's screen. The incoming groupCount is
    ''' overwritten by GetTabGroupCount. RFlg reports whether an extra PID group was added. Returns
    ''' Nothing when the menu index is out of range, the menu has no paraInfo, or the group count is
    ''' 0.
    ''' </summary>
    Private Function GetGroupParaNum(ByVal Parameter() As Parameter, ByVal sIndex As Integer, ByVal intsheetCnt As Integer, ByVal mIndex As Integer, ByVal groupCount As Integer, ByRef RFlg As Boolean) As GroupInformation()
        Dim temp As GroupInformation() = Nothing
        RFlg = False

        Dim lineNo As String
        Dim tempLineNum As Integer = 0
        lineNo = String.Empty
        Dim startKeyName As String = String.Empty

        ' UBound guards the index before menuPara(mIndex) is read, because AndAlso short-circuits.
        If UBound(Parameter(intsheetCnt).menuPara) >= mIndex AndAlso Not (Parameter(intsheetCnt).menuPara(mIndex).paraInfo Is Nothing) Then
            '----------------------------------------
            '選択メニューのタブ数とグループ番号最大数を取得する
            groupCount = GetTabGroupCount(Parameter(intsheetCnt).menuPara(mIndex).MenuName, Parameter(intsheetCnt).menuPara(mIndex).GroupNum, RFlg, _dllVersion)

            ' The array grows by one element per group, so its length matches the group count.
            For i As Integer = 0 To groupCount - 1
                ReDim Preserve temp(i)
                Dim group_no As Integer = i
                ' When GetTabGroupCount added an extra PID group, the last group maps to a fixed
                ' group number chosen by DLL type instead of i. Example: groupCount 3 with RFlg
                ' True gives GroupNum 1 and 2, then 5, 17 or 9 for the last one.
                If RFlg And groupCount - 1 = i Then 'PIDの内、汎用の場合
                    Select Case _host.GetDllType()
                        Case IL5A_Host.DLLType.FFSV
                            group_no = 4 'VS追加
                        Case IL5A_Host.DLLType.uXPR
                            group_no = 16 'XPR追加
                        Case Else
                            group_no = 8 'SV追加
                    End Select
                End If

                startKeyName = String.Empty
                temp(i).StartKeyName = String.Empty
                temp(i).EndKeyName = String.Empty
                ' Group numbers passed to the host and stored here are 1-based, while group_no is
                ' 0-based.
                temp(i).GroupNum = group_no + 1 'グループ番号


                '-----------------------------------
                ' param.xmlのタブ数分ループ
                '-----------------------------------
                While _host.PAR_GetParaInfoByScreen(sIndex, mIndex, group_no + 1, 3, tempLineNum + 1, 0, lineNo, 0, _dllVersion)

                    ' The loop asks the host for line numbers 1, 2, 3 and so on until it returns
                    ' False. The first hit becomes the start key and the last hit becomes the end
                    ' key. If there are no hits, both keys stay empty.
                    If tempLineNum = 0 Then
                        temp(i).StartKeyName = lineNo

                    End If
                    tempLineNum += 1
                    startKeyName = lineNo

                End While

                tempLineNum = 0
                temp(i).EndKeyName = startKeyName

            Next
        End If
        Return temp
    End Function

    ''' <summary>
    ''' Clears the custom window state. The shared resource and autocomplete list are dropped only
    ''' if the parameter form is also closed, because that form still uses them.
    ''' </summary>
    Private Sub CustomDisp_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        _customDisp = Nothing
        _isexecute_custom = False
        If IsNothing(_parameterForm) Then
            _nept = Nothing
            _AutoCompleteCandidateList = Nothing
        End If
    End Sub

    ''' <summary>
    ''' パラメータ画面表示
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ShowCustom(ByVal Index As Integer) Implements IL5A_PAR.ShowCustom
        '画面表示中フラグセット
        _isexecute_custom = True

        ' On first use the host must accept the sub window registration. If it refuses, nothing is
        ' created and the method returns.
        If IsNothing(_customDisp) Then
            If Not _host.AddSubWindow(IL5A_Host.TypeSubWindow.CustomDisp, Nothing) Then
                Exit Sub
            End If

            _customDisp = New CustomDisp
            AddHandler _customDisp.FormClosed, AddressOf CustomDisp_FormClosed
            _customDisp.MdiParent = _host
            _customDisp.MyOwner = Me

            ' The register resource is loaded once and shared with Show. The autocomplete list is
            ' rebuilt only when the resource is loaded.
            If IsNothing(_nept) Then
                _nept = New IL5A_Host.NeptuneResource
                _nept = _host.GetALLRegister(_dllVersion)

                _AutoCompleteCandidateList = AutoCompleteCandidateSetting(_nept)
            End If
            _customDisp.NeptResource = _nept
            _customDisp.PARA_VER = _dllVersion
            _customDisp.IrelayBackColor = _irelayBackcolor
            _customDisp.DregBackColor = _dregbackcolor

            _customDisp.CustomIndex = Index
            _customDisp.CheckBoxSort.Checked = _customdisp_sort
            _customDisp.CustomDispSelectionItemColor = _customdisp_selectionitemcolor
            _customDisp.CustomDispMouseOverItemColor = _customdisp_mouseoveritemcolor

            _customDisp.Show()
        Else
            ' An open window only gets the new index and a refresh. Colours, sort state and the
            ' resource keep the values set at creation.
            _customDisp.CustomIndex = Index
            _customDisp.RefleshParameter()
            _customDisp.Activate()
        End If
    End Sub
    ''' <summary>
    ''' パラメータ画面表示
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Show() Implements IL5A_PAR.Show
        '画面表示中フラグセット
        _isexecute = True

        ' Only one parameter form exists at a time. A second call just activates it and does not
        ' rebuild its data.
        If IsNothing(_parameterForm) Then

            If Not _host.AddSubWindow(IL5A_Host.TypeSubWindow.PAR, Nothing) Then
                Exit Sub
            End If

            _parameterForm = New ParameterForm()

            AddHandler _parameterForm.FormClosed, AddressOf FormClosed
            _parameterForm.MdiParent = _host
            _parameterForm.MDI = _host
            _parameterForm.MyOwner = Me

            ' Called without IncludeCustomDisp, so the form always receives the setting and
            ' operating sheets only.
            Dim Parameter() As Parameter = ParameterDataSetting()

            If IsNothing(_nept) Then
                _nept = New IL5A_Host.NeptuneResource
                _nept = _host.GetALLRegister(_dllVersion)

                _AutoCompleteCandidateList = AutoCompleteCandidateSetting(_nept)
            End If

            _parameterForm.NeptResource = _nept
            _parameterForm.PARA_VER = _dllVersion
            _parameterForm.LEVL_PARA = _LEVLPARA
            _parameterForm.ParaData = _parameterData

            _parameterForm.Parameter = Parameter
            _parameterForm.L5AStatus = _l5aStatus
            _parameterForm.IrelayBackColor = _irelayBackcolor
            _parameterForm.DRegBackColor = _dregbackcolor
            _parameterForm.SPPTNLP1Color = _spptnLP1Color
            _parameterForm.SPPTNLP2Color = _spptnLP2Color

            _parameterForm.Show()
        Else

            _parameterForm.Activate()
        End If

    End Sub

    ''' <summary>
    ''' WizardResult is read before _parameterForm is set to Nothing below.
    ''' </summary>
    Private Sub FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        Dim result As MsgBoxResult = _parameterForm.WizardResult

        ' While a wizard runs, the window is not removed from the host and no sync is raised. A No
        ' result raises AbortWizard unless the close came from the MDI close command.
        If _l5aStatus.OnWizard Then
            If result = MsgBoxResult.No Then
                If _parameterForm.MdiCloseCommandFlg = False Then
                    RaiseEvent AbortWizard()
                End If
            End If
        Else

            ' The window is removed before SynchronizeParameterDLL is raised, so handlers see it
            ' already unregistered.
            _host.RemoveWindow(IL5A_Host.TypeSubWindow.PAR)
            RaiseEvent SynchronizeParameterDLL()
        End If

        _parameterForm = Nothing

        '画面終了
        _isexecute = False

        ' Shared data is released only when the custom window is also closed, mirroring
        ' CustomDisp_FormClosed.
        If IsNothing(_customDisp) Then
            _nept = Nothing
            _AutoCompleteCandidateList = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Lets the forms in this assembly raise SaveWizard through this object.
    ''' </summary>
    Friend Sub RaiseSaveWizard()
        RaiseEvent SaveWizard()
    End Sub

    ''' <summary>
    ''' 表示用パメータデータ設定メソッド
    ''' </summary>
    ''' <remarks></remarks>
    Friend Function ParameterDataSetting(Optional ByVal IncludeCustomDisp As Boolean = False) As Parameter()
        ' The custom display sheet is added only for the uXPR DLL type. For any other type the
        ' request is ignored.
        If IncludeCustomDisp = True Then
            If Not (_host.GetDllType() = IL5A_Host.DLLType.uXPR) Then
                IncludeCustomDisp = False
            End If
        End If
        Dim menuNum As Integer
        Dim menuInfo As MenuParameter()
        Dim sheetCount As Integer
        Dim sheetIndexNo As Integer()
        Dim sheetNameNo As String()
        Dim sheetCnt As Integer
        Dim m_no As Integer

        If IncludeCustomDisp = True Then
            ' paraSheetData is a field and is reallocated on every call. Sheets come in the order
            ' setting, operating, custom, with host sheet indexes 2, 1 and 3.
            ReDim paraSheetData(2)
            sheetNameNo = {My.Resources.SHEET_SETTING_PARAMETER, My.Resources.SHEET_OPERATING_PARAMETER, My.Resources.SHEET_CUSTOMDISP_PARAMETER}
            sheetIndexNo = {2, 1, 3}
        Else
            ReDim paraSheetData(1)
            sheetNameNo = {My.Resources.SHEET_SETTING_PARAMETER, My.Resources.SHEET_OPERATING_PARAMETER}
            sheetIndexNo = {2, 1}
        End If

        For sheetCnt = 0 To UBound(paraSheetData)
            paraSheetData(sheetCnt) = New Parameter()

            paraSheetData(sheetCnt).sheetIndex = sheetIndexNo(sheetCnt)
            paraSheetData(sheetCnt).sheetName = sheetNameNo(sheetCnt)
        Next sheetCnt

        '-----------------------------------
        ' param.xmlのシート数分のLoop
        '-----------------------------------
        For sheetCount = 0 To UBound(paraSheetData)
            '------------------------
            'パラメータ設定メニュー
            '------------------------
            menuInfo = _host.GetAllMenuInfo(paraSheetData(sheetCount).sheetIndex, _dllVersion)
            ' If the host returns no menus, the sheet's menuPara is set to Nothing.
            If Not menuInfo Is Nothing Then
                '-----------------------------------
                ' param.xmlのメニュー数分のLoop
                '-----------------------------------
                For menuNum = 0 To UBound(menuInfo)
                    '-----------------------------------------
                    ' 取得メニュー情報からパラメータ情報を取得
                    '-----------------------------------------
                    menuInfo(menuNum).paraInfo = GetDispMenuParameter(menuInfo(menuNum).MenuName)
                    'UVカスタム画面にてパラメータ見出し順の場合、パラメータ内容をソート（該当画面以外は名前順）
                    If paraSheetData(sheetCount).sheetIndex = 3 Then
                        ' Only the sheet with index 3, the custom display sheet, has its
                        ' parameters reordered.
                        menuInfo(menuNum).paraInfo = SortCustomDispParameter(menuInfo(menuNum).paraInfo) 'PAR_GetParameterNoByName内で、Me.CustomDispNamelistを参照しているため、名前順は非対応とする。
                    End If
                Next menuNum
            End If

            ' m_no starts at 0 and advances with sheetCount, so it always addresses the same sheet
            ' as sheetCount.
            paraSheetData(m_no).menuPara = menuInfo
            m_no = m_no + 1

        Next sheetCount

        Return paraSheetData
    End Function

    ''' <summary>
    ''' メニュー毎の内部パラメータ情報取得メソッド
    ''' </summary>
    ''' <param name="menuName">メニュー情報</param>
    ''' <returns>内部パラメータ情報</returns>
    ''' <remarks></remarks>
    Friend Function GetDispMenuParameter(ByVal menuName As String) As ParameterInfomation()

        ' flgUpdate and the bounds are reused for every parameter and refilled by each
        ' PAR_GetParameterDetails call.
        Dim flgUpdate As Integer
        Dim paraUpper As Double
        Dim paraLower As Double

        ' param.xmlから取得したパラメータの表示レベルで表示する
        Dim paraData As ParameterInfomation() = _host.GetAllParaInfoByScreen(menuName, _
                                                      IL5A_Host.LEVL_PARAMETER.CONF_LEVL_ADVANCE, _dllVersion)
        Dim resultSelectstring As String

        '------------------------------
        'メニューの情報をループで検索
        '------------------------------
        If Not paraData Is Nothing Then
            ' Each entry is completed in place. The host resolves its number from the key name,
            ' then its type, then its details.
            For cntMaxPara As Integer = 0 To paraData.Length - 1
                '--------------------------------------------------------
                'MenuListに登録されたParaInfoListの値からAlltStructを取得
                '--------------------------------------------------------
                With paraData(cntMaxPara)
                    ' The later calls use .paramNo, so this lookup must run first.
                    _host.PAR_GetParameterNoByName(.paraKeyName, .paramNo, _dllVersion)
                    _host.PAR_GetType(.paramNo, .ParaType, _dllVersion)
                    _host.PAR_GetParameterDetails(.paramNo, .ParaMark, .ParaDispName, .ParaData, .ParaUnit, , .ParaDCUName, paraUpper, paraLower, _
                                             flgUpdate, , , , , , , , , _dllVersion)
                    .ParaUpper = CType(paraUpper, String)
                    .ParaLower = CType(paraLower, String)
                    ' BOOLEAN values lose only trailing spaces, so leading spaces stay visible.
                    ' Every other type is trimmed on both sides.
                    If .ParaType = IL5A_Host.VariableType.BOOLEAN_A Then
                        .ParaData = .ParaData.TrimEnd              'BOOLEAN型は末尾の半角スペースを表示
                    Else
                        .ParaData = Trim(.ParaData)                'パラメータ値トリム
                    End If

                    ' 更新可否
                    If flgUpdate = 0 Then 'PAR_UPDATE_INVALID 2005/07/26
                        .Flg_UpDate = False
                    Else                    'PAR_UPDATE_VALID 2005/07/26
                        .Flg_UpDate = True
                    End If

                    ' ParaSelectNum is set only when the host call succeeds and returns a
                    ' non-empty array. Otherwise it keeps its prior value.
                    If .ParaType = IL5A_Host.VariableType.STATUS_A Then
                        '選択文字列項目数セット(String型以外)

                        If _host.PAR_GetALLSelectionNamesByName(.paraKeyName, .ParaSelectItems, _dllVersion) Then
                            If Not (.ParaSelectItems Is Nothing) Then
                                .ParaSelectNum = .ParaSelectItems.Count
                            End If
                        End If

                    ' The selection array is preallocated with two elements before the host fills
                    ' it.
                    ElseIf .ParaType = IL5A_Host.VariableType.CONTACT_A Then
                        '選択文字列項目数セット(BOOLEAN型)
                        ReDim .ParaSelectItems(1)

                        resultSelectstring = ""

                        If _host.PAR_GetALLSelectionNamesByName(.paraKeyName, .ParaSelectItems, _dllVersion) Then
                            If Not (.ParaSelectItems Is Nothing) Then
                                .ParaSelectNum = .ParaSelectItems.Count
                            End If
                        End If

                    Else
                        ' CONTACT_A is already handled above, so here this catches BOOLEAN_A and
                        ' NUMBER_A. Continue For skips both the decimal-point lookup and
                        ' PAR_GetSize for them.
                        If .ParaType = IL5A_Host.VariableType.BOOLEAN_A Or .ParaType = IL5A_Host.VariableType.NUMBER_A Or .ParaType = IL5A_Host.VariableType.CONTACT_A Then
                            Continue For
                        End If
                        _host.PAR_GetDPReal(.paramNo, .ParaDecimalPoint, _dllVersion)

                    End If
                    ' Reached by STATUS_A, CONTACT_A and every other type except BOOLEAN_A and
                    ' NUMBER_A.
                    _host.PAR_GetSize(.paramNo, .ParaMaxByteLength, _dllVersion)

                End With

            Next
        End If
        Return paraData
    End Function

    ''' <summary>
    ''' 入力アクセスレベル取得メソッド
    ''' </summary>
    ''' <param name="mLevlPara">事前設定画面入力アクセスレベル情報</param>
    ''' <returns>入力アクセスレベル情報</returns>
    ''' <remarks></remarks>
    Friend Function GetDispLevl(ByVal mLevlPara As Integer) As Integer
        ' WRLVのデータを取得（パラメータ号機）
        Dim res As String = "1"
        ' A value of 0 reads the level from the parameter PNO_LEVL_PARAMETER. Any other value is
        ' used as is; for example, 3 returns 3.
        If mLevlPara.Equals(0) Then
            ' 入力/更新
            Dim pno As Integer = -1

            ' アクセスレベル設定パラメータ番号を取得
            _host.PAR_GetParameterNoByName("PNO_LEVL_PARAMETER", pno, _dllVersion)

            ' 値取得
            _host.PAR_GetParameter(pno, res, _dllVersion)

        Else
            ' 事前設定画面未対応

            ' 入力パラメータレベルをセット
            res = mLevlPara.ToString()
        End If


        ' Integer.Parse throws if the host supplies text that is not an integer. If the host
        ' leaves res unchanged, the result is 1.
        Return Integer.Parse(res)

    End Function

    ''' <summary>
    ''' Returns the number of tab groups for a menu. SP and PID menus read it from parameters, and
    ''' any other menu returns groupNum unchanged.
    ''' </summary>
    Public Function GetTabGroupCount(ByVal menuName As String, ByVal groupNum As Integer, ByRef existGroupR As Boolean, ByVal DLLVersion As String) As Integer
        Dim pno As Integer = -1
        Dim groupPno As Integer = -1

        Dim groupCount As String = "1"
        Dim groupMaxStr As String = "0"
        existGroupR = False
        Dim isGroup As Boolean = False

        ' For SP menus, the count comes from the value of PNO_SPGRP_L1.
        For i As Integer = 0 To UBound(MenuSPMark)
            If menuName.Equals(MenuSPMark(i)) Then
                isGroup = True

                _host.PAR_GetParameterNoByName("PNO_SPGRP_L1", pno, DLLVersion)
                _host.PAR_GetParameter(pno, groupCount, DLLVersion)
                Exit For
            End If
        Next

        ' For PID menus, the count comes from PNO_PIDGRP_L1. A nonzero value in the menu's
        ' ParaPIDGNum parameter adds one group and sets existGroupR. Example: a count of "3" and a
        ' group max of "2" return 4 with existGroupR True.
        For i As Integer = 0 To UBound(MenuPIDMark)

            If menuName.Equals(MenuPIDMark(i)) Then
                isGroup = True

                _host.PAR_GetParameterNoByName("PNO_PIDGRP_L1", pno, DLLVersion)
                _host.PAR_GetParameter(pno, groupCount, DLLVersion)

                _host.PAR_GetParameterNoByName(ParaPIDGNum(i), groupPno, DLLVersion)
                _host.PAR_GetParameter(groupPno, groupMaxStr, DLLVersion)

                ' Double.Parse throws if the host value is not numeric.
                If Double.Parse(groupMaxStr).Equals(0) Then
                    Exit For
                Else
                    groupCount = (Integer.Parse(groupCount) + 1).ToString()
                    existGroupR = True
                    Exit For
                End If

            End If
        Next

        If Not isGroup Then
            groupCount = groupNum.ToString()
        End If

        Return Integer.Parse(groupCount)
    End Function
    ''' <summary>
    ''' パラメータ値で現在設定されたパラメータ名を返す
    ''' </summary>
    ''' <param name="irelayNo">Irelay番号</param>
    ''' <returns>現在のリレー名</returns>
    ''' <remarks></remarks>
    Friend Function GetIrelayDRegisterDispData(ByRef irelayNo As String, ByVal paratype As Integer) As String

        ' irelayNo is ByRef. An input of "0" or "OFF", after trimming, is rewritten to "0" and
        ' shown as OFF. Example: " OFF " yields irelayNo "0" and a result of "OFF".
        Dim res As String = Trim(irelayNo)

        'OFFもしくは０の場合
        If res.Equals("0") Or res.Equals(txtOFF) Then
            irelayNo = "0"
            res = txtOFF
        Else

            ' 入力チェック
            Dim irelayNo_i As Integer = -1      ' パラメータ値数値型
            Dim paramNo As Integer = -1         ' パラメータ番号
            Dim group_no As Integer = 0
            Dim cell_no As Integer = 0
            Dim bit_pos As Integer = 0
            ' Text that is not an integer yields an empty string.
            If Not Integer.TryParse(irelayNo, irelayNo_i) Then
                Return String.Empty
            End If
            ' Type 11 is looked up as an I-relay number and type 12 as a D-register number. A
            ' failed lookup returns the trimmed input unchanged.
            If paratype = 11 Then
                If Not _host.PAR_GetParaNoByIRelayNo(irelayNo_i, paramNo, group_no, cell_no, bit_pos, _dllVersion) Then
                    Return res
                End If
            ElseIf paratype = 12 Then
                If Not _host.PAR_GetParaNoByDregNo(irelayNo_i, paramNo, True, True, True, True, _dllVersion) Then
                    Return res
                End If
            End If

            ' The second argument is the slot that fills ParaMark in GetDispMenuParameter, so the
            ' result is the mark of the matched parameter.
            _host.PAR_GetParameterDetails(paramNo, res, , , , , , , , , , , , , , , , , _dllVersion)

        End If

        Return res

    End Function

    ''' <summary>
    ''' リレーパラメータ設定時の小数配列変換
    ''' </summary>
    ''' <param name="pno">パラメータ番号</param>
    ''' <param name="ChangeData">表示パラメータデータ</param>
    ''' <param name="DivisionType">除算区分 0で乗算 1で除算</param>
    ''' <returns>変換後表示データ</returns>
    ''' <remarks></remarks>
    Public Function ChangeDecimalPoint(ByVal pno As Integer, ByVal ChangeData As String, Optional ByVal DivisionType As Boolean = False) As String
        ' Scales a stored value by 10^digits, using the parameter's decimal-point count from the
        ' host. DivisionType True divides and False multiplies. Floating types always divide.
        Dim ParaType As Integer
        Dim srcNum As String = _host.ExPeriodNumberToGlobalNumber(ChangeData)

        Dim ParaData As Double = 0.0

        _host.PAR_GetType(pno, ParaType, _dllVersion)

        Dim dispDigit As Integer
        _host.PAR_GetDPReal(pno, dispDigit, _dllVersion)

        ' A non-floating parameter with no decimal digits is returned after normalization only,
        ' without scaling.
        If ParaType <> CInt(IL5A_Host.VariableType.FLOATING_A) AndAlso dispDigit = 0 Then
            Return srcNum
        End If

        If ParaType = CInt(IL5A_Host.VariableType.FLOATING_A) Then DivisionType = True

        ' Non-numeric input is returned unscaled. Both branches format with the current culture.
        If Double.TryParse(srcNum, ParaData) Then
            Dim formatting As String = "F" & dispDigit.ToString
            ' Example: "12345" with 2 digits gives 123.45, shown as "123.45".
            If DivisionType Then
                ParaData = ParaData / Math.Pow(10.0, dispDigit)
                srcNum = Math.Round(ParaData, CInt(dispDigit)).ToString(formatting)
            Else
                ' Dividing by 10^-digits multiplies. Example: "1.5" with 2 digits gives 150, and
                ' F0 rounds away any fraction.
                ParaData = ParaData / Math.Pow(10.0, 0 - dispDigit)
                srcNum = ParaData.ToString("F0")
            End If
        End If

        Return srcNum
    End Function

    ''' <summary>
    ''' 自動補完機能で使用する文字列リストを作成
    ''' </summary>
    ''' <param name="nept"></param>
    ''' <returns></returns>
    Private Function AutoCompleteCandidateSetting(nept As IL5A_Host.NeptuneResource) As String()
        ' Collects the Mark of every item with IsVisibleTree_Parameter equal to 1 and an
        ' IRelayAddress other than -1, in item order. Returns Nothing when no item qualifies.
        Dim AutoCompleteCandidateList As String() = Nothing
        Dim listCnt As Integer = 0

        Dim count As Integer = nept.Items.Count - 1
        For num As Integer = 0 To count
            Dim isvisible_parameter As Integer = nept.Items(num).IsVisibleTree_Parameter
            If (isvisible_parameter.Equals(1)) And Not nept.Items(num).IRelayAddress.Equals(-1) Then
                ' The array grows by one element per match, so listCnt always equals its length.
                ReDim Preserve AutoCompleteCandidateList(listCnt)

                AutoCompleteCandidateList(UBound(AutoCompleteCandidateList)) = nept.Items(num).Mark

                listCnt += 1
            End If
        Next
        Return AutoCompleteCandidateList
    End Function

End Class
