Imports jp.co.welbetor.[is].LL50A.L5A_MNG

''' <summary>
''' レジスタ1点の値を入力する画面(モーダル)。現在値を受け取るまで入力できない。
''' 入力値はレジスタの上下限(小数点位置で換算)と照らし、範囲内なら所有者(RegisterTuning)の
''' GetDataFromDataSet へ渡して書き込ませる。範囲外は受け付けない。
''' </summary>
Public Class DataSetWindow
    Inherits System.Windows.Forms.Form

    Private ReadOnly LabelRegister As New Label
    Private ReadOnly LabelRange As New Label
    Private ReadOnly LabelCardinal As New Label
    Private ReadOnly TextBoxValue As New TextBox
    Private ReadOnly ComboBoxValue As New ComboBox
    Private ReadOnly ButtonOK As New Button
    Private ReadOnly ButtonCancel As New Button

    ''' <summary>
    ''' Starts as a new instance, so GetLimit can read pNo even before SetRegsterInfo is assigned.
    ''' </summary>
    Private _registerInfo As New IL5A_Host.DRegisterInfo
    ''' <summary>
    ''' Stays Nothing until ComboString is set. SetRegisterData searches it only while ComboBoxValue
    ''' is visible, which needs at least one item, so that search never gets Nothing.
    ''' </summary>
    Private _comboString() As IL5A_Host.SelectionItem
    ''' <summary>
    ''' IsHex compares this with the ShowMode_16 text; an empty string or any other text means
    ''' decimal input.
    ''' </summary>
    Private _cardinal As String = String.Empty

    ''' <summary>レジスタの型</summary>
    Public Property SetRegsterType As IL5A_Host.TE_PARA_TYPE
    ''' <summary>固定レジスタの一覧から開いたか</summary>
    Public Property OpenKoteiRegister As Boolean
    ''' <summary>レジスタの通信情報(小数点位置、浮動小数点か)</summary>
    Public Property AdrList As IL5A_Host.CommList
    ''' <summary>表示変換(属性のビット3-7)。0 は変換なし</summary>
    Public Property SetspecialValue As Integer

    ''' <summary>
    ''' The layout is built in code. TextBoxValue and ComboBoxValue share the same bounds, and
    ''' ComboString keeps exactly one of them visible, so later code picks the input path by
    ''' ComboBoxValue.Visible.
    ''' </summary>
    Public Sub New()
        Me.Text = My.Resources.DataSetTitle
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(300, 130)
        LabelRegister.SetBounds(12, 10, 276, 18)
        LabelRange.SetBounds(12, 64, 276, 18)
        LabelCardinal.SetBounds(200, 38, 88, 18)
        TextBoxValue.SetBounds(12, 36, 180, 20)
        TextBoxValue.TextAlign = HorizontalAlignment.Right
        ComboBoxValue.SetBounds(12, 36, 180, 20)
        ComboBoxValue.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBoxValue.Visible = False
        ButtonOK.SetBounds(132, 94, 75, 24)
        ButtonOK.Text = My.Resources.DataSetOK
        ButtonCancel.SetBounds(213, 94, 75, 24)
        ButtonCancel.Text = My.Resources.DataSetCancel
        ' Only Cancel carries a DialogResult. OK closes the dialog only when ButtonOK_Click sets
        ' DialogResult after the input passes its checks.
        ButtonCancel.DialogResult = DialogResult.Cancel
        Me.AcceptButton = ButtonOK
        Me.CancelButton = ButtonCancel
        Me.Controls.AddRange(New Control() {LabelRegister, TextBoxValue, ComboBoxValue, LabelCardinal, LabelRange, ButtonOK, ButtonCancel})
        AddHandler ButtonOK.Click, AddressOf ButtonOK_Click
        ChangeEnabled(False)
    End Sub

    Private ReadOnly Property MyOwner As RegisterTuning
        Get
            ' This is Nothing when the form has no RegisterTuning owner; GetLimit and OnFormClosed
            ' check for that.
            Return TryCast(Me.Owner, RegisterTuning)
        End Get
    End Property

    ''' <summary>表示形式(ステータスバーの 10進 / 16進 の表示)</summary>
    Public WriteOnly Property SetCardinal As String
        Set(ByVal value As String)
            _cardinal = value
            LabelCardinal.Text = value
        End Set
    End Property

    ''' <summary>レジスタの情報(記号、名称、パラメータ番号)</summary>
    Public Property SetRegsterInfo As IL5A_Host.DRegisterInfo
        Get
            Return _registerInfo
        End Get
        Set(ByVal value As IL5A_Host.DRegisterInfo)
            _registerInfo = value
            LabelRegister.Text = value.sDRegMark & "  " & value.sDRegName
        End Set
    End Property

    ''' <summary>選択肢(選択型のレジスタ)</summary>
    Public Property ComboString As IL5A_Host.SelectionItem()
        Get
            Return _comboString
        End Get
        Set(ByVal value As IL5A_Host.SelectionItem())
            _comboString = value
            ComboBoxValue.Items.Clear()
            If value IsNot Nothing Then
                For Each item As IL5A_Host.SelectionItem In value
                    ComboBoxValue.Items.Add(item.Item)
                Next
            End If
            ComboBoxValue.Visible = ComboBoxValue.Items.Count > 0
            TextBoxValue.Visible = Not ComboBoxValue.Visible
        End Set
    End Property

    ''' <summary>
    ''' 読んだ現在値(選択型は選択肢の値か名称)。空は値が無い(読めなかった)ことを表し、入力できない。
    ''' </summary>
    Public WriteOnly Property SetRegisterData As String
        Set(ByVal value As String)
            ' An empty value clears the text and locks input, and the range label keeps whatever
            ' it showed before.
            If String.IsNullOrEmpty(value) Then
                TextBoxValue.Text = String.Empty
                ChangeEnabled(False)
                Exit Property
            End If
            If ComboBoxValue.Visible Then
                Dim number As Integer
                Dim index As Integer = -1
                ' A numeric value selects the item with the same Value, e.g. "2" picks the item
                ' whose Value is 2. Non-numeric text, or a number with no match, is looked up as
                ' item text.
                If Integer.TryParse(value, number) Then index = Array.FindIndex(_comboString, Function(s) s.Value = number)
                If index >= 0 Then ComboBoxValue.SelectedIndex = index Else ComboBoxValue.SelectedItem = value
            Else
                TextBoxValue.Text = value
            End If
            ' The range is filled before input is enabled. For decimal display ShowRange reads
            ' AdrList.DP, so AdrList must already be set.
            ShowRange()
            ChangeEnabled(True)
        End Set
    End Property

    ''' <summary>入力を(再び)受け付ける</summary>
    Public Sub ChangeEnabled()
        ChangeEnabled(True)
    End Sub

    Private Sub ChangeEnabled(ByVal enabled As Boolean)
        TextBoxValue.Enabled = enabled
        ComboBoxValue.Enabled = enabled
        ButtonOK.Enabled = enabled
    End Sub

    Private ReadOnly Property IsHex As Boolean
        Get
            Return _cardinal = My.Resources.ShowMode_16
        End Get
    End Property

    ''' <summary>上下限(レジスタ値)。無ければ False</summary>
    Private Function GetLimit(ByRef upper As Double, ByRef lower As Double) As Boolean
        If MyOwner Is Nothing Then Return False
        ' The host supplies the limits for this pNo and the owner's USE_PARA_VER as raw register
        ' values, before any decimal-point scaling.
        If Not MyOwner.MyOwner.Host.PAR_GetLimitValue(_registerInfo.pNo, upper, lower, MyOwner.USE_PARA_VER) Then Return False
        ' An upper limit below the lower one counts as no limit, so no range is shown and
        ' ButtonOK_Click skips the range check.
        Return upper >= lower
    End Function

    Private Sub ShowRange()
        Dim upper, lower As Double
        If ComboBoxValue.Visible OrElse Not GetLimit(upper, lower) Then
            LabelRange.Text = String.Empty
        ElseIf IsHex Then
            ' Hex shows whole register values, e.g. lower 0 and upper 255 give 0x0 and 0xFF.
            LabelRange.Text = My.Resources.DataSetRange.Replace("@MIN@", "0x" & Hex(CInt(lower))).Replace("@MAX@", "0x" & Hex(CInt(upper)))
        Else
            ' Decimal display passes the raw limits and AdrList.DP through SetDataFromDP, the same
            ' DP that ToRegisterValue uses to scale input.
            LabelRange.Text = My.Resources.DataSetRange.Replace("@MIN@", LL50ACommon.SetDataFromDP(lower.ToString, AdrList.DP)).Replace("@MAX@", LL50ACommon.SetDataFromDP(upper.ToString, AdrList.DP))
        End If
    End Sub

    ''' <summary>
    ''' 入力値をレジスタ値にする。10進は小数点位置をかけ、16進("0x" は省略可)はそのまま整数にする。
    ''' 数値でなければ False。
    ''' </summary>
    Public Shared Function ToRegisterValue(ByVal text As String, ByVal hexFormat As Boolean, ByVal dp As Integer, ByRef value As Double) As Boolean
        text = text.Trim()
        If hexFormat Then
            ' NumberStyles.HexNumber accepts neither a prefix nor a sign, so the optional "0x" is
            ' removed first.
            If text.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then text = text.Substring(2)
            Dim n As Integer
            If Not Integer.TryParse(text, Globalization.NumberStyles.HexNumber, Nothing, n) Then Return False
            ' The value is read as 16-bit two's complement: "FFFF" parses to 65535 and becomes -1,
            ' "8000" becomes -32768, and "7FFF" stays 32767. Values above FFFF are kept as parsed.
            value = If(n > &H7FFF AndAlso n <= &HFFFF, n - &H10000, n)
            Return True
        End If
        Dim d As Double
        If Not Double.TryParse(text, d) Then Return False
        ' The value is scaled by 10^dp and rounded half to even, e.g. "12.3" with dp 1 gives 123,
        ' and "1.25" with dp 1 gives 12.5, which rounds to 12. Double.TryParse follows the current
        ' culture.
        value = Math.Round(d * Math.Pow(10, dp))
        Return True
    End Function

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim result As String
        If ComboBoxValue.Visible Then
            ' With no selection the click does nothing and the dialog stays open.
            If ComboBoxValue.SelectedIndex < 0 Then Exit Sub
            result = ComboBoxValue.SelectedItem.ToString
        Else
            result = TextBoxValue.Text
            ' A nonzero display conversion goes through the owner's GetBeforeValue first, and its
            ' return value is what gets parsed and range-checked.
            If SetspecialValue <> 0 Then result = MyOwner.GetBeforeValue(SetspecialValue, result)
            ' Floating-point registers skip parsing and the range check and pass the text on
            ' unchanged.
            If Not AdrList.IsFloat Then
                Dim value, upper, lower As Double
                If Not ToRegisterValue(result, IsHex, AdrList.DP, value) Then
                    MyOwner.MyOwner.NeptuneMsgBox(My.Resources.MSG_N_INPUTERR, MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                ' Without usable limits, any value that parses is accepted.
                If GetLimit(upper, lower) AndAlso (value < lower OrElse value > upper) Then
                    MyOwner.MyOwner.NeptuneMsgBox(My.Resources.MSG_N_INPUTERR, MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                ' 16進の入力は整数(レジスタ値)で渡す
                If IsHex Then result = value.ToString
            End If
        End If
        ' Decimal input is passed on as typed, not as the scaled register value; only hex input
        ' was replaced above. Input is locked before the hand-off, so OK cannot be pressed again
        ' in the meantime.
        ChangeEnabled(False)
        MyOwner.GetDataFromDataSet = result
        Me.DialogResult = DialogResult.OK
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        ' This runs on every close, whether by OK, Cancel or the window frame, and clears the
        ' owner's DataSetWindowIsRun flag.
        If MyOwner IsNot Nothing Then MyOwner.DataSetWindowIsRun = False
        MyBase.OnFormClosed(e)
    End Sub

End Class
