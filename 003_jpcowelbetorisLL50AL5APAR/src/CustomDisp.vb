' Shows one custom display layout as a picture beside a grid of its parameters, and keeps the two
' linked: pointing at an area highlights its grid rows, and entering a row outlines its area. Load
' cuts high, middle and low versions of thirteen areas out of three resource images. It then
' builds one CUSTOMDISP_INFO per area in CustomDispItem order and joins each area to grid rows by
' key-name prefix. Mouse and grid events set MOUSEOVER_ITEM and CURRENT_ITEM, and every full
' redraw goes through reflesh_AllCustomItems, which paints the background, the area bitmaps, the
' hover overlay, the selection border and the group image in that order. The owning Base object
' validates cell edits; a validated edit in the last row with the update flag set starts a
' one-shot timer that reloads the parameters, rebuilds the grid and restores the selection. The
' _initialized flag is False while Load or that rebuild runs, which silences the handlers that
' check it.
Option Strict On
Option Explicit On

Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Public Class CustomDisp

#Region ":: プライベート構造体"
#Region "■□ CustomDisp構造体 □■"
    ''' <summary>
    ''' One clickable area of the picture. Because this is a structure, an element read from
    ''' CUSTOMITEMS_ARRAY, a For Each variable or MOUSEOVER_ITEM is a copy, so field changes reach
    ''' the list only when written back by index, as SetKindBar1 does. RowIndexs is an array, so
    ''' every copy shares the same array.
    ''' </summary>
    Private Structure CUSTOMDISP_INFO
        ''' <summary>
        ''' Area on PictureBox1's image where the item's bitmap, hover overlay and selection border
        ''' go; reflesh_AllCustomItems scales the bitmap to this size.
        ''' </summary>
        Public rect As Rectangle
        ''' <summary>
        ''' Hit-test region checked by PictureBox1_MouseMove, kept apart from rect; when regions
        ''' overlap, the first item in list order wins.
        ''' </summary>
        Public MouseArea As Rectangle
        ''' <summary>
        ''' Holds a CustomDispItem value, with -1 meaning "no item". A structure left at its default
        ''' value holds 0, which equals PV, so code that wants "no item" calls Initialize.
        ''' </summary>
        Public customdispitem As Integer
        ''' <summary>
        ''' Key names without the trailing display number, for example "PNO_EVENT1_RERAY_CD" for the
        ''' grid row key "PNO_EVENT1_RERAY_CD1"; drawStringItemName compares KeyNames(0) in that
        ''' form.
        ''' </summary>
        Public KeyNames As String()
        ''' <summary>
        ''' Parallel to KeyNames: the grid row of each key, or -1 when no row matches. After the
        ''' grid is rebuilt these must be recomputed by resetCustomDispRowIndex.
        ''' </summary>
        Public RowIndexs As Integer()
        ''' <summary>
        ''' Drawn when the owner's GetCustomDispONOFF returns True for KeyNames, and by
        ''' onDrawRectangle; SubActiveBitmap is drawn otherwise. Load fills the three bitmaps with
        ''' the high, middle and low cut-outs in that order.
        ''' </summary>
        Public ActiveBitmap As Bitmap
        Public SubActiveBitmap As Bitmap
        Public DeactiveBitmap As Bitmap
        ''' <summary>
        ''' Taken from the parameter's ParaMark; drawStringItemName replaces its last character with
        ''' the display number.
        ''' </summary>
        Public DispString As String
        Public fontsize As Integer
        Public ParaType As Integer

        ''' <summary>
        ''' Puts the structure into the "no item" state (customdispitem -1, font size 10); MouseArea
        ''' and ParaType keep whatever they held.
        ''' </summary>
        Sub Initialize()
            rect = Rectangle.Empty
            customdispitem = -1
            KeyNames = Nothing
            RowIndexs = Nothing
            ActiveBitmap = Nothing
            SubActiveBitmap = Nothing
            DeactiveBitmap = Nothing
            DispString = String.Empty
            fontsize = 10
        End Sub
    End Structure
#End Region
#End Region

#Region ":: plublic プロパティー"
#Region "■□ MyOwner □■"
    ''' <summary>
    ''' Nearly every step of Load and most handlers dereference _myOwner without a null check, so
    ''' this must be set before the form loads.
    ''' </summary>
    Public Property MyOwner() As L5A_PAR.Base
        Get
            Return _myOwner
        End Get
        Set(ByVal value As L5A_PAR.Base)
            _myOwner = value
        End Set
    End Property
    Private _myOwner As Base
#End Region

#Region "■□ NeptResource □■"
    Public WriteOnly Property NeptResource() As IL5A_Host.NeptuneResource
        Set(ByVal value As IL5A_Host.NeptuneResource)
            _nept = value
        End Set
    End Property
    Private _nept As IL5A_Host.NeptuneResource
#End Region

#Region "■□ IrelayBackColor □■"
    Public WriteOnly Property IrelayBackColor() As Integer
        Set(ByVal value As Integer)
            _IrelayBackColor = value
        End Set
    End Property
    Private _IrelayBackColor As Integer
#End Region

#Region "■□ PARA_VER □■"
    Public Property PARA_VER() As String
        Get
            Return _paraVersion
        End Get
        Set(ByVal value As String)
            _paraVersion = value
        End Set
    End Property
    Private _paraVersion As String
#End Region

#Region "■□ DregBackColor CD1 □■"
    Public WriteOnly Property DregBackColor() As Integer
        Set(ByVal value As Integer)
            _DregBackColor = value
        End Set
    End Property
    Private _DregBackColor As Integer
#End Region

#Region "■□ CustomDispSelectionItemColor □■"
    ''' <summary>
    ''' The integer goes to Color.FromArgb(Integer), so its top byte is the alpha: &amp;HFFFF0000
    ''' draws an opaque red border, while a value whose top byte is zero draws an invisible one.
    ''' </summary>
    Public WriteOnly Property CustomDispSelectionItemColor() As Integer
        Set(ByVal value As Integer)
            _customdisp_selectionitemcolor = value
        End Set
    End Property
    Private _customdisp_selectionitemcolor As Integer
#End Region

