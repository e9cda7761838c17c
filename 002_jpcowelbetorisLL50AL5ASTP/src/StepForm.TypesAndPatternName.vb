' Holds StepForm's grid index enums, the time-event and pattern-info structures, and the handling
' for the pattern-name text box. Name length is counted in bytes: one per half-width character,
' two per full-width character and none for control characters. KeyPress rejects a key that would
' push the text past PTN_PNAME_MAXBYTE, and TextChanged trims overflow that arrives another way by
' dropping characters from the end. On Validating, a modified name goes to checkPatternName, which
' writes it to the host for the current pattern or shows an error and reads the stored value back.
Imports System.ComponentModel
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class StepForm
    Inherits System.Windows.Forms.Form

    Public Enum DataGridViewSTATCol As Integer
        COL_NAME = 0
        COL_VALUE = 1
        COL_UNIT = 2
        OCL_DATA = 3
    End Enum

    Public Enum DataGridViewSEGRow As Integer
        ROW_GRAPH = 0
        ROW_PV1 = 1
    End Enum

    Public Enum DataGridViewSEGCol As Integer
        COL_NAME = 0
        COL_UNIT = 1
        COL_VALUE = 2
    End Enum

    Public Structure strTimeEvent
        Public sinStartTime As Single
        Public sinEndTime As Single
    End Structure

#Region "Variable"

    Friend Structure PatternInfo
        Public MaxPattern As Integer                 '最大パターン数
        Public MaxSegument As Integer                 '各パターンの最大セグメント数
        Public PTN_USE() As Boolean                    'パターンの使用状況 (未使用/使用中)
        Public CurrentPattern As Integer                 '現在のパターン番号
        Public CurrentSegment As Integer                 '現在のセグメント番号（初期値は０）
        Public PTN_USE_SEG As Integer                 'パターンが使用するセグメント数
        Public MaxPVE As Integer                 '目標設定値の最大数

        Public PROG_SEGT As Integer                 'セグメント内の時間設定最大数
        Public MaxSegumentByOnePattern As Integer                 '１パターン当たりの最大セグメント数 
        Public PRG_PTN2_TRA As Integer                 'パターン間の遷移最大数

        Public AddSEG As Boolean
    End Structure

#End Region



#Region "編集系処理"

    '全画面で使用するため関数を作成し呼び出しへ変更 2006.08.22
    Private Function CutExtraString(ByVal value As String, ByVal extra As Integer) As String
        ' Walks backward from the end, charging each character 1 or 2 bytes against extra and
        ' dropping it while cnt stays at zero or above. A full-width character that would
        ' overshoot by one byte is dropped too. Control characters are always kept, and with extra
        ' <= 0 the text comes back unchanged. Example: "abあ" with extra 1 drops あ (cnt -1,
        ' full-width) and returns "ab".
        Dim strResult = String.Empty
        Dim cnt = extra
        For i = value.Length - 1 To 0 Step -1
            If Char.IsControl(value, i) Then
            Else
                Dim isHankaku = False
                If StringCheck.IsHankaku(value.Substring(i, 1)) Then
                    cnt -= 1
                    isHankaku = True
                Else
                    cnt -= 2
                    isHankaku = False
                End If
                If extra > 0 Then
                    If cnt >= 0 Then Continue For
                    If cnt.Equals(-1) AndAlso isHankaku = False Then Continue For
                End If
            End If
            strResult = value.Substring(i, 1) + strResult
        Next
        Return strResult
    End Function

    '全画面で使用するため関数を作成し呼び出しへ変更 2006.08.22
    Private Function ExtraByte(ByVal value As String, ByVal max As Integer) As Integer
        ' The result is how many bytes the text exceeds max by, and zero or negative means it
        ' fits. Example: "aあ" with max 2 counts 3 and returns 1.
        Dim byteCount = 0
        For i = 0 To value.Length - 1
            If Char.IsControl(value, i) Then
            ElseIf StringCheck.IsHankaku(value.Substring(i, 1)) Then
                byteCount += 1
            Else
                byteCount += 2
            End If
        Next
        Return byteCount - max
    End Function

