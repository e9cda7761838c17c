' Converts the single-line expression in the box into ladder mnemonic lines, one LD line per
' operand and one line per operator, using an operator stack. Analysis scans the text with the
' command table. It sends each operand found between commands to ArgumentExport and each command
' to CommandProcess, which pops and emits stacked commands through CommandExport. ArgumentCount
' and NestingCount track the available values so each emitted operator is checked against its
' argument size. SetCommandTable must run before Analysis; results are read through Nimonicc and
' ErrorMessage.
Imports System.ComponentModel

<Designer(GetType(CustomLadderMathText.TextBoxDesigner))> _
Public Class CustomLadderMathText
    Inherits TextBox
    ''' <summary>
    ''' Receives the output; a private multiline box unless SetTextBox supplies another.
    ''' </summary>
    Private Export As TextBox
    ''' <summary>
    ''' Nothing until SetCommandTable, so Analysis fails before a table is set.
    ''' </summary>
    Private Table As CustomLadderCommandTable
    Private Register As CustomLadderStackRegister
    Private DefaultColor As Color

    Public Const ArgumentString As String = "ARGU"

    'ファイルに出力する文字列を"\r\n"と日本語版VSが判断し僅かに改行量が異なるため文字列定数であることを利用
    Public Const PLS1 As String = "LD PLS1" & vbCrLf

    ''' <summary>
    ''' Each LD adds one; each emitted operator removes its argument size and adds one result.
    ''' </summary>
    Private ArgumentCount As Integer
    ''' <summary>
    ''' Operands whose ArgumentCheck value exceeds this are rejected; with the default 0 only ARGU0
    ''' or non-ARGU names pass.
    ''' </summary>
    Private ArgumentSize As Integer
    Private AnalysisError As String '演算していてエラーになった場合のエラー文
    Private NestingCount As UInt16

    Public Sub New()
        ' Forced single-line because Analysis scans Lines(0) while ArgumentExport cuts operands
        ' from Text.
        MyBase.Multiline = False

        Export = New TextBox
        Export.Multiline = True
        Register = New CustomLadderStackRegister(10)

        DefaultColor = Me.ForeColor
        ArgumentCount = 0

        Table = Nothing

        ArgumentSize = 0
    End Sub

    ''' <summary>
    ''' On False, ErrorMessage holds the reason, the text is red and Export may hold partial output.
    ''' </summary>
    Public Function Analysis() As Boolean
        Dim pos As Integer = 0
        Dim StringStart As UInt32 = 0

        Dim StringLengeh As UInt32 = 0
        Dim FindCommand As String = Nothing
        ' True at the start and after any command other than ")", and passed to SearchCommand.
        Dim CommandFirst As Boolean = True

        Export.Clear()
        Register.Clear(Table)
        Me.ForeColor = DefaultColor

        AnalysisError = String.Empty

        ArgumentCount = 0
        NestingCount = 0

        Dim IsFahrenheit As List(Of String) = Table.GetIsFahrenheit
        Try
            If Me.Lines.Length > 0 Then
                While pos < Me.Lines(0).Length
                    FindCommand = Table.SearchCommand(Me.Lines(0), pos, CommandFirst)

                    If FindCommand = Nothing Then
                        pos += 1
                        StringLengeh += 1
                        CommandFirst = False
                    Else

                        If FindCommand <> ")" Then
                            CommandFirst = True
                        End If

                        'コマンド検索されると、コマンドの直後であることから、
                        'その前の文字列は引数と判断し、処理を行う
                        '検索した位置までの間が引数と判断
                        ArgumentExport(StringStart, StringLengeh, FindCommand)
                        ' The operand's LD line is written before any mnemonic this command causes
                        ' to be popped.
                        CommandProcess(FindCommand)

                        StringStart = pos
                        StringLengeh = 0
                        FindCommand = Nothing

                    End If
                End While
            End If

            ' FindCommand is Nothing here, so the trailing operand is emitted and CommandProcess
            ' pops by the priority the table gives Nothing, pushing nothing.
            ArgumentExport(StringStart, StringLengeh, FindCommand)
            CommandProcess(FindCommand)

            ' Appended before the stack check below, so it is present even when that check fails.
            Export.AppendText(PLS1)
        Catch ex As Exception
            Me.ForeColor = Color.Red
            AnalysisError = ex.Message

            Return False
        End Try

        'スタックが残って入ればそれは演算式の右括弧が足りない事が大半
        If Register.Index > -1 Then
            Me.ForeColor = Color.Red
            AnalysisError = My.Resources.MSG_E_CUSTOMLADDER_RIGHTPARENTHESIS
            Return False
        End If

        Return True

    End Function

    Public Sub SetTextBox(ByRef T As TextBox)
        Export = T
    End Sub

    Public Sub SetCommandTable(ByRef Table As CustomLadderCommandTable)
        Me.Table = Table
    End Sub

    ''' <summary>
    ''' Blank spans, such as between two adjacent commands, emit nothing. With ArgumentSize 3,
    ''' "ARGU2" becomes "LD ARGU2", while "argu5" throws the not-defined message.
    ''' </summary>
    Private Sub ArgumentExport(Start As UInt32, lengeh As UInt32, Command As String)
        Dim Value As String
        Dim ret As UInt32

        Value = Me.Text.Substring(Start, lengeh)
        Value = Value.Trim

        If Value.Length > 0 Then
            ' An operand is allowed only before a command for which GetOperat is True.
            If Table.GetOperat(Command) = False Then
                Dim str As String = String.Format(My.Resources.MSG_E_CUSTOMLADDER_NOTEXISTCOMMAND, Value)
                Throw New Exception(str)
            End If

            ret = ArgumentCheck(Value)
            If ret > ArgumentSize Then
                Dim str As String = String.Format(My.Resources.MSG_E_CUSTOMLADDER_NOTDEFINE_ARGUMENT, Value)
                Throw New Exception(str)
            End If

            Value = "LD " + Value + vbCrLf

            Export.AppendText(Value)
            ArgumentCount += 1
        End If
    End Sub

    Private Sub CommandProcess(Command As String)
        Dim P As UInt32 = Table.GetPriority(Command)

        '単項式の処理をする際に厄介なことがある
        'ユーザーが起こす式　x*-2の-はNOT命令、X-2の-は(マイナス)命令と表示が同じ
        '※式の先頭に単項式らしき式が来るのは通常なく演算で発生させる
        'x*-2の-は*命令の後にあらわれるので、優先度でNOTかマイナスか判断を可能とする
        'x=-2のマイナスはLDIが存在しない為問題ない
        'x(-3)-2のマイナスは「(」の後にあるものの、直近のスタックは「=」が存在する為問題ない

        While Register.Value IsNot Nothing
            Dim RegisteringP As UInt32

            RegisteringP = Table.GetPriority(Register.Value)

            ' Popping stops once the incoming priority value is below the stacked one; equal or
            ' higher values pop first.
            If P < RegisteringP Then
                Exit While
            End If

            ' An open parenthesis is never emitted here: ")" removes it, "," leaves it and counts
            ' another argument, and other commands are pushed on top of it.
            If Register.Value.ToString = "(" Then
                If Command = ")" Then
                    Register.Pop()

                    ' The new top decides the change: an operator lowers NestingCount by one, a
                    ' lone non-operator resets it, and a function with n arguments lowers it by
                    ' n-1, the number of increments its commas add.
                    If Register.Value IsNot Nothing Then
                        If Table.GetOperat(Register.Value) = True Then
                            NestingCount -= 1
                        Else
                            If Register.Index = 0 Then
                                '()だけどただの括弧だった場合の対応
                                NestingCount = 0
                            Else
                                '()の内容が関数だった場合
                                If Table.GetArgumentSize(Register.Value) > 0 Then
                                    NestingCount -= Table.GetArgumentSize(Register.Value) - 1
                                End If
                            End If
                        End If
                    End If

                    ' The ")" is consumed here and never pushed.
                    Command = Nothing
                End If

                If Command <> "," Then
                    Exit While
                Else
                    Command = Nothing
                End If
                ' Reached only for ",", which is dropped after being counted.
                NestingCount += 1
                Exit While
            Else
                CommandExport()

                'LDCommandのデクリメントは演算コマンドを出力した時点で行う
                If Register.Value IsNot Nothing Then
                    If Table.GetOperat(Register.Value) = True Then
                        NestingCount -= 1
                    End If
                End If
            End If
        End While

        ' Raised when an operator goes above another operator and lowered again in the pop branch
        ' once the upper one is emitted.
        If Command <> Nothing Then
            If Register.Value IsNot Nothing Then
                If Table.GetOperat(Register.Value) = True Then
                    NestingCount += 1
                End If
            End If
            Register.Push(Command)
        End If
    End Sub

    ''' <summary>
    ''' Any failure is thrown to Analysis, which reports it.
    ''' </summary>
    Private Sub CommandExport()
        Dim ret As String
        Dim Nimonicc As String

        ret = ArgumentSizeCheck()

        If ret = String.Empty Then
            Nimonicc = Register.Pop

            '隠蔽しようとして右括弧を演算してしまった場合
            If Nimonicc = ")" Then
                ret = My.Resources.MSG_E_CUSTOMLADDER_LEFTPARENTHESIS
                Throw New Exception(ret)
            End If

            Nimonicc = Table.GetMnemonic(Nimonicc)
            If Nimonicc = "" Then
                ret = My.Resources.MSG_E_CUSTOMLADDER_NOTEXISTNIMONICC
                Throw New Exception(ret)
            End If

            Export.AppendText(Nimonicc + vbCrLf)
        Else
            Throw New Exception(ret)
        End If
    End Sub

    Private Function ArgumentSizeCheck() As String
        Dim ret As String = String.Empty

        ' With ArgumentCount 2, size 2 and NestingCount 0 the count becomes 2 - 2 + 1 = 1; a count
        ' of 1 gives the under message, 3 the over message.
        If ArgumentCount = Table.GetArgumentSize(Register.Value) + NestingCount Then
            '引数の数だけ、演算する

            '演算時に引数を消費
            '本来はスタックに記録された期待する引数の数を減らさなければならないが、
            '演算しているスタックは計算機に引数を返す為に数を演算する前の戻り値の数を
            '記録する事で代用する
            ArgumentCount -= Table.GetArgumentSize(Register.Value)

            '計算結果の戻り値は無ければならない存在なので足す
            ArgumentCount += 1
        ElseIf ArgumentCount < Table.GetArgumentSize(Register.Value.ToString) + NestingCount Then
            '必要な引数の数に対して、設定されている引数の数が足りない場合
            ret = My.Resources.MSG_E_CUSTOMLADDER_ARGUMENT_UNDER
        Else
            ' 必要な引数の数に対して、設定されている引数の数が多い場合（演算結果は一つ）
            ret = My.Resources.MSG_E_CUSTOMLADDER_ARGUMENT_OVER
        End If

        Return ret
    End Function

    Public Sub SetArgumentSize(ByVal Size As UInt32)
        ArgumentSize = Size
    End Sub

    ''' <summary>
    ''' Prefix matched in any case: "Argu12" gives 12, while "ARGU", "X" or "ARGUx" give 0 (too
    ''' short, other prefix, parse failure).
    ''' </summary>
    Private Function ArgumentCheck(ByVal Argument As String) As UInt32
        Dim ret As UInt32 = 0

        '***TEST ARGU12 が 12まではOKだろう、
        'ARGUの範囲を外れるものはエラー、及び登録のないもの
        'こんな感じ
        'ARGU 0~9
        '    の場合、引数を取得して、それはArgumentSize以下であればOK
        'また、取得後は戻り値の変換を行う(0から始まる数字で内部的には行う為）
        Dim ArgumentStringLengeh As UInt32 = ArgumentString.Length
        Dim lower As String
        lower = ArgumentString.ToLower

        Dim Str As String
        If Argument.Length > ArgumentStringLengeh Then
            Str = Argument.Substring(0, ArgumentStringLengeh).ToLower()

            If Str = lower Then
                Try
                    Str = Argument.Substring(ArgumentStringLengeh)
                    ret = UInt32.Parse(Str)
                Catch ex As Exception
                    ret = 0
                End Try
            End If
        End If
        Return ret
    End Function

    Shadows ReadOnly Property Multiline As Integer
        Get
            Return MyBase.Multiline
        End Get
    End Property

    ''' <summary>
    ''' Empty after a successful Analysis, otherwise the first failure's message.
    ''' </summary>
    ReadOnly Property ErrorMessage As String
        Get
            Return AnalysisError
        End Get
    End Property

    ReadOnly Property Nimonicc As String
        Get
            Return Export.Text
        End Get
    End Property

    Friend Class TextBoxDesigner
        Inherits Windows.Forms.Design.ControlDesigner
        ''' <summary>
        ''' Instances placed by the designer start empty with MaxLength 20.
        ''' </summary>
        Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
            Dim TextBox As TextBox = CType(Control, TextBox)

            MyBase.InitializeNewComponent(defaultValues)

            TextBox.Text = ""
            TextBox.MaxLength = 20

        End Sub

        Protected Overrides Sub PostFilterProperties(ByVal Properties As _
            System.Collections.IDictionary)
            Properties.Remove("Multiline")
        End Sub

    End Class

End Class