#Region "■□ CustomDispMouseOverItemColor □■"
    ''' <summary>
    ''' Read once in Load for the grid highlight style, so it must be set before Load.
    ''' onMouseOverRectAngle reads it on each redraw and swaps its alpha for 180 on the border and
    ''' 80 on the fill.
    ''' </summary>
    Public WriteOnly Property CustomDispMouseOverItemColor() As Integer
        Set(ByVal value As Integer)
            _customdisp_mouseoveritemcolor = value
        End Set
    End Property
    Dim _customdisp_mouseoveritemcolor As Integer
#End Region
#Region "■□ CustomIndex □■"

    ''' <summary>
    ''' Zero-based display number; key names append it plus one, so 0 gives names ending in "CD1".
    ''' Setting it only redraws the group image and label through onDrawGroup, which does nothing
    ''' before _initialized is True. Reloading the parameters for the new index is left to
    ''' RefleshParameter.
    ''' </summary>
    Public Property CustomIndex() As Integer
        Get
            Return _customIndex
        End Get
        Set(ByVal value As Integer)
            _customIndex = value
            onDrawGroup(PictureBox1.Image, _customIndex)
        End Set
    End Property
    Dim _customIndex As Integer
    Dim _mLEVL_PARA As Integer
#End Region

#Region "■□ ValidationCancel □■"
    ''' <summary>
    ''' Starts each CellValidating call as that event's e.Cancel and becomes True when the owner
    ''' reports the edit as Canceled.
    ''' </summary>
    Public ReadOnly Property ValidationCancel() As Boolean
        Get
            Return _validationCancel
        End Get
    End Property
    Private _validationCancel As Boolean
#End Region

#Region "■□ アクティブ色宣言 □■"
    ''' <summary>
    ''' A single style object shared by columns 0, 2 and 3 of every highlighted row;
    ''' _defaultcellstype (LightYellow) is put back when the highlight is removed.
    ''' </summary>
    Dim _activecellstyle As DataGridViewCellStyle
#End Region

#Region "■□ デフォルト色宣言 □■"
    Dim _defaultcellstype As DataGridViewCellStyle
#End Region

#Region "■□ 初期化完了フラグ宣言 □■"
    ''' <summary>
    ''' False during Load and during the timer-driven rebuild; handlers that check it ignore grid
    ''' and picture events in the meantime.
    ''' </summary>
    Public Property InitializedFlag() As Boolean
        Get
            Return _initialized
        End Get
        Set(ByVal value As Boolean)
            _initialized = value
        End Set
    End Property
    Private _initialized As Boolean
#End Region

#End Region

#Region ":: plublic メソッド"
    Public Sub New()
        InitializeComponent()
        InitializeItemAreas()
        AddHandler DataGridView1.CellEndEdit, AddressOf DataGridView1_CellEndEdit
    End Sub

    ''' <summary>
    ''' Steps run in a fixed order. The flag goes False and the timer stops first so grid events
    ''' raised during setup do nothing. RefleshParameter runs before the items are built because the
    ''' row lookups read pKeyNameArray. The flag is set True before the bar images and the first
    ''' draw, because onDrawGroup returns early while it is False.
    ''' </summary>
    Private Sub CustomDisp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _initialized = False
        UpdateTimer.Stop()

        'DataGridView初期設定
        _myOwner.DataGridViewDefaultSetting(Me.DataGridView1)
        Me.DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ' Column 2 stays hidden, but drawDataGridViewBackColorActiveItem still styles it.
        Me.DataGridView1.Columns(2).Visible = False

        'アクティブ色定義
        _activecellstyle = New DataGridViewCellStyle()
        _activecellstyle.BackColor = Color.FromArgb(_customdisp_mouseoveritemcolor)
        'デフォルト色定義
        _defaultcellstype = New DataGridViewCellStyle()
        _defaultcellstype.BackColor = Color.LightYellow

        'ピクチャーボックス設定
        PictureBox1.Image = My.Resources.custum_disp_low

        '分割画像を作成
        Dim img_high As New Bitmap(My.Resources.custum_disp_high)
        Dim img_low As New Bitmap(My.Resources.custum_disp_low)
        Dim img_mid As New Bitmap(My.Resources.custum_disp_middle)

        'High
        _img_pv_hi = img_high.Clone(RECT_PV, img_high.PixelFormat)
        _img_markdata_hi = img_high.Clone(RECT_MARKDATA, img_high.PixelFormat)
        _img_bar1_hi = img_high.Clone(RECT_BAR1, img_high.PixelFormat)
        _img_bar2_hi = img_high.Clone(RECT_BAR2, img_high.PixelFormat)
        _img_ev1_hi = img_high.Clone(RECT_EV1, img_high.PixelFormat)
        _img_ev2_hi = img_high.Clone(RECT_EV2, img_high.PixelFormat)
        _img_ev3_hi = img_high.Clone(RECT_EV3, img_high.PixelFormat)
        _img_ev4_hi = img_high.Clone(RECT_EV4, img_high.PixelFormat)
        _img_ev5_hi = img_high.Clone(RECT_EV5, img_high.PixelFormat)
        _img_ev6_hi = img_high.Clone(RECT_EV6, img_high.PixelFormat)

        _img_ev7_hi = img_high.Clone(RECT_EV7, img_high.PixelFormat)
        _img_ev8_hi = img_high.Clone(RECT_EV8, img_high.PixelFormat)

        _img_sts_hi = img_high.Clone(RECT_STS, img_high.PixelFormat)

        'Mid
        _img_pv_md = img_mid.Clone(RECT_PV, img_mid.PixelFormat)
        _img_markdata_md = img_mid.Clone(RECT_MARKDATA, img_mid.PixelFormat)
        _img_bar1_md = img_mid.Clone(RECT_BAR1, img_mid.PixelFormat)
        _img_bar2_md = img_mid.Clone(RECT_BAR2, img_mid.PixelFormat)
        _img_ev1_md = img_mid.Clone(RECT_EV1, img_mid.PixelFormat)
        _img_ev2_md = img_mid.Clone(RECT_EV2, img_mid.PixelFormat)
        _img_ev3_md = img_mid.Clone(RECT_EV3, img_mid.PixelFormat)
        _img_ev4_md = img_mid.Clone(RECT_EV4, img_mid.PixelFormat)
        _img_ev5_md = img_mid.Clone(RECT_EV5, img_mid.PixelFormat)
        _img_ev6_md = img_mid.Clone(RECT_EV6, img_mid.PixelFormat)
        _img_ev7_md = img_mid.Clone(RECT_EV7, img_mid.PixelFormat)
        _img_ev8_md = img_mid.Clone(RECT_EV8, img_mid.PixelFormat)

        _img_sts_md = img_mid.Clone(RECT_STS, img_mid.PixelFormat)

        'Low
        _img_pv_lo = img_low.Clone(RECT_PV, img_low.PixelFormat)
        _img_markdata_lo = img_low.Clone(RECT_MARKDATA, img_low.PixelFormat)
        _img_bar1_lo = img_low.Clone(RECT_BAR1, img_low.PixelFormat)
        _img_bar2_lo = img_low.Clone(RECT_BAR2, img_low.PixelFormat)
        _img_ev1_lo = img_low.Clone(RECT_EV1, img_low.PixelFormat)
        _img_ev2_lo = img_low.Clone(RECT_EV2, img_low.PixelFormat)
        _img_ev3_lo = img_low.Clone(RECT_EV3, img_low.PixelFormat)
        _img_ev4_lo = img_low.Clone(RECT_EV4, img_low.PixelFormat)
        _img_ev5_lo = img_low.Clone(RECT_EV5, img_low.PixelFormat)
        _img_ev6_lo = img_low.Clone(RECT_EV6, img_low.PixelFormat)
        _img_ev7_lo = img_low.Clone(RECT_EV7, img_low.PixelFormat)
        _img_ev8_lo = img_low.Clone(RECT_EV8, img_low.PixelFormat)

        _img_sts_lo = img_low.Clone(RECT_STS, img_low.PixelFormat)

        ' With _initialized False and no key name, this only loads paraInfo, fills the grid,
        ' selects row 0 and sets LabelCD. It skips the bar and redraw steps because the items do
        ' not exist yet.
        RefleshParameter()

        ' The list is indexed by CustomDispItem, so the thirteen calls below must stay in enum
        ' order. GBindex walks CUSTOMDISPLIST from 0 to 12 in step, giving each item the key names
        ' at its own position.
        CUSTOMITEMS_ARRAY = New List(Of CUSTOMDISP_INFO)
        Dim paraIndex As Integer
        ' For _customIndex 1 the lookup is "PNO_PVDISP_DREG_CD2"; that parameter's ParaMark
        ' becomes the item's DispString, drawn in font size 9.
        paraIndex = _myOwner.GetParameterIndex(paraInfo, "PNO_PVDISP_DREG_CD" & (_customIndex + 1).ToString)

        Dim GBindex As Integer
        Dim custumGroup As Base.CUSTOMDISP_GROUP
        GBindex = 0
        custumGroup = _myOwner.CUSTOMDISPLIST(GBindex)
        GBindex = GBindex + 1

        create_customarray(CUSTOMITEMS_ARRAY, RECT_PV, RECT_PV_M, CustomDispItem.PV, custumGroup.KeyNames, _img_pv_hi, _img_pv_md, _img_pv_lo, paraInfo(paraIndex).ParaMark, 9)

        paraIndex = _myOwner.GetParameterIndex(paraInfo, "PNO_DATADISP_DREG_CD" & (_customIndex + 1).ToString)
        custumGroup = _myOwner.CUSTOMDISPLIST(GBindex)
        GBindex = GBindex + 1
        create_customarray(CUSTOMITEMS_ARRAY, RECT_MARKDATA, RECT_MARKDATA_M, CustomDispItem.MARK_DATA, custumGroup.KeyNames, _img_markdata_hi, _img_markdata_md, _img_markdata_lo, paraInfo(paraIndex).ParaMark, 9)

        paraIndex = _myOwner.GetParameterIndex(paraInfo, "PNO_BARUPDISP_SEL_CD" & (_customIndex + 1).ToString)
        custumGroup = _myOwner.CUSTOMDISPLIST(GBindex)
        GBindex = GBindex + 1
        create_customarray(CUSTOMITEMS_ARRAY, RECT_BAR1, RECT_BAR1_M, CustomDispItem.BAR1, custumGroup.KeyNames, _img_bar1_hi, _img_bar1_md, _img_bar1_lo, paraInfo(paraIndex).ParaMark, 9)

        paraIndex = _myOwner.GetParameterIndex(paraInfo, "PNO_BARDOWNDISP_SEL_CD" & (_customIndex + 1).ToString)
        custumGroup = _myOwner.CUSTOMDISPLIST(GBindex)
        GBindex = GBindex + 1
        create_customarray(CUSTOMITEMS_ARRAY, RECT_BAR2, RECT_BAR2_M, CustomDispItem.BAR2, custumGroup.KeyNames, _img_bar2_hi, _img_bar2_md, _img_bar2_lo, paraInfo(paraIndex).ParaMark, 9)

        paraIndex = _myOwner.GetParameterIndex(paraInfo, "PNO_EVENT1_RERAY_CD" & (_customIndex + 1).ToString)
        custumGroup = _myOwner.CUSTOMDISPLIST(GBindex)
        GBindex = GBindex + 1
        create_customarray(CUSTOMITEMS_ARRAY, RECT_EV1, RECT_EV1_M, CustomDispItem.EV1, custumGroup.KeyNames, _img_ev1_hi, _img_ev1_md, _img_ev1_lo, paraInfo(paraIndex).ParaMark, 9)

        paraIndex = _myOwner.GetParameterIndex(paraInfo, "PNO_EVENT2_RERAY_CD" & (_customIndex + 1).ToString)
        custumGroup = _myOwner.CUSTOMDISPLIST(GBindex)
        GBindex = GBindex + 1
        create_customarray(CUSTOMITEMS_ARRAY, RECT_EV2, RECT_EV2_M, CustomDispItem.EV2, custumGroup.KeyNames, _img_ev2_hi, _img_ev2_md, _img_ev2_lo, paraInfo(paraIndex).ParaMark, 9)

        paraIndex = _myOwner.GetParameterIndex(paraInfo, "PNO_EVENT3_RERAY_CD" & (_customIndex + 1).ToString)
        custumGroup = _myOwner.CUSTOMDISPLIST(GBindex)
        GBindex = GBindex + 1
        create_customarray(CUSTOMITEMS_ARRAY, RECT_EV3, RECT_EV3_M, CustomDispItem.EV3, custumGroup.KeyNames, _img_ev3_hi, _img_ev3_md, _img_ev3_lo, paraInfo(paraIndex).ParaMark, 9)

        paraIndex = _myOwner.GetParameterIndex(paraInfo, "PNO_EVENT4_RERAY_CD" & (_customIndex + 1).ToString)
        custumGroup = _myOwner.CUSTOMDISPLIST(GBindex)
        GBindex = GBindex + 1
        create_customarray(CUSTOMITEMS_ARRAY, RECT_EV4, RECT_EV4_M, CustomDispItem.EV4, custumGroup.KeyNames, _img_ev4_hi, _img_ev4_md, _img_ev4_lo, paraInfo(paraIndex).ParaMark, 9)

        paraIndex = _myOwner.GetParameterIndex(paraInfo, "PNO_EVENT5_RERAY_CD" & (_customIndex + 1).ToString)
        custumGroup = _myOwner.CUSTOMDISPLIST(GBindex)
        GBindex = GBindex + 1
        create_customarray(CUSTOMITEMS_ARRAY, RECT_EV5, RECT_EV5_M, CustomDispItem.EV5, custumGroup.KeyNames, _img_ev5_hi, _img_ev5_md, _img_ev5_lo, paraInfo(paraIndex).ParaMark, 9)

        paraIndex = _myOwner.GetParameterIndex(paraInfo, "PNO_EVENT6_RERAY_CD" & (_customIndex + 1).ToString)
        custumGroup = _myOwner.CUSTOMDISPLIST(GBindex)
        GBindex = GBindex + 1
        create_customarray(CUSTOMITEMS_ARRAY, RECT_EV6, RECT_EV6_M, CustomDispItem.EV6, custumGroup.KeyNames, _img_ev6_hi, _img_ev6_md, _img_ev6_lo, paraInfo(paraIndex).ParaMark, 9)

        paraIndex = _myOwner.GetParameterIndex(paraInfo, "PNO_EVENT7_RERAY_CD" & (_customIndex + 1).ToString)
        custumGroup = _myOwner.CUSTOMDISPLIST(GBindex)
        GBindex = GBindex + 1
        create_customarray(CUSTOMITEMS_ARRAY, RECT_EV7, RECT_EV7_M, CustomDispItem.EV7, custumGroup.KeyNames, _img_ev7_hi, _img_ev7_md, _img_ev7_lo, paraInfo(paraIndex).ParaMark, 9)

        paraIndex = _myOwner.GetParameterIndex(paraInfo, "PNO_EVENT8_RERAY_CD" & (_customIndex + 1).ToString)
        custumGroup = _myOwner.CUSTOMDISPLIST(GBindex)
        GBindex = GBindex + 1
        create_customarray(CUSTOMITEMS_ARRAY, RECT_EV8, RECT_EV8_M, CustomDispItem.EV8, custumGroup.KeyNames, _img_ev8_hi, _img_ev8_md, _img_ev8_lo, paraInfo(paraIndex).ParaMark, 9)

        paraIndex = _myOwner.GetParameterIndex(paraInfo, "PNO_STS_LOOP_CD" & (_customIndex + 1).ToString)
        custumGroup = _myOwner.CUSTOMDISPLIST(GBindex)
        GBindex = GBindex + 1
        create_customarray(CUSTOMITEMS_ARRAY, RECT_STS, RECT_STS_M, CustomDispItem.STS, custumGroup.KeyNames, _img_sts_hi, _img_sts_md, _img_sts_lo, paraInfo(paraIndex).ParaMark, 9)

        '利用していないイメージを破棄
        If Not img_high Is Nothing Then
            img_high.Dispose()
        End If
        If Not img_low Is Nothing Then
            img_low.Dispose()
        End If
        If Not img_mid Is Nothing Then
            img_mid.Dispose()
        End If

        '選択アイテム/マウスオーバーアイテムの初期化
        MOUSEOVER_ITEM.Initialize()
        CURRENT_ITEM.Initialize()

        'ToolStrip1のBackColorを経由していないため、別途会わせる
        ToolStrip1.BackColor = Me.BackColor

        'プロパティを反映後にTrueにする
        _initialized = True

        Dim Index As Integer
        ' The parameter value picks the resource set for BAR1 and replaces the cut-outs given to
        ' that item above; BAR2 is handled the same way just below.
        Index = _myOwner.GetCustomDispParamValue("PNO_BARUPDISP_TYPE_CD" & (_customIndex + 1).ToString)
        SetKindBar1(Index)

        Dim index2 As Integer
        index2 = _myOwner.GetCustomDispParamValue("PNO_BARDOWNDISP_TYPE_CD" & (_customIndex + 1).ToString)
        SetKindBar2(index2)

        'フォーム描画
        CURRENT_ITEM = getActiveRowItemIndex(0)
        reflesh_AllCustomItems(True, MOUSEOVER_ITEM)

    End Sub

    ''' <summary>
    ''' Releases the cut-out bitmaps made in CustomDisp_Load.
    ''' </summary>
    Private Sub CustomDisp_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        disposeImage(_img_pv_hi)
        disposeImage(_img_pv_md)
        disposeImage(_img_pv_lo)
        disposeImage(_img_markdata_hi)
        disposeImage(_img_markdata_md)
        disposeImage(_img_markdata_lo)
        disposeImage(_img_bar1_hi)
        disposeImage(_img_bar1_md)
        disposeImage(_img_bar1_lo)
        disposeImage(_img_bar2_hi)
        disposeImage(_img_bar2_md)
        disposeImage(_img_bar2_lo)
        disposeImage(_img_ev1_hi)
        disposeImage(_img_ev1_md)
        disposeImage(_img_ev1_lo)
        disposeImage(_img_ev2_hi)
        disposeImage(_img_ev2_md)
        disposeImage(_img_ev2_lo)
        disposeImage(_img_ev3_hi)
        disposeImage(_img_ev3_md)
        disposeImage(_img_ev3_lo)
        disposeImage(_img_ev4_hi)
        disposeImage(_img_ev4_md)
        disposeImage(_img_ev4_lo)
        disposeImage(_img_ev5_hi)
        disposeImage(_img_ev5_md)
        disposeImage(_img_ev5_lo)
        disposeImage(_img_ev6_hi)
        disposeImage(_img_ev6_md)
        disposeImage(_img_ev6_lo)
        disposeImage(_img_ev7_hi)
        disposeImage(_img_ev7_md)
        disposeImage(_img_ev7_lo)
        disposeImage(_img_ev8_hi)
        disposeImage(_img_ev8_md)
        disposeImage(_img_ev8_lo)
        disposeImage(_img_sts_hi)
        disposeImage(_img_sts_md)
        disposeImage(_img_sts_lo)
    End Sub

    ''' <summary>
    ''' Index 0 to 4 picks resource C1 to C5, drawn unscaled with its top-left at RECT_GROUP. Any
    ''' other index returns without drawing and leaves LabelCD unchanged. Index 2, for example,
    ''' draws C3 and sets the label to "C3".
    ''' </summary>
    Private Sub onDrawGroup(ByRef img As Image, ByVal index As Integer)
        If _initialized = False Then Return

        Dim g As Graphics = Graphics.FromImage(img)
        Dim bit_g As Bitmap

        Select Case index
            Case 0
                bit_g = My.Resources.C1
            Case 1
                bit_g = My.Resources.C2
            Case 2
                bit_g = My.Resources.C3
            Case 3
                bit_g = My.Resources.C4
            Case 4
                bit_g = My.Resources.C5
            Case Else
                Return
        End Select
        g.DrawImage(bit_g, RECT_GROUP.X, RECT_GROUP.Y)
        g.Dispose()
        bit_g.Dispose()

        LabelCD.Text = "C" & (index + 1).ToString

    End Sub


    ''' <summary>
    ''' Builds three resource names from the type value: index 3 gives "bar1_3", "bar1_3_md" and
    ''' "bar1_3_lo". ResourceManager.GetObject returns Nothing for an unknown name, and the draw
    ''' steps skip Nothing bitmaps, so an unknown type leaves that state blank.
    ''' </summary>
    Private Sub SetKindBar1(ByVal index As Integer)
        Dim strbar As String
        strbar = "bar1_@".Replace("@", index.ToString)
        Dim strbar_lo As String
        strbar_lo = "bar1_@".Replace("@", index.ToString & "_lo")
        Dim strbar_md As String
        strbar_md = "bar1_@".Replace("@", index.ToString & "_md")

        Dim item As CUSTOMDISP_INFO = CUSTOMITEMS_ARRAY.Item(CustomDispItem.BAR1)
        item.ActiveBitmap = CType(My.Resources.ResourceManager.GetObject(strbar), Bitmap)
        item.SubActiveBitmap = CType(My.Resources.ResourceManager.GetObject(strbar_md), Bitmap)
        item.DeactiveBitmap = CType(My.Resources.ResourceManager.GetObject(strbar_lo), Bitmap)
        ' The item is a structure copy, so it has to be stored back by index for the new bitmaps
        ' to reach the list.
        CUSTOMITEMS_ARRAY.Item(CustomDispItem.BAR1) = item
    End Sub

    ''' <summary>
    ''' Same scheme as SetKindBar1 with the "bar2_" prefix, for the BAR2 item.
    ''' </summary>
    Private Sub SetKindBar2(ByVal index As Integer)
        Dim strbar As String
        strbar = "bar2_@".Replace("@", index.ToString)
        Dim strbar_lo As String
        strbar_lo = "bar2_@".Replace("@", index.ToString & "_lo")
        Dim strbar_md As String
        strbar_md = "bar2_@".Replace("@", index.ToString & "_md")

        Dim item As CUSTOMDISP_INFO = CUSTOMITEMS_ARRAY.Item(CustomDispItem.BAR2)
        item.ActiveBitmap = CType(My.Resources.ResourceManager.GetObject(strbar), Bitmap)
        item.SubActiveBitmap = CType(My.Resources.ResourceManager.GetObject(strbar_md), Bitmap)
        item.DeactiveBitmap = CType(My.Resources.ResourceManager.GetObject(strbar_lo), Bitmap)
        CUSTOMITEMS_ARRAY.Item(CustomDispItem.BAR2) = item
    End Sub

    ''' <summary>
    ''' Tells the host to drop its CustomDisp window entry before the form closes.
    ''' </summary>
    Private Sub CustomDisp_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        _myOwner.Host.RemoveWindow(IL5A_Host.TypeSubWindow.CustomDisp)
    End Sub

