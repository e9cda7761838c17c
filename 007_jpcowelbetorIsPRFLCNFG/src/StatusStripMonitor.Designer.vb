Partial Class StatusStripMonitor
    Inherits System.Windows.Forms.StatusStrip

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Windows.Forms クラス コンポーネント デザイナーのサポートに必要です。
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If
    End Sub

    'Component のクラス定義をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StatusStripMonitor))
        Me.SuspendLayout()
        '
        'ToolStripStatusLabelCommStatus
        '
        Me.ToolStripStatusLabelCommStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabelCommInterval = New System.Windows.Forms.ToolStripStatusLabel
        '
        'StatusStripMonitor
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackgroundImage = Nothing
        Me.Font = Nothing
        Me.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabelCommStatus, Me.ToolStripStatusLabelCommInterval})
        '
        'ToolStripStatusLabelCommStatus
        '
        Me.ToolStripStatusLabelCommStatus.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ToolStripStatusLabelCommStatus.Name = "ToolStripStatusLabelCommStatus"
        Me.ToolStripStatusLabelCommStatus.AutoSize = False
        Me.ToolStripStatusLabelCommStatus.Size = New System.Drawing.Size(200, 17)
        Me.ToolStripStatusLabelCommStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabelCommStatus.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabelCommStatus.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.ToolStripStatusLabelCommStatus.Text = resources.GetString("COMMSTATUS_OFF")
        Me.ToolStripStatusLabelCommStatus.Image = CType(resources.GetObject("Comm_OFF"), System.Drawing.Image)
        Me.ToolStripStatusLabelCommStatus.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        '
        'ToolStripStatusLabelCommInterval
        '
        AddHandler Me.ToolStripStatusLabelCommInterval.DoubleClick, AddressOf Me.ToolStripStatusLabelCommInterval_DoubleClick
        AddHandler Me.ToolStripStatusLabelCommInterval.MouseEnter, AddressOf Me.ToolStripStatusLabelCommInterval_MouseEnter
        AddHandler Me.ToolStripStatusLabelCommInterval.MouseLeave, AddressOf Me.ToolStripStatusLabelCommInterval_MouseLeave
        Me.ToolStripStatusLabelCommInterval.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ToolStripStatusLabelCommInterval.Name = "ToolStripStatusLabelCommInterval"
        Me.ToolStripStatusLabelCommInterval.AutoSize = False
        Me.ToolStripStatusLabelCommInterval.Size = New System.Drawing.Size(200, 17)
        Me.ToolStripStatusLabelCommInterval.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabelCommInterval.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabelCommInterval.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.ToolStripStatusLabelCommInterval.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ToolStripStatusLabelCommInterval.DoubleClickEnabled = True
        Me._resource_interval = resources.GetString("COMMINTERVAL")
        Me.ResumeLayout(False)

    End Sub
    Private ToolStripStatusLabelCommStatus As System.Windows.Forms.ToolStripStatusLabel
    Private ToolStripStatusLabelCommInterval As System.Windows.Forms.ToolStripStatusLabel

End Class
