Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("jp.co.welbetor.is.LL50A.L5A_PAR.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar1_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar1_0", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar1_0_lo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar1_0_lo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar1_0_md() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar1_0_md", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar1_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar1_1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar1_1_lo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar1_1_lo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar1_1_md() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar1_1_md", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar1_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar1_2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar1_2_lo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar1_2_lo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar1_2_md() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar1_2_md", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar1_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar1_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar1_3_lo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar1_3_lo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar1_3_md() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar1_3_md", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar1_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar1_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar1_4_lo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar1_4_lo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar1_4_md() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar1_4_md", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar1_hi() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar1_hi", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar2_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar2_0", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar2_0_lo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar2_0_lo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar2_0_md() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar2_0_md", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar2_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar2_1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar2_1_lo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar2_1_lo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar2_1_md() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar2_1_md", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar2_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar2_2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar2_2_lo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar2_2_lo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar2_2_md() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar2_2_md", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar2_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar2_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar2_3_lo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar2_3_lo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar2_3_md() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar2_3_md", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar2_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar2_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar2_4_lo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar2_4_lo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property bar2_4_md() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bar2_4_md", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property C1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property C2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property C3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property C4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property C5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C5", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property


        Friend ReadOnly Property custum_disp_high() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("custum_disp_high", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property custum_disp_low() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("custum_disp_low", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property custum_disp_middle() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("custum_disp_middle", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Dバイアス.
        '''</summary>
        Friend ReadOnly Property DREGI_MARK() As String
            Get
                Return ResourceManager.GetString("DREGI_MARK", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property ev_hi() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ev_hi", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property ev_lo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ev_lo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to パラメータ設定 (L5A).
        '''</summary>
        Friend ReadOnly Property FORM_TITLE() As String
            Get
                Return ResourceManager.GetString("FORM_TITLE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to 入力した値を解除します。よろしいですか？.
        '''</summary>
        Friend ReadOnly Property MSG_E_INPUT() As String
            Get
                Return ResourceManager.GetString("MSG_E_INPUT", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to 入力した値を解除しました。.
        '''</summary>
        Friend ReadOnly Property MSG_N_LOCKMENUCLICK() As String
            Get
                Return ResourceManager.GetString("MSG_N_LOCKMENUCLICK", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to タブを変更しますか？.
        '''</summary>
        Friend ReadOnly Property MSG_Q_MENU_CHANGE() As String
            Get
                Return ResourceManager.GetString("MSG_Q_MENU_CHANGE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to アドレス順序が先頭から小さいことを確認してください.
        '''</summary>
        Friend ReadOnly Property MSG_Q_SEGT_CHECK() As String
            Get
                Return ResourceManager.GetString("MSG_Q_SEGT_CHECK", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to 上書きしますか？.
        '''</summary>
        Friend ReadOnly Property MSG_Q_WIZARD_SAVE() As String
            Get
                Return ResourceManager.GetString("MSG_Q_WIZARD_SAVE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to 名称.
        '''</summary>
        Friend ReadOnly Property NAME() As String
            Get
                Return ResourceManager.GetString("NAME", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to 時間.
        '''</summary>
        Friend ReadOnly Property SEG_TIME() As String
            Get
                Return ResourceManager.GetString("SEG_TIME", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to 設定範囲.
        '''</summary>
        Friend ReadOnly Property SETTING_RANGE() As String
            Get
                Return ResourceManager.GetString("SETTING_RANGE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to カスタムディスプレイパラメータ.
        '''</summary>
        Friend ReadOnly Property SHEET_CUSTOMDISP_PARAMETER() As String
            Get
                Return ResourceManager.GetString("SHEET_CUSTOMDISP_PARAMETER", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to オペレーティングパラメータ.
        '''</summary>
        Friend ReadOnly Property SHEET_OPERATING_PARAMETER() As String
            Get
                Return ResourceManager.GetString("SHEET_OPERATING_PARAMETER", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to セットアップパラメータ.
        '''</summary>
        Friend ReadOnly Property SHEET_SETTING_PARAMETER() As String
            Get
                Return ResourceManager.GetString("SHEET_SETTING_PARAMETER", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to パラメータを編集し終わったら、「ラインへダウンロード」をしてください。
        '''</summary>
        Friend ReadOnly Property TOOLTIP_TEXT() As String
            Get
                Return ResourceManager.GetString("TOOLTIP_TEXT", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to 単位.
        '''</summary>
        Friend ReadOnly Property UNIT() As String
            Get
                Return ResourceManager.GetString("UNIT", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to 数値.
        '''</summary>
        Friend ReadOnly Property VALUE() As String
            Get
                Return ResourceManager.GetString("VALUE", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