#End Region

#Region ":: プライベートフィールド"
#Region "■□ TextBoxのインスタンス □■"
    ''' <summary>
    ''' Parameters shown in the grid; the handlers index it both by grid row and by parameterIndex.
    ''' </summary>
    Private paraInfo() As IL5A_PAR.ParameterInfomation                      'パラメータ情報
    ''' <summary>
    ''' Passed to the owner's DataGridView_CellEnter when a cell is entered; the edit handlers do
    ''' nothing while it is -1.
    ''' </summary>
    Private parameterIndex As Integer                                       'パラメータインデックス
    ''' <summary>
    ''' Per-row key names including the display number suffix, passed to DataGridViewSetting and
    ''' read by the row lookups and by CellValidated.
    ''' </summary>
    Private pKeyNameArray() As String                                       'パラメータKeyName配列
    Private TextEditCtrl As DataGridViewTextBoxEditingControl               'テキストボックスコントロール
    Private CBoxEditCtrl As DataGridViewComboBoxEditingControl              'コンボボックスコントロール
    ''' <summary>
    ''' Handed to the owner's key-down handler; while it is True, key presses are not forwarded to
    ''' the owner.
    ''' </summary>
    Private blnKeyCtrlFlg As Boolean
    Private blnNumCheckFlg As Boolean
#End Region

#Region "■□ プライベート変数群 □■"
    ''' <summary>
    ''' Read only by drawStringItemName, which draws item names only when this is 1.
    ''' </summary>
    Private _DisplayPlan As Integer                                         'セレクト中のカスタムディスプレイプラン
    ''' <summary>
    ''' Copied from Flg_UpDate of the last parameter that passed validation and cleared by
    ''' UpdateTimer_Tick; CellValidated starts the rebuild only while it is True.
    ''' </summary>
    Friend UpdateFlg As Boolean                                             'アップデートフラグ
    ''' <summary>
    ''' Key of the last validated row, kept so RefleshParameter can reselect the row after the
    ''' rebuild.
    ''' </summary>
    Private _EditKeyName As String                                          '変更したパラメータキーネーム
    Private DATATYPE_NON_EDIT_COLOR As Color
    Private DATATYPE_DREGI_COLOR As Color
