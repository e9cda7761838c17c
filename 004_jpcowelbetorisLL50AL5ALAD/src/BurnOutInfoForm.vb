' Shows burn-out settings as checkboxes and packs them back into integer bit masks. A caller sets
' Control and SYS_MODEL, then assigns BurnOutData; that setter fills the checkboxes through
' setCheckBurnData. The OK button rebuilds every mask from the checkbox states and closes the
' dialog with OK. Cancel closes it without touching the array. Modified becomes True only when a
' checkbox changes after loading.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Public Class BurnOutInfoForm

    ''' <summary>
    ''' One bit mask per checkbox group, in chkAll order: loop 1 PV, loop 1 RSP, loop 2 PV, loop 2
    ''' RSP. It needs at least four elements, or indexing fails.
    ''' </summary>
    Private _BurnOutData() As Integer
    Private _Control As IL5A_Host.ControlMode
    ''' <summary>
    ''' A 1-based Collection of four checkbox Collections, rebuilt on each load; each inner position
    ''' is one bit of the matching mask.
    ''' </summary>
    Private chkAll As New Collection
    Private _Modified As Boolean = False
    ''' <summary>
    ''' While True, checkbox changes are loading, not user edits, so Modified stays unchanged.
    ''' </summary>
    Private InitialFlg As Boolean = True

    ''' <summary>
    ''' A filler checkbox placed at position 3 of every group, so IN4 lands on bit 4 rather than bit
    ''' 3.
    ''' </summary>
    Dim tmpCheckBox As New CheckBox
    Dim _model As IL5A_Host.L5A_DataSystem.SYS_MODELS

    Public Property BurnOutData() As Integer()
        Get
            Return _BurnOutData
        End Get
        Set(ByVal value As Integer())
            _BurnOutData = value
            ' Raising the flag around the load keeps the Checked changes it makes from setting
            ' Modified.
            InitialFlg = True
            ' Panel visibility reads _Control and _model here, so Control and SYS_MODEL must be
            ' assigned before this property.
            setCheckBurnData()
            InitialFlg = False
        End Set
    End Property

    Public WriteOnly Property Control() As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.ControlMode
        Set(ByVal value As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.ControlMode)
            _Control = value
        End Set
    End Property

    Public Property Modified() As Boolean
        Get
            Return _Modified
        End Get
        Set(ByVal value As Boolean)
            _Modified = value
        End Set
    End Property

    Public WriteOnly Property SYS_MODEL As IL5A_Host.L5A_DataSystem.SYS_MODELS
        Set(ByVal value As IL5A_Host.L5A_DataSystem.SYS_MODELS)
            _model = value
        End Set
    End Property

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で、初期化を追加します。
        lblExplan.Text = My.Resources.LABEL_BURNOUT.Replace("@CRLF@", vbCrLf)

        btnOK.Focus()

    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim Num As Integer
        Dim Checkdata As Collection

        ' The mask is rebuilt from zero, so only checked boxes contribute; groups on hidden panels
        ' are still written.
        For Num = 0 To chkAll.Count - 1 Step 1
            _BurnOutData(Num) = 0
            Checkdata = chkAll.Item(Num + 1)
            Dim i As Integer
            Dim j As Integer
            i = 1
            For j = 0 To Checkdata.Count - 1 Step 1
                If CType(Checkdata.Item(j + 1), CheckBox).Checked Then
                    _BurnOutData(Num) += i
                End If
                ' i doubles for each position (1, 2, 4, 8, 16), so position j adds 2^j.
                i <<= 1
            Next
        Next
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub chkLoop_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLoop1PV_PV1.CheckedChanged, chkLoop1PV_IN3.CheckedChanged, chkLoop1PV_RSP.CheckedChanged, chkLoop1PV_IN4.CheckedChanged, chkLoop1RSP_PV1.CheckedChanged, chkLoop1RSP_IN3.CheckedChanged, chkLoop1RSP_RSP.CheckedChanged, chkLoop1RSP_IN4.CheckedChanged, chkLoop2PV_PV1.CheckedChanged, chkLoop2PV_IN3.CheckedChanged, chkLoop2PV_RSP.CheckedChanged, chkLoop2PV_IN4.CheckedChanged, chkLoop2RSP_PV1.CheckedChanged, chkLoop2RSP_IN3.CheckedChanged, chkLoop2RSP_RSP.CheckedChanged, chkLoop2RSP_IN4.CheckedChanged
        ' Only changes made after the initial load count as edits.
        If Not InitialFlg Then
            _Modified = True
        End If
    End Sub

    ''' <summary>
    ''' バーンアウト情報チェックボックスに設定値を設定します
    ''' </summary>
    Private Sub setCheckBurnData()
        Dim Checkdata1 As Collection '1系統目PV
        Dim Checkdata2 As Collection '1系統目RSP
        Dim Checkdata3 As Collection '2系統目PV
        Dim Checkdata4 As Collection '2系統目RSP
        Dim Checkdata As Collection
        Dim i As Integer
        Dim Index As Integer
        Dim Data As Integer

        Checkdata1 = New Collection
        Checkdata2 = New Collection
        Checkdata3 = New Collection
        Checkdata4 = New Collection

        ' The loop 2 panels are shown only in the two cascade modes.
        If _Control = IL5A_Host.ControlMode.Cascade Or _Control = IL5A_Host.ControlMode.Cascade2 Then
            PanelLOOP2PV.Visible = True
            PanelLOOP2RSP.Visible = True
        Else
            PanelLOOP2PV.Visible = False
            PanelLOOP2RSP.Visible = False
        End If

        ' For these two models the loop 2 RSP panel is hidden even in cascade mode.
        If (_model = [IL5A_Host].L5A_DataSystem.SYS_MODELS.LL_504) Or (_model = [IL5A_Host].L5A_DataSystem.SYS_MODELS.LL_502) Then
            PanelLOOP2RSP.Visible = False

        End If

        ' チェックボックスコレクション設定
        Checkdata1.Add(chkLoop1PV_PV1)
        Checkdata1.Add(chkLoop1PV_RSP)
        Checkdata1.Add(chkLoop1PV_IN3)
        Checkdata1.Add(tmpCheckBox)
        Checkdata1.Add(chkLoop1PV_IN4)

        Checkdata2.Add(chkLoop1RSP_PV1)
        Checkdata2.Add(chkLoop1RSP_RSP)
        Checkdata2.Add(chkLoop1RSP_IN3)
        Checkdata2.Add(tmpCheckBox)
        Checkdata2.Add(chkLoop1RSP_IN4)

        Checkdata3.Add(chkLoop2PV_PV1)
        Checkdata3.Add(chkLoop2PV_RSP)
        Checkdata3.Add(chkLoop2PV_IN3)
        Checkdata3.Add(tmpCheckBox)
        Checkdata3.Add(chkLoop2PV_IN4)

        Checkdata4.Add(chkLoop2RSP_PV1)
        Checkdata4.Add(chkLoop2RSP_RSP)
        Checkdata4.Add(chkLoop2RSP_IN3)
        Checkdata4.Add(tmpCheckBox)
        Checkdata4.Add(chkLoop2RSP_IN4)

        ' Clearing first stops a second BurnOutData assignment from adding duplicate groups.
        chkAll.Clear()
        chkAll.Add(Checkdata1)
        chkAll.Add(Checkdata2)
        chkAll.Add(Checkdata3)
        chkAll.Add(Checkdata4)

        For Index = 0 To chkAll.Count - 1 Step 1
            Data = _BurnOutData(Index)

            Checkdata = chkAll.Item(Index + 1)
            For i = 0 To Checkdata.Count - 1 Step 1
                ' バーンアウトの設定があれば選択する
                If (Data And 1) = 1 Then
                    CType(Checkdata.Item(i + 1), CheckBox).Checked = True
                End If
                Data >>= 1 ' スライド
            Next
        Next

    End Sub
End Class
