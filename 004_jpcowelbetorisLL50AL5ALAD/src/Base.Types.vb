' Declares the enumerations and structures shared by the other parts of the partial class Base,
' which implements L5A_MNG.IL5A_LAD. The enums give fixed integer codes for sheet kinds, flag
' states, display positions, output targets, export check results, command import targets, operand
' forms and command numbers. The structures bundle a command table entry and two kinds of error
' records. Only type definitions live here, so there is no shared state and no required order of
' calls.
Partial Public Class Base
    Implements L5A_MNG.IL5A_LAD

#Region "列挙体の型定義"

    ''' <summary>
    ''' シートタイプ
    ''' </summary>
    Public Enum sheetType
        ''' <summary>入力操作</summary>
        InputOperation = 0
        ''' <summary>出力操作</summary>
        OutputOperation = 1
        ''' <summary>オペレーティングシート</summary>
        UserOperation = 2
    End Enum

    ''' <summary>
    ''' フラグ格納用enum
    ''' </summary>
    Public Enum FlagList
        ''' <summary>
        ''' -1 marks that no flag applies, which keeps it apart from the three real flags numbered
        ''' from 0.
        ''' </summary>
        NoRelation = -1
        LD_FLG = 0
        OR_FLG = 1
        AND_FLG = 2
    End Enum

    ''' <summary>
    ''' 表示場所定数
    ''' </summary>
    Private Enum ShowPlace
        LeftPlace = 0
        CenterPlace = 1
        RightPlace = 2
    End Enum

    ''' <summary>
    ''' 出力対象を定義する
    ''' </summary>
    Private Enum PrintingLadderType
        ''' <summary>
        ''' ラダに現状の状態を出力する
        ''' </summary>
        LadderCampasData = 0
        ''' <summary>
        ''' 変更箇所のみを出力する
        ''' </summary>
        BurnOutData = 1
        ''' <summary>
        ''' 変更箇所のみのレジスタ、タイマー定数のみを出力する
        ''' </summary>
        ConstRegisterData = 2
    End Enum

    ''' <summary>
    ''' Success is 0 and each refusal reason is negative, so a caller can tell success from failure
    ''' by comparing with OK or by checking the sign.
    ''' </summary>
    Private Enum userladder_exportcheck
        ''' <summary>
        ''' 出力可能である
        ''' </summary>
        OK = 0
        ''' <summary>
        ''' 出力してはいけないセルに何か記入されている
        ''' </summary>
        CommandNothing = -1
        ''' <summary>
        ''' すでにカスタマイスラダにコマンドが定義されたセルに書こうとしている
        ''' </summary>
        ExistCustomLadder = -2
    End Enum
    ''' <summary>
    ''' コマンドの取り込み対象
    ''' </summary>
    Public Enum CommandContent
        none = 0
        ''' <summary>
        ''' Members after none take implicit consecutive values, so commandData is 1 and
        ''' commandRstAtr is 4, and inserting a member shifts every later value.
        ''' </summary>
        commandData
        sign_equals
        commandSetAtr
        commandRstAtr
    End Enum

    ''' <summary>
    ''' オペランドの定義
    ''' </summary>
    Public Enum OperandType
        none = -1           'オペランド定義なし
        なし = 0           'オペランド0個
        Zero = 0            '定数0個(オペランドなし)
        CmdAfterValue = 1   '文字と数字の組み合わせ
        CmdAfterValueMinus = 2 '文字と数字の組み合わせ(-000)
        CmdOperand = 3      'カンマ区切りで2つ以上のオペランド
        Order = 4
        LabelStep = 5   'ラベルステップ
        BitValue = 6
    End Enum
    ''' <summary>
    ''' コマンド列挙体
    ''' </summary>
    Public Enum CommandNoList
        None = 0
        '横の線
        ConnectLine = 1
        '縦の線
        UPLineImage = 2
        DownLineImage = 3
        ORLineImage = 4
        Comment = 8
        '設定コマンド
        AppCommand_Att = 9
        EqualsCommand = 10
        AppCommand_First = 12
        SetCommand_Att = 14
        RstCommand_Att = 15
        '直接アドレス指定が許容されているコマンド
        aConnectCommand = 50
        bConnectCommand = 51
        OUTCommand = 54
        SETCommand = 55
        ESETCommand = 1055
        RSTCommand = 56
        ERSTCommand = 1056
        TIMCommand = 57
        CNTCommand = 58
        TIMBCommand = 61
        CNTBCommand = 62

        ''MH3,MH4命令
        'コマンドに操作量Gが必要
        ''入力操作
        'ONDY
        MXHD1Command = -200
        MNHD1Command = -210

        'フィルタ
        FLTR1Command = -220
        FLTR2Command = -221
        FLTR3Command = -222
        FLTR4Command = -223

        'デッドレンジ
        DED1Command = -230
        DED2Command = -231
        DED3Command = -232

        'MAV
        MAV1Command = -240
        MAV2Command = -241
        MAV3Command = -242

        'VEL
        VEL1Command = -250
        VEL2Command = -251
        VEL3Command = -252

        'CLMT
        CLMT1Command = -260
        CLMT2Command = -261
        CLMT3Command = -262
        CLMT4Command = -263

        ''出力
        'ONDY
        ONDY1Command = -270
        ONDY2Command = -271
        ONDY3Command = -272
        ONDY4Command = -273
        ONDY5Command = -274
        ONDY6Command = -275
        ONDY7Command = -276
        ONDY8Command = -277

        'OFDY
        OFDY1Command = -290
        OFDY2Command = -291
        OFDY3Command = -292
        OFDY4Command = -293
        OFDY5Command = -294
        OFDY6Command = -295
        OFDY7Command = -296
        OFDY8Command = -297

        CPO1Command = -310

        ShiftCommand = 1142
    End Enum

#End Region

#Region "構造体定義"
    Public Structure TBL_COMPILE
        Dim NimoniccCommand As String     'ニモニックコマンド
        Dim OpeCode As Integer                'オペレーションコード
        Dim Operand As OperandType              'オペランド
        Dim MinOperand As Integer
        Dim MaxOperand As Integer

        ''' <summary>
        ''' The operand form arrives as a plain Integer and is cast to OperandType without a range
        ''' check, so 3 becomes CmdOperand, while an unlisted value such as 9 is kept as an unnamed
        ''' enum value.
        ''' </summary>
        Public Sub New(ByVal x_NimoniccCommand As String, ByVal x_OpeCode As Integer, ByVal x_Operand As Integer, ByVal x_MinOperand As Integer, ByVal x_MaxOperand As Integer)
            NimoniccCommand = x_NimoniccCommand
            OpeCode = x_OpeCode
            Operand = CType(x_Operand, OperandType)
            MinOperand = x_MinOperand
            MaxOperand = x_MaxOperand
        End Sub

    End Structure
    ''' <summary>
    ''' This error record locates a problem by sheet name plus row and column, whereas
    ''' COMP_ERROR_DATA locates one by a single line number.
    ''' </summary>
    Public Structure Nimonicc_ERROR_DATA
        Dim ErrType As String
        Dim ErrSheet As String
        Dim ErrRowNo As Integer
        Dim ErrColNo As Integer
        Dim ErrKey As String
        Dim ErrMassage As String
    End Structure
    'コンパイルエラーデータ構造体
    Public Structure COMP_ERROR_DATA
        Dim ErrType As String
        Dim ErrLineNo As Integer

        Dim ErrKey As String
        Dim ErrMassage As String
    End Structure
#End Region
End Class