#End Region
    ''' <summary>
    ''' Pins the image panel at MAX_IMAGE_WIDTH whenever the container is resized.
    ''' </summary>
    Private Sub SplitContainer1_SizeChanged(sender As Object, e As System.EventArgs) Handles SplitContainer1.SizeChanged
        'イメージのサイズの固定化
        SplitContainer1.SplitterDistance = MAX_IMAGE_WIDTH
    End Sub

    ''' <summary>
    ''' Collapses the image panel and swaps the two buttons; LabelCD moves between x 41 here and x 7
    ''' in Button_Open_Click.
    ''' </summary>
    Private Sub Button_Close_Click(sender As Object, e As EventArgs) Handles Button_Close.Click
        SplitContainer1.Panel1Collapsed = True
        SplitContainer1.SplitterDistance = 0
        Button_Close.Visible = False
        Button_Open.Visible = True
        LabelCD.Left = 41
    End Sub

    Private Sub Button_Open_Click(sender As Object, e As EventArgs) Handles Button_Open.Click
        SplitContainer1.Panel1Collapsed = False
        SplitContainer1.SplitterDistance = MAX_IMAGE_WIDTH
        Button_Close.Visible = True
        Button_Open.Visible = False
        LabelCD.Left = 7
    End Sub

    ''' <summary>
    ''' A click only acts while the pointer is on an item; that item becomes the selection and the
    ''' grid opens its first key's row for editing.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        If MOUSEOVER_ITEM.customdispitem < 0 Then
            Return
        End If
        CURRENT_ITEM = MOUSEOVER_ITEM
        Dim index As Integer
        ' Prefix lookup on the first key name finds the first matching row. BeginEdit(True) starts
        ' editing with the text selected, and it is called even when no row matched.
        index = getRowIndexByKeyName(CURRENT_ITEM.KeyNames(0))
        If index >= 0 Then
            DataGridView1.Rows(index).Cells(1).Selected = True
        End If
        DataGridView1.BeginEdit(True)
    End Sub

    Private Sub PictureBox1_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseMove
        Dim MouseOnItem As Boolean
        Dim MouseMoveItems As CUSTOMDISP_INFO
        ' Assigning Nothing leaves customdispitem at 0 (PV); Initialize sets it to -1 so "not over
        ' any item" cannot be read as PV.
        MouseMoveItems = Nothing
        MouseOnItem = False

        MouseMoveItems.Initialize()
        ' Hit-tests MouseArea, not rect, and stops at the first match in enum order.
        For Each _item As CUSTOMDISP_INFO In CUSTOMITEMS_ARRAY
            If _item.MouseArea.Contains(e.Location.X, e.Location.Y) = True Then
                MouseMoveItems = _item
                MouseOnItem = True
                Exit For
            End If
        Next
        Dim oldItem As CUSTOMDISP_INFO
        oldItem = MOUSEOVER_ITEM

        If MouseOnItem = True Then
            ' Moving within the same item returns at once, so the picture is redrawn only when the
            ' pointer enters a different item.
            If MOUSEOVER_ITEM.customdispitem = MouseMoveItems.customdispitem Then
                Return
            End If

            'リレー、ランプ、ボタン入力クリックでマウスオーバー時アクティブカラー表示なし
            MouseOverSelection(MouseMoveItems, False)

            If MouseMoveItems.customdispitem >= 0 Then
                Me.Cursor = Cursors.Hand
            Else
                Me.Cursor = Cursors.Default
            End If


        Else
            ' The pointer is on no item: redraw with the empty item so no overlay is shown, then
            ' clear the highlight from the previous item's rows.
            If reflesh_AllCustomItems(True, MouseMoveItems) = False Then
                Return
            End If

            If oldItem.customdispitem >= 0 Then
                drawDataGridViewBackColorActiveItem(oldItem.RowIndexs, False)
            End If

            If MouseMoveItems.customdispitem >= 0 Then
                Me.Cursor = Cursors.Hand
            Else
                Me.Cursor = Cursors.Default
            End If


        End If
        ' Stored last so the comparisons above still see the previous item.
        MOUSEOVER_ITEM = MouseMoveItems

    End Sub


    Private Sub PictureBox1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseLeave
        MouseLeaveSelection()
        Me.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' The owner works out parameterIndex and the range text for the entered row; the label changes
    ''' only when it returns True.
    ''' </summary>
    Private Sub DataGridView1_CellEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEnter
        If _initialized = False Then Return
        If IsNothing(paraInfo) Then
            Return
        End If
        Dim LblName As String = String.Empty
        If _myOwner.DataGridView_CellEnter(e, e.RowIndex, paraInfo, 3, _customIndex, 1, String.Empty, LblName, parameterIndex) = True Then
            Me.LblSettingRange.Text = LblName
        End If
    End Sub


    Private Sub DataGridView1_CellMouseEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellMouseEnter
        If _initialized = False Then Return
        If IsNothing(paraInfo) Then Return
        If e.RowIndex < 0 Then Return
        If e.RowIndex >= paraInfo.Length Then Return
        Dim MouseOnItem As Boolean
        Dim MouseMoveItems As CUSTOMDISP_INFO
        Dim KeyName As String
        MouseMoveItems = Nothing
        MouseOnItem = False
        MouseMoveItems.Initialize()
        ' Drops one trailing character, so the row key "PNO_EVENT3_RERAY_CD2" is matched as
        ' "PNO_EVENT3_RERAY_CD"; only a one-character suffix is removed.
        KeyName = paraInfo(e.RowIndex).paraKeyName.Substring(0, paraInfo(e.RowIndex).paraKeyName.Length - 1)
        For Each _item As CUSTOMDISP_INFO In CUSTOMITEMS_ARRAY
            If _item.KeyNames.Contains(KeyName) Then
                MouseMoveItems = _item
                MouseOnItem = True
                Exit For
            End If
        Next

        ' Moving between rows that map to the same item, or between rows that map to none (both
        ' -1), changes nothing.
        If MOUSEOVER_ITEM.customdispitem = MouseMoveItems.customdispitem Then
            Return
        End If

        If MouseOnItem = True Then
            'リレー、ランプ、ボタン入力クリックでマウスオーバー時アクティブカラー表示なし
            MouseOverSelection(MouseMoveItems, False)
        Else
            MouseLeaveSelection()
        End If
        MOUSEOVER_ITEM = MouseMoveItems

    End Sub
    ''' <summary>
    ''' Acts only when the validated row is the last grid row and the update flag is set: with 20
    ''' rows, only row index 19 qualifies. The rebuild runs from a 50 ms one-shot timer, after this
    ''' event has returned.
    ''' </summary>
    Private Sub DataGridView1_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValidated
        If _initialized = False Then Return
        If paraInfo.Length <= e.RowIndex Then Return
        If DataGridView1.RowCount = e.RowIndex + 1 And UpdateFlg = True Then
            _EditKeyName = pKeyNameArray(e.RowIndex)
            UpdateTimer.Interval = 50
            UpdateTimer.Start()
        End If

    End Sub

    Private Sub DataGridView1_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DataGridView1.CellValidating

        ' Recorded before the guards, so the early returns still report the event's own Cancel
        ' value.
        _validationCancel = e.Cancel
        If _initialized = False Then Return
        If IsNothing(paraInfo) Then
            Return
        End If

        If paraInfo.Length <= parameterIndex Then Return
        If parameterIndex = -1 Then Return

        Dim valResult As L5A_PAR.Base.CellValidatingResult
        valResult = _myOwner.DataGridView_CellValidating(sender, e, paraInfo(parameterIndex))
        ' On OK: rebind the bar resources if a bar type changed, recompute the row links, redraw,
        ' mark the owner's data as modified, and take the parameter's update flag.
        If valResult = L5A_PAR.Base.CellValidatingResult.OK Then
            'チェック正常終了の場合
            If paraInfo(parameterIndex).paraKeyName.Contains("PNO_BARUPDISP_TYPE_CD") = True Then
                Dim index As Integer
                index = _myOwner.GetCustomDispParamValue(paraInfo(parameterIndex).paraKeyName)
                SetKindBar1(index)
            End If
            If paraInfo(parameterIndex).paraKeyName.Contains("PNO_BARDOWNDISP_TYPE_CD") = True Then
                Dim index2 As Integer
                index2 = _myOwner.GetCustomDispParamValue(paraInfo(parameterIndex).paraKeyName)
                SetKindBar2(index2)
            End If
            resetCustomDispRowIndex()
            reflesh_AllCustomItems(True, MOUSEOVER_ITEM)
            _myOwner.DataParameter.Modified = True
            UpdateFlg = paraInfo(parameterIndex).Flg_UpDate
        ElseIf valResult = L5A_PAR.Base.CellValidatingResult.Canceled Then
            'キャンセルされて終了の場合
            _validationCancel = True
        ElseIf valResult = L5A_PAR.Base.CellValidatingResult.NoChange Then
            '値の変更がない場合
        End If

    End Sub

    Private Sub DataGridView1_DragDrop(sender As Object, e As DragEventArgs) Handles DataGridView1.DragDrop
        _myOwner.DataGridView_DragDrop(sender, e, TextEditCtrl)
    End Sub


    Private Sub DataGridView1_DragOver(sender As Object, e As DragEventArgs) Handles DataGridView1.DragOver
        ' Uses the same 3, _customIndex, 1 arguments as the CellEnter and DataGridViewSetting
        ' calls.
        _myOwner.DataGridView_DragOver(sender, e, paraInfo, 3, _customIndex, 1)
    End Sub


    ''' <summary>
    ''' The owner receives TextEditCtrl and CBoxEditCtrl along with the event. Each handler is
    ''' removed before it is added because the grid reuses its editing control, and RemoveHandler
    ''' for a handler that is not attached does nothing, so each handler stays attached once.
    ''' </summary>
    Private Sub DataGridView1_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing
        'インデックスが存在しない場合
        If parameterIndex = -1 Then Return
        _myOwner.DataGridView_EditingControlShowing(sender, _
                                                    e, _
                                                    paraInfo(parameterIndex), _
                                                    TextEditCtrl, _
                                                    CBoxEditCtrl)
        'テキストボックス固有処理
        If e.Control.GetType Is GetType(DataGridViewTextBoxEditingControl) Then
            RemoveHandler TextEditCtrl.KeyDown, AddressOf TextEditCtrl_Keydown
            RemoveHandler TextEditCtrl.KeyPress, AddressOf TextEditCtrl_KeyPress
            RemoveHandler TextEditCtrl.TextChanged, AddressOf TextEditCtrl_TextChanged
            AddHandler TextEditCtrl.KeyDown, AddressOf TextEditCtrl_Keydown
            AddHandler TextEditCtrl.KeyPress, AddressOf TextEditCtrl_KeyPress
            AddHandler TextEditCtrl.TextChanged, AddressOf TextEditCtrl_TextChanged
        End If

    End Sub


    ''' <summary>
    ''' Leaving the grid clears the hover highlight the same way leaving the picture does.
    ''' </summary>
    Private Sub DataGridView1_MouseLeave(sender As Object, e As EventArgs) Handles DataGridView1.MouseLeave
        If _initialized = False Then Return
        MouseLeaveSelection()
    End Sub


    ''' <summary>
    ''' The entered row's item becomes the outlined selection, and the hover overlay is kept.
    ''' </summary>
    Private Sub DataGridView1_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.RowEnter
        If _initialized = False Then Return
        CURRENT_ITEM = getActiveRowItemIndex(e.RowIndex)
        reflesh_AllCustomItems(True, MOUSEOVER_ITEM)
    End Sub
    ''' <summary>
    ''' Preview is True only when the preview menu item raised the event. Indexes 0 to 2 map to the
    ''' same menu names that getCustomDispParameters builds.
    ''' </summary>
    Private Sub PrintToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintToolStripMenuItem.Click, PrintPreviewToolStripMenuItem.Click
        Dim Preview As Boolean
        Preview = Object.ReferenceEquals(sender, Me.PrintPreviewToolStripMenuItem)
        Dim parametername As String
        parametername = String.Empty
        Select Case _customIndex
            Case 0
                parametername = "PNO_MENU_CUSTOM_DISPLAY1_TOOL"
            Case 1
                parametername = "PNO_MENU_CUSTOM_DISPLAY2_TOOL"
            Case 2
                parametername = "PNO_MENU_CUSTOM_DISPLAY3_TOOL"
        End Select
        _myOwner.PrintParameterGropu(parametername, 1, Preview)
    End Sub
