Partial Class RegisterTuning
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegisterTuning))
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle30 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle33 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle34 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.LabelTrendTime7 = New System.Windows.Forms.Label()
        Me.LabelTrendTime6 = New System.Windows.Forms.Label()
        Me.LabelTrendTime5 = New System.Windows.Forms.Label()
        Me.LabelTrendTime4 = New System.Windows.Forms.Label()
        Me.LabelTrendTime3 = New System.Windows.Forms.Label()
        Me.LabelTrendTime2 = New System.Windows.Forms.Label()
        Me.PictureBoxArea = New System.Windows.Forms.PictureBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.BackColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LabelTrendTime1 = New System.Windows.Forms.Label()
        Me.LabelTrendScale2_1 = New System.Windows.Forms.Label()
        Me.LabelTrendScale2_11 = New System.Windows.Forms.Label()
        Me.LabelTrendScale2_10 = New System.Windows.Forms.Label()
        Me.LabelTrendScale2_9 = New System.Windows.Forms.Label()
        Me.LabelTrendScale2_8 = New System.Windows.Forms.Label()
        Me.LabelTrendScale2_6 = New System.Windows.Forms.Label()
        Me.LabelTrendScale2_5 = New System.Windows.Forms.Label()
        Me.LabelTrendScale2_4 = New System.Windows.Forms.Label()
        Me.LabelTrendScale2_3 = New System.Windows.Forms.Label()
        Me.LabelTrendScale1_11 = New System.Windows.Forms.Label()
        Me.LabelTrendScale1_10 = New System.Windows.Forms.Label()
        Me.LabelTrendScale1_9 = New System.Windows.Forms.Label()
        Me.LabelTrendScale1_8 = New System.Windows.Forms.Label()
        Me.LabelTrendScale1_6 = New System.Windows.Forms.Label()
        Me.LabelTrendScale1_5 = New System.Windows.Forms.Label()
        Me.LabelTrendScale1_4 = New System.Windows.Forms.Label()
        Me.LabelTrendScale1_3 = New System.Windows.Forms.Label()
        Me.LabelTrendPoint1_10 = New System.Windows.Forms.Label()
        Me.LabelTrendPoint1_9 = New System.Windows.Forms.Label()
        Me.LabelTrendPoint1_8 = New System.Windows.Forms.Label()
        Me.LabelTrendPoint1_7 = New System.Windows.Forms.Label()
        Me.LabelTrendPoint1_5 = New System.Windows.Forms.Label()
        Me.LabelTrendPoint1_4 = New System.Windows.Forms.Label()
        Me.LabelTrendPoint1_3 = New System.Windows.Forms.Label()
        Me.LabelTrendPoint1_2 = New System.Windows.Forms.Label()
        Me.LabelTrendScale1_1 = New System.Windows.Forms.Label()
        Me.LabelTrendScale1_12 = New System.Windows.Forms.Label()
        Me.LabelTrendPoint1_11 = New System.Windows.Forms.Label()
        Me.LabelTrendScale1_7 = New System.Windows.Forms.Label()
        Me.LabelTrendScale1_2 = New System.Windows.Forms.Label()
        Me.LabelTrendPoint1_6 = New System.Windows.Forms.Label()
        Me.LabelTrendPoint1_1 = New System.Windows.Forms.Label()
        Me.LabelTrendPoint2_10 = New System.Windows.Forms.Label()
        Me.LabelTrendPoint2_9 = New System.Windows.Forms.Label()
        Me.LabelTrendPoint2_8 = New System.Windows.Forms.Label()
        Me.LabelTrendPoint2_7 = New System.Windows.Forms.Label()
        Me.LabelTrendPoint2_5 = New System.Windows.Forms.Label()
        Me.LabelTrendPoint2_4 = New System.Windows.Forms.Label()
        Me.LabelTrendPoint2_3 = New System.Windows.Forms.Label()
        Me.LabelTrendPoint2_2 = New System.Windows.Forms.Label()
        Me.LabelTrendScale2_12 = New System.Windows.Forms.Label()
        Me.LabelTrendPoint2_11 = New System.Windows.Forms.Label()
        Me.LabelTrendScale2_7 = New System.Windows.Forms.Label()
        Me.LabelTrendScale2_2 = New System.Windows.Forms.Label()
        Me.LabelTrendPoint2_6 = New System.Windows.Forms.Label()
        Me.LabelTrendPoint2_1 = New System.Windows.Forms.Label()
        Me.LabelShowMode = New System.Windows.Forms.Label()
        Me.GroupBoxBarGraph = New System.Windows.Forms.GroupBox()
        Me.LabelBarScaleMIN = New System.Windows.Forms.Label()
        Me.LabelBarScaleCenter = New System.Windows.Forms.Label()
        Me.LabelBarScaleMAX = New System.Windows.Forms.Label()
        Me.LabelBarScale4 = New System.Windows.Forms.Label()
        Me.LabelBarScale3 = New System.Windows.Forms.Label()
        Me.LabelBarScale2 = New System.Windows.Forms.Label()
        Me.LabelBarScale1 = New System.Windows.Forms.Label()
        Me.PictureBoxOUT2BAR = New System.Windows.Forms.PictureBox()
        Me.PictureBoxOUT1BAR = New System.Windows.Forms.PictureBox()
        Me.PictureBoxPVBAR = New System.Windows.Forms.PictureBox()
        Me.PictureBoxSPBAR = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LabelValve = New System.Windows.Forms.Label()
        Me.LabelAutoTuning = New System.Windows.Forms.Label()
        Me.LabelRemoteLocal = New System.Windows.Forms.Label()
        Me.LabelLoop = New System.Windows.Forms.Label()
        Me.LabelAutoMan = New System.Windows.Forms.Label()
        Me.LabelCAM = New System.Windows.Forms.Label()
        Me.LabelMove = New System.Windows.Forms.Label()
        Me.LabelLoopBar3 = New System.Windows.Forms.Label()
        Me.LabelLoopBar2 = New System.Windows.Forms.Label()
        Me.LabelLoadValue = New System.Windows.Forms.Label()
        Me.LabelLoadMaxValue = New System.Windows.Forms.Label()
        Me.LabelContModeValue = New System.Windows.Forms.Label()
        Me.LabelLoad = New System.Windows.Forms.Label()
        Me.LabelLoadMax = New System.Windows.Forms.Label()
        Me.LabelContMode = New System.Windows.Forms.Label()
        Me.LabelLoopBar1 = New System.Windows.Forms.Label()
        Me.LabelLoopOut2Unit = New System.Windows.Forms.Label()
        Me.LabelLoopOut2Value = New System.Windows.Forms.Label()
        Me.LabelLoopOut2 = New System.Windows.Forms.Label()
        Me.LabelLoopOut1Unit = New System.Windows.Forms.Label()
        Me.LabelLoopOut1Value = New System.Windows.Forms.Label()
        Me.LabelLoopOut1 = New System.Windows.Forms.Label()
        Me.LabelLoopPVUnit = New System.Windows.Forms.Label()
        Me.LabelLoopPVValue = New System.Windows.Forms.Label()
        Me.LabelLoopPV = New System.Windows.Forms.Label()
        Me.LabelLoopSPUnit = New System.Windows.Forms.Label()
        Me.LabelLoopSPValue = New System.Windows.Forms.Label()
        Me.LabelLoopSP = New System.Windows.Forms.Label()
        Me.LabelModel = New System.Windows.Forms.Label()
        Me.ButtonAllDel = New System.Windows.Forms.Button()
        Me.DataGridView_Kahen = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DeleteRegisterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataGridView_Kotei = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Timer_CommCycle = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStripTuning = New System.Windows.Forms.MenuStrip()
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewWizardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveTrendDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CSVOutput_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.CompareFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.UserFileInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UserFilePasswordToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.EnvironmentalSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyClipboadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.InsertRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReplaceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegisterMonitorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MonitorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearTrendToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisplayFormatToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FormatDecimalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FormatHexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.PrintForm1 = New Microsoft.VisualBasic.PowerPacks.Printing.PrintForm(Me.components)
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.ColorDialogBackColor = New System.Windows.Forms.ColorDialog()
        Me.ErrorProviderV_AT = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.TrendData8 = New TrendData()
        Me.TrendData7 = New TrendData()
        Me.TrendData6 = New TrendData()
        Me.TrendData5 = New TrendData()
        Me.TrendData4 = New TrendData()
        Me.TrendData3 = New TrendData()
        Me.TrendData2 = New TrendData()
        Me.TrendData1 = New TrendData()
        Me.ComboBoxValve = New NeptuneComboBox()
        Me.ComboBoxAutoTuning = New NeptuneComboBox()
        Me.ComboBoxRemoteLocale = New NeptuneComboBox()
        Me.ComboBoxLoop = New NeptuneComboBox()
        Me.ComboBoxAutoMan = New NeptuneComboBox()
        Me.ComboboxCAM = New NeptuneComboBox()
        Me.ComboboxMove = New NeptuneComboBox()
        Me.StatusStripMonitor1 = New StatusStripMonitor(Me.components)
        Me.ToolStripProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabelShowMode = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabelDate = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabelTime = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.PictureBoxArea, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.GroupBoxBarGraph.SuspendLayout()
        CType(Me.PictureBoxOUT2BAR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxOUT1BAR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxPVBAR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxSPBAR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DataGridView_Kahen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip2.SuspendLayout()
        CType(Me.DataGridView_Kotei, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStripTuning.SuspendLayout()
        CType(Me.ErrorProviderV_AT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStripMonitor1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.LabelShowMode)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBoxBarGraph)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ButtonAllDel)
        Me.SplitContainer1.Panel2.Controls.Add(Me.DataGridView_Kahen)
        Me.SplitContainer1.Panel2.Controls.Add(Me.DataGridView_Kotei)
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.TrendData8)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TrendData7)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TrendData6)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TrendData5)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TrendData4)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TrendData3)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TrendData2)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TrendData1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer3)
        '
        'SplitContainer3
        '
        resources.ApplyResources(Me.SplitContainer3, "SplitContainer3")
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.LabelTrendTime7)
        Me.SplitContainer3.Panel1.Controls.Add(Me.LabelTrendTime6)
        Me.SplitContainer3.Panel1.Controls.Add(Me.LabelTrendTime5)
        Me.SplitContainer3.Panel1.Controls.Add(Me.LabelTrendTime4)
        Me.SplitContainer3.Panel1.Controls.Add(Me.LabelTrendTime3)
        Me.SplitContainer3.Panel1.Controls.Add(Me.LabelTrendTime2)
        Me.SplitContainer3.Panel1.Controls.Add(Me.PictureBoxArea)
        Me.SplitContainer3.Panel1.Controls.Add(Me.LabelTrendTime1)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendScale2_1)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendScale2_11)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendScale2_10)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendScale2_9)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendScale2_8)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendScale2_6)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendScale2_5)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendScale2_4)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendScale2_3)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendScale1_11)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendScale1_10)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendScale1_9)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendScale1_8)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendScale1_6)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendScale1_5)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendScale1_4)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendScale1_3)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendPoint1_10)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendPoint1_9)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendPoint1_8)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendPoint1_7)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendPoint1_5)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendPoint1_4)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendPoint1_3)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendPoint1_2)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendScale1_1)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendScale1_12)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendPoint1_11)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendScale1_7)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendScale1_2)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendPoint1_6)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendPoint1_1)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendPoint2_10)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendPoint2_9)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendPoint2_8)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendPoint2_7)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendPoint2_5)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendPoint2_4)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendPoint2_3)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendPoint2_2)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendScale2_12)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendPoint2_11)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendScale2_7)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendScale2_2)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendPoint2_6)
        Me.SplitContainer3.Panel2.Controls.Add(Me.LabelTrendPoint2_1)
        '
        'LabelTrendTime7
        '
        resources.ApplyResources(Me.LabelTrendTime7, "LabelTrendTime7")
        Me.LabelTrendTime7.MinimumSize = New System.Drawing.Size(45, 0)
        Me.LabelTrendTime7.Name = "LabelTrendTime7"
        '
        'LabelTrendTime6
        '
        resources.ApplyResources(Me.LabelTrendTime6, "LabelTrendTime6")
        Me.LabelTrendTime6.MinimumSize = New System.Drawing.Size(45, 0)
        Me.LabelTrendTime6.Name = "LabelTrendTime6"
        '
        'LabelTrendTime5
        '
        resources.ApplyResources(Me.LabelTrendTime5, "LabelTrendTime5")
        Me.LabelTrendTime5.MinimumSize = New System.Drawing.Size(45, 0)
        Me.LabelTrendTime5.Name = "LabelTrendTime5"
        '
        'LabelTrendTime4
        '
        resources.ApplyResources(Me.LabelTrendTime4, "LabelTrendTime4")
        Me.LabelTrendTime4.MinimumSize = New System.Drawing.Size(45, 0)
        Me.LabelTrendTime4.Name = "LabelTrendTime4"
        '
        'LabelTrendTime3
        '
        resources.ApplyResources(Me.LabelTrendTime3, "LabelTrendTime3")
        Me.LabelTrendTime3.MinimumSize = New System.Drawing.Size(45, 0)
        Me.LabelTrendTime3.Name = "LabelTrendTime3"
        '
        'LabelTrendTime2
        '
        resources.ApplyResources(Me.LabelTrendTime2, "LabelTrendTime2")
        Me.LabelTrendTime2.MinimumSize = New System.Drawing.Size(45, 0)
        Me.LabelTrendTime2.Name = "LabelTrendTime2"
        '
        'PictureBoxArea
        '
        resources.ApplyResources(Me.PictureBoxArea, "PictureBoxArea")
        Me.PictureBoxArea.BackColor = System.Drawing.Color.White
        Me.PictureBoxArea.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBoxArea.ContextMenuStrip = Me.ContextMenuStrip1
        Me.PictureBoxArea.Name = "PictureBoxArea"
        Me.PictureBoxArea.TabStop = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BackColorToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        '
        'BackColorToolStripMenuItem
        '
        Me.BackColorToolStripMenuItem.Name = "BackColorToolStripMenuItem"
        resources.ApplyResources(Me.BackColorToolStripMenuItem, "BackColorToolStripMenuItem")
        '
        'LabelTrendTime1
        '
        resources.ApplyResources(Me.LabelTrendTime1, "LabelTrendTime1")
        Me.LabelTrendTime1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTrendTime1.MinimumSize = New System.Drawing.Size(684, 14)
        Me.LabelTrendTime1.Name = "LabelTrendTime1"
        '
        'LabelTrendScale2_1
        '
        resources.ApplyResources(Me.LabelTrendScale2_1, "LabelTrendScale2_1")
        Me.LabelTrendScale2_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTrendScale2_1.MinimumSize = New System.Drawing.Size(2, 180)
        Me.LabelTrendScale2_1.Name = "LabelTrendScale2_1"
        '
        'LabelTrendScale2_11
        '
        resources.ApplyResources(Me.LabelTrendScale2_11, "LabelTrendScale2_11")
        Me.LabelTrendScale2_11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTrendScale2_11.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelTrendScale2_11.MinimumSize = New System.Drawing.Size(7, 2)
        Me.LabelTrendScale2_11.Name = "LabelTrendScale2_11"
        '
        'LabelTrendScale2_10
        '
        resources.ApplyResources(Me.LabelTrendScale2_10, "LabelTrendScale2_10")
        Me.LabelTrendScale2_10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTrendScale2_10.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelTrendScale2_10.MinimumSize = New System.Drawing.Size(7, 2)
        Me.LabelTrendScale2_10.Name = "LabelTrendScale2_10"
        '
        'LabelTrendScale2_9
        '
        resources.ApplyResources(Me.LabelTrendScale2_9, "LabelTrendScale2_9")
        Me.LabelTrendScale2_9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTrendScale2_9.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelTrendScale2_9.MinimumSize = New System.Drawing.Size(7, 2)
        Me.LabelTrendScale2_9.Name = "LabelTrendScale2_9"
        '
        'LabelTrendScale2_8
        '
        resources.ApplyResources(Me.LabelTrendScale2_8, "LabelTrendScale2_8")
        Me.LabelTrendScale2_8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTrendScale2_8.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelTrendScale2_8.MinimumSize = New System.Drawing.Size(7, 2)
        Me.LabelTrendScale2_8.Name = "LabelTrendScale2_8"
        '
        'LabelTrendScale2_6
        '
        resources.ApplyResources(Me.LabelTrendScale2_6, "LabelTrendScale2_6")
        Me.LabelTrendScale2_6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTrendScale2_6.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelTrendScale2_6.MinimumSize = New System.Drawing.Size(7, 2)
        Me.LabelTrendScale2_6.Name = "LabelTrendScale2_6"
        '
        'LabelTrendScale2_5
        '
        resources.ApplyResources(Me.LabelTrendScale2_5, "LabelTrendScale2_5")
        Me.LabelTrendScale2_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTrendScale2_5.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelTrendScale2_5.MinimumSize = New System.Drawing.Size(7, 2)
        Me.LabelTrendScale2_5.Name = "LabelTrendScale2_5"
        '
        'LabelTrendScale2_4
        '
        resources.ApplyResources(Me.LabelTrendScale2_4, "LabelTrendScale2_4")
        Me.LabelTrendScale2_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTrendScale2_4.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelTrendScale2_4.MinimumSize = New System.Drawing.Size(7, 2)
        Me.LabelTrendScale2_4.Name = "LabelTrendScale2_4"
        '
        'LabelTrendScale2_3
        '
        resources.ApplyResources(Me.LabelTrendScale2_3, "LabelTrendScale2_3")
        Me.LabelTrendScale2_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTrendScale2_3.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelTrendScale2_3.MinimumSize = New System.Drawing.Size(7, 2)
        Me.LabelTrendScale2_3.Name = "LabelTrendScale2_3"
        '
        'LabelTrendScale1_11
        '
        resources.ApplyResources(Me.LabelTrendScale1_11, "LabelTrendScale1_11")
        Me.LabelTrendScale1_11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTrendScale1_11.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelTrendScale1_11.MinimumSize = New System.Drawing.Size(7, 2)
        Me.LabelTrendScale1_11.Name = "LabelTrendScale1_11"
        '
        'LabelTrendScale1_10
        '
        resources.ApplyResources(Me.LabelTrendScale1_10, "LabelTrendScale1_10")
        Me.LabelTrendScale1_10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTrendScale1_10.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelTrendScale1_10.MinimumSize = New System.Drawing.Size(7, 2)
        Me.LabelTrendScale1_10.Name = "LabelTrendScale1_10"
        '
        'LabelTrendScale1_9
        '
        resources.ApplyResources(Me.LabelTrendScale1_9, "LabelTrendScale1_9")
        Me.LabelTrendScale1_9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTrendScale1_9.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelTrendScale1_9.MinimumSize = New System.Drawing.Size(7, 2)
        Me.LabelTrendScale1_9.Name = "LabelTrendScale1_9"
        '
        'LabelTrendScale1_8
        '
        resources.ApplyResources(Me.LabelTrendScale1_8, "LabelTrendScale1_8")
        Me.LabelTrendScale1_8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTrendScale1_8.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelTrendScale1_8.MinimumSize = New System.Drawing.Size(7, 2)
        Me.LabelTrendScale1_8.Name = "LabelTrendScale1_8"
        '
        'LabelTrendScale1_6
        '
        resources.ApplyResources(Me.LabelTrendScale1_6, "LabelTrendScale1_6")
        Me.LabelTrendScale1_6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTrendScale1_6.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelTrendScale1_6.MinimumSize = New System.Drawing.Size(7, 2)
        Me.LabelTrendScale1_6.Name = "LabelTrendScale1_6"
        '
        'LabelTrendScale1_5
        '
        resources.ApplyResources(Me.LabelTrendScale1_5, "LabelTrendScale1_5")
        Me.LabelTrendScale1_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTrendScale1_5.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelTrendScale1_5.MinimumSize = New System.Drawing.Size(7, 2)
        Me.LabelTrendScale1_5.Name = "LabelTrendScale1_5"
        '
        'LabelTrendScale1_4
        '
        resources.ApplyResources(Me.LabelTrendScale1_4, "LabelTrendScale1_4")
        Me.LabelTrendScale1_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTrendScale1_4.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelTrendScale1_4.MinimumSize = New System.Drawing.Size(7, 2)
        Me.LabelTrendScale1_4.Name = "LabelTrendScale1_4"
        '
        'LabelTrendScale1_3
        '
        resources.ApplyResources(Me.LabelTrendScale1_3, "LabelTrendScale1_3")
        Me.LabelTrendScale1_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTrendScale1_3.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelTrendScale1_3.MinimumSize = New System.Drawing.Size(7, 2)
        Me.LabelTrendScale1_3.Name = "LabelTrendScale1_3"
        '
        'LabelTrendPoint1_10
        '
        resources.ApplyResources(Me.LabelTrendPoint1_10, "LabelTrendPoint1_10")
        Me.LabelTrendPoint1_10.MinimumSize = New System.Drawing.Size(43, 0)
        Me.LabelTrendPoint1_10.Name = "LabelTrendPoint1_10"
        '
        'LabelTrendPoint1_9
        '
        resources.ApplyResources(Me.LabelTrendPoint1_9, "LabelTrendPoint1_9")
        Me.LabelTrendPoint1_9.MinimumSize = New System.Drawing.Size(43, 0)
        Me.LabelTrendPoint1_9.Name = "LabelTrendPoint1_9"
        '
        'LabelTrendPoint1_8
        '
        resources.ApplyResources(Me.LabelTrendPoint1_8, "LabelTrendPoint1_8")
        Me.LabelTrendPoint1_8.MinimumSize = New System.Drawing.Size(43, 0)
        Me.LabelTrendPoint1_8.Name = "LabelTrendPoint1_8"
        '
        'LabelTrendPoint1_7
        '
        resources.ApplyResources(Me.LabelTrendPoint1_7, "LabelTrendPoint1_7")
        Me.LabelTrendPoint1_7.MinimumSize = New System.Drawing.Size(43, 0)
        Me.LabelTrendPoint1_7.Name = "LabelTrendPoint1_7"
        '
        'LabelTrendPoint1_5
        '
        resources.ApplyResources(Me.LabelTrendPoint1_5, "LabelTrendPoint1_5")
        Me.LabelTrendPoint1_5.MinimumSize = New System.Drawing.Size(43, 0)
        Me.LabelTrendPoint1_5.Name = "LabelTrendPoint1_5"
        '
        'LabelTrendPoint1_4
        '
        resources.ApplyResources(Me.LabelTrendPoint1_4, "LabelTrendPoint1_4")
        Me.LabelTrendPoint1_4.MinimumSize = New System.Drawing.Size(43, 0)
        Me.LabelTrendPoint1_4.Name = "LabelTrendPoint1_4"
        '
        'LabelTrendPoint1_3
        '
        resources.ApplyResources(Me.LabelTrendPoint1_3, "LabelTrendPoint1_3")
        Me.LabelTrendPoint1_3.MinimumSize = New System.Drawing.Size(43, 0)
        Me.LabelTrendPoint1_3.Name = "LabelTrendPoint1_3"
        '
        'LabelTrendPoint1_2
        '
        resources.ApplyResources(Me.LabelTrendPoint1_2, "LabelTrendPoint1_2")
        Me.LabelTrendPoint1_2.MinimumSize = New System.Drawing.Size(43, 0)
        Me.LabelTrendPoint1_2.Name = "LabelTrendPoint1_2"
        '
        'LabelTrendScale1_1
        '
        resources.ApplyResources(Me.LabelTrendScale1_1, "LabelTrendScale1_1")
        Me.LabelTrendScale1_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTrendScale1_1.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelTrendScale1_1.MinimumSize = New System.Drawing.Size(2, 180)
        Me.LabelTrendScale1_1.Name = "LabelTrendScale1_1"
        '
        'LabelTrendScale1_12
        '
        resources.ApplyResources(Me.LabelTrendScale1_12, "LabelTrendScale1_12")
        Me.LabelTrendScale1_12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTrendScale1_12.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelTrendScale1_12.MinimumSize = New System.Drawing.Size(10, 2)
        Me.LabelTrendScale1_12.Name = "LabelTrendScale1_12"
        '
        'LabelTrendPoint1_11
        '
        resources.ApplyResources(Me.LabelTrendPoint1_11, "LabelTrendPoint1_11")
        Me.LabelTrendPoint1_11.MinimumSize = New System.Drawing.Size(43, 0)
        Me.LabelTrendPoint1_11.Name = "LabelTrendPoint1_11"
        '
        'LabelTrendScale1_7
        '
        resources.ApplyResources(Me.LabelTrendScale1_7, "LabelTrendScale1_7")
        Me.LabelTrendScale1_7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTrendScale1_7.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelTrendScale1_7.MinimumSize = New System.Drawing.Size(10, 2)
        Me.LabelTrendScale1_7.Name = "LabelTrendScale1_7"
        '
        'LabelTrendScale1_2
        '
        resources.ApplyResources(Me.LabelTrendScale1_2, "LabelTrendScale1_2")
        Me.LabelTrendScale1_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTrendScale1_2.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelTrendScale1_2.MinimumSize = New System.Drawing.Size(10, 2)
        Me.LabelTrendScale1_2.Name = "LabelTrendScale1_2"
        '
        'LabelTrendPoint1_6
        '
        resources.ApplyResources(Me.LabelTrendPoint1_6, "LabelTrendPoint1_6")
        Me.LabelTrendPoint1_6.MinimumSize = New System.Drawing.Size(43, 0)
        Me.LabelTrendPoint1_6.Name = "LabelTrendPoint1_6"
        '
        'LabelTrendPoint1_1
        '
        resources.ApplyResources(Me.LabelTrendPoint1_1, "LabelTrendPoint1_1")
        Me.LabelTrendPoint1_1.MinimumSize = New System.Drawing.Size(43, 0)
        Me.LabelTrendPoint1_1.Name = "LabelTrendPoint1_1"
        '
        'LabelTrendPoint2_10
        '
        resources.ApplyResources(Me.LabelTrendPoint2_10, "LabelTrendPoint2_10")
        Me.LabelTrendPoint2_10.MinimumSize = New System.Drawing.Size(30, 0)
        Me.LabelTrendPoint2_10.Name = "LabelTrendPoint2_10"
        '
        'LabelTrendPoint2_9
        '
        resources.ApplyResources(Me.LabelTrendPoint2_9, "LabelTrendPoint2_9")
        Me.LabelTrendPoint2_9.MinimumSize = New System.Drawing.Size(30, 0)
        Me.LabelTrendPoint2_9.Name = "LabelTrendPoint2_9"
        '
        'LabelTrendPoint2_8
        '
        resources.ApplyResources(Me.LabelTrendPoint2_8, "LabelTrendPoint2_8")
        Me.LabelTrendPoint2_8.MinimumSize = New System.Drawing.Size(30, 0)
        Me.LabelTrendPoint2_8.Name = "LabelTrendPoint2_8"
        '
        'LabelTrendPoint2_7
        '
        resources.ApplyResources(Me.LabelTrendPoint2_7, "LabelTrendPoint2_7")
        Me.LabelTrendPoint2_7.MinimumSize = New System.Drawing.Size(30, 0)
        Me.LabelTrendPoint2_7.Name = "LabelTrendPoint2_7"
        '
        'LabelTrendPoint2_5
        '
        resources.ApplyResources(Me.LabelTrendPoint2_5, "LabelTrendPoint2_5")
        Me.LabelTrendPoint2_5.MinimumSize = New System.Drawing.Size(30, 0)
        Me.LabelTrendPoint2_5.Name = "LabelTrendPoint2_5"
        '
        'LabelTrendPoint2_4
        '
        resources.ApplyResources(Me.LabelTrendPoint2_4, "LabelTrendPoint2_4")
        Me.LabelTrendPoint2_4.MinimumSize = New System.Drawing.Size(30, 0)
        Me.LabelTrendPoint2_4.Name = "LabelTrendPoint2_4"
        '
        'LabelTrendPoint2_3
        '
        resources.ApplyResources(Me.LabelTrendPoint2_3, "LabelTrendPoint2_3")
        Me.LabelTrendPoint2_3.MinimumSize = New System.Drawing.Size(30, 0)
        Me.LabelTrendPoint2_3.Name = "LabelTrendPoint2_3"
        '
        'LabelTrendPoint2_2
        '
        resources.ApplyResources(Me.LabelTrendPoint2_2, "LabelTrendPoint2_2")
        Me.LabelTrendPoint2_2.MinimumSize = New System.Drawing.Size(30, 0)
        Me.LabelTrendPoint2_2.Name = "LabelTrendPoint2_2"
        '
        'LabelTrendScale2_12
        '
        resources.ApplyResources(Me.LabelTrendScale2_12, "LabelTrendScale2_12")
        Me.LabelTrendScale2_12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTrendScale2_12.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelTrendScale2_12.MinimumSize = New System.Drawing.Size(10, 2)
        Me.LabelTrendScale2_12.Name = "LabelTrendScale2_12"
        '
        'LabelTrendPoint2_11
        '
        resources.ApplyResources(Me.LabelTrendPoint2_11, "LabelTrendPoint2_11")
        Me.LabelTrendPoint2_11.MinimumSize = New System.Drawing.Size(30, 0)
        Me.LabelTrendPoint2_11.Name = "LabelTrendPoint2_11"
        '
        'LabelTrendScale2_7
        '
        resources.ApplyResources(Me.LabelTrendScale2_7, "LabelTrendScale2_7")
        Me.LabelTrendScale2_7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTrendScale2_7.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelTrendScale2_7.MinimumSize = New System.Drawing.Size(10, 2)
        Me.LabelTrendScale2_7.Name = "LabelTrendScale2_7"
        '
        'LabelTrendScale2_2
        '
        resources.ApplyResources(Me.LabelTrendScale2_2, "LabelTrendScale2_2")
        Me.LabelTrendScale2_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTrendScale2_2.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelTrendScale2_2.MinimumSize = New System.Drawing.Size(10, 2)
        Me.LabelTrendScale2_2.Name = "LabelTrendScale2_2"
        '
        'LabelTrendPoint2_6
        '
        resources.ApplyResources(Me.LabelTrendPoint2_6, "LabelTrendPoint2_6")
        Me.LabelTrendPoint2_6.MinimumSize = New System.Drawing.Size(30, 0)
        Me.LabelTrendPoint2_6.Name = "LabelTrendPoint2_6"
        '
        'LabelTrendPoint2_1
        '
        resources.ApplyResources(Me.LabelTrendPoint2_1, "LabelTrendPoint2_1")
        Me.LabelTrendPoint2_1.MinimumSize = New System.Drawing.Size(43, 0)
        Me.LabelTrendPoint2_1.Name = "LabelTrendPoint2_1"
        '
        'LabelShowMode
        '
        resources.ApplyResources(Me.LabelShowMode, "LabelShowMode")
        Me.LabelShowMode.Name = "LabelShowMode"
        '
        'GroupBoxBarGraph
        '
        Me.GroupBoxBarGraph.Controls.Add(Me.LabelBarScaleMIN)
        Me.GroupBoxBarGraph.Controls.Add(Me.LabelBarScaleCenter)
        Me.GroupBoxBarGraph.Controls.Add(Me.LabelBarScaleMAX)
        Me.GroupBoxBarGraph.Controls.Add(Me.LabelBarScale4)
        Me.GroupBoxBarGraph.Controls.Add(Me.LabelBarScale3)
        Me.GroupBoxBarGraph.Controls.Add(Me.LabelBarScale2)
        Me.GroupBoxBarGraph.Controls.Add(Me.LabelBarScale1)
        Me.GroupBoxBarGraph.Controls.Add(Me.PictureBoxOUT2BAR)
        Me.GroupBoxBarGraph.Controls.Add(Me.PictureBoxOUT1BAR)
        Me.GroupBoxBarGraph.Controls.Add(Me.PictureBoxPVBAR)
        Me.GroupBoxBarGraph.Controls.Add(Me.PictureBoxSPBAR)
        resources.ApplyResources(Me.GroupBoxBarGraph, "GroupBoxBarGraph")
        Me.GroupBoxBarGraph.Name = "GroupBoxBarGraph"
        Me.GroupBoxBarGraph.TabStop = False
        '
        'LabelBarScaleMIN
        '
        resources.ApplyResources(Me.LabelBarScaleMIN, "LabelBarScaleMIN")
        Me.LabelBarScaleMIN.MinimumSize = New System.Drawing.Size(31, 0)
        Me.LabelBarScaleMIN.Name = "LabelBarScaleMIN"
        '
        'LabelBarScaleCenter
        '
        resources.ApplyResources(Me.LabelBarScaleCenter, "LabelBarScaleCenter")
        Me.LabelBarScaleCenter.MinimumSize = New System.Drawing.Size(31, 0)
        Me.LabelBarScaleCenter.Name = "LabelBarScaleCenter"
        '
        'LabelBarScaleMAX
        '
        resources.ApplyResources(Me.LabelBarScaleMAX, "LabelBarScaleMAX")
        Me.LabelBarScaleMAX.MinimumSize = New System.Drawing.Size(31, 0)
        Me.LabelBarScaleMAX.Name = "LabelBarScaleMAX"
        '
        'LabelBarScale4
        '
        resources.ApplyResources(Me.LabelBarScale4, "LabelBarScale4")
        Me.LabelBarScale4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelBarScale4.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelBarScale4.MinimumSize = New System.Drawing.Size(10, 2)
        Me.LabelBarScale4.Name = "LabelBarScale4"
        '
        'LabelBarScale3
        '
        resources.ApplyResources(Me.LabelBarScale3, "LabelBarScale3")
        Me.LabelBarScale3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelBarScale3.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelBarScale3.MinimumSize = New System.Drawing.Size(10, 2)
        Me.LabelBarScale3.Name = "LabelBarScale3"
        '
        'LabelBarScale2
        '
        resources.ApplyResources(Me.LabelBarScale2, "LabelBarScale2")
        Me.LabelBarScale2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelBarScale2.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelBarScale2.MinimumSize = New System.Drawing.Size(10, 2)
        Me.LabelBarScale2.Name = "LabelBarScale2"
        '
        'LabelBarScale1
        '
        resources.ApplyResources(Me.LabelBarScale1, "LabelBarScale1")
        Me.LabelBarScale1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelBarScale1.MaximumSize = New System.Drawing.Size(2, 2)
        Me.LabelBarScale1.MinimumSize = New System.Drawing.Size(2, 160)
        Me.LabelBarScale1.Name = "LabelBarScale1"
        '
        'PictureBoxOUT2BAR
        '
        Me.PictureBoxOUT2BAR.BackColor = System.Drawing.Color.White
        Me.PictureBoxOUT2BAR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PictureBoxOUT2BAR, "PictureBoxOUT2BAR")
        Me.PictureBoxOUT2BAR.Name = "PictureBoxOUT2BAR"
        Me.PictureBoxOUT2BAR.TabStop = False
        '
        'PictureBoxOUT1BAR
        '
        Me.PictureBoxOUT1BAR.BackColor = System.Drawing.Color.White
        Me.PictureBoxOUT1BAR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PictureBoxOUT1BAR, "PictureBoxOUT1BAR")
        Me.PictureBoxOUT1BAR.Name = "PictureBoxOUT1BAR"
        Me.PictureBoxOUT1BAR.TabStop = False
        '
        'PictureBoxPVBAR
        '
        Me.PictureBoxPVBAR.BackColor = System.Drawing.Color.White
        Me.PictureBoxPVBAR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PictureBoxPVBAR, "PictureBoxPVBAR")
        Me.PictureBoxPVBAR.Name = "PictureBoxPVBAR"
        Me.PictureBoxPVBAR.TabStop = False
        '
        'PictureBoxSPBAR
        '
        Me.PictureBoxSPBAR.BackColor = System.Drawing.Color.White
        Me.PictureBoxSPBAR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PictureBoxSPBAR, "PictureBoxSPBAR")
        Me.PictureBoxSPBAR.Name = "PictureBoxSPBAR"
        Me.PictureBoxSPBAR.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LabelValve)
        Me.GroupBox1.Controls.Add(Me.LabelAutoTuning)
        Me.GroupBox1.Controls.Add(Me.LabelRemoteLocal)
        Me.GroupBox1.Controls.Add(Me.LabelLoop)
        Me.GroupBox1.Controls.Add(Me.LabelAutoMan)
        Me.GroupBox1.Controls.Add(Me.LabelCAM)
        Me.GroupBox1.Controls.Add(Me.LabelMove)
        Me.GroupBox1.Controls.Add(Me.ComboBoxValve)
        Me.GroupBox1.Controls.Add(Me.ComboBoxAutoTuning)
        Me.GroupBox1.Controls.Add(Me.ComboBoxRemoteLocale)
        Me.GroupBox1.Controls.Add(Me.ComboBoxLoop)
        Me.GroupBox1.Controls.Add(Me.ComboBoxAutoMan)
        Me.GroupBox1.Controls.Add(Me.ComboboxCAM)
        Me.GroupBox1.Controls.Add(Me.ComboboxMove)
        Me.GroupBox1.Controls.Add(Me.LabelLoopBar3)
        Me.GroupBox1.Controls.Add(Me.LabelLoopBar2)
        Me.GroupBox1.Controls.Add(Me.LabelLoadValue)
        Me.GroupBox1.Controls.Add(Me.LabelLoadMaxValue)
        Me.GroupBox1.Controls.Add(Me.LabelContModeValue)
        Me.GroupBox1.Controls.Add(Me.LabelLoad)
        Me.GroupBox1.Controls.Add(Me.LabelLoadMax)
        Me.GroupBox1.Controls.Add(Me.LabelContMode)
        Me.GroupBox1.Controls.Add(Me.LabelLoopBar1)
        Me.GroupBox1.Controls.Add(Me.LabelLoopOut2Unit)
        Me.GroupBox1.Controls.Add(Me.LabelLoopOut2Value)
        Me.GroupBox1.Controls.Add(Me.LabelLoopOut2)
        Me.GroupBox1.Controls.Add(Me.LabelLoopOut1Unit)
        Me.GroupBox1.Controls.Add(Me.LabelLoopOut1Value)
        Me.GroupBox1.Controls.Add(Me.LabelLoopOut1)
        Me.GroupBox1.Controls.Add(Me.LabelLoopPVUnit)
        Me.GroupBox1.Controls.Add(Me.LabelLoopPVValue)
        Me.GroupBox1.Controls.Add(Me.LabelLoopPV)
        Me.GroupBox1.Controls.Add(Me.LabelLoopSPUnit)
        Me.GroupBox1.Controls.Add(Me.LabelLoopSPValue)
        Me.GroupBox1.Controls.Add(Me.LabelLoopSP)
        Me.GroupBox1.Controls.Add(Me.LabelModel)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'LabelValve
        '
        resources.ApplyResources(Me.LabelValve, "LabelValve")
        Me.LabelValve.MinimumSize = New System.Drawing.Size(10, 0)
        Me.LabelValve.Name = "LabelValve"
        '
        'LabelAutoTuning
        '
        resources.ApplyResources(Me.LabelAutoTuning, "LabelAutoTuning")
        Me.LabelAutoTuning.MinimumSize = New System.Drawing.Size(10, 0)
        Me.LabelAutoTuning.Name = "LabelAutoTuning"
        '
        'LabelRemoteLocal
        '
        resources.ApplyResources(Me.LabelRemoteLocal, "LabelRemoteLocal")
        Me.LabelRemoteLocal.MinimumSize = New System.Drawing.Size(10, 0)
        Me.LabelRemoteLocal.Name = "LabelRemoteLocal"
        '
        'LabelLoop
        '
        resources.ApplyResources(Me.LabelLoop, "LabelLoop")
        Me.LabelLoop.MinimumSize = New System.Drawing.Size(10, 0)
        Me.LabelLoop.Name = "LabelLoop"
        '
        'LabelAutoMan
        '
        resources.ApplyResources(Me.LabelAutoMan, "LabelAutoMan")
        Me.LabelAutoMan.MinimumSize = New System.Drawing.Size(10, 0)
        Me.LabelAutoMan.Name = "LabelAutoMan"
        '
        'LabelCAM
        '
        resources.ApplyResources(Me.LabelCAM, "LabelCAM")
        Me.LabelCAM.MinimumSize = New System.Drawing.Size(10, 0)
        Me.LabelCAM.Name = "LabelCAM"
        '
        'LabelMove
        '
        resources.ApplyResources(Me.LabelMove, "LabelMove")
        Me.LabelMove.MinimumSize = New System.Drawing.Size(10, 0)
        Me.LabelMove.Name = "LabelMove"
        '
        'LabelLoopBar3
        '
        resources.ApplyResources(Me.LabelLoopBar3, "LabelLoopBar3")
        Me.LabelLoopBar3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelLoopBar3.MaximumSize = New System.Drawing.Size(1, 0)
        Me.LabelLoopBar3.MinimumSize = New System.Drawing.Size(1, 57)
        Me.LabelLoopBar3.Name = "LabelLoopBar3"
        '
        'LabelLoopBar2
        '
        resources.ApplyResources(Me.LabelLoopBar2, "LabelLoopBar2")
        Me.LabelLoopBar2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelLoopBar2.MaximumSize = New System.Drawing.Size(1, 0)
        Me.LabelLoopBar2.MinimumSize = New System.Drawing.Size(1, 57)
        Me.LabelLoopBar2.Name = "LabelLoopBar2"
        '
        'LabelLoadValue
        '
        resources.ApplyResources(Me.LabelLoadValue, "LabelLoadValue")
        Me.LabelLoadValue.MinimumSize = New System.Drawing.Size(37, 0)
        Me.LabelLoadValue.Name = "LabelLoadValue"
        '
        'LabelLoadMaxValue
        '
        resources.ApplyResources(Me.LabelLoadMaxValue, "LabelLoadMaxValue")
        Me.LabelLoadMaxValue.MinimumSize = New System.Drawing.Size(37, 0)
        Me.LabelLoadMaxValue.Name = "LabelLoadMaxValue"
        '
        'LabelContModeValue
        '
        resources.ApplyResources(Me.LabelContModeValue, "LabelContModeValue")
        Me.LabelContModeValue.MinimumSize = New System.Drawing.Size(40, 0)
        Me.LabelContModeValue.Name = "LabelContModeValue"
        '
        'LabelLoad
        '
        resources.ApplyResources(Me.LabelLoad, "LabelLoad")
        Me.LabelLoad.Name = "LabelLoad"
        '
        'LabelLoadMax
        '
        resources.ApplyResources(Me.LabelLoadMax, "LabelLoadMax")
        Me.LabelLoadMax.Name = "LabelLoadMax"
        '
        'LabelContMode
        '
        resources.ApplyResources(Me.LabelContMode, "LabelContMode")
        Me.LabelContMode.Name = "LabelContMode"
        '
        'LabelLoopBar1
        '
        resources.ApplyResources(Me.LabelLoopBar1, "LabelLoopBar1")
        Me.LabelLoopBar1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelLoopBar1.MaximumSize = New System.Drawing.Size(0, 1)
        Me.LabelLoopBar1.MinimumSize = New System.Drawing.Size(150, 0)
        Me.LabelLoopBar1.Name = "LabelLoopBar1"
        '
        'LabelLoopOut2Unit
        '
        resources.ApplyResources(Me.LabelLoopOut2Unit, "LabelLoopOut2Unit")
        Me.LabelLoopOut2Unit.MinimumSize = New System.Drawing.Size(30, 0)
        Me.LabelLoopOut2Unit.Name = "LabelLoopOut2Unit"
        '
        'LabelLoopOut2Value
        '
        resources.ApplyResources(Me.LabelLoopOut2Value, "LabelLoopOut2Value")
        Me.LabelLoopOut2Value.MinimumSize = New System.Drawing.Size(43, 0)
        Me.LabelLoopOut2Value.Name = "LabelLoopOut2Value"
        '
        'LabelLoopOut2
        '
        resources.ApplyResources(Me.LabelLoopOut2, "LabelLoopOut2")
        Me.LabelLoopOut2.MinimumSize = New System.Drawing.Size(52, 0)
        Me.LabelLoopOut2.Name = "LabelLoopOut2"
        '
        'LabelLoopOut1Unit
        '
        resources.ApplyResources(Me.LabelLoopOut1Unit, "LabelLoopOut1Unit")
        Me.LabelLoopOut1Unit.MinimumSize = New System.Drawing.Size(30, 0)
        Me.LabelLoopOut1Unit.Name = "LabelLoopOut1Unit"
        '
        'LabelLoopOut1Value
        '
        resources.ApplyResources(Me.LabelLoopOut1Value, "LabelLoopOut1Value")
        Me.LabelLoopOut1Value.MinimumSize = New System.Drawing.Size(43, 0)
        Me.LabelLoopOut1Value.Name = "LabelLoopOut1Value"
        '
        'LabelLoopOut1
        '
        resources.ApplyResources(Me.LabelLoopOut1, "LabelLoopOut1")
        Me.LabelLoopOut1.MinimumSize = New System.Drawing.Size(52, 0)
        Me.LabelLoopOut1.Name = "LabelLoopOut1"
        '
        'LabelLoopPVUnit
        '
        resources.ApplyResources(Me.LabelLoopPVUnit, "LabelLoopPVUnit")
        Me.LabelLoopPVUnit.MinimumSize = New System.Drawing.Size(30, 0)
        Me.LabelLoopPVUnit.Name = "LabelLoopPVUnit"
        '
        'LabelLoopPVValue
        '
        resources.ApplyResources(Me.LabelLoopPVValue, "LabelLoopPVValue")
        Me.LabelLoopPVValue.MinimumSize = New System.Drawing.Size(43, 0)
        Me.LabelLoopPVValue.Name = "LabelLoopPVValue"
        '
        'LabelLoopPV
        '
        resources.ApplyResources(Me.LabelLoopPV, "LabelLoopPV")
        Me.LabelLoopPV.MinimumSize = New System.Drawing.Size(52, 0)
        Me.LabelLoopPV.Name = "LabelLoopPV"
        '
        'LabelLoopSPUnit
        '
        resources.ApplyResources(Me.LabelLoopSPUnit, "LabelLoopSPUnit")
        Me.LabelLoopSPUnit.MinimumSize = New System.Drawing.Size(30, 0)
        Me.LabelLoopSPUnit.Name = "LabelLoopSPUnit"
        '
        'LabelLoopSPValue
        '
        resources.ApplyResources(Me.LabelLoopSPValue, "LabelLoopSPValue")
        Me.LabelLoopSPValue.MinimumSize = New System.Drawing.Size(43, 0)
        Me.LabelLoopSPValue.Name = "LabelLoopSPValue"
        '
        'LabelLoopSP
        '
        resources.ApplyResources(Me.LabelLoopSP, "LabelLoopSP")
        Me.LabelLoopSP.MinimumSize = New System.Drawing.Size(52, 0)
        Me.LabelLoopSP.Name = "LabelLoopSP"
        '
        'LabelModel
        '
        resources.ApplyResources(Me.LabelModel, "LabelModel")
        Me.LabelModel.MinimumSize = New System.Drawing.Size(150, 0)
        Me.LabelModel.Name = "LabelModel"
        '
        'ButtonAllDel
        '
        Me.ButtonAllDel.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.ButtonAllDel, "ButtonAllDel")
        Me.ButtonAllDel.Name = "ButtonAllDel"
        Me.ButtonAllDel.UseVisualStyleBackColor = True
        '
        'DataGridView_Kahen
        '
        Me.DataGridView_Kahen.AllowDrop = True
        Me.DataGridView_Kahen.AllowUserToDeleteRows = False
        Me.DataGridView_Kahen.AllowUserToResizeColumns = False
        Me.DataGridView_Kahen.AllowUserToResizeRows = False
        Me.DataGridView_Kahen.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle17.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_Kahen.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle17
        Me.DataGridView_Kahen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView_Kahen.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8})
        Me.DataGridView_Kahen.ContextMenuStrip = Me.ContextMenuStrip2
        resources.ApplyResources(Me.DataGridView_Kahen, "DataGridView_Kahen")
        Me.DataGridView_Kahen.Name = "DataGridView_Kahen"
        Me.DataGridView_Kahen.ReadOnly = True
        Me.DataGridView_Kahen.RowTemplate.Height = 21
        '
        'DataGridViewTextBoxColumn1
        '
        DataGridViewCellStyle26.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle26.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DataGridViewTextBoxColumn1.DefaultCellStyle = DataGridViewCellStyle26
        resources.ApplyResources(Me.DataGridViewTextBoxColumn1, "DataGridViewTextBoxColumn1")
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle27.Font = New System.Drawing.Font("MS UI Gothic", 8.0!)
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle27
        resources.ApplyResources(Me.DataGridViewTextBoxColumn2, "DataGridViewTextBoxColumn2")
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'DataGridViewTextBoxColumn3
        '
        DataGridViewCellStyle28.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle28.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle28
        resources.ApplyResources(Me.DataGridViewTextBoxColumn3, "DataGridViewTextBoxColumn3")
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        '
        'DataGridViewTextBoxColumn4
        '
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle29.Font = New System.Drawing.Font("MS UI Gothic", 8.0!)
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle29
        resources.ApplyResources(Me.DataGridViewTextBoxColumn4, "DataGridViewTextBoxColumn4")
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        '
        'DataGridViewTextBoxColumn5
        '
        DataGridViewCellStyle30.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle30.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DataGridViewTextBoxColumn5.DefaultCellStyle = DataGridViewCellStyle30
        resources.ApplyResources(Me.DataGridViewTextBoxColumn5, "DataGridViewTextBoxColumn5")
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        '
        'DataGridViewTextBoxColumn6
        '
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle31.Font = New System.Drawing.Font("MS UI Gothic", 8.0!)
        Me.DataGridViewTextBoxColumn6.DefaultCellStyle = DataGridViewCellStyle31
        resources.ApplyResources(Me.DataGridViewTextBoxColumn6, "DataGridViewTextBoxColumn6")
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        '
        'DataGridViewTextBoxColumn7
        '
        DataGridViewCellStyle32.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle32.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DataGridViewTextBoxColumn7.DefaultCellStyle = DataGridViewCellStyle32
        resources.ApplyResources(Me.DataGridViewTextBoxColumn7, "DataGridViewTextBoxColumn7")
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.ReadOnly = True
        '
        'DataGridViewTextBoxColumn8
        '
        DataGridViewCellStyle33.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle33.Font = New System.Drawing.Font("MS UI Gothic", 8.0!)
        Me.DataGridViewTextBoxColumn8.DefaultCellStyle = DataGridViewCellStyle33
        resources.ApplyResources(Me.DataGridViewTextBoxColumn8, "DataGridViewTextBoxColumn8")
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.ReadOnly = True
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteRegisterToolStripMenuItem})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        resources.ApplyResources(Me.ContextMenuStrip2, "ContextMenuStrip2")
        '
        'DeleteRegisterToolStripMenuItem
        '
        Me.DeleteRegisterToolStripMenuItem.Name = "DeleteRegisterToolStripMenuItem"
        resources.ApplyResources(Me.DeleteRegisterToolStripMenuItem, "DeleteRegisterToolStripMenuItem")
        '
        'DataGridView_Kotei
        '
        Me.DataGridView_Kotei.AllowUserToDeleteRows = False
        Me.DataGridView_Kotei.AllowUserToResizeColumns = False
        Me.DataGridView_Kotei.AllowUserToResizeRows = False
        Me.DataGridView_Kotei.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle18.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle18.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_Kotei.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle18
        Me.DataGridView_Kotei.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView_Kotei.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6, Me.Column7, Me.Column8})
        Me.DataGridView_Kotei.EnableHeadersVisualStyles = False
        resources.ApplyResources(Me.DataGridView_Kotei, "DataGridView_Kotei")
        Me.DataGridView_Kotei.MultiSelect = False
        Me.DataGridView_Kotei.Name = "DataGridView_Kotei"
        Me.DataGridView_Kotei.ReadOnly = True
        Me.DataGridView_Kotei.RowTemplate.Height = 21
        '
        'Column1
        '
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle19.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle19
        resources.ApplyResources(Me.Column1, "Column1")
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        '
        'Column2
        '
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle20.Font = New System.Drawing.Font("MS UI Gothic", 8.0!)
        Me.Column2.DefaultCellStyle = DataGridViewCellStyle20
        resources.ApplyResources(Me.Column2, "Column2")
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        '
        'Column3
        '
        DataGridViewCellStyle21.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle21.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Column3.DefaultCellStyle = DataGridViewCellStyle21
        resources.ApplyResources(Me.Column3, "Column3")
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        '
        'Column4
        '
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle22.Font = New System.Drawing.Font("MS UI Gothic", 8.0!)
        Me.Column4.DefaultCellStyle = DataGridViewCellStyle22
        resources.ApplyResources(Me.Column4, "Column4")
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        '
        'Column5
        '
        DataGridViewCellStyle23.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle23.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Column5.DefaultCellStyle = DataGridViewCellStyle23
        resources.ApplyResources(Me.Column5, "Column5")
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        '
        'Column6
        '
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle24.Font = New System.Drawing.Font("MS UI Gothic", 8.0!)
        Me.Column6.DefaultCellStyle = DataGridViewCellStyle24
        resources.ApplyResources(Me.Column6, "Column6")
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        '
        'Column7
        '
        DataGridViewCellStyle25.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle25.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Column7.DefaultCellStyle = DataGridViewCellStyle25
        resources.ApplyResources(Me.Column7, "Column7")
        Me.Column7.Name = "Column7"
        Me.Column7.ReadOnly = True
        '
        'Column8
        '
        DataGridViewCellStyle34.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle34.Font = New System.Drawing.Font("MS UI Gothic", 8.0!)
        Me.Column8.DefaultCellStyle = DataGridViewCellStyle34
        resources.ApplyResources(Me.Column8, "Column8")
        Me.Column8.Name = "Column8"
        Me.Column8.ReadOnly = True
        '
        'MenuStripTuning
        '
        Me.MenuStripTuning.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.EditMenu, Me.ViewMenu, Me.MonitorToolStripMenuItem})
        resources.ApplyResources(Me.MenuStripTuning, "MenuStripTuning")
        Me.MenuStripTuning.Name = "MenuStripTuning"
        '
        'FileMenu
        '
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewWizardToolStripMenuItem, Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.ToolStripSeparator3, Me.CloseToolStripMenuItem, Me.ToolStripSeparator10, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.SaveTrendDataToolStripMenuItem, Me.CSVOutput_ToolStripMenuItem, Me.ToolStripSeparator4, Me.CompareFilesToolStripMenuItem, Me.ToolStripSeparator11, Me.UserFileInformationToolStripMenuItem, Me.UserFilePasswordToolStripMenuItem, Me.ToolStripSeparator12, Me.PrintToolStripMenuItem, Me.ToolStripSeparator5, Me.EnvironmentalSettingToolStripMenuItem, Me.ToolStripSeparator9, Me.ExitToolStripMenuItem})
        resources.ApplyResources(Me.FileMenu, "FileMenu")
        Me.FileMenu.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.FileMenu.Name = "FileMenu"
        '
        'NewWizardToolStripMenuItem
        '
        resources.ApplyResources(Me.NewWizardToolStripMenuItem, "NewWizardToolStripMenuItem")
        Me.NewWizardToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.NewWizardToolStripMenuItem.Name = "NewWizardToolStripMenuItem"
        '
        'NewToolStripMenuItem
        '
        resources.ApplyResources(Me.NewToolStripMenuItem, "NewToolStripMenuItem")
        Me.NewToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        '
        'OpenToolStripMenuItem
        '
        resources.ApplyResources(Me.OpenToolStripMenuItem, "OpenToolStripMenuItem")
        Me.OpenToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'CloseToolStripMenuItem
        '
        resources.ApplyResources(Me.CloseToolStripMenuItem, "CloseToolStripMenuItem")
        Me.CloseToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        resources.ApplyResources(Me.ToolStripSeparator10, "ToolStripSeparator10")
        '
        'SaveToolStripMenuItem
        '
        resources.ApplyResources(Me.SaveToolStripMenuItem, "SaveToolStripMenuItem")
        Me.SaveToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        '
        'SaveAsToolStripMenuItem
        '
        resources.ApplyResources(Me.SaveAsToolStripMenuItem, "SaveAsToolStripMenuItem")
        Me.SaveAsToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        '
        'SaveTrendDataToolStripMenuItem
        '
        Me.SaveTrendDataToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.SaveTrendDataToolStripMenuItem.Name = "SaveTrendDataToolStripMenuItem"
        resources.ApplyResources(Me.SaveTrendDataToolStripMenuItem, "SaveTrendDataToolStripMenuItem")
        '
        'CSVOutput_ToolStripMenuItem
        '
        Me.CSVOutput_ToolStripMenuItem.Name = "CSVOutput_ToolStripMenuItem"
        resources.ApplyResources(Me.CSVOutput_ToolStripMenuItem, "CSVOutput_ToolStripMenuItem")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'CompareFilesToolStripMenuItem
        '
        resources.ApplyResources(Me.CompareFilesToolStripMenuItem, "CompareFilesToolStripMenuItem")
        Me.CompareFilesToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.CompareFilesToolStripMenuItem.Name = "CompareFilesToolStripMenuItem"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        resources.ApplyResources(Me.ToolStripSeparator11, "ToolStripSeparator11")
        '
        'UserFileInformationToolStripMenuItem
        '
        resources.ApplyResources(Me.UserFileInformationToolStripMenuItem, "UserFileInformationToolStripMenuItem")
        Me.UserFileInformationToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.UserFileInformationToolStripMenuItem.Name = "UserFileInformationToolStripMenuItem"
        '
        'UserFilePasswordToolStripMenuItem
        '
        resources.ApplyResources(Me.UserFilePasswordToolStripMenuItem, "UserFilePasswordToolStripMenuItem")
        Me.UserFilePasswordToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.UserFilePasswordToolStripMenuItem.Name = "UserFilePasswordToolStripMenuItem"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        resources.ApplyResources(Me.ToolStripSeparator12, "ToolStripSeparator12")
        '
        'PrintToolStripMenuItem
        '
        resources.ApplyResources(Me.PrintToolStripMenuItem, "PrintToolStripMenuItem")
        Me.PrintToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'EnvironmentalSettingToolStripMenuItem
        '
        resources.ApplyResources(Me.EnvironmentalSettingToolStripMenuItem, "EnvironmentalSettingToolStripMenuItem")
        Me.EnvironmentalSettingToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.EnvironmentalSettingToolStripMenuItem.Name = "EnvironmentalSettingToolStripMenuItem"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        resources.ApplyResources(Me.ExitToolStripMenuItem, "ExitToolStripMenuItem")
        '
        'EditMenu
        '
        Me.EditMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoToolStripMenuItem, Me.RedoToolStripMenuItem, Me.ToolStripSeparator6, Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.CopyClipboadToolStripMenuItem, Me.PasteToolStripMenuItem, Me.DeleteToolStripMenuItem, Me.ToolStripSeparator7, Me.InsertRowToolStripMenuItem, Me.DeleteRowToolStripMenuItem, Me.SelectAllToolStripMenuItem, Me.FindToolStripMenuItem, Me.ReplaceToolStripMenuItem})
        Me.EditMenu.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.EditMenu.Name = "EditMenu"
        resources.ApplyResources(Me.EditMenu, "EditMenu")
        '
        'UndoToolStripMenuItem
        '
        resources.ApplyResources(Me.UndoToolStripMenuItem, "UndoToolStripMenuItem")
        Me.UndoToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.UndoToolStripMenuItem.Name = "UndoToolStripMenuItem"
        '
        'RedoToolStripMenuItem
        '
        resources.ApplyResources(Me.RedoToolStripMenuItem, "RedoToolStripMenuItem")
        Me.RedoToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.RedoToolStripMenuItem.Name = "RedoToolStripMenuItem"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'CutToolStripMenuItem
        '
        resources.ApplyResources(Me.CutToolStripMenuItem, "CutToolStripMenuItem")
        Me.CutToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        '
        'CopyToolStripMenuItem
        '
        resources.ApplyResources(Me.CopyToolStripMenuItem, "CopyToolStripMenuItem")
        Me.CopyToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        '
        'CopyClipboadToolStripMenuItem
        '
        Me.CopyClipboadToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.CopyClipboadToolStripMenuItem.Name = "CopyClipboadToolStripMenuItem"
        resources.ApplyResources(Me.CopyClipboadToolStripMenuItem, "CopyClipboadToolStripMenuItem")
        '
        'PasteToolStripMenuItem
        '
        resources.ApplyResources(Me.PasteToolStripMenuItem, "PasteToolStripMenuItem")
        Me.PasteToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        '
        'DeleteToolStripMenuItem
        '
        resources.ApplyResources(Me.DeleteToolStripMenuItem, "DeleteToolStripMenuItem")
        Me.DeleteToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'InsertRowToolStripMenuItem
        '
        resources.ApplyResources(Me.InsertRowToolStripMenuItem, "InsertRowToolStripMenuItem")
        Me.InsertRowToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.InsertRowToolStripMenuItem.Name = "InsertRowToolStripMenuItem"
        '
        'DeleteRowToolStripMenuItem
        '
        resources.ApplyResources(Me.DeleteRowToolStripMenuItem, "DeleteRowToolStripMenuItem")
        Me.DeleteRowToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.DeleteRowToolStripMenuItem.Name = "DeleteRowToolStripMenuItem"
        '
        'SelectAllToolStripMenuItem
        '
        resources.ApplyResources(Me.SelectAllToolStripMenuItem, "SelectAllToolStripMenuItem")
        Me.SelectAllToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        '
        'FindToolStripMenuItem
        '
        resources.ApplyResources(Me.FindToolStripMenuItem, "FindToolStripMenuItem")
        Me.FindToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.FindToolStripMenuItem.Name = "FindToolStripMenuItem"
        '
        'ReplaceToolStripMenuItem
        '
        resources.ApplyResources(Me.ReplaceToolStripMenuItem, "ReplaceToolStripMenuItem")
        Me.ReplaceToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ReplaceToolStripMenuItem.Name = "ReplaceToolStripMenuItem"
        '
        'ViewMenu
        '
        Me.ViewMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RegisterMonitorToolStripMenuItem})
        Me.ViewMenu.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ViewMenu.Name = "ViewMenu"
        resources.ApplyResources(Me.ViewMenu, "ViewMenu")
        '
        'RegisterMonitorToolStripMenuItem
        '
        Me.RegisterMonitorToolStripMenuItem.Checked = True
        Me.RegisterMonitorToolStripMenuItem.CheckOnClick = True
        Me.RegisterMonitorToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.RegisterMonitorToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.RegisterMonitorToolStripMenuItem.MergeIndex = 1
        Me.RegisterMonitorToolStripMenuItem.Name = "RegisterMonitorToolStripMenuItem"
        resources.ApplyResources(Me.RegisterMonitorToolStripMenuItem, "RegisterMonitorToolStripMenuItem")
        '
        'MonitorToolStripMenuItem
        '
        Me.MonitorToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClearTrendToolStripMenuItem, Me.DisplayFormatToolStripMenuItem})
        Me.MonitorToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.MonitorToolStripMenuItem.Name = "MonitorToolStripMenuItem"
        resources.ApplyResources(Me.MonitorToolStripMenuItem, "MonitorToolStripMenuItem")
        '
        'ClearTrendToolStripMenuItem
        '
        Me.ClearTrendToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ClearTrendToolStripMenuItem.Name = "ClearTrendToolStripMenuItem"
        resources.ApplyResources(Me.ClearTrendToolStripMenuItem, "ClearTrendToolStripMenuItem")
        '
        'DisplayFormatToolStripMenuItem
        '
        Me.DisplayFormatToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FormatDecimalToolStripMenuItem, Me.FormatHexToolStripMenuItem})
        Me.DisplayFormatToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.DisplayFormatToolStripMenuItem.Name = "DisplayFormatToolStripMenuItem"
        resources.ApplyResources(Me.DisplayFormatToolStripMenuItem, "DisplayFormatToolStripMenuItem")
        '
        'FormatDecimalToolStripMenuItem
        '
        Me.FormatDecimalToolStripMenuItem.Checked = True
        Me.FormatDecimalToolStripMenuItem.CheckOnClick = True
        Me.FormatDecimalToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FormatDecimalToolStripMenuItem.Name = "FormatDecimalToolStripMenuItem"
        resources.ApplyResources(Me.FormatDecimalToolStripMenuItem, "FormatDecimalToolStripMenuItem")
        Me.FormatDecimalToolStripMenuItem.Tag = "0"
        '
        'FormatHexToolStripMenuItem
        '
        Me.FormatHexToolStripMenuItem.CheckOnClick = True
        Me.FormatHexToolStripMenuItem.Name = "FormatHexToolStripMenuItem"
        resources.ApplyResources(Me.FormatHexToolStripMenuItem, "FormatHexToolStripMenuItem")
        Me.FormatHexToolStripMenuItem.Tag = "1"
        '
        'PrintForm1
        '
        Me.PrintForm1.DocumentName = "document"
        Me.PrintForm1.Form = Me
        Me.PrintForm1.PrintAction = System.Drawing.Printing.PrintAction.PrintToPrinter
        Me.PrintForm1.PrinterSettings = CType(resources.GetObject("PrintForm1.PrinterSettings"), System.Drawing.Printing.PrinterSettings)
        Me.PrintForm1.PrintFileName = Nothing
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'ErrorProviderV_AT
        '
        Me.ErrorProviderV_AT.ContainerControl = Me
        '
        'TrendData8
        '
        resources.ApplyResources(Me.TrendData8, "TrendData8")
        Me.TrendData8.Name = "TrendData8"
        Me.TrendData8.TrendCheck = True
        Me.TrendData8.TrendColor = System.Drawing.Color.Empty
        Me.TrendData8.TrendName = Nothing
        Me.TrendData8.TrendNo = 0
        Me.TrendData8.TrendValue = Nothing
        '
        'TrendData7
        '
        resources.ApplyResources(Me.TrendData7, "TrendData7")
        Me.TrendData7.Name = "TrendData7"
        Me.TrendData7.TrendCheck = True
        Me.TrendData7.TrendColor = System.Drawing.Color.Empty
        Me.TrendData7.TrendName = Nothing
        Me.TrendData7.TrendNo = 0
        Me.TrendData7.TrendValue = Nothing
        '
        'TrendData6
        '
        resources.ApplyResources(Me.TrendData6, "TrendData6")
        Me.TrendData6.Name = "TrendData6"
        Me.TrendData6.TrendCheck = True
        Me.TrendData6.TrendColor = System.Drawing.Color.Empty
        Me.TrendData6.TrendName = Nothing
        Me.TrendData6.TrendNo = 0
        Me.TrendData6.TrendValue = Nothing
        '
        'TrendData5
        '
        resources.ApplyResources(Me.TrendData5, "TrendData5")
        Me.TrendData5.Name = "TrendData5"
        Me.TrendData5.TrendCheck = True
        Me.TrendData5.TrendColor = System.Drawing.Color.Empty
        Me.TrendData5.TrendName = Nothing
        Me.TrendData5.TrendNo = 0
        Me.TrendData5.TrendValue = Nothing
        '
        'TrendData4
        '
        resources.ApplyResources(Me.TrendData4, "TrendData4")
        Me.TrendData4.Name = "TrendData4"
        Me.TrendData4.TrendCheck = True
        Me.TrendData4.TrendColor = System.Drawing.Color.Empty
        Me.TrendData4.TrendName = Nothing
        Me.TrendData4.TrendNo = 0
        Me.TrendData4.TrendValue = Nothing
        '
        'TrendData3
        '
        resources.ApplyResources(Me.TrendData3, "TrendData3")
        Me.TrendData3.Name = "TrendData3"
        Me.TrendData3.TrendCheck = True
        Me.TrendData3.TrendColor = System.Drawing.Color.Empty
        Me.TrendData3.TrendName = Nothing
        Me.TrendData3.TrendNo = 0
        Me.TrendData3.TrendValue = Nothing
        '
        'TrendData2
        '
        resources.ApplyResources(Me.TrendData2, "TrendData2")
        Me.TrendData2.Name = "TrendData2"
        Me.TrendData2.TrendCheck = True
        Me.TrendData2.TrendColor = System.Drawing.Color.Empty
        Me.TrendData2.TrendName = Nothing
        Me.TrendData2.TrendNo = 0
        Me.TrendData2.TrendValue = Nothing
        '
        'TrendData1
        '
        resources.ApplyResources(Me.TrendData1, "TrendData1")
        Me.TrendData1.Name = "TrendData1"
        Me.TrendData1.TrendCheck = True
        Me.TrendData1.TrendColor = System.Drawing.Color.Empty
        Me.TrendData1.TrendName = Nothing
        Me.TrendData1.TrendNo = 0
        Me.TrendData1.TrendValue = Nothing
        '
        'ComboBoxValve
        '
        Me.ComboBoxValve.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxValve.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxValve, "ComboBoxValve")
        Me.ComboBoxValve.Name = "ComboBoxValve"
        '
        'ComboBoxAutoTuning
        '
        Me.ComboBoxAutoTuning.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxAutoTuning.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxAutoTuning, "ComboBoxAutoTuning")
        Me.ComboBoxAutoTuning.Name = "ComboBoxAutoTuning"
        '
        'ComboBoxRemoteLocale
        '
        Me.ComboBoxRemoteLocale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxRemoteLocale.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxRemoteLocale, "ComboBoxRemoteLocale")
        Me.ComboBoxRemoteLocale.Name = "ComboBoxRemoteLocale"
        '
        'ComboBoxLoop
        '
        Me.ComboBoxLoop.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLoop.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxLoop, "ComboBoxLoop")
        Me.ComboBoxLoop.Name = "ComboBoxLoop"
        '
        'ComboBoxAutoMan
        '
        Me.ComboBoxAutoMan.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxAutoMan.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxAutoMan, "ComboBoxAutoMan")
        Me.ComboBoxAutoMan.Name = "ComboBoxAutoMan"
        '
        'ComboboxCAM
        '
        Me.ComboboxCAM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboboxCAM.FormattingEnabled = True
        resources.ApplyResources(Me.ComboboxCAM, "ComboboxCAM")
        Me.ComboboxCAM.Name = "ComboboxCAM"
        '
        'ComboboxMove
        '
        Me.ComboboxMove.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboboxMove.FormattingEnabled = True
        resources.ApplyResources(Me.ComboboxMove, "ComboboxMove")
        Me.ComboboxMove.Name = "ComboboxMove"
        '
        'StatusStripMonitor1
        '
        Me.StatusStripMonitor1.CommunicationInterval = 1
        Me.StatusStripMonitor1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar, Me.ToolStripStatusLabelShowMode, Me.ToolStripStatusLabelDate, Me.ToolStripStatusLabelTime})
        resources.ApplyResources(Me.StatusStripMonitor1, "StatusStripMonitor1")
        Me.StatusStripMonitor1.Name = "StatusStripMonitor1"
        Me.StatusStripMonitor1.Status = StatusStripMonitor.CommunicationStatus.OFF
        Me.StatusStripMonitor1.VisibleCommunicationInterval = True
        '
        'ToolStripProgressBar
        '
        Me.ToolStripProgressBar.Margin = New System.Windows.Forms.Padding(10, 3, 20, 3)
        Me.ToolStripProgressBar.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ToolStripProgressBar.Name = "ToolStripProgressBar"
        resources.ApplyResources(Me.ToolStripProgressBar, "ToolStripProgressBar")
        '
        'ToolStripStatusLabelShowMode
        '
        Me.ToolStripStatusLabelShowMode.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ToolStripStatusLabelShowMode.Name = "ToolStripStatusLabelShowMode"
        Me.ToolStripStatusLabelShowMode.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        resources.ApplyResources(Me.ToolStripStatusLabelShowMode, "ToolStripStatusLabelShowMode")
        '
        'ToolStripStatusLabelDate
        '
        Me.ToolStripStatusLabelDate.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ToolStripStatusLabelDate.Name = "ToolStripStatusLabelDate"
        Me.ToolStripStatusLabelDate.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        resources.ApplyResources(Me.ToolStripStatusLabelDate, "ToolStripStatusLabelDate")
        '
        'ToolStripStatusLabelTime
        '
        Me.ToolStripStatusLabelTime.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ToolStripStatusLabelTime.Name = "ToolStripStatusLabelTime"
        Me.ToolStripStatusLabelTime.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        resources.ApplyResources(Me.ToolStripStatusLabelTime, "ToolStripStatusLabelTime")
        '
        'RegisterTuning
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStripMonitor1)
        Me.Controls.Add(Me.MenuStripTuning)
        Me.Name = "RegisterTuning"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.Panel2.PerformLayout()
        Me.SplitContainer3.ResumeLayout(False)
        CType(Me.PictureBoxArea, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.GroupBoxBarGraph.ResumeLayout(False)
        Me.GroupBoxBarGraph.PerformLayout()
        CType(Me.PictureBoxOUT2BAR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxOUT1BAR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxPVBAR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxSPBAR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DataGridView_Kahen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip2.ResumeLayout(False)
        CType(Me.DataGridView_Kotei, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStripTuning.ResumeLayout(False)
        Me.MenuStripTuning.PerformLayout()
        CType(Me.ErrorProviderV_AT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStripMonitor1.ResumeLayout(False)
        Me.StatusStripMonitor1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
