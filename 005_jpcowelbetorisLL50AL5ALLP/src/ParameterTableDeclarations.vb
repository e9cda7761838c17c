' Declares, for the parameter-table native libraries, revision-string lists per controller family
' and the delegate signatures of their exports, and wraps one such library in ImportDLL.
' ImportDLL.Load loads the file through DynamicLibraryLoader, resolves the hash export as
' IMP_L5AGetHash, calls it with a time-stamped string and accepts the library only when the
' returned hash verifies against that string. On success the version and type are taken from the
' library's answer rather than from the constructor. Load frees the loader itself on any failure,
' and Free or Dispose releases it otherwise. The remaining delegate types describe further exports
' by signature; none of them is resolved in this file.
Imports System.Runtime.InteropServices
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class ParameterTableDeclarations

    ''' <summary>
    ''' Original: L5A1001.bas/List of SCL revisions by UT type(CLxxY01-P02, D01) /LL50A 2.4.0.0
    ''' 'JP Start
    ''' [UT5A]
    ''' --R1.03.01
    ''' --R1.02.03
    ''' --R1.02.02
    ''' --R1.02.01
    ''' --R1.01.02
    ''' --R1.01.01
    ''' 'JP End
    ''' </summary>
    Public Shared ReadOnly UNICODE_NOT_COMPATIBLE_LIST_UT5x() As String = {"R1.03.01" _
                                                             , "R1.02.03" _
                                                             , "R1.02.02" _
                                                             , "R1.02.01" _
                                                             , "R1.01.02" _
                                                             , WITHOUT_CHECKFILENAME_PARA_VER}

    ''' <summary>
    ''' Original: L5A1001.bas/List of SCL revisions supporting Npara file/LL50A 2.4.0.0
    ''' 'JP Start
    ''' [UT5A]
    ''' --R1.04.01
    ''' --R1.03.01
    ''' --R1.02.03
    ''' --R1.02.02
    ''' --R1.02.01
    ''' --R1.01.02
    ''' --R1.01.01
    ''' 'JP End
    ''' </summary>
    Public Shared ReadOnly NPTPAR_LIST_UT5x() As String = {"R1.04.01" _
                                                    , "R1.03.01" _
                                                    , "R1.02.03" _
                                                    , "R1.02.02" _
                                                    , "R1.02.01" _
                                                    , "R1.01.02" _
                                                    , WITHOUT_CHECKFILENAME_PARA_VER}

    ''' <summary>
    ''' The SP lists are Shared, mutable and not ReadOnly. Any caller can add to them or replace
    ''' them at run time, and every user of ParameterTableDeclarations sees the change. ReadOnly on
    ''' the arrays here fixes only the reference; their elements can still be overwritten.
    ''' </summary>
    Public Shared NPTPAR_LIST_UT5xSP As New List(Of String)

    ''' <summary>
    ''' Closes most of the revision arrays above and below. Because it is a Const, its value is
    ''' substituted at compile time, so arrays declared earlier in the class still receive
    ''' "R1.01.01" even though Shared field initializers otherwise run in textual order. For
    ''' example, NPTPAR_LIST_UT5x ends with "R1.01.01" and has 7 entries. Changing this value
    ''' changes every array that names it.
    ''' </summary>
    Public Const WITHOUT_CHECKFILENAME_PARA_VER As String = "R1.01.01"

    ''' <summary>
    ''' Original: L5A1001.bas/List of SCL revisions by UT type(CLxxY01-P02, D01) /LL50A 2.4.0.0
    ''' 'JP Start
    ''' [UT3A]
    ''' --R1.03.01
    ''' --R1.02.02
    ''' --R1.02.01
    ''' --R1.01.01
    ''' 'JP End
    ''' </summary>
    Public Shared ReadOnly UNICODE_NOT_COMPATIBLE_LIST_UT3x() As String = {"Z1.68.07" _
                                                             , "R1.05.01" _
                                                             , "R1.03.01" _
                                                             , "R1.02.02" _
                                                             , "R1.02.01" _
                                                             , WITHOUT_CHECKFILENAME_PARA_VER}

    ''' <summary>
    ''' Original: L5A1001.bas/List of SCL revisions supporting Npara file/LL50A 2.4.0.0
    ''' 'JP Start
    ''' [UT3A]
    ''' --R1.04.01
    ''' --R1.03.01
    ''' --R1.02.02
    ''' --R1.02.01
    ''' --R1.01.01
    ''' 'JP End
    ''' </summary>
    Public Shared ReadOnly NPTPAR_LIST_UT3x() As String = {"R1.06.03" _
                                                    , "R1.06.01" _
                                                    , "R1.05.01" _
                                                    , "R1.03.01" _
                                                    , "R1.02.02" _
                                                    , "R1.02.01" _
                                                    , WITHOUT_CHECKFILENAME_PARA_VER}

    ''' <summary>
    ''' Unlike the other SP lists, this one starts with one entry, "Z1.68.07". That string is also
    ''' the first entry of UNICODE_NOT_COMPATIBLE_LIST_UT3x but is absent from NPTPAR_LIST_UT3x, so
    ''' a lookup for it finds it only in this mutable list and not in the fixed NPTPAR array.
    ''' </summary>
    Public Shared NPTPAR_LIST_UT3xSP As New List(Of String)(New String() {"Z1.68.07"})

    ''' <summary>
    ''' Original: L5A1001.bas/List of SCL revisions by UP type(CLxxY01-P02, D01) /LL50A 2.4.0.0
    ''' 'JP Start
    ''' [UP5A]
    ''' --R1.03.01
    ''' --R1.01.04
    ''' --R1.01.03
    ''' --R1.01.02
    ''' --R1.01.01
    ''' 'JP End
    ''' </summary>
    Public Shared ReadOnly UNICODE_NOT_COMPATIBLE_LIST_UP5x() As String = {"R1.03.01" _
                                                             , "R1.01.04" _
                                                             , "R1.01.03" _
                                                             , "R1.01.02"}

    ''' <summary>
    ''' Original: L5A1001.bas/List of SCL revisions supporting Npara file/LL50A 2.4.0.0
    ''' 'JP Start
    ''' [UP5A]
    ''' --R1.03.09
    ''' --R1.03.01
    ''' --R1.01.04
    ''' --R1.01.03
    ''' --R1.01.02
    ''' --R1.01.01
    ''' 'JP End
    ''' </summary>
    Public Shared ReadOnly NPTPAR_LIST_UP5x() As String = {"R1.03.09" _
                                                    , "R1.03.01" _
                                                    , "R1.01.04" _
                                                    , "R1.01.03" _
                                                    , "R1.01.02"}

    ''' <summary>
    ''' Starts empty. Neither UP5x array includes WITHOUT_CHECKFILENAME_PARA_VER: the Unicode list
    ''' has 4 entries ending at "R1.01.02", and the NPTPAR list has 5 entries with "R1.03.09" first.
    ''' </summary>
    Public Shared NPTPAR_LIST_UP5xSP As New List(Of String)

    ''' <summary>
    ''' Original: L5A1001.bas/List of SCL revisions by UP type(CLxxY01-P02, D01) /LL50A 2.4.0.0
    ''' 'JP Start
    ''' [UP3A]
    ''' --R1.02.01
    ''' --R1.01.03
    ''' --R1.01.02
    ''' --R1.01.01
    ''' 'JP End
    ''' </summary>
    Public Shared ReadOnly UNICODE_NOT_COMPATIBLE_LIST_UP3x() As String = {"R1.02.01" _
                                                             , "R1.01.03" _
                                                             , "R1.01.02" _
                                                             , WITHOUT_CHECKFILENAME_PARA_VER}

    ''' <summary>
    ''' Original: L5A1001.bas/List of SCL revisions supporting Npara file/LL50A 2.4.0.0
    ''' 'JP Start
    ''' [UP3A]
    ''' --R1.02.05
    ''' --R1.02.01
    ''' --R1.01.03
    ''' --R1.01.02
    ''' --R1.01.01
    ''' 'JP End
    ''' </summary>
    Public Shared ReadOnly NPTPAR_LIST_UP3x() As String = {"R1.02.05" _
                                                    , "R1.02.01" _
                                                    , "R1.01.03" _
                                                    , "R1.01.02" _
                                                    , WITHOUT_CHECKFILENAME_PARA_VER}

    ''' <summary>
    ''' Starts empty. Both UP3x arrays end with WITHOUT_CHECKFILENAME_PARA_VER; the NPTPAR list has
    ''' one more entry, "R1.02.05", at the front.
    ''' </summary>
    Public Shared NPTPAR_LIST_UP3xSP As New List(Of String)

    ''' <summary>
    ''' Original: L5A1001.bas/List of SCL revisions by UM type(CLxxY01-P02) /LL50A 2.4.0.0
    ''' 'JP Start
    ''' [UM3A]
    ''' --R1.03.01
    ''' --R1.01.03
    ''' --R1.01.02
    ''' --R1.01.01
    ''' 'JP End
    ''' </summary>
    Public Shared ReadOnly UNICODE_NOT_COMPATIBLE_LIST_UM3x() As String = {"R1.03.01" _
                                                             , "R1.01.03" _
                                                             , "R1.01.02" _
                                                             , WITHOUT_CHECKFILENAME_PARA_VER}

    ''' <summary>
    ''' Original: L5A1001.bas/List of SCL revisions supporting Npara file/LL50A 2.4.0.0
    ''' 'JP Start
    ''' [UM3A]
    ''' --R1.03.01
    ''' --R1.01.03
    ''' --R1.01.02
    ''' --R1.01.01
    ''' 'JP End
    ''' </summary>
    Public Shared ReadOnly NPTPAR_LIST_UM3x() As String = {"R1.03.01" _
                                                    , "R1.01.03" _
                                                    , "R1.01.02" _
                                                    , WITHOUT_CHECKFILENAME_PARA_VER}

    ''' <summary>
    ''' Starts empty. For UM3x, both arrays hold the same 4 strings in the same order.
    ''' </summary>
    Public Shared NPTPAR_LIST_UM3xSP As New List(Of String)

    ''' <summary>
    ''' Original: L5A1001.bas/List of SCL revisions by Loop Control type(CLxxY01-P03) /LL50A 2.4.0.0
    ''' 'JP Start
    ''' [UT3A-L]
    ''' --R1.05.01
    ''' --R1.03.01
    ''' 'JP End
    ''' </summary>
    Public Shared ReadOnly UNICODE_NOT_COMPATIBLE_LIST_UT3xL() As String = {"R1.05.01" _
                                                                , "R1.03.01"}

    ''' <summary>
    ''' Original: L5A1015.bas/List of SCL revisions supporting Npara file/LL50A 2.4.0.0
    ''' 'JP Start
    ''' [UT3A-L]
    ''' --R1.06.03
    ''' --R1.06.01
    ''' --R1.05.01
    ''' --R1.03.01
    ''' 'JP End
    ''' </summary>
    Public Shared ReadOnly NPTPAR_LIST_UT3xL() As String = {"R1.06.03" _
                                                    , "R1.06.01" _
                                                    , "R1.05.01" _
                                                    , "R1.03.01"}

    ''' <summary>
    ''' Starts empty. Neither UT3xL array contains WITHOUT_CHECKFILENAME_PARA_VER, so "R1.01.01" is
    ''' not found for this family unless it is added here.
    ''' </summary>
    Public Shared NPTPAR_LIST_UT3xLSP As New List(Of String)

    ''' <summary>
    ''' Original: L5A1001.bas/List of SCL revisions by UT type(CLxxY20-P01, D01) /LL50A 2.4.0.0
    ''' 'JP Start
    ''' [UT7A]
    ''' --R1.02.01
    ''' --R1.01.01
    ''' 'JP End
    ''' </summary>
    Public Shared ReadOnly UNICODE_NOT_COMPATIBLE_LIST_UT7x() As String = {"R1.02.01" _
                                                             , WITHOUT_CHECKFILENAME_PARA_VER}

    ''' <summary>
    ''' Original: L5A1001.bas/List of SCL revisions supporting Npara file/LL50A 2.4.0.0
    ''' 'JP Start
    ''' [UT7A]
    ''' --R1.02.01
    ''' --R1.01.01
    ''' 'JP End
    ''' </summary>
    Public Shared ReadOnly NPTPAR_LIST_UT7x() As String = {"R1.02.01" _
                                                    , WITHOUT_CHECKFILENAME_PARA_VER}

    ''' <summary>
    ''' Starts empty. The two UT7x arrays are identical: "R1.02.01" followed by the constant.
    ''' </summary>
    Public Shared NPTPAR_LIST_UT7xSP As New List(Of String)

    ''' <summary>
    ''' Original: L5A1001.bas/List of SCL revisions by UT type(CLxxY15-P02, D01, Y16-D01) /LL50A 2.4.0.0
    ''' 'JP Start
    ''' [UT3A-A]
    ''' --R1.02.01
    ''' --R1.01.02
    ''' --R1.01.01
    ''' 'JP End
    ''' </summary>
    Public Shared ReadOnly UNICODE_NOT_COMPATIBLE_LIST_UT3xJ() As String = {"R1.02.01" _
                                                             , WITHOUT_CHECKFILENAME_PARA_VER}

    ''' <summary>
    ''' Original: L5A1001.bas/List of SCL revisions supporting Npara file/LL50A 2.4.0.0
    ''' 'JP Start
    ''' [UT3A-A]
    ''' --R1.02.01
    ''' --R1.01.01
    ''' 'JP End
    ''' </summary>
    Public Shared ReadOnly NPTPAR_LIST_UT3xJ() As String = {"R1.02.01" _
                                                    , WITHOUT_CHECKFILENAME_PARA_VER}

    ''' <summary>
    ''' Starts empty. The two UT3xJ arrays are identical, two entries each.
    ''' </summary>
    Public Shared NPTPAR_LIST_UT3xJSP As New List(Of String)

    ''' <summary>
    ''' Original: L5A1001.bas/List of SCL revisions by UT type(CLxxY15-P03, D03, Y16-D02) /LL50A 2.4.0.0
    ''' 'JP Start
    ''' [UT3A-D]
    ''' --R1.01.01
    ''' 'JP End
    ''' </summary>
    Public Shared ReadOnly UNICODE_NOT_COMPATIBLE_LIST_UT3xD() As String = {WITHOUT_CHECKFILENAME_PARA_VER}

    ''' <summary>
    ''' Original: L5A1001.bas/List of SCL revisions supporting Npara file/LL50A 2.4.0.0
    ''' 'JP Start
    ''' [UT3A-D]
    ''' --R1.01.01
    ''' 'JP End
    ''' </summary>
    Public Shared ReadOnly NPTPAR_LIST_UT3xD() As String = {WITHOUT_CHECKFILENAME_PARA_VER}

    ''' <summary>
    ''' Starts empty. Both UT3xD arrays contain only WITHOUT_CHECKFILENAME_PARA_VER, so each has
    ''' length 1.
    ''' </summary>
    Public Shared NPTPAR_LIST_UT3xDSP As New List(Of String)

    ''' <summary>
    ''' Original: L5A1001.bas/List of SCL revisions by UT type(CLxxY15-P04, D02) /LL50A 2.4.0.0
    ''' 'JP Start
    ''' [UT3A-E]
    ''' --R1.05.01
    ''' 'JP End
    ''' </summary>
    Public Shared ReadOnly UNICODE_NOT_COMPATIBLE_LIST_UT3xE() As String = {"R1.05.01"}

    ''' <summary>
    ''' Original: L5A1001.bas/List of SCL revisions supporting Npara file/LL50A 2.4.0.0
    ''' 'JP Start
    ''' [UT3A-E]
    ''' --R1.06.03
    ''' --R1.06.01
    ''' --R1.05.01
    ''' 'JP End
    ''' </summary>
    Public Shared ReadOnly NPTPAR_LIST_UT3xE() As String = {"R1.06.03" _
                                                , "R1.06.01" _
                                                , "R1.05.01"}

    ''' <summary>
    ''' Starts empty. For UT3xE, the Unicode list holds only "R1.05.01", while the NPTPAR list adds
    ''' "R1.06.03" and "R1.06.01". Neither contains the constant.
    ''' </summary>
    Public Shared NPTPAR_LIST_UT3xESP As New List(Of String)

    ''' <summary>
    ''' Signature of the hash export that ImportDLL.Load resolves by the decorated name
    ''' "_L5AGetHash@16". Under stdcall decoration the suffix is the argument byte count: in a
    ''' 32-bit process the three StringBuilder buffers and the ByRef Integer are each a 4-byte
    ''' pointer, giving 16. Parameter order and types must match the export exactly, or the native
    ''' stack is read wrongly.
    ''' </summary>
    Public Delegate Function IMP_L5AGetHash(ByVal data As Text.StringBuilder, ByVal hash As Text.StringBuilder, ByRef dllType As Integer, ByVal version As Text.StringBuilder) As Integer

    ''' <summary>
    ''' Takes no arguments and returns only a status integer, so any result is carried by the return
    ''' value alone.
    ''' </summary>
    Public Delegate Function IMP_PAR_CheckFileName() As Integer

    ''' <summary>
    ''' Like most PAR delegates, this takes a parameter number pno and passes the result back
    ''' through a ByRef Integer, which is marshaled as a pointer the native side writes to. The
    ''' Integer return is a status code.
    ''' </summary>
    Public Delegate Function IMP_PAR_GetArea(ByVal pno As Integer, ByRef dataArea As Integer) As Integer

    Public Delegate Function IMP_PAR_GetDPReal(ByVal pno As Integer, ByRef pDP As Integer) As Integer

    ''' <summary>
    ''' Two ByRef outputs give the start and end of a register range for one parameter number.
    ''' </summary>
    Public Delegate Function IMP_PAR_GetDRegNo(ByVal pno As Integer, ByRef regStart As Integer, ByRef regEnd As Integer) As Integer

    ''' <summary>
    ''' Row-oriented rather than pno-oriented. The three group StringBuilders are marked LPWStr and
    ''' are therefore marshaled as wide-character buffers the callee fills. Each needs enough
    ''' capacity set by the caller before the call, because the native side cannot grow them.
    ''' </summary>
    Public Delegate Function IMP_PAR_GetDRegisterMapInfo(ByVal rowNo As Integer, ByRef regStart As Integer, ByRef regEnd As Integer, ByRef isDisplay As Integer _
                                                         , <MarshalAs(UnmanagedType.LPWStr)> ByVal group1 As Text.StringBuilder _
                                                         , <MarshalAs(UnmanagedType.LPWStr)> ByVal group2 As Text.StringBuilder _
                                                         , <MarshalAs(UnmanagedType.LPWStr)> ByVal group3 As Text.StringBuilder _
                                                         , ByRef isFloat As Integer, ByRef isDRegister As Integer) As Integer

    ''' <summary>
    ''' The LPWStr marking makes dispselection a wide-character buffer. Unmarked StringBuilder
    ''' parameters elsewhere take the default string marshaling, so buffers within one call can
    ''' differ in encoding.
    ''' </summary>
    Public Delegate Function IMP_PAR_GetDispSelection(ByVal pno As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByVal dispselection As Text.StringBuilder) As Integer

    Public Delegate Function IMP_PAR_GetDp(ByVal pno As Integer, ByRef dpType As Integer) As Integer

    ''' <summary>
    ''' Takes a dp type and ten source values by value and returns the result in dp. The ten sources
    ''' match, in count and order, the ten ByRef outputs of IMP_PAR_GetDpSourceInfo.
    ''' </summary>
    Public Delegate Function IMP_PAR_GetDpRealWithSource(ByVal dpType As Integer, ByVal src1 As Integer, ByVal src2 As Integer, ByVal src3 As Integer, ByVal src4 As Integer, ByVal src5 As Integer _
                                                         , ByVal src6 As Integer, ByVal src7 As Integer, ByVal src8 As Integer, ByVal src9 As Integer, ByVal src10 As Integer, ByRef dp As Integer) As Integer

    ''' <summary>
    ''' Indexed by dpIndex. It writes the owning pno, a D register number, the dp type and ten
    ''' source values through ByRef pointers, all integers.
    ''' </summary>
    Public Delegate Function IMP_PAR_GetDpSourceInfo(ByVal dpIndex As Integer, ByRef pno As Integer, ByRef DRegNo As Integer, ByRef dpType As Integer _
                                                     , ByRef src1 As Integer, ByRef src2 As Integer, ByRef src3 As Integer, ByRef src4 As Integer, ByRef src5 As Integer _
                                                     , ByRef src6 As Integer, ByRef src7 As Integer, ByRef src8 As Integer, ByRef src9 As Integer, ByRef src10 As Integer) As Integer

    Public Delegate Function IMP_PAR_GetIRelayNo(ByVal pno As Integer, ByRef IRelayNo As Integer) As Integer

    ''' <summary>
    ''' initValue is a caller-allocated buffer the callee fills. dataType comes back separately, so
    ''' the text alone does not tell how to interpret the value.
    ''' </summary>
    Public Delegate Function IMP_PAR_GetInitValue(ByVal pno As Integer, ByVal initValue As Text.StringBuilder, ByRef dataType As Integer) As Integer

    ''' <summary>
    ''' Takes no input and returns a parameter-number range through two ByRef outputs.
    ''' </summary>
    Public Delegate Function IMP_PAR_GetLimitParaNo(ByRef StartParaNo As Integer, ByRef EndParaNo As Integer) As Integer

    Public Delegate Function IMP_PAR_GetLimitValue(ByVal pno As Integer, ByRef pUpper As Double, ByRef pLower As Double) As Integer

    Public Delegate Function IMP_PAR_GetLoop(ByVal pno As Integer, ByRef loopNo As Integer) As Integer

    ''' <summary>
    ''' Looks a menu up by sheet and index and fills menuName plus four integer outputs.
    ''' IMP_PAR_GetMenuInfoByName below has the same outputs but takes the name as input and returns
    ''' sheetNo and menuIndex by reference.
    ''' </summary>
    Public Delegate Function IMP_PAR_GetMenuInfoByIndex(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal menuName As Text.StringBuilder _
                                                        , ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer) As Integer

    Public Delegate Function IMP_PAR_GetMenuInfoByName(ByVal menuName As Text.StringBuilder, ByRef sheetNo As Integer, ByRef menuIndex As Integer _
                                                       , ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer) As Integer

    ''' <summary>
    ''' Combines sheet, menu, group, display level and on-screen position to give a parameter index,
    ''' name and attribute. cancel_skipcheck is passed by value as an Integer flag.
    ''' </summary>
    Public Delegate Function IMP_PAR_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal displayLevel As Integer _
                                                         , ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, ByVal paramName As Text.StringBuilder _
                                                         , ByRef attrbute As Integer, ByVal cancel_skipcheck As Integer) As Integer

    ''' <summary>
    ''' Reverse lookup from a D register number. The access flags come back as Integers through
    ''' ByRef pointers, not as Booleans, so the native side writes 4-byte values.
    ''' </summary>
    Public Delegate Function IMP_PAR_GetParaNoByDRegNo(ByVal DRegNo As Integer, ByRef paramNo As Integer, ByRef isCommVisible As Integer _
                                                       , ByRef isRead As Integer, ByRef isWrite As Integer, ByRef isFloat As Integer) As Integer

    ''' <summary>
    ''' Same idea as IMP_PAR_GetParaNoByDRegNo but keyed by relay number. It also returns a bit
    ''' number instead of a float flag.
    ''' </summary>
    Public Delegate Function IMP_PAR_GetParaNoByIRelayNo(ByVal IRelayNo As Integer, ByRef paramNo As Integer, ByRef isRead As Integer, ByRef isWrite As Integer, ByRef bitno As Integer) As Integer

    ''' <summary>
    ''' pData is filled by the callee on Get. The matching IMP_PAR_SetParameter below passes the
    ''' same kind of buffer as input.
    ''' </summary>
    Public Delegate Function IMP_PAR_GetParameter(ByVal pno As Integer, ByVal pData As Text.StringBuilder) As Integer

    ''' <summary>
    ''' Fills six text buffers, two Double limits, eight Integer flags and an attribute buffer for
    ''' one pno. Only pName is marked LPWStr. Every StringBuilder must be preallocated by the
    ''' caller.
    ''' </summary>
    Public Delegate Function IMP_PAR_GetParameterDetails(ByVal pno As Integer, ByVal pSign As Text.StringBuilder _
                                                         , <MarshalAs(UnmanagedType.LPWStr)> ByVal pName As Text.StringBuilder _
                                                         , ByVal pData As Text.StringBuilder, ByVal pUnit As Text.StringBuilder, ByVal pKeyName As Text.StringBuilder, ByVal pDCUName As Text.StringBuilder _
                                                         , ByRef pUpper As Double, ByRef pLower As Double _
                                                         , ByRef flg_UpDate As Integer, ByRef flg_Para As Integer, ByRef flg_LadLD As Integer, ByRef flg_LadST As Integer _
                                                         , ByRef flg_Dbg As Integer, ByRef flg_Mnt As Integer, ByRef flg_Profile As Integer, ByRef CanWriteDreg As Integer _
                                                         , ByVal pAttr As Text.StringBuilder) As Integer

    Public Delegate Function IMP_PAR_GetParameterNoByName(ByVal pName As Text.StringBuilder, ByRef pno As Integer) As Integer

    Public Delegate Function IMP_PAR_GetParameterNoBySign(ByVal pSign As Text.StringBuilder, ByRef pno As Integer) As Integer

    ''' <summary>
    ''' Indexed by resource type and index; the result comes back in a wide-character buffer.
    ''' </summary>
    Public Delegate Function IMP_PAR_GetResorceInfo(ByVal ResorceType As Integer, ByVal resIndex As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByVal ResorceValue As Text.StringBuilder) As Integer

    Public Delegate Function IMP_PAR_GetSelectionFiducial(ByVal pno As Integer, ByRef selectionfiducial As Integer) As Integer

    ''' <summary>
    ''' Has the same signature as IMP_PAR_GetSelectionName_NoLimit below. The two differ only by the
    ''' export they are bound to, so a caller must pick the delegate matching the intended export
    ''' name.
    ''' </summary>
    Public Delegate Function IMP_PAR_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, ByVal sname As Text.StringBuilder, <MarshalAs(UnmanagedType.LPWStr)> ByVal dispselection As Text.StringBuilder) As Integer

    Public Delegate Function IMP_PAR_GetSelectionName_NoLimit(ByVal pno As Integer, ByVal sno As Integer, ByVal sname As Text.StringBuilder, <MarshalAs(UnmanagedType.LPWStr)> ByVal dispselection As Text.StringBuilder) As Integer

    Public Delegate Function IMP_PAR_GetSize(ByVal pno As Integer, ByRef paraSize As Integer) As Integer

    Public Delegate Function IMP_PAR_GetType(ByVal pno As Integer, ByRef paraType As Integer) As Integer

    Public Delegate Function IMP_PAR_GetUnitReal(ByVal pno As Integer, ByVal pUnit As Text.StringBuilder) As Integer

    ''' <summary>
    ''' Takes pData as input text together with pno; the result is only the integer return value.
    ''' </summary>
    Public Delegate Function IMP_PAR_IsNotLimitPara(ByVal pno As Integer, ByVal pData As Text.StringBuilder) As Integer

    ''' <summary>
    ''' Decides from pno, an attribute value and a display level, returning only an integer.
    ''' </summary>
    Public Delegate Function IMP_PAR_IsNotSkipPara(ByVal pno As Integer, ByVal pAtb As Integer, ByVal displayLevel As Integer) As Integer

    ''' <summary>
    ''' All IsValidityMSCode variants share the same 20 leading Integer fields and the sys_toku
    ''' array, which is marshaled as a pointer to its first element. They differ only in their
    ''' trailing parameters. This one adds sys_mdl. Because arguments are positional, binding a
    ''' variant to an export with a different tail misplaces every value after the array.
    ''' </summary>
    Public Delegate Function IMP_PAR_IsValidityMSCode(ByVal sys_mstype As Integer, ByVal sys_msmodel As Integer, ByVal sys_type1 As Integer, ByVal sys_type2 As Integer, ByVal sys_type3 As Integer _
                                                      , ByVal sys_guide As Integer, ByVal sys_fixed As Integer, ByVal sys_output1 As Integer, ByVal sys_output2 As Integer, ByVal sys_ret As Integer _
                                                      , ByVal sys_rspdi As Integer, ByVal sys_lps As Integer, ByVal sys_hba As Integer, ByVal sys_e1 As Integer, ByVal sys_e2 As Integer _
                                                      , ByVal sys_e3 As Integer, ByVal sys_e4 As Integer, ByVal sys_pwr As Integer, ByVal sys_step As Integer, ByVal sys_treat As Integer _
                                                      , ByVal sys_toku() As Integer, ByVal sys_mdl As Integer) As Integer

    ''' <summary>
    ''' Ends at sys_toku with no trailing fields, the same shape as the UP3 and UP5 variants below.
    ''' </summary>
    Public Delegate Function IMP_PAR_IsValidityMSCode_UM3(ByVal sys_mstype As Integer, ByVal sys_msmodel As Integer, ByVal sys_type1 As Integer, ByVal sys_type2 As Integer, ByVal sys_type3 As Integer _
                                                          , ByVal sys_guide As Integer, ByVal sys_fixed As Integer, ByVal sys_output1 As Integer, ByVal sys_output2 As Integer, ByVal sys_ret As Integer _
                                                          , ByVal sys_rspdi As Integer, ByVal sys_lps As Integer, ByVal sys_hba As Integer, ByVal sys_e1 As Integer, ByVal sys_e2 As Integer _
                                                          , ByVal sys_e3 As Integer, ByVal sys_e4 As Integer, ByVal sys_pwr As Integer, ByVal sys_step As Integer, ByVal sys_treat As Integer _
                                                          , ByVal sys_toku() As Integer) As Integer

    Public Delegate Function IMP_PAR_IsValidityMSCode_UP3(ByVal sys_mstype As Integer, ByVal sys_msmodel As Integer, ByVal sys_type1 As Integer, ByVal sys_type2 As Integer, ByVal sys_type3 As Integer _
                                                          , ByVal sys_guide As Integer, ByVal sys_fixed As Integer, ByVal sys_output1 As Integer, ByVal sys_output2 As Integer, ByVal sys_ret As Integer _
                                                          , ByVal sys_rspdi As Integer, ByVal sys_lps As Integer, ByVal sys_hba As Integer, ByVal sys_e1 As Integer, ByVal sys_e2 As Integer _
                                                          , ByVal sys_e3 As Integer, ByVal sys_e4 As Integer, ByVal sys_pwr As Integer, ByVal sys_step As Integer, ByVal sys_treat As Integer _
                                                          , ByVal sys_toku() As Integer) As Integer

    Public Delegate Function IMP_PAR_IsValidityMSCode_UP5(ByVal sys_mstype As Integer, ByVal sys_msmodel As Integer, ByVal sys_type1 As Integer, ByVal sys_type2 As Integer, ByVal sys_type3 As Integer _
                                                          , ByVal sys_guide As Integer, ByVal sys_fixed As Integer, ByVal sys_output1 As Integer, ByVal sys_output2 As Integer, ByVal sys_ret As Integer _
                                                          , ByVal sys_rspdi As Integer, ByVal sys_lps As Integer, ByVal sys_hba As Integer, ByVal sys_e1 As Integer, ByVal sys_e2 As Integer _
                                                          , ByVal sys_e3 As Integer, ByVal sys_e4 As Integer, ByVal sys_pwr As Integer, ByVal sys_step As Integer, ByVal sys_treat As Integer _
                                                          , ByVal sys_toku() As Integer) As Integer

    ''' <summary>
    ''' Adds two trailing Integers after sys_toku, sys_rsp then sys_mdl, in that order.
    ''' </summary>
    Public Delegate Function IMP_PAR_IsValidityMSCode_UT3(ByVal sys_mstype As Integer, ByVal sys_msmodel As Integer, ByVal sys_type1 As Integer, ByVal sys_type2 As Integer, ByVal sys_type3 As Integer _
                                                          , ByVal sys_guide As Integer, ByVal sys_fixed As Integer, ByVal sys_output1 As Integer, ByVal sys_output2 As Integer, ByVal sys_ret As Integer _
                                                          , ByVal sys_rspdi As Integer, ByVal sys_lps As Integer, ByVal sys_hba As Integer, ByVal sys_e1 As Integer, ByVal sys_e2 As Integer _
                                                          , ByVal sys_e3 As Integer, ByVal sys_e4 As Integer, ByVal sys_pwr As Integer, ByVal sys_step As Integer, ByVal sys_treat As Integer _
                                                          , ByVal sys_toku() As Integer, ByVal sys_rsp As Integer, ByVal sys_mdl As Integer) As Integer

    ''' <summary>
    ''' Adds three trailing Integers after sys_toku: sys_remote_ai, sys_al and sys_pt.
    ''' </summary>
    Public Delegate Function IMP_PAR_IsValidityMSCode_UT3J(ByVal sys_mstype As Integer, ByVal sys_msmodel As Integer, ByVal sys_type1 As Integer, ByVal sys_type2 As Integer, ByVal sys_type3 As Integer _
                                                           , ByVal sys_guide As Integer, ByVal sys_fixed As Integer, ByVal sys_output1 As Integer, ByVal sys_output2 As Integer, ByVal sys_ret As Integer _
                                                           , ByVal sys_rspdi As Integer, ByVal sys_lps As Integer, ByVal sys_hba As Integer, ByVal sys_e1 As Integer, ByVal sys_e2 As Integer _
                                                           , ByVal sys_e3 As Integer, ByVal sys_e4 As Integer, ByVal sys_pwr As Integer, ByVal sys_step As Integer, ByVal sys_treat As Integer _
                                                           , ByVal sys_toku() As Integer, ByVal sys_remote_ai As Integer, ByVal sys_al As Integer, ByVal sys_pt As Integer) As Integer

    ''' <summary>
    ''' Adds one trailing Integer after sys_toku, sys_cp.
    ''' </summary>
    Public Delegate Function IMP_PAR_IsValidityMSCode_UT7(ByVal sys_mstype As Integer, ByVal sys_msmodel As Integer, ByVal sys_type1 As Integer, ByVal sys_type2 As Integer, ByVal sys_type3 As Integer _
                                                          , ByVal sys_guide As Integer, ByVal sys_fixed As Integer, ByVal sys_output1 As Integer, ByVal sys_output2 As Integer, ByVal sys_ret As Integer _
                                                          , ByVal sys_rspdi As Integer, ByVal sys_lps As Integer, ByVal sys_hba As Integer, ByVal sys_e1 As Integer, ByVal sys_e2 As Integer _
                                                          , ByVal sys_e3 As Integer, ByVal sys_e4 As Integer, ByVal sys_pwr As Integer, ByVal sys_step As Integer, ByVal sys_treat As Integer _
                                                          , ByVal sys_toku() As Integer, ByVal sys_cp As Integer) As Integer

    ''' <summary>
    ''' No arguments, returns only a status integer.
    ''' </summary>
    Public Delegate Function IMP_PAR_SetInitializeDLL() As Integer

    ''' <summary>
    ''' Passes both a numeric language ID and a name buffer as input.
    ''' </summary>
    Public Delegate Function IMP_PAR_SetLanguageID(ByVal langID As Integer, ByVal langName As Text.StringBuilder) As Integer

    ''' <summary>
    ''' The counterpart of IMP_PAR_GetParameter: pData carries the value to write rather than
    ''' receiving one.
    ''' </summary>
    Public Delegate Function IMP_PAR_SetParameter(ByVal pno As Integer, ByVal pData As Text.StringBuilder) As Integer

    ''' <summary>
    ''' PTN delegates mirror PAR ones but append a pattern number and a segment number, so the same
    ''' pno can resolve differently per pattern and segment.
    ''' </summary>
    Public Delegate Function IMP_PTN_GetDPReal(ByVal a_pno As Integer, ByRef pDP As Integer, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Integer

    Public Delegate Function IMP_PTN_GetLimitValue(ByVal pno As Integer, ByRef pUpper As Double, ByRef pLower As Double, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Integer

    Public Delegate Function IMP_PTN_GetMenuInfoByIndex(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal menuName As Text.StringBuilder _
                                                        , ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer) As Integer

    Public Delegate Function IMP_PTN_GetMenuInfoByName(ByVal menuName As Text.StringBuilder, ByRef sheetNo As Integer, ByRef menuIndex As Integer _
                                                       , ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer) As Integer

    Public Delegate Function IMP_PTN_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal MenuIndex As Integer, ByVal groupNum As Integer, ByVal DisplayLevel As Integer _
                                                         , ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, ByVal paramName As Text.StringBuilder _
                                                         , ByRef attrbute As Integer, ByVal cancel_skipcheck As Integer) As Integer

    ''' <summary>
    ''' Same as IMP_PAR_GetParameter with a_Ptnno and a_Segno appended.
    ''' </summary>
    Public Delegate Function IMP_PTN_GetParameter(ByVal pno As Integer, ByVal pData As Text.StringBuilder, ByVal a_Ptnno As Integer, ByVal a_Segno As Integer) As Integer

    ''' <summary>
    ''' The same 18 leading parameters as IMP_PAR_GetParameterDetails, with pattern and segment
    ''' numbers appended at the end.
    ''' </summary>
    Public Delegate Function IMP_PTN_GetParameterDetails(ByVal pno As Integer, ByVal pSign As Text.StringBuilder _
                                                         , <MarshalAs(UnmanagedType.LPWStr)> ByVal pName As Text.StringBuilder _
                                                         , ByVal pData As Text.StringBuilder, ByVal pUnit As Text.StringBuilder, ByVal pKeyName As Text.StringBuilder, ByVal pDCUName As Text.StringBuilder _
                                                         , ByRef pUpper As Double, ByRef pLower As Double _
                                                         , ByRef flg_UpDate As Integer, ByRef flg_Para As Integer, ByRef flg_LadLD As Integer, ByRef flg_LadST As Integer _
                                                         , ByRef flg_Dbg As Integer, ByRef flg_Mnt As Integer, ByRef flg_Profile As Integer, ByRef CanWriteDreg As Integer _
                                                         , ByVal pAttr As Text.StringBuilder, ByVal a_ptnno As Integer, ByVal byvala_segno As Integer) As Integer

    Public Delegate Function IMP_PTN_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, ByVal sname As Text.StringBuilder _
                                                      , <MarshalAs(UnmanagedType.LPWStr)> ByVal dispselection As Text.StringBuilder _
                                                      , ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Integer

    Public Delegate Function IMP_PTN_GetUnitReal(ByVal a_pno As Integer, ByVal pUnit As Text.StringBuilder, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Integer

    Public Delegate Function IMP_PTN_IsNotLimitPara(ByVal pno As Integer, ByVal pData As Text.StringBuilder, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Integer

    ''' <summary>
    ''' Differs from IMP_PAR_SetParameter by the extra a_inc Integer inserted before the pattern and
    ''' segment numbers. Argument order here is part of the native contract.
    ''' </summary>
    Public Delegate Function IMP_PTN_SetParameter(ByVal a_pno As Integer, ByVal pData As Text.StringBuilder, ByVal a_inc As Integer, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Integer

End Class

''' <summary>
''' Holds one native library file together with the type and version it reports. Load must succeed
''' before DynamicLib is non-null, and Free or Dispose releases it.
''' </summary>
Public Class ImportDLL
    Implements IDisposable, IEquatable(Of ImportDLL)

    ''' <summary>
    ''' File path handed to DynamicLibraryLoader.Load.
    ''' </summary>
    Private _path As String
    ''' <summary>
    ''' Set by the constructor, then replaced on a successful Load with the type the library
    ''' returns.
    ''' </summary>
    Private _dllType As IL5A_Host.DLLType
    ''' <summary>
    ''' Set by the constructor, then replaced on a successful Load with the version string the
    ''' library returns.
    ''' </summary>
    Private _version As String
    ''' <summary>
    ''' Nothing until Load runs, and reset to Nothing by Free, Dispose or a failed Load.
    ''' </summary>
    Private _dynLib As DynamicLibraryLoader

    Public Property Path() As String
        Get
            Return _path
        End Get
        Set(ByVal value As String)
            _path = value
        End Set
    End Property

    Public Property DLLType() As IL5A_Host.DLLType
        Get
            Return _dllType
        End Get
        Set(ByVal value As IL5A_Host.DLLType)
            _dllType = value
        End Set
    End Property

    Public Property Version() As String
        Get
            Return _version
        End Get
        Set(ByVal value As String)
            _version = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only, so callers cannot substitute a loader. It is Nothing unless the last Load
    ''' succeeded and no Free or Dispose has run since.
    ''' </summary>
    Public ReadOnly Property DynamicLib() As DynamicLibraryLoader
        Get
            Return _dynLib
        End Get
    End Property

    ''' <summary>
    ''' Stores the path with a provisional type and version. No file is touched until Load.
    ''' </summary>
    Public Sub New(ByVal path As String, ByVal dllType As IL5A_Host.DLLType, ByVal version As String)
        Me.Path = path
        Me.DLLType = dllType
        Me.Version = version
        ' Marks that no library is loaded yet, so Free and Dispose do nothing before Load.
        _dynLib = Nothing
    End Sub

    ''' <summary>
    ''' Returns True only after the library loads, the hash export resolves, the export returns 0
    ''' and the hash verifies. Each outcome sets errcode: NO_ERROR, BAD_HASH_VALUE, LOAD_DLL_FAILED,
    ''' or LOAD_FUNC_FAILED, which covers both a missing export and a non-zero status. Example: a
    ''' file that loads but lacks "_L5AGetHash@16" returns False with LOAD_FUNC_FAILED, and the
    ''' loader is freed.
    ''' </summary>
    Public Function Load(ByRef errcode As IL5A_LLP.DLLImportErrType) As Boolean

        Dim res As Boolean = False
        ' Preset to the function-failure code so the two paths that do not assign errcode, a
        ' missing export and a non-zero status, report it.
        errcode = IL5A_LLP.DLLImportErrType.LOAD_FUNC_FAILED

        ' Load creates a fresh loader on every call and assigns it before trying the file, so the
        ' failure path below can release it through Free.
        _dynLib = New DynamicLibraryLoader

        If _dynLib.Load(_path) Then
            ' Resolved by its decorated export name and the delegate type that fixes the
            ' marshaling of each argument.
            Dim GetHash As [Delegate] = _dynLib.GetDelegate("_L5AGetHash@16", GetType(ParameterTableDeclarations.IMP_L5AGetHash))

            If Not GetHash Is Nothing Then

                ' 国内JP仕様に関して、専用DLLの場合はGetHash関数の第1引数へ仮固定文字列指定
                Dim specialData As String = String.Format("LL50A_SpecialDLL {0}", Date.Now.ToString("yyyyMMddhhmmss"))
                ' The first argument is built from the text above plus a 14-digit timestamp, so
                ' the input to the hash, and so the expected hash, changes from one call to the
                ' next.
                Dim data As New Text.StringBuilder(specialData)

                ' Capacity 256 is the most the native side may write into the hash buffer; the
                ' same limit applies to dllVersion below.
                Dim hash As New Text.StringBuilder(256)
                ' Initial value only. The native side writes the real type through the ByRef
                ' pointer.
                Dim type As Integer = -1
                Dim dllVersion As New Text.StringBuilder(256)
                ' DynamicInvoke takes arguments as an object array. Values written to ByRef
                ' parameters are copied back into this array, not into the local variables used to
                ' fill it.
                Dim args As Object() = {data, hash, type, dllVersion}

                ' The export's Integer return is unboxed as the status. A mismatched signature
                ' would fail or misbehave here, not at GetDelegate.
                Dim stat As Integer = CInt(GetHash.DynamicInvoke(args))

                ' Only status 0 counts as success. Any other value leaves errcode at
                ' LOAD_FUNC_FAILED and the library is freed.
                If stat = 0 Then
                    ' Passes the original string and the hash text the DLL wrote into its buffer
                    ' to IL5A_Host.MD5.verifyMd5Hash. The library is accepted only when that
                    ' returns True.
                    If IL5A_Host.MD5.verifyMd5Hash(specialData, args(1).ToString()) Then
                        ' dllVersion can be read directly because a StringBuilder is a reference
                        ' the callee filled in place.
                        Me.Version = dllVersion.ToString()
                        ' Reads args(2), not the local type, because DynamicInvoke writes the
                        ' ByRef result into the array slot. The local still holds -1. The integer
                        ' is then converted to the DLLType enum.
                        Me.DLLType = CType(args(2), IL5A_Host.DLLType)
                        res = True
                        errcode = IL5A_LLP.DLLImportErrType.NO_ERROR
                    Else
                        errcode = IL5A_LLP.DLLImportErrType.BAD_HASH_VALUE
                    End If
                End If
            End If
        Else
            ' Reached only when the file itself failed to load. In that case GetDelegate is never
            ' called.
            errcode = IL5A_LLP.DLLImportErrType.LOAD_DLL_FAILED
        End If

        If Not res Then
            ' Every False result goes through here, so a failed Load never leaves a loader held in
            ' _dynLib.
            Free()
        End If

        Return res
    End Function

    ''' <summary>
    ''' Safe to call repeatedly: after the first call _dynLib is Nothing and later calls do nothing.
    ''' The instance can be loaded again with Load.
    ''' </summary>
    Public Sub Free()
        If Not _dynLib Is Nothing Then
            _dynLib.Free()
            _dynLib = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Equality uses only DLLType and Version, so two instances with different paths but the same
    ''' reported type and version are equal. The exact-type check makes an instance of a derived
    ''' class unequal to a base-class instance.
    ''' </summary>
    Public Overloads Function Equals(ByVal obj As ImportDLL) As Boolean Implements IEquatable(Of ImportDLL).Equals
        ' obj が null の参考型または異なる実行時の型である場合、false を返します。
        If obj Is Nothing OrElse Not Me.GetType() Is obj.GetType() Then Return False

        ' 継承先の内容に応じて、等価テストを処理する
        Dim other As ImportDLL = CType(obj, ImportDLL)
        ' Both values are usually those reported by a successful Load, since Load overwrites the
        ' constructor's values.
        Return (Me.DLLType = other.DLLType And Me.Version = other.Version)
    End Function

    ''' <summary>
    ''' Set once by Dispose(Boolean) so a second Dispose does nothing.
    ''' </summary>
    Private disposedValue As Boolean                        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The release below is the same as Free. The flag makes only the first call act, whichever
        ' way disposing is passed.
        If Not Me.disposedValue Then
            If Not _dynLib Is Nothing Then
                _dynLib.Free()
                _dynLib = Nothing
            End If

            ' Set even when no library was loaded, so a later Dispose still does nothing.
            Me.disposedValue = True
        End If
    End Sub


    ' この Class が破棄されるときに正しく Dispose が呼び出されるようにするため
    ' このコードを追加します。 
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に入れます。
        Dispose(True)
        ' Tells the runtime not to run a finalizer for this object. No finalizer is declared in
        ' this class, so this affects only derived classes that add one.
        GC.SuppressFinalize(Me)
    End Sub

End Class
