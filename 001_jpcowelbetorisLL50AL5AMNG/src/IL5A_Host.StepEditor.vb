''' <summary>
''' ホストの機能のうちプログラムパターン(002 L5A_STP)が使う部分
''' </summary>
Partial Public Interface IL5A_Host

    ''' <summary>パターンの使用セグメント数(PNO_SEG_TIME が 65535 でないセグメントの数)</summary>
    Function GetPTN_USE_SEG(ByVal DLLVersion As String, ByVal PatternNo As Integer) As Integer
    ''' <summary>1パターンに作れる最大セグメント数</summary>
    Function GetPTN_MAX_SEG(ByVal DLLVersion As String, ByVal PatternNo As Integer, Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Integer
    ''' <summary>パターンのメニュー(0: パターンパラメータ、1: セグメントパラメータ)。paraInfo はキー名とパラメータ番号</summary>
    Function GetAllMenuInfoByPTN(ByVal PatternNo As Integer, ByVal DLLVersion As String) As IL5A_PAR.MenuParameter()
    ''' <summary>パラメータ表の1パターン分のデータ(パターンパラメータとセグメント毎のパラメータ)</summary>
    Function GetParaDataDLLBySteoOne(ByVal PatternNo As Integer, ByVal menuPtn() As IL5A_PAR.MenuParameter, ByVal DLLVersion As String, ByVal UsedSegmentOnly As Boolean) As IL5A_STP.PatternData
    ''' <summary>表示形式(0-31)が時間の形式か</summary>
    Function IsTimeFormat(ByVal DispStyle As Integer) As Boolean
    ''' <summary>秒の値を表示形式の時間に(IsInput: 表示から秒に)変換する</summary>
    Sub TimeFormatChange(ByVal DispStyle As Integer, ByRef Value As String, ByRef Result As String, ByVal IsInput As Boolean)
    ''' <summary>時間形式の属性の入力値を整える("1:30" → "1.30")</summary>
    Function FormatTE_PARA_ATB_STYLE_TimeFormat(ByVal Value As String, ByVal ParaAttr As Integer) As String
    ''' <summary>数値入力のキーを調べる(入力できないキーなら True)</summary>
    Function NumKeyPressCheck(ByVal KeyAscii As Integer, ByVal nInputType As IL5A_Host.InputType, ByVal sControlText As String, ByVal lControlSelStart As Long, ByVal lControlSelLength As Long, ByVal nIntegerLength As Integer, ByVal nDecimalLength As Integer, Optional ByVal specialValue As Integer = 0) As Boolean
    ''' <summary>選択肢の値(sno)の名称と表示文字列</summary>
    Function PAR_GetDispSelection(ByVal pno As Integer, ByVal sno As Integer, ByVal dllType As Integer, ByRef dispselection As String, Optional ByVal DLLVersion As String = "") As Boolean
    ''' <summary>キー名のパラメータの選択肢の値(sno)の名称</summary>
    Function GetSelectionNameByKeyName(ByVal KeyName As String, ByVal sno As Integer) As String
    ''' <summary>読み込んだパターンファイル(または機器)の基本データ</summary>
    Function GetTempBaseData(ByVal PatternNo As Integer) As IL5A_STP.BaseParameter
    ''' <summary>パラメータ表バージョンの互換を調べる(互換がなければメッセージ)</summary>
    Function CheckParameterVersion(ByVal ToolVersion As String, ByVal TempVersion As String, ByVal DLLVersion As String, ByVal CheckType As IL5A_Host.PARA_VER_CheckType, ByVal IsShowMessageOnly As Boolean, ByVal ToolSeries As Integer, ByVal TempSeries As Integer) As Boolean
    ''' <summary>読込先のパターンにデータがあれば上書きの確認をする(続けてよければ True)</summary>
    Function CheckExistencePattern(ByVal PatternNo As Integer) As Boolean
    ''' <summary>読み込んだパターンのセグメント操作(PNO_SEG_JC)の値を調べ、誤りをエラー一覧に加える</summary>
    Sub CheckJCParameterError(ByRef ErrList As IL5A_Host.ErrorList, ByVal PatternIndex As Integer)
    ''' <summary>エラー一覧ダイアログ</summary>
    Sub ShowErrorListDialog(ByVal DataType As IL5A_Host.ErrListDataType, ByVal ErrList As IL5A_Host.ErrorList)

End Interface
