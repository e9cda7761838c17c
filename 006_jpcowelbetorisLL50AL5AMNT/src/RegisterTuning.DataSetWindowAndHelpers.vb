' Builds the modal data-set dialog for a clicked register cell and handles the read requests
' around it. It also formats register values for display and works out control type and
' valve-control visibility. Further helpers build CSV header and trend metadata and put combo
' boxes back after failed requests. The `_CommExecType` slots are shared state: slot 0 is searched
' for window-open registers, 3 and 4 hold the fixed and variable register lists, 5 and 6 are
' one-shot lists, and slot 2 is the cyclic list. `DataSetWindowRun` fills 5 and 6 from 3 or 4,
' shows the dialog, then rebuilds 2 from slot 1's first `CommCycleCommandCount` entries plus slots
' 3 and 4, and submits it again. `commReturn_Err` relies on `PreData`, `TuningData`, `TrendData`,
' `DataCount` and `CommCount`, which are kept elsewhere in the class.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports jp.co.welbetor.[is].LL50A.L5A_MNT
Imports System.Math

Partial Public Class RegisterTuning
    Inherits System.Windows.Forms.Form

#Region "グリッドセル値変更イベント"

    ''' <summary>
    ''' 変動データの値
    ''' </summary>
    ''' <param name="Col"></param>
    ''' <param name="Row"></param>
    ''' <param name="Grid"></param>
    ''' <remarks></remarks>
    Public Sub DataSetWindowRun(ByVal Col As Integer, ByVal Row As Integer, ByVal Grid As DataGridView)
        'ウインドウが開かれていなければ
        If DataSetWindowIsRun = False Then
            ' Set before anything else so that further calls while the dialog is in use return
            ' without doing anything; nothing in this method clears it again.
            DataSetWindowIsRun = True
            _DataSetWindow = New DataSetWindow
            _DataSetWindow.Owner = CType(Me, Form)
            ' Cleared before the read request so the dialog starts with no value; it stays empty
            ' if the request below is refused.
            _DataSetWindow.SetRegisterData = String.Empty
            _DataSetWindow.SetCardinal = Me.ToolStripStatusLabelShowMode.Text

            ' The grid decides which register table is used. The cell to the left of the clicked
            ' one (`Col - 1`) holds the table index in its `Tag`. For example, clicking column 2
            ' reads the `Tag` of column 1 in the same row, so `Col` must be at least 1.
            If Grid.Equals(DataGridView_Kahen) Then
                _DataSetWindow.SetRegsterType = RegisterData_Move(CInt(Grid(Col - 1, Row).Tag)).DataType
                _DataSetWindow.SetRegsterInfo = RegisterData_Move(CInt(Grid(Col - 1, Row).Tag)).DRegInfo
                _DataSetWindow.ComboString = RegisterData_Move(CInt(Grid(Col - 1, Row).Tag)).Param(0).SelectionItems
                _DataSetWindow.OpenKoteiRegister = False
                Dim ii As Integer
                'アドレスリストを検索する
                For ii = 0 To _CommExecType(4)._CommMode(0).AdrList.Length - 1
                    ' Matches on `KeyName`, and the first entry that matches is the one used.
                    If (_CommExecType(4)._CommMode(0).AdrList(ii).KeyName.Equals(RegisterData_Move(CInt(Grid(Col - 1, Row).Tag)).DRegInfo.KeyName)) Then
                        '取得出来たとき
                        If _CommExecType(4)._CommMode(0).AdrList(ii).IsFloat Then
                            ReDim _CommExecType(5)._CommMode(0).AdrList(1)
                            _CommExecType(5)._CommMode(0).AdrList(0) = _CommExecType(4)._CommMode(0).AdrList(ii)
                            _CommExecType(5)._CommMode(0).AdrList(1) = _CommExecType(4)._CommMode(0).AdrList(ii + 1)
                        Else
                            ReDim _CommExecType(5)._CommMode(0).AdrList(0)
                            _CommExecType(5)._CommMode(0).AdrList(0) = _CommExecType(4)._CommMode(0).AdrList(ii)
                        End If
                        ' Slot 6 gets only the first entry of the one-shot list and is not resized
                        ' here, so it must already hold at least one element.
                        _CommExecType(6)._CommMode(0).AdrList(0) = _CommExecType(5)._CommMode(0).AdrList(0)
                        '絶対アドレス
                        _DataSetWindow.AdrList = _CommExecType(4)._CommMode(0).AdrList(ii)
                        Exit For
                    End If
                Next
                '通信処理
                CommRequest = MyOwner.Host.GetCommunicationRequestCommand(_CommExecType(5), 1)
                If MyOwner.CommRequested(CommRequest) = False Then
                    _DataSetWindow.SetRegisterData = String.Empty
                End If
            Else
                _DataSetWindow.SetRegsterType = RegisterData_Kotei(CInt(Grid(Col - 1, Row).Tag)).DataType
                _DataSetWindow.SetRegsterInfo = RegisterData_Kotei(CInt(Grid(Col - 1, Row).Tag)).DRegInfo
                _DataSetWindow.ComboString = RegisterData_Kotei(CInt(Grid(Col - 1, Row).Tag)).Param(0).SelectionItems
                ' The fixed-register branch mirrors the variable one, except that it always copies
                ' a single address entry and gives slot 6 that same entry.
                _DataSetWindow.OpenKoteiRegister = True
                Dim ii As Integer
                'アドレスリストを検索する
                For ii = 0 To _CommExecType(3)._CommMode(0).AdrList.Length - 1
                    If (_CommExecType(3)._CommMode(0).AdrList(ii).KeyName.Equals(RegisterData_Kotei(CInt(Grid(Col - 1, Row).Tag)).DRegInfo.KeyName)) Then
                        ReDim _CommExecType(5)._CommMode(0).AdrList(0)


                        _CommExecType(5)._CommMode(0).AdrList(0) = _CommExecType(3)._CommMode(0).AdrList(ii)
                        _CommExecType(6)._CommMode(0).AdrList(0) = _CommExecType(3)._CommMode(0).AdrList(ii)

                        '絶対アドレス
                        _DataSetWindow.AdrList = _CommExecType(3)._CommMode(0).AdrList(ii)
                        Exit For
                    End If
                Next
                '通信処理
                CommRequest = MyOwner.Host.GetCommunicationRequestCommand(_CommExecType(5), 1)
                If MyOwner.CommRequested(CommRequest) = False Then
                    _DataSetWindow.SetRegisterData = String.Empty
                End If
            End If
            ' `ShowDialog` blocks until the dialog closes, so the cyclic list below is rebuilt
            ' only after the user has finished with the dialog.
            _DataSetWindow.ShowDialog()
            ' Slot 2 first takes slot 1's array reference. `ReDim Preserve` then makes a new,
            ' cut-down array, so slot 1 itself is not shortened. With `CommCycleCommandCount` =
            ' 10, this leaves indices 0–9 in slot 2.
            _CommExecType(2)._CommMode(0).AdrList = _CommExecType(1)._CommMode(0).AdrList
            ReDim Preserve _CommExecType(2)._CommMode(0).AdrList(0 To CommCycleCommandCount - 1)
            '固定レジスタ
            If RegisterDataKoteiCount > 0 Then
                ' Fixed registers are appended starting at offset `CommCycleCommandCount`. For
                ' example, with 10 cycle commands and 4 fixed entries, they fill indices 10–13.
                ReDim Preserve _CommExecType(2)._CommMode(0).AdrList(0 To CommCycleCommandCount + _CommExecType(3)._CommMode(0).AdrList.Length - 1)
                Array.ConstrainedCopy(_CommExecType(3)._CommMode(0).AdrList, 0, _CommExecType(2)._CommMode(0).AdrList, CommCycleCommandCount, _CommExecType(3)._CommMode(0).AdrList.Length)
            End If
            '可変レジスタ
            If RegisterDataMoveCount > 0 Then
                ' Variable registers go after the fixed block, and the size always counts slot 3's
                ' length. Continuing the example with 6 variable entries, they fill 14–19, for 20
                ' entries in total.
                ReDim Preserve _CommExecType(2)._CommMode(0).AdrList(0 To CommCycleCommandCount + _CommExecType(3)._CommMode(0).AdrList.Length + _CommExecType(4)._CommMode(0).AdrList.Length - 1)
                Array.ConstrainedCopy(_CommExecType(4)._CommMode(0).AdrList, 0, _CommExecType(2)._CommMode(0).AdrList, CommCycleCommandCount + _CommExecType(3)._CommMode(0).AdrList.Length, _CommExecType(4)._CommMode(0).AdrList.Length)
            End If
            '通信処理
            CommRequest = MyOwner.Host.GetCommunicationRequestCommand(_CommExecType(2), 1)
            MyOwner.CommRequested(CommRequest)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' データをフォーマットする(0000E+X00)
    ''' </summary>
    ''' <param name="sValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetFloatString(ByVal sValue As String) As String


        ' Text without an "E" is returned exactly as given, so plain integers and fixed-point
        ' values pass through untouched.
        If InStr(sValue, "E") = 0 Then
            Return sValue
        Else
            Dim d As Decimal
            Dim sSplit() As String
            Dim sign As Integer
            ' Splits the text into the mantissa and the exponent text; anything after a second "E"
            ' is dropped.
            sSplit = Split(sValue, "E")

            ' The mantissa is converted to `Decimal` using the current culture; text that is not a
            ' number throws an exception here.
            d = CType(sSplit(0), Decimal)

            sign = 0
            ' A minus sign in the exponent costs one more digit of the mantissa, on top of the
            ' exponent's own length.
            If InStr(sSplit(1), "-") <> 0 Then
                sign += 1
            End If

            ' Keeps the whole string within about seven characters: decimals = 7 − (exponent
            ' length + 2 + sign). For "1.23456789E+05" the exponent "+05" has length 3, giving 2
            ' decimals and "1.23E+05"; for "E-05" the sign adds 1, giving 1 decimal.
            ' `Decimal.Round` needs 0–28 decimals, so exponent parts up to five characters fit.
            sSplit(0) = Decimal.Round(d, 7 - (sSplit(1).Length + 2 + sign), MidpointRounding.AwayFromZero).ToString()

            Return sSplit(0) & "E" & sSplit(1)
        End If

    End Function

    ''' <summary>
    ''' 低位2桁のデータをカットする
    ''' </summary>
    ''' <param name="DP"></param>
    ''' <param name="FData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetDataFormatDPData(ByVal DP As Integer, ByVal FData As String) As String
        Dim Buff As Double
        ' Scales the value by 10 to the power `DP` (`Pow` comes from the `System.Math` import),
        ' and "F0" rounds to a whole number. For example, "1.5" with `DP` 1 gives "15". The input
        ' is parsed with the current culture.
        Buff = CType(FData, Double) * Pow(10, DP)
        Return Buff.ToString("F0")
    End Function

    ''' <summary>
    ''' Model,Codeの設定
    ''' </summary>
    ''' <param name="Model"></param>
    ''' <param name="Code"></param>
    ''' <remarks></remarks>
    Public Sub SetModelAndCode(ByVal Model As String, ByVal Code As String)
        ' The two values are joined with no separator between them.
        LabelModel.Text = Model & Code
    End Sub

    ''' <summary>
    ''' 表示器の印刷を行う
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CopyClipboadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyClipboadToolStripMenuItem.Click
        ' Only the first trend-time label is raised before the capture; labels 2 to 7 are raised
        ' after the clipboard copy.
        LabelTrendTime1.BringToFront()

        PrintForm1.Form = Me
        PrintForm1.PrinterSettings.DefaultPageSettings.Landscape = True
        ' The bitmap from `SaveControlImage` is placed on the clipboard; the `PrintForm` component
        ' is used only to pass along the form reference.
        Clipboard.SetDataObject(SaveControlImage(PrintForm1))
        PrintForm1.Dispose()

        LabelTrendTime2.BringToFront()
        LabelTrendTime3.BringToFront()
        LabelTrendTime4.BringToFront()
        LabelTrendTime5.BringToFront()
        LabelTrendTime6.BringToFront()
        LabelTrendTime7.BringToFront()
    End Sub
    Private Function SaveControlImage(ByVal c As Microsoft.VisualBasic.PowerPacks.Printing.PrintForm) As Bitmap
        ' Sized to the form's outer `Width` and `Height`, so the image matches the window as it
        ' appears on screen.
        Dim bmp As New Bitmap(c.Form.Width, c.Form.Height)
        ' The bitmap takes the whole window at its outer size, borders and title bar included, as
        ' the screen shows it once repainted (Mono's DrawToBitmap paints no child controls); a part
        ' off the screen stays blank.
        c.Form.Refresh()
        ' `DoEvents` lets the pending paint messages from `Refresh` run before the screen is
        ' copied; otherwise stale pixels could be captured.
        Application.DoEvents()
        ' A top-level form's `Location` is already in screen coordinates. A form inside a parent
        ' is converted through the parent's `PointToScreen`.
        Dim origin As Point = If(c.Form.Parent Is Nothing, c.Form.Location, c.Form.Parent.PointToScreen(c.Form.Location))
        ' Limits the capture to the screen that shows the form. For example, a form at (−100, 50)
        ' sized 800×600 on a 1920×1080 screen gives a shown area of (0, 50) with size 700×600.
        Dim shown As Rectangle = Rectangle.Intersect(New Rectangle(origin, bmp.Size), Screen.FromControl(c.Form).Bounds)
        Using g As Graphics = Graphics.FromImage(bmp)
            ' The target point is the shown area's location minus the origin. In the example, the
            ' copy lands at (100, 0) in the bitmap, leaving the left 100 columns blank.
            If Not shown.IsEmpty Then g.CopyFromScreen(shown.Location, shown.Location - New Size(origin), shown.Size)
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' 数値表示モードの選択
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FormatToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FormatDecimalToolStripMenuItem.Click, FormatHexToolStripMenuItem.Click
        ' Both the decimal and hex menu items are routed here, and `sender` tells which one was
        ' clicked.
        Dim TSMI As ToolStripMenuItem = sender
        ' Clicking an unchecked item only checks it and returns, without changing the other item
        ' or the mode text.
        If TSMI.Checked = False Then
            '選択
            TSMI.Checked = True
            Exit Sub
        Else
            '解除
            If CInt(TSMI.Tag) = 0 Then
                '16進表示の選択解除
                Me.FormatHexToolStripMenuItem.Checked = Not TSMI.Checked
            Else
                '10進表示の選択解除
                Me.FormatDecimalToolStripMenuItem.Checked = Not TSMI.Checked
            End If
        End If

        ' The status-label text set here is also passed to the data-set dialog as `SetCardinal`
        ' when `DataSetWindowRun` opens it.
        If Me.FormatHexToolStripMenuItem.Checked Then
            ToolStripStatusLabelShowMode.Text = My.Resources.ShowMode_16
        Else
            ToolStripStatusLabelShowMode.Text = My.Resources.ShowMode_10
        End If

        ' Redraws the monitored values so they are shown in the newly chosen mode.
        UpdateRegisterMonitor(MonitorCommTypes.CommCycle)

    End Sub

    ''' <summary>
    ''' コントロールタイプに応じた処理
    ''' </summary>
    ''' <param name="OUTPUT1"></param>
    ''' <param name="CTL_TYPE1"></param>
    ''' <param name="CTL_TYPE2"></param>
    ''' <remarks></remarks>
    Private Sub SetControlType(ByVal OUTPUT1 As String, ByVal CTL_TYPE1 As Integer, ByVal CTL_TYPE2 As Integer)
        ' Picks one of three rule sets by control mode. In the cascade mode only the second loop's
        ' type is checked. For example, `CTL_TYPE2` = 3 gives heating/cooling with the valve
        ' controls hidden, whatever `OUTPUT1` holds.
        If CheckCascadeType(TuningData.CtrlMode) Then
            '=====2003.04.18 =====
            ' 制御モードがカスケードの時は、第2ループコントロールタイプを
            ' 見る。
            '==============================
            '加熱冷却、2ループ直列のコントロールタイプの第2ループが
            '加熱冷却になっていたら、
            '弁開時間操作禁止
            If CTL_TYPE2 = 3 Or CTL_TYPE2 = 4 Then
                TuningData.ContType = IL5A_MNT.DataTuning.ControlType.HC '加熱冷却
                '弁開度
                LabelValve.Visible = False
                ComboBoxValve.Visible = False
            ElseIf OUTPUT1 = "P" Then
                TuningData.ContType = IL5A_MNT.DataTuning.ControlType.IhiHirei '遠比例
                '弁開度
                LabelValve.Visible = True
                ComboBoxValve.Visible = True
            Else
                TuningData.ContType = IL5A_MNT.DataTuning.ControlType.NORMAL '標準制御
                '弁開度
                LabelValve.Visible = False
                ComboBoxValve.Visible = False

            End If
        ElseIf IsCTLMD_2LP(TuningData.CtrlMode) Then
            '加熱冷却、2ループ直列（２ループ）のコントロールタイプの
            '第1ループ、第2ループいずれかが加熱冷却になっていたら
            '弁開時間操作禁止
            If CTL_TYPE1 = 3 Or CTL_TYPE1 = 4 Or CTL_TYPE2 = 3 Or CTL_TYPE2 = 4 Then
                TuningData.ContType = IL5A_MNT.DataTuning.ControlType.HC '加熱冷却
                '弁開度
                LabelValve.Visible = False
                ComboBoxValve.Visible = False
            End If
        Else

            '2003/8/10 コントロールモードが2ループ直列(1LP操作)/2ループ並列/2ループ直列(2LP操作)の
            'とき、OUTPUT1 ="P"の判定を行わない。コントロールタイプのみでの判断とする
            If CTL_TYPE1 = 3 Or CTL_TYPE1 = 4 Then
                TuningData.ContType = IL5A_MNT.DataTuning.ControlType.HC '加熱冷却
                '弁開度
                LabelValve.Visible = False
                ComboBoxValve.Visible = False

            ElseIf OUTPUT1 = "P" Then
                TuningData.ContType = IL5A_MNT.DataTuning.ControlType.IhiHirei '遠比例
                '弁開度
                LabelValve.Visible = True
                ComboBoxValve.Visible = True
            Else
                TuningData.ContType = IL5A_MNT.DataTuning.ControlType.NORMAL '標準制御
                '弁開度
                LabelValve.Visible = False
                ComboBoxValve.Visible = False
            End If
        End If
    End Sub

    Private Function CheckCascadeType2(ByVal CtrlMode As IL5A_Host.ControlMode) As Boolean
        ' True for two control modes, whereas `CheckCascadeType` accepts only the first of them.
        If (CtrlMode = IL5A_Host.ControlMode.CTLMD_CS_PV_FF_CLOSE Or _
        CtrlMode = IL5A_Host.ControlMode.CTLMD_CS_CAS_FF_OPEN) Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function CheckCascadeType(ByVal CtrlMode As IL5A_Host.ControlMode) As Boolean
        If CtrlMode = IL5A_Host.ControlMode.CTLMD_CS_PV_FF_CLOSE Then
            Return True
        Else
            Return False
        End If
    End Function


    Private Function ChangeValueHex(ByVal CommList As IL5A_Host.CommList) As String
        Dim result As String = CommList.Data
        If FormatHexToolStripMenuItem.Checked Then
            If Not String.IsNullOrEmpty(result) Then
                ' Float values go through `SetDataFromDP` and then `DataConvert` before display;
                ' empty data is returned unchanged in hex mode.
                If CommList.IsFloat Then
                    'データを小数点位置にあわせて設定
                    result = LL50ACommon.SetDataFromDP(CommList.Data.ToString, CommList.DP)
                    result = LL50ACommon.DataConvert(result)
                Else
                    ' Negative integers pass through `CShort`, so `Hex` gives the 16-bit
                    ' two's-complement form. For example, "-1" becomes "FFFF" and is shown as
                    ' "0xFFFF", and "255" becomes "0xFF". Negative values must lie within the
                    ' `Short` range.
                    If CInt(result) < 0 Then
                        result = Hex(CShort(result))
                    Else
                        result = Hex(result)
                    End If

                    result = "0x" & result
                End If
            End If
        Else
            ' In decimal mode, floats get the exponent rounding of `GetFloatString`, and integers
            ' are laid out by `SetDataFromDP`.
            If CommList.IsFloat Then
                result = GetFloatString(CommList.Data.ToString)
            Else
                result = LL50ACommon.SetDataFromDP(CommList.Data.ToString, CommList.DP)
            End If
        End If


        Return result
    End Function

    ''' <summary>
    ''' 可変レジスタの選択を解除
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DeleteRegisterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteRegisterToolStripMenuItem.Click
        If DataGridView_Kahen.SelectedCells.Count > 0 Then
            ' The loop bound is fixed when the loop starts, and cells are processed in
            ' `SelectedCells` order.
            For ii As Integer = 0 To DataGridView_Kahen.SelectedCells.Count - 1
                DeleteGridCell(DataGridView_Kahen.SelectedCells(ii).ColumnIndex, DataGridView_Kahen.SelectedCells(ii).RowIndex)
            Next
        End If
    End Sub

    ''' <summary>
    ''' データグリッドビューの右クリックメニューの表示/非表示 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ContextMenuStrip2_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip2.Opening
        '選択されているセルが存在しない場合コンテキストメニューを表示しない
        If Me.DataGridView_Kahen.SelectedCells.Count = 0 Then
            ' Cancelling stops the menu from appearing, so its delete command is never offered
            ' when no cell is selected.
            e.Cancel = True
        End If


    End Sub
    ''' <summary>
    ''' デバイスIDからUPのコントローラであるか判定する
    ''' </summary>
    ''' <param name="CheckDllType"></param>
    ''' <returns></returns>
    Private Function IsDLLTypeUP(ByVal CheckDllType As IL5A_Host.DLLType) As Boolean

        ' Two DLL types count as the UP kind, and both lead to the same UP-specific CSV header and
        ' handling.
        If CheckDllType = IL5A_Host.DLLType.mdlNetDLLMainUP Or CheckDllType = IL5A_Host.DLLType.mdlNetDLLMainUP_4G Then '2012.02.16 (UP_4Gでも同じ条件判定を行う)
            Return True
        Else
            Return False
        End If

    End Function
    Private Function getCycleStartTime() As DateTime

        ' Formatting to whole seconds with a literal ".00000" and parsing back drops the
        ' fractional seconds. For example, 12:34:56.789 becomes 12:34:56. Both formatting and
        ' parsing use the current culture.
        Return DateTime.Parse(Now.ToString("yyyy/MM/dd HH:mm:ss.00000"))


    End Function
    ''' <summary>
    ''' 制御モードが2ループ直列（２ループ）かを判定する
    ''' </summary>
    ''' <param name="CtrlMode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsCTLMD_2LP(ByVal CtrlMode As IL5A_Host.ControlMode) As Boolean


        Return CtrlMode = IL5A_Host.ControlMode.CTLMD_2LP


    End Function

    ''' <summary>
    ''' 2ループ直列(HC-N)か判定
    ''' </summary>
    ''' <param name="CTL_TYPE_L1">1ループ表示器の第１ループ制御タイプ</param>
    ''' <param name="CTL_TYPE_L2">2ループ表示器の第２ループ制御タイプ</param>
    ''' <returns>True:HC-N/False:通常</returns>
    ''' <remarks></remarks>
    Private Function Is2LPHC(ByVal CTL_TYPE_L1 As Integer, ByVal CTL_TYPE_L2 As Integer) As Boolean
        Dim bRet As Boolean = False

        ' Uses the same test as the two-loop branch of `SetControlType`: true as soon as either
        ' loop's type is 3 or 4.
        If CTL_TYPE_L1 = 3 Or CTL_TYPE_L1 = 4 Or CTL_TYPE_L2 = 3 Or CTL_TYPE_L2 = 4 Then
            bRet = True
        End If
        Return bRet
    End Function
    ''' <summary>
    ''' 色情報の色名称への変換
    ''' </summary>
    ''' <param name="Color"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 2011/12/28 新規作成
    ''' </history>
    Private Function convertColor2ColorName(ByVal Color As System.Drawing.Color) As String
        Dim result As String = String.Empty
        ' A known color returns its name, such as "Red". For any other color, `Color.Name` is its
        ' hexadecimal ARGB value, which is prefixed with "#" and converted back through
        ' `ColorTranslator.FromHtml` to read the name.
        If Color.IsKnownColor Then
            result = Color.Name
        Else
            '未定義の色の場合はHEX6文字コードに変換して色名を取得する
            result = System.Drawing.ColorTranslator.FromHtml("#" + Color.Name).Name
        End If
        Return result
    End Function

    ''' <summary>
    ''' ループ情報の取得
    ''' </summary>
    ''' <param name="LoopString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getLoopIndex(ByVal LoopString As String) As Integer
        Dim result As Integer = 0
        ' `Loop1` maps to 0 and `Loop2` to 1. Both percent strings map to 99, and any other text
        ' falls back to 0, the same as `Loop1`.
        Select Case LoopString
            Case Loop1
                result = 0
            Case Loop2
                result = 1
            Case LP1Percent, LP2Percent
                result = 99
        End Select

        Return result
    End Function

    ''' <summary>
    ''' KeyName→Index変換テーブル
    ''' </summary>
    ''' <param name="KeyName"></param>
    ''' <param name="Index"></param>
    ''' <remarks></remarks>
    Private Sub setTrendKeyIndexHash(ByVal KeyName As String, ByVal Index As Integer)
        ' The first index registered for a key wins; later duplicates are ignored rather than
        ' letting `Add` throw.
        If Not (TrendKeyIndexHash.ContainsKey(KeyName)) Then
            TrendKeyIndexHash.Add(KeyName, Index)
        End If
    End Sub

    ''' <summary>
    ''' KeyNameから通信レジスタ情報取得
    ''' </summary>
    ''' <param name="KeyName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getWindowOpenComm(ByVal KeyName As String) As IL5A_Host.CommList
        ' Searches slot 0 by `KeyName` and returns the first match. If nothing matches, a newly
        ' constructed `CommList` is returned.
        Dim result As New IL5A_Host.CommList
        Dim ii As Integer
        'アドレスリストを検索する
        For ii = 0 To _CommExecType(0)._CommMode(0).AdrList.Length - 1
            If (_CommExecType(0)._CommMode(0).AdrList(ii).KeyName.Equals(KeyName)) Then
                result = _CommExecType(0)._CommMode(0).AdrList(ii)
                Exit For
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' サイクルアクセスコマンドへPID番号を設定する
    ''' </summary>
    ''' <param name="PIDNO">PID番号</param>
    ''' <param name="offset">オフセット</param>
    ''' <remarks></remarks>
    Private Sub setCommCycleCommandKotei_PID(ByVal PIDNO As Integer, ByVal offset As Integer, ByVal isLP1 As Boolean, ByVal existCool As Boolean)

        Dim index As Integer = offset

        ' A `PIDNO` outside 0–16 returns without writing anything.
        If (PIDNO < 0 Or PIDNO > 16) Then Return


        Dim PNO_P As String = String.Empty
        Dim PNO_I As String = String.Empty
        Dim PNO_D As String = String.Empty
        Dim PNO_Pc As String = String.Empty
        Dim PNO_Ic As String = String.Empty
        Dim PNO_Dc As String = String.Empty
        Dim PNO_PIDNO As String = String.Empty


        ' Key names combine the loop and `PIDNO`. For example, `PIDNO` 3 with `isLP1` True gives
        ' "PNO_P_L1_P3", while the PID-number key carries no `PIDNO` suffix.
        If isLP1 Then
            PNO_P = "PNO_P_L1_P" & PIDNO.ToString
            PNO_I = "PNO_I_L1_P" & PIDNO.ToString
            PNO_D = "PNO_D_L1_P" & PIDNO.ToString
            PNO_Pc = "PNO_Pc_L1_P" & PIDNO.ToString
            PNO_Ic = "PNO_Ic_L1_P" & PIDNO.ToString
            PNO_Dc = "PNO_Dc_L1_P" & PIDNO.ToString
            PNO_PIDNO = "PNO_PIDNO_L1"
        Else
            PNO_P = "PNO_P_L2_P" & PIDNO.ToString
            PNO_I = "PNO_I_L2_P" & PIDNO.ToString
            PNO_D = "PNO_D_L2_P" & PIDNO.ToString
            PNO_Pc = "PNO_Pc_L2_P" & PIDNO.ToString
            PNO_Ic = "PNO_Ic_L2_P" & PIDNO.ToString
            PNO_Dc = "PNO_Dc_L2_P" & PIDNO.ToString
            PNO_PIDNO = "PNO_PIDNO_L2"
        End If

        CommCycleCommandKotei(index) = PNO_PIDNO
        CommCycleCommandKotei(index + 1) = PNO_P
        CommCycleCommandKotei(index + 2) = PNO_I
        CommCycleCommandKotei(index + 3) = PNO_D
        If existCool Then
            CommCycleCommandKotei(index + 4) = PNO_Pc
            CommCycleCommandKotei(index + 5) = PNO_Ic
            CommCycleCommandKotei(index + 6) = PNO_Dc
        End If


    End Sub

    ''' <summary>
    ''' CSVファイルに出力する制御タイプ
    ''' </summary>
    ''' <param name="ControlType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getCSVControlType(ByVal ControlType As IL5A_MNT.DataTuning.ControlType) As String
        ' The label follows `TuningData.ContType`, with the standard label as the fallback.
        Dim result As String = My.Resources.CSV_CType_Normal        '標準

        If TuningData.ContType = IL5A_MNT.DataTuning.ControlType.IhiHirei Then
            result = My.Resources.CSV_CType_IhiHirei               '遠比例
        ElseIf TuningData.ContType = IL5A_MNT.DataTuning.ControlType.HC Then
            result = My.Resources.CSV_CType_KanetuReikyaku         '加熱冷却
        Else
            result = My.Resources.CSV_CType_Normal                 '標準
        End If

        ' For the CS DLL type, a first-loop type of 3 or 4 overrides the label chosen above; other
        ' values keep it.
        If (MyOwner.DLLType = IL5A_Host.DLLType.mdlNetDLLMainCS) Then
            If TuningData.CTL_TYPE_L1 = 3 Then
                result = My.Resources.CSV_CType_2P2L
            ElseIf TuningData.CTL_TYPE_L1 = 4 Then
                result = My.Resources.CSV_CType_KanetuReikyaku
            End If
        End If

        Return result
    End Function
    ''' <summary>
    ''' トレンドデータ等から出力情報を取得
    ''' </summary>
    ''' <param name="LoopString"></param>
    ''' <param name="LP1DP"></param>
    ''' <param name="LP2DP"></param>
    ''' <param name="TrendColor"></param>
    ''' <param name="LoopNumber"></param>
    ''' <param name="LoopUnit"></param>
    ''' <param name="SMin"></param>
    ''' <param name="sMax"></param>
    ''' <param name="DP"></param>
    ''' <param name="TColor"></param>
    ''' <remarks></remarks>
    Private Sub getCSVTrendInfo(ByVal LoopString As String, _
                                ByVal LP1DP As Integer, _
                                ByVal LP2DP As Integer, _
                                ByVal TrendColor As System.Drawing.Color, _
                                ByRef LoopNumber As String, _
                                ByRef LoopUnit As String, _
                                ByRef SMin As String, _
                                ByRef sMax As String, _
                                ByRef DP As String, _
                                ByRef TColor As String _
                                )


        'TC用にトレンド色を追加
        TColor = convertColor2ColorName(TrendColor)

        'スケール情報
        Select Case LoopString
            ' Loop scales come from index 0 (loop 1) or index 1 (loop 2) of the `TuningData`
            ' arrays, together with the matching `DP` argument.
            Case Loop1
                LoopNumber = Loop1
                LoopUnit = TuningData.Unit(0)
                SMin = TuningData.ScaleMin(0).ToString()
                sMax = TuningData.ScaleMax(0).ToString()
                DP = LP1DP.ToString
            Case Loop2
                LoopNumber = Loop2
                LoopUnit = TuningData.Unit(1)
                SMin = TuningData.ScaleMin(1).ToString()
                sMax = TuningData.ScaleMax(1).ToString()
                DP = LP2DP.ToString
            ' Percent trends have a fixed 0–100 scale, "%" as the unit and "1" for `DP`, and
            ' report the loop they belong to.
            Case LP1Percent
                LoopNumber = Loop1
                LoopUnit = "%"
                SMin = "0"
                sMax = "100"
                DP = "1"
            Case LP2Percent
                LoopNumber = Loop2
                LoopUnit = "%"
                SMin = "0"
                sMax = "100"
                DP = "1"
            ' Unknown loop text blanks every output, including the color, so the caller writes
            ' empty CSV fields.
            Case Else
                LoopNumber = String.Empty
                LoopUnit = String.Empty
                SMin = String.Empty
                sMax = String.Empty
                DP = String.Empty
                TColor = String.Empty
        End Select

    End Sub

    ''' <summary>
    ''' コントローラタイプから、変動データレジスタヘッダを取得する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getCSVTrenddataHeader() As String

        Dim strResult As String = String.Empty

        ' Both headers start with a comma so they can be appended after an earlier column, and
        ' both end with the same PID and output columns starting at `PIDNO_L1`.
        If IsDLLTypeUP(MyOwner.DLLType) Then
            'UP用
            strResult = ",RST_PRG_LOC_REM,UP_A_M_L1,UP_A_M_L2,LSP_CAS,AT_L1,AT_L2,V_AT" & _
            ",LOAD,LOAD_MAX,PROG_PTNO,SEGNO,LSP_L1,LSP_L2,PIDNO_L1,P_L1,I_L1,D_L1" & _
            ",Pc_L1,Ic_L1,Dc_L1,PIDNO_L2,P_L2,I_L2,D_L2,Pc_L2,Ic_L2,Dc_L2,MOUT_L1,MOUTC_L1,MOUT_L2,MOUTC_L2"
        Else
            'CS用
            strResult = ",S_R_L1,S_R_L2,A_M_L1,A_M_L2,C_A_M,R_L_L1,R_L_L2,AT_L1,AT_L2,V_AT" & _
            ",LOAD,LOAD_MAX,SPNO_L1,SP_L1,SP_L2,PIDNO_L1,P_L1,I_L1,D_L1" & _
            ",Pc_L1,Ic_L1,Dc_L1,PIDNO_L2,P_L2,I_L2,D_L2,Pc_L2,Ic_L2,Dc_L2,MOUT_L1,MOUTC_L1,MOUT_L2,MOUTC_L2"
        End If


        Return strResult
    End Function

    ''' <summary>
    ''' 軽報用処理(1.7ｓリトライオーバー時にカウンタを減らす)
    ''' </summary>
    ''' <param name="CommReceive"></param>
    ''' <remarks></remarks>
    Private Sub commReturn_Err(ByVal CommReceive As IL5A_Host.uCommReceive)

        ' Any error code turns the status display to OFF before the per-request handling below
        ' runs.
        If CommReceive.Errcd <> IL5A_Host.CommErrCode.NON Then
            StatusStripMonitor1.Status = StatusStripMonitor.CommunicationStatus.OFF
        End If

        'エラーコードにより分類する

        ' 修正 2007.01.12
        '=====================
        'コード整理（欠品分の追加）
        '=====================
        Select Case CommReceive.SourceId_Kbn

                '2007.01.14 SourceId_Kbn => SourceId 
            Case IL5A_Host.CommSourceIDType.RegistAuto_CAM '13
                '登録レジスタ自動/手動切替 
                ComboboxCAM.Enabled = True
                ComboboxCAM.SelectedIndex = PreData.PreCAM

            Case IL5A_Host.CommSourceIDType.RegistAuto_CAM_MULTI '19
                '登録レジスタ自動/手動切替(マルチワード)
                ComboboxCAM.Enabled = True
                ComboboxCAM.SelectedIndex = PreData.PreCAM


            Case IL5A_Host.CommSourceIDType.RegistAuto_AutoMan    '14
                '登録レジスタ自動/手動
                Me.ComboBoxAutoMan.Enabled = True
                Me.ComboBoxAutoMan.SelectedIndex = PreData.PreAutoMan

            Case IL5A_Host.CommSourceIDType.RegistAuto_AutoMan_MULTI    '20
                '登録レジスタ自動/手動(マルチワード)
                Me.ComboBoxAutoMan.Enabled = True
                Me.ComboBoxAutoMan.SelectedIndex = PreData.PreAutoMan

            Case IL5A_Host.CommSourceIDType.RegistAutoTUNING     '16
                '登録レジスタオートチューニング
                Me.ComboBoxAutoTuning.Enabled = True
                ' For per-loop settings, `LoopNum` 0 selects the first saved value and any other
                ' `LoopNum` selects the second.
                If TuningData.LoopNum = 0 Then
                    Me.ComboBoxAutoTuning.SelectedIndex = PreData.PreAutoTuning(0)
                Else
                    Me.ComboBoxAutoTuning.SelectedIndex = PreData.PreAutoTuning(1)
                End If
            Case IL5A_Host.CommSourceIDType.RegistAutoTUNING_MULTI '22
                '登録レジスタオートチューニング(マルチワード)
                Me.ComboBoxAutoTuning.Enabled = True
                If TuningData.LoopNum = 0 Then
                    Me.ComboBoxAutoTuning.SelectedIndex = PreData.PreAutoTuning(0)
                Else
                    Me.ComboBoxAutoTuning.SelectedIndex = PreData.PreAutoTuning(1)
                End If
            ' A failed write from the data-set dialog clears that dialog's register data. This
            ' relies on `_DataSetWindow` having been created by `DataSetWindowRun`.
            Case IL5A_Host.CommSourceIDType.RegofferMovedataWrite, _
                 IL5A_Host.CommSourceIDType.RegofferMovedataWrite_MULTI

                '取得中断
                _DataSetWindow.SetRegisterData = String.Empty

            Case IL5A_Host.CommSourceIDType.RegistSR_ShiftTrans  '12
                '登録レジスタS/R切替
                Me.ComboboxMove.Enabled = True
                Me.ComboboxMove.SelectedIndex = PreData.PreS_R
            Case IL5A_Host.CommSourceIDType.RegistSR_ShiftTrans_MULTI '18
                '登録レジスタS/R切替(マルチワード)
                Me.ComboboxMove.Enabled = True
                Me.ComboboxMove.SelectedIndex = PreData.PreS_R
            Case IL5A_Host.CommSourceIDType.RegistRL_RemoteLocale '15
                '登録レジスタR/L切替
                Me.ComboBoxRemoteLocale.Enabled = True
                If TuningData.LoopNum = 0 Then
                    'フォーカス戻し
                    Me.ComboBoxRemoteLocale.SelectedIndex = PreData.PreR_L(0)
                Else
                    'フォーカス戻し
                    Me.ComboBoxRemoteLocale.SelectedIndex = PreData.PreR_L(1)
                End If

            Case IL5A_Host.CommSourceIDType.RegistRL_RemoteLocale_MULTI  '21
                '登録レジスタR/L切替(マルチワード)
                Me.ComboBoxRemoteLocale.Enabled = True
                If TuningData.LoopNum = 0 Then
                    'フォーカス戻し
                    Me.ComboBoxRemoteLocale.SelectedIndex = PreData.PreR_L(0)
                Else
                    'フォーカス戻し
                    Me.ComboBoxRemoteLocale.SelectedIndex = PreData.PreR_L(1)
                End If
            Case IL5A_Host.CommSourceIDType.RegistAutoTuning_ValveType    '17
                '登録レジスタ弁開度
                Me.ComboBoxValve.Enabled = True
                Me.ComboBoxValve.SelectedIndex = PreData.PreV_AT
            Case IL5A_Host.CommSourceIDType.RegistAutoTuning_ValveType_MULTI    '23
                '登録レジスタ弁開度(マルチワード)
                Me.ComboBoxValve.Enabled = True
                Me.ComboBoxValve.SelectedIndex = PreData.PreV_AT

            ' Counts down outstanding trend requests. The status changes to Wait only when none
            ' are left and this reply had no error.
            Case IL5A_Host.CommSourceIDType.KotreigtrendMovedata '6
                'コントロールトレンド用
                'データ数を減らす
                CommCount = CommCount - 1

                If CommCount < 1 And CommReceive.Errcd = IL5A_Host.CommErrCode.NON Then
                    StatusStripMonitor1.Status = StatusStripMonitor.CommunicationStatus.Wait
                End If

                ' Stores the reply time and blanks every data array of the current `TrendData`
                ' entry, then moves `DataCount` on. `TrendData` must therefore have an element at
                ' `DataCount`.
                TrendData(DataCount).GetTime = CommReceive.ReceivedTime
                '2007.10.16 データ0クリア追加
                For ii As Integer = 0 To TrendData(DataCount).GetData.Length - 1
                    TrendData(DataCount).GetData(ii) = String.Empty
                Next
                For ii As Integer = 0 To TrendData(DataCount).HardData_UP.Length - 1
                    TrendData(DataCount).HardData_UP(ii) = String.Empty
                Next
                For ii As Integer = 0 To TrendData(DataCount).HardData_UT.Length - 1
                    TrendData(DataCount).HardData_UT(ii) = String.Empty
                Next
                For ii As Integer = 0 To TrendData(DataCount).KoteiGrid_UT.Length - 1
                    TrendData(DataCount).KoteiGrid_UT(ii) = String.Empty
                Next
                For ii As Integer = 0 To TrendData(DataCount).KoteiGrid_UP.Length - 1
                    TrendData(DataCount).KoteiGrid_UP(ii) = String.Empty
                Next

                DataCount = DataCount + 1

        End Select

    End Sub

    ''' <summary>
    ''' 窓開通信の終了通知用処理(コンボボックス)
    ''' </summary>
    ''' <param name="ComboBox"></param>
    ''' <param name="param"></param>
    ''' <param name="DataValue"></param>
    ''' <remarks>
    ''' 2011/02/22 選択リストの個数>選択対象の値　となる場合のみComboBoxを選択状態にする。
    ''' </remarks>
    Private Sub commReceive_windowopen_ComboBox(ByRef ComboBox As NeptuneComboBox, ByVal param As IL5A_Host.TS_PARAMETER_TABLE, ByVal DataValue As Integer)
        Dim listCount As Integer = param.SelectionItemCount
        ' A parameter with no selection items leaves the combo box untouched.
        If listCount > 0 Then
            Dim IndexValue As Integer = param.GetSelectionIndex(DataValue)
            ' The selection changes only when the looked-up index is below the combo box's item
            ' count; otherwise the current selection stays.
            If (ComboBox.Items.Count > IndexValue) Then
                ComboBox.SelectedIndex = param.GetSelectionIndex(DataValue)
            End If
        End If
    End Sub

End Class
