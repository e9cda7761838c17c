Imports jp.co.welbetor.[is].LL50A.L5A_MNG
''' <summary>
''' Bits of TS_LADDER_COMMAND.SpecialProcess that the editor acts on when a command is placed
''' (the same bits as IL5A_LAD.SpecialProcessNoBit, under the editor's names).
''' </summary>
Friend Enum Specials As Integer
    ''' <summary>先頭列に置く(SpecialProcessNoBit.PostChange_LeftCol)</summary>
    FirstCmd = IL5A_LAD.SpecialProcessNoBit.PostChange_LeftCol
    ''' <summary>差分(立上り)の a接点に替える(SpecialProcessNoBit.ChangeAContact)</summary>
    ConvToIF_Common = IL5A_LAD.SpecialProcessNoBit.ChangeAContact
    ''' <summary>b接点に替える(SpecialProcessNoBit.ChangeBContact)</summary>
    ConvToCMP = IL5A_LAD.SpecialProcessNoBit.ChangeBContact
    ''' <summary>上へORラインをつなぐ(SpecialProcessNoBit.AddUpLineInfo)</summary>
    UpORLine = IL5A_LAD.SpecialProcessNoBit.AddUpLineInfo
    ''' <summary>ORラインをつなぐ(SpecialProcessNoBit.AddORLineInfo)</summary>
    ORLine = IL5A_LAD.SpecialProcessNoBit.AddORLineInfo
    ''' <summary>上のラインを引かない(SpecialProcessNoBit.DeleteORLineInfo)</summary>
    NeverLine = IL5A_LAD.SpecialProcessNoBit.DeleteORLineInfo
    ''' <summary>配置可否の判定と上書き処理を飛ばす</summary>
    PreThrough = &H2000
End Enum

''' <summary>SpecialProcess bits read when a command is drawn or its register typed</summary>
Friend Enum CommandSpecialProcess As Integer
    ''' <summary>レジスタ入力欄を開かずに置く</summary>
    isCountSpecialProc = &H200
    ''' <summary>負論理: 値0でモニター用イメージ(SpecialProcessNoBit.ReverseMonitorImage)</summary>
    isNegativeLogic = IL5A_LAD.SpecialProcessNoBit.ReverseMonitorImage
End Enum

''' <summary>CellInfomation.myOrder: the place of a cell inside its command</summary>
Friend Enum CellOrderType As Integer
    ''' <summary>コマンドのシンボルのセル(先頭)</summary>
    outputPoint = 0
End Enum

''' <summary>Parameter types (PAR_GetType) the editor refuses as a dropped register</summary>
Friend Enum L5A_DLL_TYPE As Integer
    ''' <summary>固定値(定数)のパラメータ</summary>
    Cnt = IL5A_Host.TE_PARA_TYPE.PARA_TYPE_KOTEI
End Enum
