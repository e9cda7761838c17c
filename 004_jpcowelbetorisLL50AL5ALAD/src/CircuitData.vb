' Holds the cursor state used while mnemonic records are turned into ladder cell positions.
' Attribute tracks the current and maximum row and column, stacks of saved points, PUSH positions,
' the records gathered so far and the full record list. A caller sets AllData after Clear(0), then
' calls GetNextCommand repeatedly. UpdateRowMax and UpdateColumnMax enforce the grid limits and
' keep the saved stacks in step with Row. TextRecord is one parsed line: a command mark and its
' register text.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Public Class CircuitData
    Public Structure Attribute
        '回路開始
        Public StartOfCircuit As Boolean
        '回路開始行
        Public CircitStartRow As Integer
        '現在列
        Public Column As Integer
        '最大列
        Public ColumnMax As Integer
        Public Row As Integer
        '現在の行(実際の行＋１)
        Public RowMax As Integer
        '現在行
        Public Line As Integer

        'RowMax一回下の行
        'IN命令実行時に利用

        Public StartRow As Integer
        'Rowの1つ下の行
        'LDL等の2行以上の命令実行で利用
        Public SecondInRow As Integer
        'IN命令実行時に利用　AND下段を作るための列と行を保持
        Public Item() As System.Drawing.Point
        '0：何もスタックされていない
        '1：Column,row最新値を保持
        'n：AND下段を作るなら[n-1]にデータを保持
        Public ItemIndex As Integer
        '地絡行(SecondInRowより下の行）
        Public RowBuffer As Integer
        '横幅(最大列数+1)
        Public Width As Integer
        '直前の命令
        Public BeforeCommand As String
        ' 縦線描画の範囲指定
        Public AndStart() As System.Drawing.Point

        Public AndStartIndex As Integer
        Public ANDLDL_ORLDL_Flag As Boolean

        'PUSH命令コマンドストレージ
        '(０スタートのため 1 - PushCount)
        Public PushBuffer() As System.Drawing.Point
        Public PushCount As Integer

        '１行分データ
        Public LineData As IList(Of TextRecord)
        '全体データ
        Public AllData As ArrayList
        Public EndOfCircuit As Boolean

        ''' <summary>
        ''' Resets the cursor for a circuit beginning at row start. With start 0 the whole run
        ''' restarts and Line and AllData are cleared. A nonzero start keeps Line and AllData, so
        ''' reading carries on into the next circuit. ColumnMax is never reset here.
        ''' </summary>
        Public Sub Clear(ByVal start As Integer)
            StartOfCircuit = True
            CircitStartRow = start
            Column = 0
            Row = start
            RowMax = 0
            If start.Equals(0) Then
                Line = 0
            End If
            StartRow = start
            SecondInRow = start
            ' Must come after the Column and StartRow assignments, because ItemClear and
            ' AndStartClear seed slot 0 from them, giving (0, start).
            ItemClear()
            RowBuffer = start
            Width = 0
            BeforeCommand = String.Empty
            AndStartClear()

            ANDLDL_ORLDL_Flag = False
            PushBuffer = Array.CreateInstance(GetType(System.Drawing.Point), 15)
            PushCount = 0
            LineData = New List(Of TextRecord)
            If start.Equals(0) Then
                AllData = Nothing
            End If
            EndOfCircuit = False
        End Sub
        Public Sub ItemClear()
            ItemIndex = 0
            Item = Array.CreateInstance(GetType(System.Drawing.Point), 10)
            Item(ItemIndex).X = Column
            Item(ItemIndex).Y = StartRow
        End Sub

        Public Sub AndStartClear()
            AndStartIndex = 0
            AndStart = Array.CreateInstance(GetType(System.Drawing.Point), 10)
            AndStart(AndStartIndex).X = Column
            AndStart(AndStartIndex).Y = StartRow
        End Sub

        ''' <summary>
        ''' 現在行 -> 行数Max
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub UpdateRowMax()
            ' RowMax only grows, and the limit is relative to SecondInRow. With SecondInRow 0, a
            ' Row of 15 throws; with SecondInRow 20, the limit becomes 35. The stacks are updated
            ' even when RowMax is unchanged.
            If Row > RowMax Then
                RowMax = Row
                If RowMax >= 15 + SecondInRow Then
                    Throw New Exception(My.Resources.MSG_N_ROW_OVER)
                End If
            End If
            UpdatePushBuffer()
            AndStart_Update_Row()
        End Sub

        ''' <summary>
        ''' 現在列 -> 列数Max
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub UpdateColumnMax()
            ' Columns 0 to 10 are allowed, and reaching 11 throws. Item(0).X also tracks the
            ' widest column reached, under the same limit.
            If Column > ColumnMax Then
                ColumnMax = Column
                If ColumnMax >= 11 Then
                    Throw New Exception(My.Resources.MSG_N_COLUMN_OVER)
                End If
            End If
            If Column > Item(0).X Then
                Item(0).X = Column
                If Item(0).X >= 11 Then
                    Throw New Exception(My.Resources.MSG_N_COLUMN_OVER)
                End If
            End If
        End Sub

        Public Sub UpdatePushBuffer()
            Dim i As Integer
            i = PushCount
            While i > 0
                i -= 1
                ' Only saved points above the current row move down one. With Row 3, a point at Y
                ' 1 becomes Y 2 and one at Y 3 stays.
                If PushBuffer(i).Y < Row Then
                    '下段にシフト
                    PushBuffer(i).Y += 1
                End If
            End While
        End Sub

        '前に処理した命令で使われた最も大きい実行行を「Row」に変え
        'たとき、Rowより小さいAndStartの実行行を「Row」値に変える。
        'AndStart(配列)の最初に使われてスタックされた行数(初期値はCircuitStartRow)
        'を「Row」値に変える
        Public Sub AndStart_Update_Row()
            Dim i As Integer
            ' Raises every stacked Y below Row up to Row, from AndStartIndex down to slot 0.
            For i = AndStartIndex To 0 Step -1
                If AndStart(i).Y < Row Then
                    AndStart(i).Y = Row
                End If
            Next
        End Sub

        ''' <summary>
        ''' LineDataに次のデータを追加し、Lineを1歩進めます
        ''' </summary>
        ''' <param name="nextElement">追加するデータ</param>
        ''' <returns>True:データを追加 False:追加せず、Lineは前進しない</returns>
        ''' <remarks></remarks>
        Public Function GetNextCommand(ByRef nextElement As IList(Of TextRecord)) As Boolean
            Dim ret As Boolean = False
            ' Stops one record short of the end, so the last entry of AllData is never appended.
            ' For sections built by GetSplitInOutData, that entry is the marker command that
            ' closed the section. AllData must be set before this is called.
            If Line < AllData.Count - 1 Then
                If nextElement Is Nothing Then
                    nextElement = New List(Of TextRecord)
                End If
                ' Appends rather than replaces, so records pile up until the caller gives LineData
                ' a new list.
                nextElement.Add(CType(AllData(Line), TextRecord))
                Line += 1
                ret = True
            End If
            Return ret
        End Function
    End Structure

    Public Structure TextRecord
        Public Command As String
        Public Register As String
    End Structure
End Class
