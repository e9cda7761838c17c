Imports System.Text
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

''' <summary>
''' ParameterTableDeclarations の版ごとの関数(Base.FunctionCall が "系列接頭辞 + 版(ドットなし) + 関数名" で呼ぶ)。
''' </summary>
''' <remarks>
''' 各関数はテーブルフォルダのパラメータ表DLL(系列のDLL名 + 版の数字 + ".dll"、
''' 例: UT5xPAR10401.dll)の同名のエクスポートを、上半分で宣言したデリゲート型で呼ぶ。
''' ByRef の引数はDLLが書いた値を返す。DLLが無い、関数が無いときは 1 を返す。
''' ここにある版: UT5x R1.04.01(接頭辞なし)。
''' </remarks>
Partial Public Class ParameterTableDeclarations

    ''' <summary>読み込んだパラメータ表DLL(ファイルのパスごと)</summary>
    Private Shared ReadOnly _tables As New Dictionary(Of String, DynamicLibraryLoader)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' 系列と版のパラメータ表DLLの関数を呼ぶ。args の String は StringBuilder(長さ分の領域)に
    ''' して渡し、戻った後に String に戻す。args には ByRef の結果が入る。
    ''' </summary>
    Private Shared Function CallTable(ByVal series As IL5A_Host.DLLType, ByVal version As String, ByVal functionName As String, ByVal delegateType As Type, ByVal args() As Object) As Integer
        ' Builds the path from the table folder and the series DLL name plus the version with its
        ' first character and its dots removed. For "R1.04.01", Substring(1) gives "1.04.01" and
        ' Replace gives "10401", so the file is the series name followed by 10401.dll. The version
        ' must have at least one character, because Substring(1) throws on an empty string.
        Dim path As String = IO.Path.Combine(New IL5A_Host.FolderInfo().TableFolder, _
                                             New IL5A_Host.ModelDLLReference().GetDLLNameBySeries(series) & version.Substring(1).Replace(".", String.Empty) & ".dll")
        Dim table As DynamicLibraryLoader = Nothing
        ' The lock covers the lookup and the insert together, so two threads asking for the same
        ' path do not both load the file and both Add it.
        SyncLock _tables
            ' Keys compare case-insensitively, so the same path spelled in different case reuses
            ' one loader.
            If Not _tables.TryGetValue(path, table) Then
                table = New DynamicLibraryLoader
                ' A DLL that fails to load is not cached. The Return leaves the SyncLock,
                ' releasing it, and a later call tries the load again, for example after the file
                ' has been placed in the folder.
                If Not table.Load(path) Then Return 1
                _tables.Add(path, table)
            End If
        End SyncLock
        ' The export is looked up again on every call; only the loaded library is kept, not the
        ' delegate.
        Dim func As [Delegate] = table.GetDelegate(functionName, delegateType)
        ' This return comes before any String is converted, so args, and with it every ByRef
        ' output of the callers, stays exactly as passed in.
        If func Is Nothing Then Return 1
        For i As Integer = 0 To args.Length - 1
            ' Each String becomes a StringBuilder that holds the current text, with a capacity of
            ' 256 or the string's own length if longer. An empty string gets 256 and a
            ' 300-character value gets 300. Nothing is not TypeOf String, so a Nothing entry is
            ' passed on unchanged.
            If TypeOf args(i) Is String Then args(i) = New StringBuilder(CStr(args(i)), Math.Max(CStr(args(i)).Length, 256))
        Next
        ' DynamicInvoke writes the final values of ByRef parameters back into args, which is how
        ' the wrappers below read the DLL's results. The DLL's own return value is passed through
        ' unchanged, so a DLL result of 1 looks the same to callers as a missing DLL or function.
        Dim ret As Integer = CInt(func.DynamicInvoke(args))
        For i As Integer = 0 To args.Length - 1
            ' Turns every StringBuilder back into a String so the wrappers can read outputs with
            ' CStr; numeric outputs were already boxed back into args by DynamicInvoke.
            If TypeOf args(i) Is StringBuilder Then args(i) = args(i).ToString()
        Next
        Return ret
    End Function

    ''' <summary>UT5x R1.04.01 のパラメータ表DLLを呼ぶ。</summary>
    Private Shared Function UT5x_R10401(ByVal functionName As String, ByVal delegateType As Type, ByVal args() As Object) As Integer
        ' Fixes the series and version for every wrapper in this file, so this version string
        ' decides which DLL file is opened.
        Return CallTable(IL5A_Host.DLLType.UT5x, "R1.04.01", functionName, delegateType, args)
    End Function

#Region "UT5x R1.04.01 PAR_*"

    Public Function R10401_PAR_CheckFileName() As Integer
        ' Calls with no arguments pass an empty array, so the delegate type must declare no
        ' parameters or DynamicInvoke throws.
        Return UT5x_R10401("PAR_CheckFileName", GetType(IMP_PAR_CheckFileName), New Object() {})
    End Function

    Public Function R10401_PAR_SetInitializeDLL() As Integer
        Return UT5x_R10401("PAR_SetInitializeDLL", GetType(IMP_PAR_SetInitializeDLL), New Object() {})
    End Function

    Public Function R10401_PAR_SetLanguageID(ByVal langID As Integer, ByVal langName As String) As Integer
        ' langName is a ByVal String, but CallTable still sends it as a StringBuilder buffer;
        ' whatever the DLL writes into it is discarded.
        Return UT5x_R10401("PAR_SetLanguageID", GetType(IMP_PAR_SetLanguageID), New Object() {langID, langName})
    End Function

    Public Function R10401_PAR_GetArea(ByVal pno As Integer, ByRef dataArea As Integer) As Integer
        ' The caller's current dataArea also goes in at index 1 and is read back after the call.
        ' If the DLL or the function is missing, it comes back unchanged.
        Dim a() As Object = {pno, dataArea}
        R10401_PAR_GetArea = UT5x_R10401("PAR_GetArea", GetType(IMP_PAR_GetArea), a)
        dataArea = CInt(a(1))
    End Function

    Public Function R10401_PAR_GetDPReal(ByVal pno As Integer, ByRef pDP As Integer) As Integer
        Dim a() As Object = {pno, pDP}
        R10401_PAR_GetDPReal = UT5x_R10401("PAR_GetDPReal", GetType(IMP_PAR_GetDPReal), a)
        pDP = CInt(a(1))
    End Function

    Public Function R10401_PAR_GetDRegNo(ByVal pno As Integer, ByRef regStart As Integer, ByRef regEnd As Integer) As Integer
        Dim a() As Object = {pno, regStart, regEnd}
        R10401_PAR_GetDRegNo = UT5x_R10401("PAR_GetDRegNo", GetType(IMP_PAR_GetDRegNo), a)
        ' Outputs sit at the same indexes as in the array literal: regStart at 1 and regEnd at 2.
        regStart = CInt(a(1)) : regEnd = CInt(a(2))
    End Function

    Public Function R10401_PAR_GetDRegisterMapInfo(ByVal rowNo As Integer, ByRef regStart As Integer, ByRef regEnd As Integer, ByRef isDisplay As Integer, ByRef group1 As String, ByRef group2 As String, ByRef group3 As String, ByRef isFloat As Integer, ByRef isDRegister As Integer) As Integer
        ' rowNo is the only input. Each of the three group strings is passed as a StringBuilder
        ' seeded with the caller's current text, so an empty string still gets a 256-character
        ' buffer.
        Dim a() As Object = {rowNo, regStart, regEnd, isDisplay, group1, group2, group3, isFloat, isDRegister}
        R10401_PAR_GetDRegisterMapInfo = UT5x_R10401("PAR_GetDRegisterMapInfo", GetType(IMP_PAR_GetDRegisterMapInfo), a)
        regStart = CInt(a(1)) : regEnd = CInt(a(2)) : isDisplay = CInt(a(3))
        group1 = CStr(a(4)) : group2 = CStr(a(5)) : group3 = CStr(a(6))
        isFloat = CInt(a(7)) : isDRegister = CInt(a(8))
    End Function

    Public Function R10401_PAR_GetDispSelection(ByVal pno As Integer, ByRef dispselection As String) As Integer
        Dim a() As Object = {pno, dispselection}
        R10401_PAR_GetDispSelection = UT5x_R10401("PAR_GetDispSelection", GetType(IMP_PAR_GetDispSelection), a)
        dispselection = CStr(a(1))
    End Function

    Public Function R10401_PAR_GetDp(ByVal pno As Integer, ByRef dpType As Integer) As Integer
        Dim a() As Object = {pno, dpType}
        R10401_PAR_GetDp = UT5x_R10401("PAR_GetDp", GetType(IMP_PAR_GetDp), a)
        dpType = CInt(a(1))
    End Function

    Public Function R10401_PAR_GetDpRealWithSource(ByVal dpType As Integer, ByVal src1 As Integer, ByVal src2 As Integer, ByVal src3 As Integer, ByVal src4 As Integer, ByVal src5 As Integer _
                                                  , ByVal src6 As Integer, ByVal src7 As Integer, ByVal src8 As Integer, ByVal src9 As Integer, ByVal src10 As Integer, ByRef dp As Integer) As Integer
        ' dp is the twelfth entry, after dpType and the ten sources, so it is read from index 11.
        Dim a() As Object = {dpType, src1, src2, src3, src4, src5, src6, src7, src8, src9, src10, dp}
        R10401_PAR_GetDpRealWithSource = UT5x_R10401("PAR_GetDpRealWithSource", GetType(IMP_PAR_GetDpRealWithSource), a)
        dp = CInt(a(11))
    End Function

    Public Function R10401_PAR_GetDpSourceInfo(ByVal dpIndex As Integer, ByRef pno As Integer, ByRef DRegNo As Integer, ByRef dpType As Integer _
                                              , ByRef src1 As Integer, ByRef src2 As Integer, ByRef src3 As Integer, ByRef src4 As Integer, ByRef src5 As Integer _
                                              , ByRef src6 As Integer, ByRef src7 As Integer, ByRef src8 As Integer, ByRef src9 As Integer, ByRef src10 As Integer) As Integer
        ' dpIndex is the only input; the thirteen outputs pno through src10 occupy indexes 1 to 13
        ' and are copied back in that order.
        Dim a() As Object = {dpIndex, pno, DRegNo, dpType, src1, src2, src3, src4, src5, src6, src7, src8, src9, src10}
        R10401_PAR_GetDpSourceInfo = UT5x_R10401("PAR_GetDpSourceInfo", GetType(IMP_PAR_GetDpSourceInfo), a)
        pno = CInt(a(1)) : DRegNo = CInt(a(2)) : dpType = CInt(a(3))
        src1 = CInt(a(4)) : src2 = CInt(a(5)) : src3 = CInt(a(6)) : src4 = CInt(a(7)) : src5 = CInt(a(8))
        src6 = CInt(a(9)) : src7 = CInt(a(10)) : src8 = CInt(a(11)) : src9 = CInt(a(12)) : src10 = CInt(a(13))
    End Function

    Public Function R10401_PAR_GetIRelayNo(ByVal pno As Integer, ByRef IRelayNo As Integer) As Integer
        Dim a() As Object = {pno, IRelayNo}
        R10401_PAR_GetIRelayNo = UT5x_R10401("PAR_GetIRelayNo", GetType(IMP_PAR_GetIRelayNo), a)
        IRelayNo = CInt(a(1))
    End Function

    Public Function R10401_PAR_GetInitValue(ByVal pno As Integer, ByRef initValue As String, ByRef dataType As Integer) As Integer
        Dim a() As Object = {pno, initValue, dataType}
        R10401_PAR_GetInitValue = UT5x_R10401("PAR_GetInitValue", GetType(IMP_PAR_GetInitValue), a)
        initValue = CStr(a(1)) : dataType = CInt(a(2))
    End Function

    Public Function R10401_PAR_GetLimitParaNo(ByRef StartParaNo As Integer, ByRef EndParaNo As Integer) As Integer
        Dim a() As Object = {StartParaNo, EndParaNo}
        R10401_PAR_GetLimitParaNo = UT5x_R10401("PAR_GetLimitParaNo", GetType(IMP_PAR_GetLimitParaNo), a)
        ' This function has no input argument, so its outputs start at index 0 rather than 1.
        StartParaNo = CInt(a(0)) : EndParaNo = CInt(a(1))
    End Function

    Public Function R10401_PAR_GetLimitValue(ByVal pno As Integer, ByRef pUpper As Double, ByRef pLower As Double) As Integer
        Dim a() As Object = {pno, pUpper, pLower}
        R10401_PAR_GetLimitValue = UT5x_R10401("PAR_GetLimitValue", GetType(IMP_PAR_GetLimitValue), a)
        ' The limit values are unboxed with CDbl, while Integer outputs elsewhere use CInt.
        pUpper = CDbl(a(1)) : pLower = CDbl(a(2))
    End Function

    Public Function R10401_PAR_GetLoop(ByVal pno As Integer, ByRef loopNo As Integer) As Integer
        Dim a() As Object = {pno, loopNo}
        R10401_PAR_GetLoop = UT5x_R10401("PAR_GetLoop", GetType(IMP_PAR_GetLoop), a)
        loopNo = CInt(a(1))
    End Function

    Public Function R10401_PAR_GetMenuInfoByIndex(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByRef menuName As String, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer) As Integer
        ' Shares MenuInfoByIndex with the PTN_ version, since both exports take the same argument
        ' layout; only the export name and the delegate type differ.
        Return MenuInfoByIndex("PAR_GetMenuInfoByIndex", GetType(IMP_PAR_GetMenuInfoByIndex), sheetNo, menuIndex, menuName, paramNum, groupNum, paramNo, dispAtr)
    End Function

    Public Function R10401_PAR_GetMenuInfoByName(ByVal menuName As String, ByRef sheetNo As Integer, ByRef menuIndex As Integer, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer) As Integer
        Return MenuInfoByName("PAR_GetMenuInfoByName", GetType(IMP_PAR_GetMenuInfoByName), menuName, sheetNo, menuIndex, paramNum, groupNum, paramNo, dispAtr)
    End Function

    Public Function R10401_PAR_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal displayLevel As Integer _
                                                  , ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, ByRef paramName As String _
                                                  , ByRef attrbute As Integer, ByVal cancel_skipcheck As Integer) As Integer
        Return ParaInfoByScreen("PAR_GetParaInfoByScreen", GetType(IMP_PAR_GetParaInfoByScreen), sheetNo, menuIndex, groupNum, displayLevel, screenParaIndex, paramIndex, paramName, attrbute, cancel_skipcheck)
    End Function

    Public Function R10401_PAR_GetParaNoByDRegNo(ByVal DRegNo As Integer, ByRef paramNo As Integer, ByRef isCommVisible As Integer, ByRef isRead As Integer, ByRef isWrite As Integer, ByRef isFloat As Integer) As Integer
        Dim a() As Object = {DRegNo, paramNo, isCommVisible, isRead, isWrite, isFloat}
        R10401_PAR_GetParaNoByDRegNo = UT5x_R10401("PAR_GetParaNoByDRegNo", GetType(IMP_PAR_GetParaNoByDRegNo), a)
        ' The five outputs follow DRegNo at indexes 1 to 5.
        paramNo = CInt(a(1)) : isCommVisible = CInt(a(2)) : isRead = CInt(a(3)) : isWrite = CInt(a(4)) : isFloat = CInt(a(5))
    End Function

    Public Function R10401_PAR_GetParaNoByIRelayNo(ByVal IRelayNo As Integer, ByRef paramNo As Integer, ByRef isRead As Integer, ByRef isWrite As Integer, ByRef bitno As Integer) As Integer
        Dim a() As Object = {IRelayNo, paramNo, isRead, isWrite, bitno}
        R10401_PAR_GetParaNoByIRelayNo = UT5x_R10401("PAR_GetParaNoByIRelayNo", GetType(IMP_PAR_GetParaNoByIRelayNo), a)
        ' bitno is the last output, at index 4.
        paramNo = CInt(a(1)) : isRead = CInt(a(2)) : isWrite = CInt(a(3)) : bitno = CInt(a(4))
    End Function

    Public Function R10401_PAR_GetParameter(ByVal pno As Integer, ByRef pData As String) As Integer
        Dim a() As Object = {pno, pData}
        R10401_PAR_GetParameter = UT5x_R10401("PAR_GetParameter", GetType(IMP_PAR_GetParameter), a)
        pData = CStr(a(1))
    End Function

    Public Function R10401_PAR_GetParameterDetails(ByVal pno As Integer, ByRef pSign As String, ByRef pName As String, ByRef pData As String, ByRef pUnit As String, ByRef pKeyName As String, ByRef pDCUName As String _
                                                  , ByRef pUpper As Double, ByRef pLower As Double _
                                                  , ByRef flg_UpDate As Integer, ByRef flg_Para As Integer, ByRef flg_LadLD As Integer, ByRef flg_LadST As Integer _
                                                  , ByRef flg_Dbg As Integer, ByRef flg_Mnt As Integer, ByRef flg_Profile As Integer, ByRef CanWriteDreg As Integer _
                                                  , ByRef pAttr As String) As Integer
        ' Eighteen entries, with pno at index 0 and the seventeen outputs at 1 to 17, which is the
        ' layout CopyDetails expects.
        Dim a() As Object = {pno, pSign, pName, pData, pUnit, pKeyName, pDCUName, pUpper, pLower, flg_UpDate, flg_Para, flg_LadLD, flg_LadST, flg_Dbg, flg_Mnt, flg_Profile, CanWriteDreg, pAttr}
        R10401_PAR_GetParameterDetails = UT5x_R10401("PAR_GetParameterDetails", GetType(IMP_PAR_GetParameterDetails), a)
        CopyDetails(a, pSign, pName, pData, pUnit, pKeyName, pDCUName, pUpper, pLower, flg_UpDate, flg_Para, flg_LadLD, flg_LadST, flg_Dbg, flg_Mnt, flg_Profile, CanWriteDreg, pAttr)
    End Function

    Public Function R10401_PAR_GetParameterNoByName(ByVal pName As String, ByRef pno As Integer) As Integer
        ' Here the String is the input and goes in as a StringBuilder buffer; pno at index 1 is
        ' the output.
        Dim a() As Object = {pName, pno}
        R10401_PAR_GetParameterNoByName = UT5x_R10401("PAR_GetParameterNoByName", GetType(IMP_PAR_GetParameterNoByName), a)
        pno = CInt(a(1))
    End Function

    Public Function R10401_PAR_GetParameterNoBySign(ByVal pSign As String, ByRef pno As Integer) As Integer
        Dim a() As Object = {pSign, pno}
        R10401_PAR_GetParameterNoBySign = UT5x_R10401("PAR_GetParameterNoBySign", GetType(IMP_PAR_GetParameterNoBySign), a)
        pno = CInt(a(1))
    End Function

    Public Function R10401_PAR_GetResorceInfo(ByVal ResorceType As Integer, ByVal resIndex As Integer, ByRef ResorceValue As String) As Integer
        Dim a() As Object = {ResorceType, resIndex, ResorceValue}
        R10401_PAR_GetResorceInfo = UT5x_R10401("PAR_GetResorceInfo", GetType(IMP_PAR_GetResorceInfo), a)
        ' The output string is the third entry, after the two inputs, so it is read from index 2.
        ResorceValue = CStr(a(2))
    End Function

    Public Function R10401_PAR_GetSelectionFiducial(ByVal pno As Integer, ByRef selectionfiducial As Integer) As Integer
        Dim a() As Object = {pno, selectionfiducial}
        R10401_PAR_GetSelectionFiducial = UT5x_R10401("PAR_GetSelectionFiducial", GetType(IMP_PAR_GetSelectionFiducial), a)
        selectionfiducial = CInt(a(1))
    End Function

    Public Function R10401_PAR_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, ByRef sname As String, ByRef dispselection As String) As Integer
        ' The limited and _NoLimit exports share one argument layout and so the same helper; only
        ' the export name and the delegate type select the behaviour.
        Return SelectionName("PAR_GetSelectionName", GetType(IMP_PAR_GetSelectionName), pno, sno, sname, dispselection)
    End Function

    Public Function R10401_PAR_GetSelectionName_NoLimit(ByVal pno As Integer, ByVal sno As Integer, ByRef sname As String, ByRef dispselection As String) As Integer
        Return SelectionName("PAR_GetSelectionName_NoLimit", GetType(IMP_PAR_GetSelectionName_NoLimit), pno, sno, sname, dispselection)
    End Function

    Public Function R10401_PAR_GetSize(ByVal pno As Integer, ByRef paraSize As Integer) As Integer
        Dim a() As Object = {pno, paraSize}
        R10401_PAR_GetSize = UT5x_R10401("PAR_GetSize", GetType(IMP_PAR_GetSize), a)
        paraSize = CInt(a(1))
    End Function

    Public Function R10401_PAR_GetType(ByVal pno As Integer, ByRef paraType As Integer) As Integer
        Dim a() As Object = {pno, paraType}
        R10401_PAR_GetType = UT5x_R10401("PAR_GetType", GetType(IMP_PAR_GetType), a)
        paraType = CInt(a(1))
    End Function

    Public Function R10401_PAR_GetUnitReal(ByVal pno As Integer, ByRef pUnit As String) As Integer
        Dim a() As Object = {pno, pUnit}
        R10401_PAR_GetUnitReal = UT5x_R10401("PAR_GetUnitReal", GetType(IMP_PAR_GetUnitReal), a)
        pUnit = CStr(a(1))
    End Function

    Public Function R10401_PAR_IsNotLimitPara(ByVal pno As Integer, ByVal pData As String) As Integer
        ' pData is only an input; its StringBuilder copy is discarded after the call, and the
        ' result comes only through the return value.
        Return UT5x_R10401("PAR_IsNotLimitPara", GetType(IMP_PAR_IsNotLimitPara), New Object() {pno, pData})
    End Function

    Public Function R10401_PAR_IsNotSkipPara(ByVal pno As Integer, ByVal pAtb As Integer, ByVal displayLevel As Integer) As Integer
        ' All three arguments are inputs; the answer comes only through the return value.
        Return UT5x_R10401("PAR_IsNotSkipPara", GetType(IMP_PAR_IsNotSkipPara), New Object() {pno, pAtb, displayLevel})
    End Function

    ''' <summary>UT5x は sys_toku の後に sys_mdl を取る形(IMP_PAR_IsValidityMSCode)。</summary>
    Public Function R10401_PAR_IsValidityMSCode(ByVal sys_mstype As Integer, ByVal sys_msmodel As Integer, ByVal sys_type1 As Integer, ByVal sys_type2 As Integer, ByVal sys_type3 As Integer _
                                               , ByVal sys_guide As Integer, ByVal sys_fixed As Integer, ByVal sys_output1 As Integer, ByVal sys_output2 As Integer, ByVal sys_ret As Integer _
                                               , ByVal sys_rspdi As Integer, ByVal sys_lps As Integer, ByVal sys_hba As Integer, ByVal sys_e1 As Integer, ByVal sys_e2 As Integer _
                                               , ByVal sys_e3 As Integer, ByVal sys_e4 As Integer, ByVal sys_pwr As Integer, ByVal sys_step As Integer, ByVal sys_treat As Integer _
                                               , ByVal sys_toku() As Integer, ByVal sys_mdl As Integer) As Integer
        ' sys_toku is passed as an Integer array inside the argument array, between sys_treat and
        ' sys_mdl. No String is present, so CallTable converts nothing here.
        Return UT5x_R10401("PAR_IsValidityMSCode", GetType(IMP_PAR_IsValidityMSCode), New Object() {sys_mstype, sys_msmodel, sys_type1, sys_type2, sys_type3, sys_guide, sys_fixed, sys_output1, sys_output2, sys_ret _
                           , sys_rspdi, sys_lps, sys_hba, sys_e1, sys_e2, sys_e3, sys_e4, sys_pwr, sys_step, sys_treat, sys_toku, sys_mdl})
    End Function

    Public Function R10401_PAR_SetParameter(ByVal pno As Integer, ByVal pData As String) As Integer
        Return UT5x_R10401("PAR_SetParameter", GetType(IMP_PAR_SetParameter), New Object() {pno, pData})
    End Function