#End Region

#Region ":: プライベート メソッド"
    ''' <summary>
    ''' CustomIndex 2 gives "PNO_MENU_CUSTOM_DISPLAY3_TOOL"; the owner's sort is applied only while
    ''' CheckBoxSort is checked.
    ''' </summary>
    Private Sub getCustomDispParameters(ByVal CustomIndex As Integer)
        Dim baseName As String = "PNO_MENU_CUSTOM_DISPLAY@INDEX@_TOOL"
        Dim menuName As String = baseName.Replace("@INDEX@", (CustomIndex + 1).ToString)
        paraInfo = _myOwner.GetDispMenuParameter(menuName)
        If CheckBoxSort.Checked Then
            paraInfo = _myOwner.SortCustomDispParameter(paraInfo)
        End If
    End Sub

    ''' <summary>
    ''' Reloads paraInfo, refills the grid and selects a row. It refreshes the picture only when
    ''' _initialized is True on return, which holds when it is called after Load or when a key name
    ''' is passed.
    ''' </summary>
    Public Sub RefleshParameter(Optional ByVal EditKeyName As String = "")
        getCustomDispParameters(_customIndex)
        _myOwner.DataGridViewSetting(paraInfo, 3, _customIndex, 1, DataGridView1, pKeyNameArray)

        If DataGridView1.RowCount > 0 Then
            Dim selectRow As Integer
            selectRow = 0
            ' Selects the row after the edited key, clamped to the last row. With 5 keys, an edit
            ' at i = 1 selects row 2, while an edit at i = 4 gives 5, which is clamped back to 4;
            ' an unknown key leaves row 0.
            If Not String.IsNullOrEmpty(EditKeyName) Then
                For i As Integer = 0 To pKeyNameArray.Length - 1
                    If pKeyNameArray(i).Equals(EditKeyName) Then
                        selectRow = i + 1
                        If selectRow >= pKeyNameArray.Length Then
                            selectRow = i
                        End If
                        Exit For
                    End If
                Next
                ' Restores the flag cleared by UpdateTimer_Tick, so the guarded handlers are live
                ' again from here.
                _initialized = True
            End If
            DataGridView1(1, selectRow).Selected = True
        End If

        ' Rows may have moved in the rebuilt grid, so the row links are recomputed and the bar
        ' types reread before the redraw.
        If _initialized = True Then
            resetCustomDispRowIndex()
            Dim barUpType As Integer
            barUpType = _myOwner.GetCustomDispParamValue("PNO_BARUPDISP_TYPE_CD" & (_customIndex + 1).ToString)
            SetKindBar1(barUpType)
            Dim barDownType As Integer
            barDownType = _myOwner.GetCustomDispParamValue("PNO_BARDOWNDISP_TYPE_CD" & (_customIndex + 1).ToString)
            SetKindBar2(barDownType)
            reflesh_AllCustomItems(True, MOUSEOVER_ITEM)
        End If
        LabelCD.Text = "C" & (_customIndex + 1).ToString
    End Sub

    ''' <summary>
    ''' ArrayList is only appended to. Row indexes are looked up against the grid as it stands now,
    ''' with -1 for keys that have no row; Nothing KeyNames leaves RowIndexs Nothing.
    ''' </summary>
    Private Sub create_customarray(ByRef ArrayList As List(Of CUSTOMDISP_INFO), ByVal rect As Rectangle, ByVal mouseArea As Rectangle, ByVal itemType As CustomDispItem, ByVal KeyNames As String(), ByVal ActiveBitmap As Bitmap, ByVal SubActiveBitmap As Bitmap, ByVal DeactiveBitmap As Bitmap, ByVal dispString As String, ByVal fontsize As Integer)
        Dim item As CUSTOMDISP_INFO
        item = Nothing
        item.Initialize()
        item.rect = rect
        item.MouseArea = mouseArea
        item.customdispitem = itemType
        item.KeyNames = KeyNames
        Dim rowIndexes As Integer() = Nothing
        If Not IsNothing(KeyNames) Then
            rowIndexes = New Integer(KeyNames.Length - 1) {}
            For i As Integer = 0 To KeyNames.Length - 1
                rowIndexes(i) = getRowIndexByKeyName(KeyNames(i))
            Next
        End If
        item.RowIndexs = rowIndexes
        item.ActiveBitmap = ActiveBitmap
        item.SubActiveBitmap = SubActiveBitmap
        item.DeactiveBitmap = DeactiveBitmap
        item.DispString = dispString
        item.fontsize = fontsize
        ArrayList.Add(item)
    End Sub

    ''' <summary>
    ''' Draws a single item: a fresh background, the target in its active form with the hover
    ''' overlay, then the current selection border and the group image. The other items are not
    ''' drawn.
    ''' </summary>
    Private Function reflesh_CustomItem(ByVal targetRect As CUSTOMDISP_INFO, ByVal ForceDraw As Boolean, ByVal IsDispVal As Boolean) As Boolean
        PictureBox1.Image = My.Resources.custum_disp_low
        If targetRect.customdispitem >= 0 Then
            onDrawRectangle(PictureBox1.Image, targetRect, False, IsDispVal)
        End If
        If CURRENT_ITEM.customdispitem >= 0 Then
            onSelectionRectAngle(PictureBox1.Image, CURRENT_ITEM)
        End If
        onDrawGroup(PictureBox1.Image, _customIndex)
        Return True
    End Function

    ''' <summary>
    ''' Full repaint. With IsActiveImage True, each item shows ActiveBitmap when the owner's
    ''' GetCustomDispONOFF is True and SubActiveBitmap otherwise; with False, every item shows
    ''' SubActiveBitmap. The result is True on every completed pass.
    ''' </summary>
    Private Function reflesh_AllCustomItems(ByVal IsActiveImage As Boolean, ByVal MouseMoveItem As CUSTOMDISP_INFO) As Boolean
        Dim g As Graphics
        Dim result As Boolean = False
        Dim oldImage As Image = PictureBox1.Image
        ' The previous picture is disposed and a new background assigned, so each repaint starts
        ' from the plain low image.
        PictureBox1.Image = My.Resources.custum_disp_low
        If Not oldImage Is Nothing Then
            oldImage.Dispose()
        End If
        g = Graphics.FromImage(PictureBox1.Image)
        For Each item As CUSTOMDISP_INFO In CUSTOMITEMS_ARRAY
            If IsActiveImage = True Then
                If _myOwner.GetCustomDispONOFF(item.KeyNames, _customIndex) = True Then
                    If Not IsNothing(item.ActiveBitmap) Then
                        g.DrawImage(item.ActiveBitmap, item.rect)
                    End If
                Else
                    If Not IsNothing(item.SubActiveBitmap) Then
                        g.DrawImage(item.SubActiveBitmap, item.rect)
                    End If
                End If
            Else
                If Not IsNothing(item.SubActiveBitmap) Then
                    g.DrawImage(item.SubActiveBitmap, item.rect)
                End If
            End If
        Next
        result = True
        ' Layering order: area bitmaps, hover overlay, selection border on top of the overlay, and
        ' the group image last.
        If MouseMoveItem.customdispitem >= 0 Then
            onMouseOverRectAngle(PictureBox1.Image, MouseMoveItem)
        End If
        If CURRENT_ITEM.customdispitem >= 0 Then
            onSelectionRectAngle(PictureBox1.Image, CURRENT_ITEM)
        End If
        onDrawGroup(PictureBox1.Image, _customIndex)
        g.Dispose()
        Return result
    End Function

    ''' <summary>
    ''' Draws the item's name 15 px above its area on a translucent black box; it draws only when
    ''' _DisplayPlan is 1 and DispString is not empty.
    ''' </summary>
    Private Sub drawStringItemName(ByVal MouseMoveItem As CUSTOMDISP_INFO)
        If _DisplayPlan = 1 AndAlso Not String.IsNullOrEmpty(MouseMoveItem.DispString) Then
            Dim textBrush As SolidBrush
            Dim dispText As String
            Dim g As Graphics = Graphics.FromImage(PictureBox1.Image)
            Dim drawFont As New Font(LblSettingRange.Font.Name, CSng(MouseMoveItem.fontsize), FontStyle.Regular)
            Dim eventItem As CUSTOMDISP_INFO
            Dim drawRect As Rectangle
            Dim backBrush As SolidBrush
            Dim format As New StringFormat()
            textBrush = New SolidBrush(Color.Orange)
            Dim keyName As String = MouseMoveItem.KeyNames(0)
            eventItem = CUSTOMITEMS_ARRAY.Item(CustomDispItem.EV1)
            ' Swaps the last character for the display number: a DispString ending in "1" with
            ' _customIndex 2 ends in "3".
            dispText = MouseMoveItem.DispString.Substring(0, MouseMoveItem.DispString.Length - 1) & (_customIndex + 1).ToString
            ' All eight event items put their name at EV1's position instead of their own area.
            If keyName = "PNO_EVENT1_RERAY_CD" Or keyName = "PNO_EVENT2_RERAY_CD" Or keyName = "PNO_EVENT3_RERAY_CD" Or keyName = "PNO_EVENT4_RERAY_CD" Or keyName = "PNO_EVENT5_RERAY_CD" Or keyName = "PNO_EVENT6_RERAY_CD" Or keyName = "PNO_EVENT7_RERAY_CD" Or keyName = "PNO_EVENT8_RERAY_CD" Then
                drawRect = eventItem.rect
            Else
                drawRect = MouseMoveItem.rect
            End If
            g.DrawString(dispText, drawFont, textBrush, CSng(drawRect.X), CSng(drawRect.Y - 15), format)
            ' Alpha 180 of 255 makes the black box behind the text mostly opaque.
            backBrush = New SolidBrush(Color.FromArgb(180, Color.Black.R, Color.Black.G, Color.Black.B))
            Dim textSize As SizeF = g.MeasureString(dispText, drawFont, 1000, format)
            g.FillRectangle(backBrush, CSng(drawRect.X), CSng(drawRect.Y - 15), textSize.Width, textSize.Height)
            g.DrawString(dispText, drawFont, textBrush, CSng(drawRect.X), CSng(drawRect.Y - 15), format)
            g.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' With NoBorder False, draws ActiveBitmap unscaled at the rect's top-left and adds the hover
    ''' overlay. With NoBorder True, it draws SubActiveBitmap and no overlay. IsDispVal False skips
    ''' only the bitmap.
    ''' </summary>
    Private Sub onDrawRectangle(ByRef img As Image, ByVal CustomItem As CUSTOMDISP_INFO, Optional ByVal NoBorder As Boolean = False, Optional ByVal IsDispVal As Boolean = True)
        Dim g As Graphics = Graphics.FromImage(img)
        If IsDispVal = True Then
            If NoBorder = False Then
                If Not IsNothing(CustomItem.ActiveBitmap) Then
                    g.DrawImage(CustomItem.ActiveBitmap, CustomItem.rect.X, CustomItem.rect.Y)
                End If
            Else
                If Not IsNothing(CustomItem.SubActiveBitmap) Then
                    g.DrawImage(CustomItem.SubActiveBitmap, CustomItem.rect.X, CustomItem.rect.Y)
                End If
            End If
        End If
        If NoBorder = False Then
            onMouseOverRectAngle(img, CustomItem)
        End If
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Border alpha 180 and fill alpha 80 replace the configured color's own alpha, so the item
    ''' stays visible beneath the fill.
    ''' </summary>
    Private Sub onMouseOverRectAngle(ByRef img As Image, ByVal FillItem As CUSTOMDISP_INFO)
        Dim fillBrush As SolidBrush
        Dim g As Graphics = Graphics.FromImage(img)
        Dim baseColor As Color = Color.FromArgb(_customdisp_mouseoveritemcolor)
        Dim borderPen As New Pen(Color.FromArgb(180, baseColor), 2.0F)
        g.DrawRectangle(borderPen, FillItem.rect)
        borderPen.Dispose()
        fillBrush = New SolidBrush(Color.FromArgb(80, baseColor))
        g.FillRectangle(fillBrush, FillItem.rect)
        fillBrush.Dispose()
        g.Dispose()
    End Sub

    ''' <summary>
    ''' A 2 px border that uses the configured color's own alpha.
    ''' </summary>
    Private Sub onSelectionRectAngle(ByRef img As Image, ByVal FillItem As CUSTOMDISP_INFO)
        Dim g As Graphics = Graphics.FromImage(img)
        Dim selectionPen As New Pen(Color.FromArgb(_customdisp_selectionitemcolor), 2.0F)
        g.DrawRectangle(selectionPen, FillItem.rect)
        selectionPen.Dispose()
        g.Dispose()
    End Sub

    ''' <summary>
    ''' A non-negative row redraws only that row's item via reflesh_CustomItem; a negative row
    ''' repaints every item in its SubActiveBitmap form with no hover.
    ''' </summary>
    Private Sub drawRowItem(ByVal RowIndex As Integer, ByVal ForceDraw As Boolean, ByVal isDispVal As Boolean)
        If _initialized = False Then Return
        Dim item As CUSTOMDISP_INFO
        item = Nothing
        If RowIndex >= 0 Then
            item = getActiveRowItemIndex(RowIndex)
            If IsNothing(item) Then Return
            reflesh_CustomItem(item, ForceDraw, isDispVal)
        Else
            item.Initialize()
            reflesh_AllCustomItems(False, item)
        End If
    End Sub

    ''' <summary>
    ''' Maps a grid row to its item. When RowIndex is out of range or no item lists the key, the
    ''' structure's default value is returned, whose customdispitem is 0, not the -1 that Initialize
    ''' sets.
    ''' </summary>
    Private Function getActiveRowItemIndex(ByVal RowIndex As Integer) As CUSTOMDISP_INFO
        Dim keyName As String
        Dim result As CUSTOMDISP_INFO
        result = Nothing
        If RowIndex < 0 Then Return result
        If RowIndex >= pKeyNameArray.Length Then Return result
        keyName = pKeyNameArray(RowIndex).Substring(0, pKeyNameArray(RowIndex).Length - 1)
        For Each item As CUSTOMDISP_INFO In CUSTOMITEMS_ARRAY
            If item.KeyNames.Contains(keyName) Then
                result = item
                Exit For
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Returns the first row whose key starts with KeyName, or -1. "PNO_EVENT1_RERAY_CD" matches
    ''' the row key "PNO_EVENT1_RERAY_CD1".
    ''' </summary>
    Private Function getRowIndexByKeyName(ByVal KeyName As String) As Integer
        Dim result As Integer = -1
        For i As Integer = 0 To pKeyNameArray.Length - 1
            If pKeyNameArray(i).StartsWith(KeyName) Then
                result = i
                Exit For
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Styles columns 0, 2 and 3, leaving column 1 as it is; entries of -1 are skipped and Nothing
    ''' is accepted.
    ''' </summary>
    Private Sub drawDataGridViewBackColorActiveItem(ByVal rowindexes As Integer(), ByVal DrawActiveColor As Boolean)
        If IsNothing(rowindexes) Then Return
        If DrawActiveColor = True Then
            For i As Integer = 0 To rowindexes.Length - 1
                If rowindexes(i) >= 0 Then
                    DataGridView1.Rows(rowindexes(i)).Cells(0).Style = _activecellstyle
                    DataGridView1.Rows(rowindexes(i)).Cells(2).Style = _activecellstyle
                    DataGridView1.Rows(rowindexes(i)).Cells(3).Style = _activecellstyle
                End If
            Next
        Else
            For i As Integer = 0 To rowindexes.Length - 1
                If rowindexes(i) >= 0 Then
                    DataGridView1.Rows(rowindexes(i)).Cells(0).Style = _defaultcellstype
                    DataGridView1.Rows(rowindexes(i)).Cells(2).Style = _defaultcellstype
                    DataGridView1.Rows(rowindexes(i)).Cells(3).Style = _defaultcellstype
                End If
            Next
        End If
    End Sub

    Private Sub TextEditCtrl_Keydown(ByVal sender As Object, ByVal e As KeyEventArgs)
        _myOwner.TextEditCtrl_Keydown(sender, e, blnKeyCtrlFlg)
    End Sub

    ''' <summary>
    ''' Forwards key presses to the owner with the selected parameter unless the key-down flag is
    ''' set or no parameter is selected.
    ''' </summary>
    Private Sub TextEditCtrl_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        If blnKeyCtrlFlg = True Then Return
        If parameterIndex = -1 Then Return
        _myOwner.TextEditCtrl_KeyPress(sender, e, paraInfo(parameterIndex))
    End Sub

    ''' <summary>
    ''' Forwards text changes the same way, guarded by blnNumCheckFlg and parameterIndex.
    ''' </summary>
    Private Sub TextEditCtrl_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        If blnNumCheckFlg = True Then Return
        If parameterIndex = -1 Then Return
        _myOwner.TextEditCtrl_TextChanged(sender, e, paraInfo(parameterIndex))
    End Sub

    ''' <summary>
    ''' Unless DrawForce is True, an unchanged item returns at once. After the repaint, the previous
    ''' item's rows are reset first and the target's rows highlighted second, so when both are the
    ''' same item its rows end up highlighted.
    ''' </summary>
    Private Sub MouseOverSelection(ByVal targetRect As CUSTOMDISP_INFO, ByVal DrawForce As Boolean)
        Dim isActive As Boolean = _myOwner.GetCustomDispONOFF(targetRect.KeyNames, _customIndex)
        Dim oldItem As CUSTOMDISP_INFO = MOUSEOVER_ITEM
        If DrawForce = False And MOUSEOVER_ITEM.customdispitem = targetRect.customdispitem Then
            Return
        End If
        ' With no previous item, the old item is taken to be the target, so only the target's rows
        ' are touched.
        If MOUSEOVER_ITEM.customdispitem < 0 Then
            oldItem = targetRect
        End If
        reflesh_AllCustomItems(True, targetRect)
        If oldItem.customdispitem >= 0 Then
            drawDataGridViewBackColorActiveItem(oldItem.RowIndexs, False)
        End If
        If targetRect.customdispitem >= 0 Then
            drawDataGridViewBackColorActiveItem(targetRect.RowIndexs, True)
        End If
    End Sub

    ''' <summary>
    ''' Order matters: the rows are reset while MOUSEOVER_ITEM still holds them, and the item is
    ''' cleared afterwards.
    ''' </summary>
    Private Sub MouseLeaveSelection()
        drawDataGridViewBackColorActiveItem(MOUSEOVER_ITEM.RowIndexs, False)
        Dim emptyItem As CUSTOMDISP_INFO
        emptyItem = Nothing
        emptyItem.Initialize()
        reflesh_AllCustomItems(True, emptyItem)
        MOUSEOVER_ITEM.Initialize()
    End Sub

    ''' <summary>
    ''' The For Each variable is a structure copy, but RowIndexs is an array shared with the list
    ''' element, MOUSEOVER_ITEM and CURRENT_ITEM, so writing into it updates them all.
    ''' </summary>
    Private Sub resetCustomDispRowIndex()
        For Each item As CUSTOMDISP_INFO In CUSTOMITEMS_ARRAY
            For i As Integer = 0 To item.KeyNames.Length - 1
                item.RowIndexs(i) = getRowIndexByKeyName(item.KeyNames(i))
            Next
        Next
    End Sub

    ''' <summary>
    ''' One-shot: the timer stops first and the update flag is cleared, so the rebuild runs once per
    ''' qualifying edit. _initialized stays False while RefleshParameter refills the grid.
    ''' </summary>
    Private Sub UpdateTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles UpdateTimer.Tick
        UpdateTimer.Stop()
        UpdateFlg = False
        _initialized = False
        RefleshParameter(_EditKeyName)
        _EditKeyName = String.Empty
        ' DrawForce True repaints the hovered item and its row highlight even though the item has
        ' not changed, because the grid and picture were rebuilt.
        MouseOverSelection(MOUSEOVER_ITEM, True)
    End Sub

    ''' <summary>
    ''' Disposes the bitmap if present; the field itself keeps its reference.
    ''' </summary>
    Private Sub disposeImage(ByRef Image As Bitmap)
        If Not Image Is Nothing Then
            Image.Dispose()
        End If
    End Sub
#End Region
End Class

#Region ":: プライベート定数"

Partial Public Class CustomDisp
    ''' <summary>
    ''' The list is indexed by these values, so CustomDisp_Load must add the items in exactly this order,
    ''' PV first and STS last. CUSTOMDISPLIST is read in the same order, one entry per item.
    ''' </summary>
    Private Enum CustomDispItem
        PV = 0
        MARK_DATA = 1
        BAR1 = 2
        BAR2 = 3
        EV1 = 4
        EV2 = 5
        EV3 = 6
        EV4 = 7
        EV5 = 8
        EV6 = 9
        EV7 = 10
        EV8 = 11
        STS = 12
    End Enum

    ''' <summary>
    ''' Width in pixels of the image panel, used by the resize handler and Button_Open_Click.
    ''' </summary>
    Const MAX_IMAGE_WIDTH As Integer = 316