#End Region

#Region "Validated、TextChanged"

    'パターン名称
    Private Sub txtPatternName_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPatternName.Enter
        CType(sender, System.Windows.Forms.TextBox).SelectAll()
        ' Entering selects all, but the click that gave focus would then place the caret. This
        ' flag lets that first MouseDown select everything again, and Leave clears it so later
        ' clicks position the caret normally.
        _ptnNameFirstMouseDown = True
    End Sub
    Private Sub txtPatternName_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtPatternName.MouseDown
        If _ptnNameFirstMouseDown Then
            CType(sender, System.Windows.Forms.TextBox).SelectAll()
            _ptnNameFirstMouseDown = False
        End If
    End Sub
    Private Sub txtPatternName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPatternName.Leave
        _ptnNameFirstMouseDown = False
    End Sub

    Private Sub txtPatternName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPatternName.KeyPress
        Dim str As String = CType(sender, TextBox).Text
        Dim length As Integer = CType(sender, TextBox).SelectionLength
        Dim selStart As Integer = CType(sender, TextBox).SelectionStart
        ' Rebuilds the text as it would be after the key replaces the selection. Appending the key
        ' at the end instead of at selStart still gives the same byte count.
        str = str.Substring(0, selStart) & str.Substring(selStart + length)
        str = str & e.KeyChar.ToString
        ' Backspace is always let through so that an over-long text can still be shortened.
        If ExtraByte(str, PTN_PNAME_MAXBYTE) > 0 AndAlso e.KeyChar <> vbBack Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtPatternName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPatternName.Validating
        ' Only edited text is checked. Clearing Modified on success stops the same value being
        ' written again on the next focus change, and Cancel keeps focus in the box.
        If txtPatternName.Modified Then
            If checkPatternName() = False Then
                e.Cancel = True
            Else
                txtPatternName.Modified = False
            End If
        End If
    End Sub

    Friend Function checkPatternName() As Boolean
        Dim result As Boolean = False
        Dim pno As Integer = 0
        Dim strDummy = ""
        '====================================================================
        'パラメータ管理Noの取得
        '-------------------------------------------------------------------- 
        _myOwner.Host.PAR_GetParameterNoByName("PNO_PTN_PNAME", pno, PARA_VER, IL5A_Host.DLLType.NONE)

        '20バイト以内なら更新
        If StringCheck.GetByteCount(txtPatternName.Text) <= PTN_PNAME_MAXBYTE Then
            ' Stores the name for the current pattern, and returning True lets Validating accept
            ' the edit.
            _myOwner.Host.PTN_SetParameter(pno, txtPatternName.Text, PARA_VER, 0, _ptnInfo.CurrentPattern, 1)
            result = True

            '20バイトを超えるならエラーとし、ドキュメントから値を取得
        Else
            _myOwner.Host.NeptuneMsgBox(My.Resources.MSG_E_INPUT, MsgBoxStyle.Exclamation)
            ' Reads the stored name back, with the box's Text passed as the output argument.
            _myOwner.Host.PTN_GetParameter(pno, txtPatternName.Text, PARA_VER, IL5A_Host.DLLType.NONE, _ptnInfo.CurrentPattern, 1)
            result = False
        End If
        Return result
    End Function

    Private Sub txtPatternName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPatternName.TextChanged
        Dim str As String = CType(sender, TextBox).Text
        ' Catches overflow that KeyPress cannot see, such as pasted text. The caret position is
        ' restored but clamped to the shortened length.
        Dim extraCnt As Integer = ExtraByte(str, PTN_PNAME_MAXBYTE)
        If extraCnt > 0 Then
            Dim selStart As Integer = CType(sender, TextBox).SelectionStart
            CType(sender, TextBox).Text = CutExtraString(str, extraCnt)
            CType(sender, TextBox).SelectionStart = Math.Min(selStart, CType(sender, TextBox).Text.Length)
        End If
    End Sub

#End Region

End Class
