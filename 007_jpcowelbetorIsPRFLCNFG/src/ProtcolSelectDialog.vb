''' -----------------------------------------------------------------------------
''' Project	 : ProfileConf
''' Class	 : ProtcolSelectDialog
''' 
''' -----------------------------------------------------------------------------
''' <summary>
'''  ProfileConfの構成ツール選択ダイアログクラス定義
''' </summary>
''' <remarks>
''' 
''' </remarks>
''' -----------------------------------------------------------------------------
Public Class ProtcolSelectDialog




   ''' <summary>
   ''' ラジオボタンで選択されたプロトコルを返す。
   ''' </summary>
   ''' <remarks></remarks>
   Private _protcol As ModbusMaster.OpennetworkProtcols
   ''' <summary>
   ''' プロトコルの選択結果を返す。
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Public Property Protcol() As ModbusMaster.OpennetworkProtcols
      Get
         Return _protcol
      End Get
      Set(ByVal Value As ModbusMaster.OpennetworkProtcols)
         ' Setting this before the dialog loads chooses the checked button in Load; after OK it
         ' holds the user's choice.
         _protcol = Value
      End Set
   End Property
   ''' -----------------------------------------------------------------------------
   ''' <summary>
   ''' ラジオボタンで選択された通信プロトコルをモジュール内変数に保存する。
   ''' </summary>
   ''' <remarks>
   ''' </remarks>
   ''' -----------------------------------------------------------------------------
   Private Sub setProtcol()
      ' NONE remains when no radio button is checked.
      Me._protcol = ModbusMaster.OpennetworkProtcols.NONE
      If Me.RadioButtonPROFIBUSDP.Checked Then
         Me._protcol = ModbusMaster.OpennetworkProtcols.PROFIBUS_DP
      ElseIf Me.RadioButtonDeviceNet.Checked Then
         Me._protcol = ModbusMaster.OpennetworkProtcols.DeviceNet
      ElseIf Me.RadioButtonCCLink.Checked Then
         ' The CCLink button always yields CCLinkV1: passing CCLinkV2 in and pressing OK returns
         ' CCLinkV1.
         Me._protcol = ModbusMaster.OpennetworkProtcols.CCLinkV1
      End If
   End Sub

   ''' <summary>
   ''' ダイアログのロードイベントハンドラ
   ''' </summary>
   ''' <param name="sender"></param>
   ''' <param name="e"></param>
   ''' <remarks></remarks>
   Private Sub ProtcolSelectDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
      Me.RadioButtonPROFIBUSDP.Text = My.Resources.PROTOCOL_PROFIBUSDP
      Me.RadioButtonDeviceNet.Text = My.Resources.PROTOCOL_DEVICENET
      ' One button covers both CCLink versions, so its label joins the two names.
      Me.RadioButtonCCLink.Text = My.Resources.PROTOCOL_CCLINK_V1 & " / " & My.Resources.PROTOCOL_CCLINK_V2
      ' The protocol handed in is the one offered.
      Me.RadioButtonPROFIBUSDP.Checked = (_protcol = ModbusMaster.OpennetworkProtcols.PROFIBUS_DP)
      Me.RadioButtonDeviceNet.Checked = (_protcol = ModbusMaster.OpennetworkProtcols.DeviceNet)
      ' Or here is the non-short-circuit operator; both comparisons are evaluated, which is
      ' harmless for plain equality tests.
      Me.RadioButtonCCLink.Checked = (_protcol = ModbusMaster.OpennetworkProtcols.CCLinkV1 Or _protcol = ModbusMaster.OpennetworkProtcols.CCLinkV2)
   End Sub

   Public Sub New()
      InitializeComponent()
   End Sub

   Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
      ' The selection is stored before Close so the Protcol getter reflects it once ShowDialog
      ' returns.
      setProtcol()
      Me.DialogResult = System.Windows.Forms.DialogResult.OK
      Me.Close()
   End Sub

   Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
      ' Cancel skips setProtcol, so Protcol still returns the value handed in.
      Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
      Me.Close()
   End Sub

End Class