End Class

#End Region

#Region ":: プライベートフィールド"
Partial Public Class CustomDisp

#Region "■□ IMG保持フィールド群 □■"

    ''' <summary>
    ''' Cut-outs made in Load, three per area (high, middle, low), and disposed in
    ''' CustomDisp_FormClosed.
    ''' </summary>
    Private _img_pv_hi As Bitmap
    Private _img_pv_md As Bitmap
    Private _img_pv_lo As Bitmap

    Private _img_markdata_hi As Bitmap
    Private _img_markdata_md As Bitmap
    Private _img_markdata_lo As Bitmap

    Private _img_bar1_hi As Bitmap
    Private _img_bar1_md As Bitmap
    Private _img_bar1_lo As Bitmap

    Private _img_bar2_hi As Bitmap
    Private _img_bar2_md As Bitmap
    Private _img_bar2_lo As Bitmap

    Private _img_ev1_hi As Bitmap
    Private _img_ev1_md As Bitmap
    Private _img_ev1_lo As Bitmap

    Private _img_ev2_hi As Bitmap
    Private _img_ev2_md As Bitmap
    Private _img_ev2_lo As Bitmap

    Private _img_ev3_hi As Bitmap
    Private _img_ev3_md As Bitmap
    Private _img_ev3_lo As Bitmap


    Private _img_ev4_hi As Bitmap
    Private _img_ev4_md As Bitmap
    Private _img_ev4_lo As Bitmap

    Private _img_ev5_hi As Bitmap
    Private _img_ev5_md As Bitmap
    Private _img_ev5_lo As Bitmap


    Private _img_ev6_hi As Bitmap
    Private _img_ev6_md As Bitmap
    Private _img_ev6_lo As Bitmap

    Private _img_ev7_hi As Bitmap
    Private _img_ev7_md As Bitmap
    Private _img_ev7_lo As Bitmap

    Private _img_ev8_hi As Bitmap
    Private _img_ev8_md As Bitmap
    Private _img_ev8_lo As Bitmap

    Private _img_sts_hi As Bitmap
    Private _img_sts_md As Bitmap
    Private _img_sts_lo As Bitmap