#End Region

#Region "UT5x R1.04.01 PTN_*"

    Public Function R10401_PTN_GetDPReal(ByVal a_pno As Integer, ByRef pDP As Integer, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Integer
        ' Outputs are mixed in with inputs here: pDP sits at index 1, between the parameter number
        ' and the pattern and segment numbers.
        Dim a() As Object = {a_pno, pDP, a_ptnno, a_segno}
        R10401_PTN_GetDPReal = UT5x_R10401("PTN_GetDPReal", GetType(IMP_PTN_GetDPReal), a)
        pDP = CInt(a(1))
    End Function

    Public Function R10401_PTN_GetLimitValue(ByVal pno As Integer, ByRef pUpper As Double, ByRef pLower As Double, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Integer
        Dim a() As Object = {pno, pUpper, pLower, a_ptnno, a_segno}
        R10401_PTN_GetLimitValue = UT5x_R10401("PTN_GetLimitValue", GetType(IMP_PTN_GetLimitValue), a)
        ' Same outputs as PAR_GetLimitValue at indexes 1 and 2, with the pattern and segment
        ' numbers following at 3 and 4 as inputs.
        pUpper = CDbl(a(1)) : pLower = CDbl(a(2))
    End Function

    Public Function R10401_PTN_GetMenuInfoByIndex(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByRef menuName As String, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer) As Integer
        Return MenuInfoByIndex("PTN_GetMenuInfoByIndex", GetType(IMP_PTN_GetMenuInfoByIndex), sheetNo, menuIndex, menuName, paramNum, groupNum, paramNo, dispAtr)
    End Function

    Public Function R10401_PTN_GetMenuInfoByName(ByRef menuName As String, ByRef sheetNo As Integer, ByRef menuIndex As Integer, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer) As Integer
        ' menuName is ByRef in this signature, but MenuInfoByName takes it ByVal and does not copy
        ' it back, so the caller's menuName keeps the value it had.
        Return MenuInfoByName("PTN_GetMenuInfoByName", GetType(IMP_PTN_GetMenuInfoByName), menuName, sheetNo, menuIndex, paramNum, groupNum, paramNo, dispAtr)
    End Function

    Public Function R10401_PTN_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal MenuIndex As Integer, ByVal groupNum As Integer, ByVal DisplayLevel As Integer _
                                                  , ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, ByRef paramName As String _
                                                  , ByRef attrbute As Integer, ByVal cancel_skipcheck As Integer) As Integer
        ' Visual Basic names are case-insensitive, so menuIndex and displayLevel here bind to the
        ' parameters MenuIndex and DisplayLevel.
        Return ParaInfoByScreen("PTN_GetParaInfoByScreen", GetType(IMP_PTN_GetParaInfoByScreen), sheetNo, menuIndex, groupNum, displayLevel, screenParaIndex, paramIndex, paramName, attrbute, cancel_skipcheck)
    End Function

    Public Function R10401_PTN_GetParameter(ByVal pno As Integer, ByRef pData As String, ByVal a_Ptnno As Integer, ByVal a_Segno As Integer) As Integer
        Dim a() As Object = {pno, pData, a_Ptnno, a_Segno}
        R10401_PTN_GetParameter = UT5x_R10401("PTN_GetParameter", GetType(IMP_PTN_GetParameter), a)
        ' Only pData at index 1 is read back; the pattern and segment numbers at 2 and 3 are
        ' inputs only.
        pData = CStr(a(1))
    End Function

    Public Function R10401_PTN_GetParameterDetails(ByVal pno As Integer, ByRef pSign As String, ByRef pName As String, ByRef pData As String, ByRef pUnit As String, ByRef pKeyName As String, ByRef pDCUName As String _
                                                  , ByRef pUpper As Double, ByRef pLower As Double _
                                                  , ByRef flg_UpDate As Integer, ByRef flg_Para As Integer, ByRef flg_LadLD As Integer, ByRef flg_LadST As Integer _
                                                  , ByRef flg_Dbg As Integer, ByRef flg_Mnt As Integer, ByRef flg_Profile As Integer, ByRef CanWriteDreg As Integer _
                                                  , ByRef pAttr As String, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Integer
        ' Same layout as the PAR_ version with a_ptnno and a_segno appended at 18 and 19, so
        ' CopyDetails can read indexes 1 to 17 unchanged.
        Dim a() As Object = {pno, pSign, pName, pData, pUnit, pKeyName, pDCUName, pUpper, pLower, flg_UpDate, flg_Para, flg_LadLD, flg_LadST, flg_Dbg, flg_Mnt, flg_Profile, CanWriteDreg, pAttr, a_ptnno, a_segno}
        R10401_PTN_GetParameterDetails = UT5x_R10401("PTN_GetParameterDetails", GetType(IMP_PTN_GetParameterDetails), a)
        CopyDetails(a, pSign, pName, pData, pUnit, pKeyName, pDCUName, pUpper, pLower, flg_UpDate, flg_Para, flg_LadLD, flg_LadST, flg_Dbg, flg_Mnt, flg_Profile, CanWriteDreg, pAttr)
    End Function

    Public Function R10401_PTN_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, ByRef sname As String, ByRef dispselection As String, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Integer
        Dim a() As Object = {pno, sno, sname, dispselection, a_ptnno, a_segno}
        ' This wrapper does not use SelectionName because the pattern and segment numbers follow
        ' the two strings; the outputs still sit at indexes 2 and 3.
        R10401_PTN_GetSelectionName = UT5x_R10401("PTN_GetSelectionName", GetType(IMP_PTN_GetSelectionName), a)
        sname = CStr(a(2)) : dispselection = CStr(a(3))
    End Function

    Public Function R10401_PTN_GetUnitReal(ByVal a_pno As Integer, ByRef pUnit As String, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Integer
        Dim a() As Object = {a_pno, pUnit, a_ptnno, a_segno}
        R10401_PTN_GetUnitReal = UT5x_R10401("PTN_GetUnitReal", GetType(IMP_PTN_GetUnitReal), a)
        pUnit = CStr(a(1))
    End Function

    Public Function R10401_PTN_IsNotLimitPara(ByVal pno As Integer, ByVal pData As String, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Integer
        Return UT5x_R10401("PTN_IsNotLimitPara", GetType(IMP_PTN_IsNotLimitPara), New Object() {pno, pData, a_ptnno, a_segno})
    End Function

    Public Function R10401_PTN_SetParameter(ByVal a_pno As Integer, ByVal pData As String, ByVal a_inc As Integer, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Integer
        ' a_inc is passed between pData and a_ptnno, matching the order of the delegate's
        ' parameters.
        Return UT5x_R10401("PTN_SetParameter", GetType(IMP_PTN_SetParameter), New Object() {a_pno, pData, a_inc, a_ptnno, a_segno})
    End Function

#End Region

    ' PAR_ と PTN_ (または _NoLimit) で同じ引数の形の呼び出し。関数名とデリゲート型を受け取る。

    Private Shared Function MenuInfoByIndex(ByVal functionName As String, ByVal delegateType As Type, ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByRef menuName As String, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer) As Integer
        ' Seven entries, with sheetNo and menuIndex as inputs and five outputs at indexes 2 to 6.
        Dim a() As Object = {sheetNo, menuIndex, menuName, paramNum, groupNum, paramNo, dispAtr}
        MenuInfoByIndex = UT5x_R10401(functionName, delegateType, a)
        menuName = CStr(a(2)) : paramNum = CInt(a(3)) : groupNum = CInt(a(4)) : paramNo = CInt(a(5)) : dispAtr = CInt(a(6))
    End Function

    Private Shared Function MenuInfoByName(ByVal functionName As String, ByVal delegateType As Type, ByVal menuName As String, ByRef sheetNo As Integer, ByRef menuIndex As Integer, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer) As Integer
        ' menuName is the input at index 0 and is not copied back; the six outputs occupy indexes
        ' 1 to 6.
        Dim a() As Object = {menuName, sheetNo, menuIndex, paramNum, groupNum, paramNo, dispAtr}
        MenuInfoByName = UT5x_R10401(functionName, delegateType, a)
        sheetNo = CInt(a(1)) : menuIndex = CInt(a(2)) : paramNum = CInt(a(3)) : groupNum = CInt(a(4)) : paramNo = CInt(a(5)) : dispAtr = CInt(a(6))
    End Function

    Private Shared Function ParaInfoByScreen(ByVal functionName As String, ByVal delegateType As Type, ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal displayLevel As Integer _
                                             , ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, ByRef paramName As String _
                                             , ByRef attrbute As Integer, ByVal cancel_skipcheck As Integer) As Integer
        ' cancel_skipcheck is an input placed last, at index 8, after the three outputs at 5 to 7,
        ' so only those three are read back.
        Dim a() As Object = {sheetNo, menuIndex, groupNum, displayLevel, screenParaIndex, paramIndex, paramName, attrbute, cancel_skipcheck}
        ParaInfoByScreen = UT5x_R10401(functionName, delegateType, a)
        paramIndex = CInt(a(5)) : paramName = CStr(a(6)) : attrbute = CInt(a(7))
    End Function

    Private Shared Function SelectionName(ByVal functionName As String, ByVal delegateType As Type, ByVal pno As Integer, ByVal sno As Integer, ByRef sname As String, ByRef dispselection As String) As Integer
        ' sname and dispselection go in as buffers seeded with the caller's text and come back at
        ' indexes 2 and 3.
        Dim a() As Object = {pno, sno, sname, dispselection}
        SelectionName = UT5x_R10401(functionName, delegateType, a)
        sname = CStr(a(2)) : dispselection = CStr(a(3))
    End Function

    ''' <summary>GetParameterDetails の結果(args の 1-17)を ByRef の引数へ写す。</summary>
    Private Shared Sub CopyDetails(ByVal a() As Object, ByRef pSign As String, ByRef pName As String, ByRef pData As String, ByRef pUnit As String, ByRef pKeyName As String, ByRef pDCUName As String _
                                   , ByRef pUpper As Double, ByRef pLower As Double _
                                   , ByRef flg_UpDate As Integer, ByRef flg_Para As Integer, ByRef flg_LadLD As Integer, ByRef flg_LadST As Integer _
                                   , ByRef flg_Dbg As Integer, ByRef flg_Mnt As Integer, ByRef flg_Profile As Integer, ByRef CanWriteDreg As Integer, ByRef pAttr As String)
        ' Index 0 holds pno and is skipped. Entries past 17, such as the PTN_ pattern and segment
        ' numbers, are ignored.
        pSign = CStr(a(1)) : pName = CStr(a(2)) : pData = CStr(a(3)) : pUnit = CStr(a(4)) : pKeyName = CStr(a(5)) : pDCUName = CStr(a(6))
        pUpper = CDbl(a(7)) : pLower = CDbl(a(8))
        flg_UpDate = CInt(a(9)) : flg_Para = CInt(a(10)) : flg_LadLD = CInt(a(11)) : flg_LadST = CInt(a(12))
        flg_Dbg = CInt(a(13)) : flg_Mnt = CInt(a(14)) : flg_Profile = CInt(a(15)) : CanWriteDreg = CInt(a(16)) : pAttr = CStr(a(17))
    End Sub

End Class