#End Region

#Region "■□ CustomDispの描画位置などの初期設定 □■"
    ''' <summary>
    ''' Each area has a drawing rectangle and an _M hit-test rectangle; RECT_GROUP gives the group
    ''' image's position. Load cuts bitmaps with the drawing rectangles, so they need their values
    ''' before the Load event.
    ''' </summary>
    Private RECT_PV As Rectangle
    Private RECT_PV_M As Rectangle
    Private RECT_GROUP As Rectangle
    Private RECT_MARKDATA As Rectangle
    Private RECT_MARKDATA_M As Rectangle
    Private RECT_LOOP As Rectangle
    Private RECT_LOOP_M As Rectangle
    Private RECT_BAR1 As Rectangle
    Private RECT_BAR1_M As Rectangle
    Private RECT_BAR2 As Rectangle
    Private RECT_BAR2_M As Rectangle
    Private RECT_EV1 As Rectangle
    Private RECT_EV1_M As Rectangle
    Private RECT_EV2 As Rectangle
    Private RECT_EV2_M As Rectangle
    Private RECT_EV3 As Rectangle
    Private RECT_EV3_M As Rectangle
    Private RECT_EV4 As Rectangle
    Private RECT_EV4_M As Rectangle
    Private RECT_EV5 As Rectangle
    Private RECT_EV5_M As Rectangle
    Private RECT_EV6 As Rectangle
    Private RECT_EV6_M As Rectangle
    Private RECT_EV7 As Rectangle
    Private RECT_EV7_M As Rectangle
    Private RECT_EV8 As Rectangle
    Private RECT_EV8_M As Rectangle
    Private RECT_STS As Rectangle
    Private RECT_STS_M As Rectangle

#End Region

#Region "■□ カスタムディスプレイ項目の配列 □■"
    '項目の定義Rectangle
    Private CUSTOMITEMS_ARRAY As List(Of CUSTOMDISP_INFO)
#End Region

#Region "■□ 選択されているカスタム項目 □■"
    ''' <summary>
    ''' The item under the pointer, or an Initialize()d item when there is none; the handlers
    ''' compare its customdispitem to skip repeat work.
    ''' </summary>
    Private MOUSEOVER_ITEM As CUSTOMDISP_INFO
    ''' <summary>
    ''' The item outlined as selected; it follows grid row entry and clicks on the picture.
    ''' </summary>
    Private CURRENT_ITEM As CUSTOMDISP_INFO
#End Region

End Class
#End Region
