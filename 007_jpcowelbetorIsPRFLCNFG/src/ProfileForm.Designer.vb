Partial Class ProfileForm
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProfileForm))
		Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
		Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
		Me.MapTreeView = New System.Windows.Forms.TreeView()
		Me.RegTree = New jp.co.welbetor.[is].PRFLCNFG.RegisterTree()
		Me.TableLayoutPanelArea = New System.Windows.Forms.TableLayoutPanel()
		Me.TabPgCtl = New System.Windows.Forms.TabControl()
		Me.TabPage1 = New System.Windows.Forms.TabPage()
		Me.SplitContainerGrid = New System.Windows.Forms.SplitContainer()
		Me.TableLayoutPanelLeft = New System.Windows.Forms.TableLayoutPanel()
		Me.LabelHeaderRead = New System.Windows.Forms.Label()
		Me.dgvReadArea = New System.Windows.Forms.DataGridView()
		Me.ReadGrid_Col_Type = New System.Windows.Forms.DataGridViewCheckBoxColumn()
		Me.ReadGrid_Col_WordPos = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.ReadGrid_Col_BitPos = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.ReadGrid_Col_Adr = New System.Windows.Forms.DataGridViewComboBoxColumn()
		Me.ReadGrid_Col_ParaSign = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.ReadGrid_Col_ParaName = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.ReadGrid_Col_DRegSign = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.ReadGrid_Col_DRegNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.ReadGrid_Col_BitNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.TableLayoutPanelRDSize = New System.Windows.Forms.TableLayoutPanel()
		Me.LabelRDSizeStr = New System.Windows.Forms.Label()
		Me.LabelRDSize = New System.Windows.Forms.Label()
		Me.TableLayoutPanelRight = New System.Windows.Forms.TableLayoutPanel()
		Me.LabelHeaderWrite = New System.Windows.Forms.Label()
		Me.dgvWriteArea = New System.Windows.Forms.DataGridView()
		Me.WriteGrid_Col_Type = New System.Windows.Forms.DataGridViewCheckBoxColumn()
		Me.WriteGrid_Col_WordPos = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.WriteGrid_Col_BitPos = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.WriteGrid_Col_Adr = New System.Windows.Forms.DataGridViewComboBoxColumn()
		Me.WriteGrid_Col_ParaSign = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.WriteGrid_Col_ParaName = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.WriteGrid_Col_DregSign = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.WriteGrid_Col_DRegNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.WriteGrid_Col_BitNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.TableLayoutWRSize = New System.Windows.Forms.TableLayoutPanel()
		Me.LabelWRSize = New System.Windows.Forms.Label()
		Me.LabelWRSizeStr = New System.Windows.Forms.Label()
		Me.TabPage2 = New System.Windows.Forms.TabPage()
		Me.SplitContainerCCLinkGrid = New System.Windows.Forms.SplitContainer()
		Me.SplitContainerCCLinkIN = New System.Windows.Forms.SplitContainer()
		Me.TableLayoutPanelCCLinkINBit = New System.Windows.Forms.TableLayoutPanel()
		Me.DataGridViewCCLinkINBit = New System.Windows.Forms.DataGridView()
		Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
		Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewComboBoxColumn1 = New System.Windows.Forms.DataGridViewComboBoxColumn()
		Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn21 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn22 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.LabelCCLinkINBit = New System.Windows.Forms.Label()
		Me.TableLayoutPanelCCLinkINWord = New System.Windows.Forms.TableLayoutPanel()
		Me.DataGridViewCCLinkINWord = New System.Windows.Forms.DataGridView()
		Me.DataGridViewCheckBoxColumn2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
		Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewComboBoxColumn2 = New System.Windows.Forms.DataGridViewComboBoxColumn()
		Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn23 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn24 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.LabelCCLinkINWord = New System.Windows.Forms.Label()
		Me.SplitContainerCCLinkOUT = New System.Windows.Forms.SplitContainer()
		Me.TableLayoutPanelCCLinkOUTBit = New System.Windows.Forms.TableLayoutPanel()
		Me.DataGridViewCCLinkOUTBit = New System.Windows.Forms.DataGridView()
		Me.DataGridViewCheckBoxColumn3 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
		Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewComboBoxColumn3 = New System.Windows.Forms.DataGridViewComboBoxColumn()
		Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn25 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn26 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.LabelCCLinkOUTBit = New System.Windows.Forms.Label()
		Me.TableLayoutPanelCCLinkOUTWord = New System.Windows.Forms.TableLayoutPanel()
		Me.DataGridViewCCLinkOUTWord = New System.Windows.Forms.DataGridView()
		Me.DataGridViewCheckBoxColumn4 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
		Me.DataGridViewTextBoxColumn16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewComboBoxColumn4 = New System.Windows.Forms.DataGridViewComboBoxColumn()
		Me.DataGridViewTextBoxColumn18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn27 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn28 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.LabelCCLinkOUTWord = New System.Windows.Forms.Label()
		Me.TabPage3 = New System.Windows.Forms.TabPage()
		Me.TabPage4 = New System.Windows.Forms.TabPage()
		Me.ToolStrip = New System.Windows.Forms.ToolStrip()
		Me.CutToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.CopyToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.PasteToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.DeleteToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.UndoToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.RedoToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.TimUpdate = New System.Windows.Forms.Timer(Me.components)
		Me.MenuStrip = New System.Windows.Forms.MenuStrip()
		Me.EditMenu = New System.Windows.Forms.ToolStripMenuItem()
		Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.RedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
		Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
		Me.InsertRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.DeleteRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.ViewMenu = New System.Windows.Forms.ToolStripMenuItem()
		Me.ConnectTreeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.RegisterTreeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.AreaPlaceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.KoteiDatadetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolsMenu = New System.Windows.Forms.ToolStripMenuItem()
		Me.AreaCheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.DataMenu = New System.Windows.Forms.ToolStripMenuItem()
		Me.SortToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.WordSizeSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.SplitContainer1.Panel1.SuspendLayout()
		Me.SplitContainer1.Panel2.SuspendLayout()
		Me.SplitContainer1.SuspendLayout()
		Me.SplitContainer2.Panel1.SuspendLayout()
		Me.SplitContainer2.Panel2.SuspendLayout()
		Me.SplitContainer2.SuspendLayout()
		Me.TableLayoutPanelArea.SuspendLayout()
		Me.TabPgCtl.SuspendLayout()
		Me.TabPage1.SuspendLayout()
		Me.SplitContainerGrid.Panel1.SuspendLayout()
		Me.SplitContainerGrid.Panel2.SuspendLayout()
		Me.SplitContainerGrid.SuspendLayout()
		Me.TableLayoutPanelLeft.SuspendLayout()
		CType(Me.dgvReadArea, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.TableLayoutPanelRDSize.SuspendLayout()
		Me.TableLayoutPanelRight.SuspendLayout()
		CType(Me.dgvWriteArea, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.TableLayoutWRSize.SuspendLayout()
		Me.TabPage2.SuspendLayout()
		Me.SplitContainerCCLinkGrid.Panel1.SuspendLayout()
		Me.SplitContainerCCLinkGrid.Panel2.SuspendLayout()
		Me.SplitContainerCCLinkGrid.SuspendLayout()
		Me.SplitContainerCCLinkIN.Panel1.SuspendLayout()
		Me.SplitContainerCCLinkIN.Panel2.SuspendLayout()
		Me.SplitContainerCCLinkIN.SuspendLayout()
		Me.TableLayoutPanelCCLinkINBit.SuspendLayout()
		CType(Me.DataGridViewCCLinkINBit, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.TableLayoutPanelCCLinkINWord.SuspendLayout()
		CType(Me.DataGridViewCCLinkINWord, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SplitContainerCCLinkOUT.Panel1.SuspendLayout()
		Me.SplitContainerCCLinkOUT.Panel2.SuspendLayout()
		Me.SplitContainerCCLinkOUT.SuspendLayout()
		Me.TableLayoutPanelCCLinkOUTBit.SuspendLayout()
		CType(Me.DataGridViewCCLinkOUTBit, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.TableLayoutPanelCCLinkOUTWord.SuspendLayout()
		CType(Me.DataGridViewCCLinkOUTWord, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.ToolStrip.SuspendLayout()
		Me.MenuStrip.SuspendLayout()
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
		Me.SplitContainer1.Panel2.Controls.Add(Me.TableLayoutPanelArea)
		'
		'SplitContainer2
		'
		resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
		Me.SplitContainer2.Name = "SplitContainer2"
		'
		'SplitContainer2.Panel1
		'
		Me.SplitContainer2.Panel1.Controls.Add(Me.MapTreeView)
		'
		'SplitContainer2.Panel2
		'
		Me.SplitContainer2.Panel2.Controls.Add(Me.RegTree)
		'
		'MapTreeView
		'
		resources.ApplyResources(Me.MapTreeView, "MapTreeView")
		Me.MapTreeView.Name = "MapTreeView"
		'
		'RegTree
		'
		Me.RegTree.Address = Nothing
		resources.ApplyResources(Me.RegTree, "RegTree")
		Me.RegTree.DRegList = Nothing
		Me.RegTree.Model = ""
		Me.RegTree.Name = "RegTree"
		'
		'TableLayoutPanelArea
		'
		resources.ApplyResources(Me.TableLayoutPanelArea, "TableLayoutPanelArea")
		Me.TableLayoutPanelArea.Controls.Add(Me.TabPgCtl, 0, 0)
		Me.TableLayoutPanelArea.Name = "TableLayoutPanelArea"
		'
		'TabPgCtl
		'
		Me.TabPgCtl.Controls.Add(Me.TabPage1)
		Me.TabPgCtl.Controls.Add(Me.TabPage2)
		Me.TabPgCtl.Controls.Add(Me.TabPage3)
		Me.TabPgCtl.Controls.Add(Me.TabPage4)
		resources.ApplyResources(Me.TabPgCtl, "TabPgCtl")
		Me.TabPgCtl.Name = "TabPgCtl"
		Me.TabPgCtl.SelectedIndex = 0
		'
		'TabPage1
		'
		Me.TabPage1.Controls.Add(Me.SplitContainerGrid)
		resources.ApplyResources(Me.TabPage1, "TabPage1")
		Me.TabPage1.Name = "TabPage1"
		Me.TabPage1.UseVisualStyleBackColor = True
		'
		'SplitContainerGrid
		'
		resources.ApplyResources(Me.SplitContainerGrid, "SplitContainerGrid")
		Me.SplitContainerGrid.Name = "SplitContainerGrid"
		'
		'SplitContainerGrid.Panel1
		'
		Me.SplitContainerGrid.Panel1.Controls.Add(Me.TableLayoutPanelLeft)
		'
		'SplitContainerGrid.Panel2
		'
		Me.SplitContainerGrid.Panel2.Controls.Add(Me.TableLayoutPanelRight)
		'
		'TableLayoutPanelLeft
		'
		resources.ApplyResources(Me.TableLayoutPanelLeft, "TableLayoutPanelLeft")
		Me.TableLayoutPanelLeft.Controls.Add(Me.LabelHeaderRead, 0, 0)
		Me.TableLayoutPanelLeft.Controls.Add(Me.dgvReadArea, 0, 1)
		Me.TableLayoutPanelLeft.Controls.Add(Me.TableLayoutPanelRDSize, 0, 2)
		Me.TableLayoutPanelLeft.Name = "TableLayoutPanelLeft"
		'
		'LabelHeaderRead
		'
		resources.ApplyResources(Me.LabelHeaderRead, "LabelHeaderRead")
		Me.LabelHeaderRead.Name = "LabelHeaderRead"
		'
		'dgvReadArea
		'
		Me.dgvReadArea.AllowDrop = True
		Me.dgvReadArea.AllowUserToAddRows = False
		Me.dgvReadArea.AllowUserToDeleteRows = False
		Me.dgvReadArea.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.ColumnHeader
		Me.dgvReadArea.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ReadGrid_Col_Type, Me.ReadGrid_Col_WordPos, Me.ReadGrid_Col_BitPos, Me.ReadGrid_Col_Adr, Me.ReadGrid_Col_ParaSign, Me.ReadGrid_Col_ParaName, Me.ReadGrid_Col_DRegSign, Me.ReadGrid_Col_DRegNo, Me.ReadGrid_Col_BitNo})
		resources.ApplyResources(Me.dgvReadArea, "dgvReadArea")
		Me.dgvReadArea.Name = "dgvReadArea"
		Me.dgvReadArea.RowHeadersVisible = False
		Me.dgvReadArea.RowTemplate.Height = 21
		'
		'ReadGrid_Col_Type
		'
		resources.ApplyResources(Me.ReadGrid_Col_Type, "ReadGrid_Col_Type")
		Me.ReadGrid_Col_Type.Name = "ReadGrid_Col_Type"
		Me.ReadGrid_Col_Type.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		'
		'ReadGrid_Col_WordPos
		'
		resources.ApplyResources(Me.ReadGrid_Col_WordPos, "ReadGrid_Col_WordPos")
		Me.ReadGrid_Col_WordPos.Name = "ReadGrid_Col_WordPos"
		Me.ReadGrid_Col_WordPos.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'ReadGrid_Col_BitPos
		'
		resources.ApplyResources(Me.ReadGrid_Col_BitPos, "ReadGrid_Col_BitPos")
		Me.ReadGrid_Col_BitPos.Name = "ReadGrid_Col_BitPos"
		Me.ReadGrid_Col_BitPos.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'ReadGrid_Col_Adr
		'
		resources.ApplyResources(Me.ReadGrid_Col_Adr, "ReadGrid_Col_Adr")
		Me.ReadGrid_Col_Adr.Name = "ReadGrid_Col_Adr"
		Me.ReadGrid_Col_Adr.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.ReadGrid_Col_Adr.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
		'
		'ReadGrid_Col_ParaSign
		'
		resources.ApplyResources(Me.ReadGrid_Col_ParaSign, "ReadGrid_Col_ParaSign")
		Me.ReadGrid_Col_ParaSign.Name = "ReadGrid_Col_ParaSign"
		'
		'ReadGrid_Col_ParaName
		'
		resources.ApplyResources(Me.ReadGrid_Col_ParaName, "ReadGrid_Col_ParaName")
		Me.ReadGrid_Col_ParaName.Name = "ReadGrid_Col_ParaName"
		'
		'ReadGrid_Col_DRegSign
		'
		resources.ApplyResources(Me.ReadGrid_Col_DRegSign, "ReadGrid_Col_DRegSign")
		Me.ReadGrid_Col_DRegSign.Name = "ReadGrid_Col_DRegSign"
		'
		'ReadGrid_Col_DRegNo
		'
		resources.ApplyResources(Me.ReadGrid_Col_DRegNo, "ReadGrid_Col_DRegNo")
		Me.ReadGrid_Col_DRegNo.Name = "ReadGrid_Col_DRegNo"
		Me.ReadGrid_Col_DRegNo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'ReadGrid_Col_BitNo
		'
		resources.ApplyResources(Me.ReadGrid_Col_BitNo, "ReadGrid_Col_BitNo")
		Me.ReadGrid_Col_BitNo.Name = "ReadGrid_Col_BitNo"
		Me.ReadGrid_Col_BitNo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'TableLayoutPanelRDSize
		'
		resources.ApplyResources(Me.TableLayoutPanelRDSize, "TableLayoutPanelRDSize")
		Me.TableLayoutPanelRDSize.Controls.Add(Me.LabelRDSizeStr, 0, 0)
		Me.TableLayoutPanelRDSize.Controls.Add(Me.LabelRDSize, 1, 0)
		Me.TableLayoutPanelRDSize.Name = "TableLayoutPanelRDSize"
		'
		'LabelRDSizeStr
		'
		resources.ApplyResources(Me.LabelRDSizeStr, "LabelRDSizeStr")
		Me.LabelRDSizeStr.Name = "LabelRDSizeStr"
		'
		'LabelRDSize
		'
		resources.ApplyResources(Me.LabelRDSize, "LabelRDSize")
		Me.LabelRDSize.BackColor = System.Drawing.Color.White
		Me.LabelRDSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.LabelRDSize.Name = "LabelRDSize"
		'
		'TableLayoutPanelRight
		'
		resources.ApplyResources(Me.TableLayoutPanelRight, "TableLayoutPanelRight")
		Me.TableLayoutPanelRight.Controls.Add(Me.LabelHeaderWrite, 0, 0)
		Me.TableLayoutPanelRight.Controls.Add(Me.dgvWriteArea, 0, 1)
		Me.TableLayoutPanelRight.Controls.Add(Me.TableLayoutWRSize, 0, 2)
		Me.TableLayoutPanelRight.Name = "TableLayoutPanelRight"
		'
		'LabelHeaderWrite
		'
		resources.ApplyResources(Me.LabelHeaderWrite, "LabelHeaderWrite")
		Me.LabelHeaderWrite.Name = "LabelHeaderWrite"
		'
		'dgvWriteArea
		'
		Me.dgvWriteArea.AllowDrop = True
		Me.dgvWriteArea.AllowUserToAddRows = False
		Me.dgvWriteArea.AllowUserToDeleteRows = False
		Me.dgvWriteArea.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.ColumnHeader
		Me.dgvWriteArea.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.WriteGrid_Col_Type, Me.WriteGrid_Col_WordPos, Me.WriteGrid_Col_BitPos, Me.WriteGrid_Col_Adr, Me.WriteGrid_Col_ParaSign, Me.WriteGrid_Col_ParaName, Me.WriteGrid_Col_DregSign, Me.WriteGrid_Col_DRegNo, Me.WriteGrid_Col_BitNo})
		resources.ApplyResources(Me.dgvWriteArea, "dgvWriteArea")
		Me.dgvWriteArea.Name = "dgvWriteArea"
		Me.dgvWriteArea.RowHeadersVisible = False
		Me.dgvWriteArea.RowTemplate.Height = 21
		'
		'WriteGrid_Col_Type
		'
		resources.ApplyResources(Me.WriteGrid_Col_Type, "WriteGrid_Col_Type")
		Me.WriteGrid_Col_Type.Name = "WriteGrid_Col_Type"
		Me.WriteGrid_Col_Type.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		'
		'WriteGrid_Col_WordPos
		'
		resources.ApplyResources(Me.WriteGrid_Col_WordPos, "WriteGrid_Col_WordPos")
		Me.WriteGrid_Col_WordPos.Name = "WriteGrid_Col_WordPos"
		Me.WriteGrid_Col_WordPos.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'WriteGrid_Col_BitPos
		'
		resources.ApplyResources(Me.WriteGrid_Col_BitPos, "WriteGrid_Col_BitPos")
		Me.WriteGrid_Col_BitPos.Name = "WriteGrid_Col_BitPos"
		Me.WriteGrid_Col_BitPos.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'WriteGrid_Col_Adr
		'
		resources.ApplyResources(Me.WriteGrid_Col_Adr, "WriteGrid_Col_Adr")
		Me.WriteGrid_Col_Adr.Name = "WriteGrid_Col_Adr"
		Me.WriteGrid_Col_Adr.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.WriteGrid_Col_Adr.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
		'
		'WriteGrid_Col_ParaSign
		'
		resources.ApplyResources(Me.WriteGrid_Col_ParaSign, "WriteGrid_Col_ParaSign")
		Me.WriteGrid_Col_ParaSign.Name = "WriteGrid_Col_ParaSign"
		'
		'WriteGrid_Col_ParaName
		'
		resources.ApplyResources(Me.WriteGrid_Col_ParaName, "WriteGrid_Col_ParaName")
		Me.WriteGrid_Col_ParaName.Name = "WriteGrid_Col_ParaName"
		'
		'WriteGrid_Col_DregSign
		'
		resources.ApplyResources(Me.WriteGrid_Col_DregSign, "WriteGrid_Col_DregSign")
		Me.WriteGrid_Col_DregSign.Name = "WriteGrid_Col_DregSign"
		'
		'WriteGrid_Col_DRegNo
		'
		resources.ApplyResources(Me.WriteGrid_Col_DRegNo, "WriteGrid_Col_DRegNo")
		Me.WriteGrid_Col_DRegNo.Name = "WriteGrid_Col_DRegNo"
		Me.WriteGrid_Col_DRegNo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'WriteGrid_Col_BitNo
		'
		resources.ApplyResources(Me.WriteGrid_Col_BitNo, "WriteGrid_Col_BitNo")
		Me.WriteGrid_Col_BitNo.Name = "WriteGrid_Col_BitNo"
		Me.WriteGrid_Col_BitNo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'TableLayoutWRSize
		'
		resources.ApplyResources(Me.TableLayoutWRSize, "TableLayoutWRSize")
		Me.TableLayoutWRSize.Controls.Add(Me.LabelWRSize, 1, 0)
		Me.TableLayoutWRSize.Controls.Add(Me.LabelWRSizeStr, 0, 0)
		Me.TableLayoutWRSize.Name = "TableLayoutWRSize"
		'
		'LabelWRSize
		'
		resources.ApplyResources(Me.LabelWRSize, "LabelWRSize")
		Me.LabelWRSize.BackColor = System.Drawing.Color.White
		Me.LabelWRSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.LabelWRSize.Name = "LabelWRSize"
		'
		'LabelWRSizeStr
		'
		resources.ApplyResources(Me.LabelWRSizeStr, "LabelWRSizeStr")
		Me.LabelWRSizeStr.Name = "LabelWRSizeStr"
		'
		'TabPage2
		'
		Me.TabPage2.Controls.Add(Me.SplitContainerCCLinkGrid)
		resources.ApplyResources(Me.TabPage2, "TabPage2")
		Me.TabPage2.Name = "TabPage2"
		Me.TabPage2.UseVisualStyleBackColor = True
		'
		'SplitContainerCCLinkGrid
		'
		resources.ApplyResources(Me.SplitContainerCCLinkGrid, "SplitContainerCCLinkGrid")
		Me.SplitContainerCCLinkGrid.Name = "SplitContainerCCLinkGrid"
		'
		'SplitContainerCCLinkGrid.Panel1
		'
		Me.SplitContainerCCLinkGrid.Panel1.Controls.Add(Me.SplitContainerCCLinkIN)
		'
		'SplitContainerCCLinkGrid.Panel2
		'
		Me.SplitContainerCCLinkGrid.Panel2.Controls.Add(Me.SplitContainerCCLinkOUT)
		'
		'SplitContainerCCLinkIN
		'
		resources.ApplyResources(Me.SplitContainerCCLinkIN, "SplitContainerCCLinkIN")
		Me.SplitContainerCCLinkIN.Name = "SplitContainerCCLinkIN"
		'
		'SplitContainerCCLinkIN.Panel1
		'
		Me.SplitContainerCCLinkIN.Panel1.Controls.Add(Me.TableLayoutPanelCCLinkINBit)
		'
		'SplitContainerCCLinkIN.Panel2
		'
		Me.SplitContainerCCLinkIN.Panel2.Controls.Add(Me.TableLayoutPanelCCLinkINWord)
		'
		'TableLayoutPanelCCLinkINBit
		'
		resources.ApplyResources(Me.TableLayoutPanelCCLinkINBit, "TableLayoutPanelCCLinkINBit")
		Me.TableLayoutPanelCCLinkINBit.Controls.Add(Me.DataGridViewCCLinkINBit, 0, 1)
		Me.TableLayoutPanelCCLinkINBit.Controls.Add(Me.LabelCCLinkINBit, 0, 0)
		Me.TableLayoutPanelCCLinkINBit.Name = "TableLayoutPanelCCLinkINBit"
		'
		'DataGridViewCCLinkINBit
		'
		Me.DataGridViewCCLinkINBit.AllowDrop = True
		Me.DataGridViewCCLinkINBit.AllowUserToAddRows = False
		Me.DataGridViewCCLinkINBit.AllowUserToDeleteRows = False
		Me.DataGridViewCCLinkINBit.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.ColumnHeader
		Me.DataGridViewCCLinkINBit.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewCheckBoxColumn1, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewComboBoxColumn1, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn21, Me.DataGridViewTextBoxColumn22})
		resources.ApplyResources(Me.DataGridViewCCLinkINBit, "DataGridViewCCLinkINBit")
		Me.DataGridViewCCLinkINBit.Name = "DataGridViewCCLinkINBit"
		Me.DataGridViewCCLinkINBit.RowHeadersVisible = False
		Me.DataGridViewCCLinkINBit.RowTemplate.Height = 21
		'
		'DataGridViewCheckBoxColumn1
		'
		resources.ApplyResources(Me.DataGridViewCheckBoxColumn1, "DataGridViewCheckBoxColumn1")
		Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
		Me.DataGridViewCheckBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		'
		'DataGridViewTextBoxColumn3
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn3, "DataGridViewTextBoxColumn3")
		Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
		Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'DataGridViewTextBoxColumn4
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn4, "DataGridViewTextBoxColumn4")
		Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
		Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'DataGridViewComboBoxColumn1
		'
		resources.ApplyResources(Me.DataGridViewComboBoxColumn1, "DataGridViewComboBoxColumn1")
		Me.DataGridViewComboBoxColumn1.Name = "DataGridViewComboBoxColumn1"
		Me.DataGridViewComboBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGridViewComboBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
		'
		'DataGridViewTextBoxColumn5
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn5, "DataGridViewTextBoxColumn5")
		Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
		'
		'DataGridViewTextBoxColumn6
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn6, "DataGridViewTextBoxColumn6")
		Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
		'
		'DataGridViewTextBoxColumn7
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn7, "DataGridViewTextBoxColumn7")
		Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
		'
		'DataGridViewTextBoxColumn21
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn21, "DataGridViewTextBoxColumn21")
		Me.DataGridViewTextBoxColumn21.Name = "DataGridViewTextBoxColumn21"
		Me.DataGridViewTextBoxColumn21.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'DataGridViewTextBoxColumn22
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn22, "DataGridViewTextBoxColumn22")
		Me.DataGridViewTextBoxColumn22.Name = "DataGridViewTextBoxColumn22"
		Me.DataGridViewTextBoxColumn22.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'LabelCCLinkINBit
		'
		resources.ApplyResources(Me.LabelCCLinkINBit, "LabelCCLinkINBit")
		Me.LabelCCLinkINBit.Name = "LabelCCLinkINBit"
		'
		'TableLayoutPanelCCLinkINWord
		'
		resources.ApplyResources(Me.TableLayoutPanelCCLinkINWord, "TableLayoutPanelCCLinkINWord")
		Me.TableLayoutPanelCCLinkINWord.Controls.Add(Me.DataGridViewCCLinkINWord, 0, 1)
		Me.TableLayoutPanelCCLinkINWord.Controls.Add(Me.LabelCCLinkINWord, 0, 0)
		Me.TableLayoutPanelCCLinkINWord.Name = "TableLayoutPanelCCLinkINWord"
		'
		'DataGridViewCCLinkINWord
		'
		Me.DataGridViewCCLinkINWord.AllowDrop = True
		Me.DataGridViewCCLinkINWord.AllowUserToAddRows = False
		Me.DataGridViewCCLinkINWord.AllowUserToDeleteRows = False
		Me.DataGridViewCCLinkINWord.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.ColumnHeader
		Me.DataGridViewCCLinkINWord.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewCheckBoxColumn2, Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewComboBoxColumn2, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn10, Me.DataGridViewTextBoxColumn23, Me.DataGridViewTextBoxColumn24})
		resources.ApplyResources(Me.DataGridViewCCLinkINWord, "DataGridViewCCLinkINWord")
		Me.DataGridViewCCLinkINWord.Name = "DataGridViewCCLinkINWord"
		Me.DataGridViewCCLinkINWord.RowHeadersVisible = False
		Me.DataGridViewCCLinkINWord.RowTemplate.Height = 21
		'
		'DataGridViewCheckBoxColumn2
		'
		resources.ApplyResources(Me.DataGridViewCheckBoxColumn2, "DataGridViewCheckBoxColumn2")
		Me.DataGridViewCheckBoxColumn2.Name = "DataGridViewCheckBoxColumn2"
		Me.DataGridViewCheckBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		'
		'DataGridViewTextBoxColumn1
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn1, "DataGridViewTextBoxColumn1")
		Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
		Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'DataGridViewTextBoxColumn2
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn2, "DataGridViewTextBoxColumn2")
		Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
		Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'DataGridViewComboBoxColumn2
		'
		resources.ApplyResources(Me.DataGridViewComboBoxColumn2, "DataGridViewComboBoxColumn2")
		Me.DataGridViewComboBoxColumn2.Name = "DataGridViewComboBoxColumn2"
		Me.DataGridViewComboBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGridViewComboBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
		'
		'DataGridViewTextBoxColumn8
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn8, "DataGridViewTextBoxColumn8")
		Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
		'
		'DataGridViewTextBoxColumn9
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn9, "DataGridViewTextBoxColumn9")
		Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
		'
		'DataGridViewTextBoxColumn10
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn10, "DataGridViewTextBoxColumn10")
		Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
		'
		'DataGridViewTextBoxColumn23
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn23, "DataGridViewTextBoxColumn23")
		Me.DataGridViewTextBoxColumn23.Name = "DataGridViewTextBoxColumn23"
		Me.DataGridViewTextBoxColumn23.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'DataGridViewTextBoxColumn24
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn24, "DataGridViewTextBoxColumn24")
		Me.DataGridViewTextBoxColumn24.Name = "DataGridViewTextBoxColumn24"
		Me.DataGridViewTextBoxColumn24.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'LabelCCLinkINWord
		'
		resources.ApplyResources(Me.LabelCCLinkINWord, "LabelCCLinkINWord")
		Me.LabelCCLinkINWord.Name = "LabelCCLinkINWord"
		'
		'SplitContainerCCLinkOUT
		'
		resources.ApplyResources(Me.SplitContainerCCLinkOUT, "SplitContainerCCLinkOUT")
		Me.SplitContainerCCLinkOUT.Name = "SplitContainerCCLinkOUT"
		'
		'SplitContainerCCLinkOUT.Panel1
		'
		Me.SplitContainerCCLinkOUT.Panel1.Controls.Add(Me.TableLayoutPanelCCLinkOUTBit)
		'
		'SplitContainerCCLinkOUT.Panel2
		'
		Me.SplitContainerCCLinkOUT.Panel2.Controls.Add(Me.TableLayoutPanelCCLinkOUTWord)
		'
		'TableLayoutPanelCCLinkOUTBit
		'
		resources.ApplyResources(Me.TableLayoutPanelCCLinkOUTBit, "TableLayoutPanelCCLinkOUTBit")
		Me.TableLayoutPanelCCLinkOUTBit.Controls.Add(Me.DataGridViewCCLinkOUTBit, 0, 1)
		Me.TableLayoutPanelCCLinkOUTBit.Controls.Add(Me.LabelCCLinkOUTBit, 0, 0)
		Me.TableLayoutPanelCCLinkOUTBit.Name = "TableLayoutPanelCCLinkOUTBit"
		'
		'DataGridViewCCLinkOUTBit
		'
		Me.DataGridViewCCLinkOUTBit.AllowDrop = True
		Me.DataGridViewCCLinkOUTBit.AllowUserToAddRows = False
		Me.DataGridViewCCLinkOUTBit.AllowUserToDeleteRows = False
		Me.DataGridViewCCLinkOUTBit.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.ColumnHeader
		Me.DataGridViewCCLinkOUTBit.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewCheckBoxColumn3, Me.DataGridViewTextBoxColumn11, Me.DataGridViewTextBoxColumn12, Me.DataGridViewComboBoxColumn3, Me.DataGridViewTextBoxColumn13, Me.DataGridViewTextBoxColumn14, Me.DataGridViewTextBoxColumn15, Me.DataGridViewTextBoxColumn25, Me.DataGridViewTextBoxColumn26})
		resources.ApplyResources(Me.DataGridViewCCLinkOUTBit, "DataGridViewCCLinkOUTBit")
		Me.DataGridViewCCLinkOUTBit.Name = "DataGridViewCCLinkOUTBit"
		Me.DataGridViewCCLinkOUTBit.RowHeadersVisible = False
		Me.DataGridViewCCLinkOUTBit.RowTemplate.Height = 21
		'
		'DataGridViewCheckBoxColumn3
		'
		resources.ApplyResources(Me.DataGridViewCheckBoxColumn3, "DataGridViewCheckBoxColumn3")
		Me.DataGridViewCheckBoxColumn3.Name = "DataGridViewCheckBoxColumn3"
		Me.DataGridViewCheckBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		'
		'DataGridViewTextBoxColumn11
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn11, "DataGridViewTextBoxColumn11")
		Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
		Me.DataGridViewTextBoxColumn11.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'DataGridViewTextBoxColumn12
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn12, "DataGridViewTextBoxColumn12")
		Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
		Me.DataGridViewTextBoxColumn12.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'DataGridViewComboBoxColumn3
		'
		resources.ApplyResources(Me.DataGridViewComboBoxColumn3, "DataGridViewComboBoxColumn3")
		Me.DataGridViewComboBoxColumn3.Name = "DataGridViewComboBoxColumn3"
		Me.DataGridViewComboBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGridViewComboBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
		'
		'DataGridViewTextBoxColumn13
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn13, "DataGridViewTextBoxColumn13")
		Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
		'
		'DataGridViewTextBoxColumn14
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn14, "DataGridViewTextBoxColumn14")
		Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
		'
		'DataGridViewTextBoxColumn15
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn15, "DataGridViewTextBoxColumn15")
		Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
		'
		'DataGridViewTextBoxColumn25
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn25, "DataGridViewTextBoxColumn25")
		Me.DataGridViewTextBoxColumn25.Name = "DataGridViewTextBoxColumn25"
		Me.DataGridViewTextBoxColumn25.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'DataGridViewTextBoxColumn26
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn26, "DataGridViewTextBoxColumn26")
		Me.DataGridViewTextBoxColumn26.Name = "DataGridViewTextBoxColumn26"
		Me.DataGridViewTextBoxColumn26.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'LabelCCLinkOUTBit
		'
		resources.ApplyResources(Me.LabelCCLinkOUTBit, "LabelCCLinkOUTBit")
		Me.LabelCCLinkOUTBit.Name = "LabelCCLinkOUTBit"
		'
		'TableLayoutPanelCCLinkOUTWord
		'
		resources.ApplyResources(Me.TableLayoutPanelCCLinkOUTWord, "TableLayoutPanelCCLinkOUTWord")
		Me.TableLayoutPanelCCLinkOUTWord.Controls.Add(Me.DataGridViewCCLinkOUTWord, 0, 1)
		Me.TableLayoutPanelCCLinkOUTWord.Controls.Add(Me.LabelCCLinkOUTWord, 0, 0)
		Me.TableLayoutPanelCCLinkOUTWord.Name = "TableLayoutPanelCCLinkOUTWord"
		'
		'DataGridViewCCLinkOUTWord
		'
		Me.DataGridViewCCLinkOUTWord.AllowDrop = True
		Me.DataGridViewCCLinkOUTWord.AllowUserToAddRows = False
		Me.DataGridViewCCLinkOUTWord.AllowUserToDeleteRows = False
		Me.DataGridViewCCLinkOUTWord.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.ColumnHeader
		Me.DataGridViewCCLinkOUTWord.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewCheckBoxColumn4, Me.DataGridViewTextBoxColumn16, Me.DataGridViewTextBoxColumn17, Me.DataGridViewComboBoxColumn4, Me.DataGridViewTextBoxColumn18, Me.DataGridViewTextBoxColumn19, Me.DataGridViewTextBoxColumn20, Me.DataGridViewTextBoxColumn27, Me.DataGridViewTextBoxColumn28})
		resources.ApplyResources(Me.DataGridViewCCLinkOUTWord, "DataGridViewCCLinkOUTWord")
		Me.DataGridViewCCLinkOUTWord.Name = "DataGridViewCCLinkOUTWord"
		Me.DataGridViewCCLinkOUTWord.RowHeadersVisible = False
		Me.DataGridViewCCLinkOUTWord.RowTemplate.Height = 21
		'
		'DataGridViewCheckBoxColumn4
		'
		resources.ApplyResources(Me.DataGridViewCheckBoxColumn4, "DataGridViewCheckBoxColumn4")
		Me.DataGridViewCheckBoxColumn4.Name = "DataGridViewCheckBoxColumn4"
		Me.DataGridViewCheckBoxColumn4.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		'
		'DataGridViewTextBoxColumn16
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn16, "DataGridViewTextBoxColumn16")
		Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
		Me.DataGridViewTextBoxColumn16.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'DataGridViewTextBoxColumn17
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn17, "DataGridViewTextBoxColumn17")
		Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
		Me.DataGridViewTextBoxColumn17.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'DataGridViewComboBoxColumn4
		'
		resources.ApplyResources(Me.DataGridViewComboBoxColumn4, "DataGridViewComboBoxColumn4")
		Me.DataGridViewComboBoxColumn4.Name = "DataGridViewComboBoxColumn4"
		Me.DataGridViewComboBoxColumn4.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGridViewComboBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
		'
		'DataGridViewTextBoxColumn18
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn18, "DataGridViewTextBoxColumn18")
		Me.DataGridViewTextBoxColumn18.Name = "DataGridViewTextBoxColumn18"
		'
		'DataGridViewTextBoxColumn19
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn19, "DataGridViewTextBoxColumn19")
		Me.DataGridViewTextBoxColumn19.Name = "DataGridViewTextBoxColumn19"
		'
		'DataGridViewTextBoxColumn20
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn20, "DataGridViewTextBoxColumn20")
		Me.DataGridViewTextBoxColumn20.Name = "DataGridViewTextBoxColumn20"
		'
		'DataGridViewTextBoxColumn27
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn27, "DataGridViewTextBoxColumn27")
		Me.DataGridViewTextBoxColumn27.Name = "DataGridViewTextBoxColumn27"
		Me.DataGridViewTextBoxColumn27.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'DataGridViewTextBoxColumn28
		'
		resources.ApplyResources(Me.DataGridViewTextBoxColumn28, "DataGridViewTextBoxColumn28")
		Me.DataGridViewTextBoxColumn28.Name = "DataGridViewTextBoxColumn28"
		Me.DataGridViewTextBoxColumn28.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'LabelCCLinkOUTWord
		'
		resources.ApplyResources(Me.LabelCCLinkOUTWord, "LabelCCLinkOUTWord")
		Me.LabelCCLinkOUTWord.Name = "LabelCCLinkOUTWord"
		'
		'TabPage3
		'
		resources.ApplyResources(Me.TabPage3, "TabPage3")
		Me.TabPage3.Name = "TabPage3"
		Me.TabPage3.UseVisualStyleBackColor = True
		'
		'TabPage4
		'
		resources.ApplyResources(Me.TabPage4, "TabPage4")
		Me.TabPage4.Name = "TabPage4"
		Me.TabPage4.UseVisualStyleBackColor = True
		'
		'ToolStrip
		'
		resources.ApplyResources(Me.ToolStrip, "ToolStrip")
		Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CutToolStripButton, Me.CopyToolStripButton, Me.PasteToolStripButton, Me.DeleteToolStripButton, Me.UndoToolStripButton, Me.RedoToolStripButton})
		Me.ToolStrip.Name = "ToolStrip"
		'
		'CutToolStripButton
		'
		Me.CutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		resources.ApplyResources(Me.CutToolStripButton, "CutToolStripButton")
		Me.CutToolStripButton.MergeAction = System.Windows.Forms.MergeAction.Replace
		Me.CutToolStripButton.Name = "CutToolStripButton"
		'
		'CopyToolStripButton
		'
		Me.CopyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		resources.ApplyResources(Me.CopyToolStripButton, "CopyToolStripButton")
		Me.CopyToolStripButton.MergeAction = System.Windows.Forms.MergeAction.Replace
		Me.CopyToolStripButton.Name = "CopyToolStripButton"
		'
		'PasteToolStripButton
		'
		Me.PasteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		resources.ApplyResources(Me.PasteToolStripButton, "PasteToolStripButton")
		Me.PasteToolStripButton.MergeAction = System.Windows.Forms.MergeAction.Replace
		Me.PasteToolStripButton.Name = "PasteToolStripButton"
		'
		'DeleteToolStripButton
		'
		Me.DeleteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		resources.ApplyResources(Me.DeleteToolStripButton, "DeleteToolStripButton")
		Me.DeleteToolStripButton.MergeAction = System.Windows.Forms.MergeAction.Replace
		Me.DeleteToolStripButton.Name = "DeleteToolStripButton"
		'
		'UndoToolStripButton
		'
		Me.UndoToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		resources.ApplyResources(Me.UndoToolStripButton, "UndoToolStripButton")
		Me.UndoToolStripButton.MergeAction = System.Windows.Forms.MergeAction.Replace
		Me.UndoToolStripButton.Name = "UndoToolStripButton"
		'
		'RedoToolStripButton
		'
		Me.RedoToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		resources.ApplyResources(Me.RedoToolStripButton, "RedoToolStripButton")
		Me.RedoToolStripButton.MergeAction = System.Windows.Forms.MergeAction.Replace
		Me.RedoToolStripButton.Name = "RedoToolStripButton"
		'
		'TimUpdate
		'
		Me.TimUpdate.Interval = 10
		'
		'MenuStrip
		'
		Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditMenu, Me.ViewMenu, Me.ToolsMenu, Me.DataMenu})
		resources.ApplyResources(Me.MenuStrip, "MenuStrip")
		Me.MenuStrip.Name = "MenuStrip"
		'
		'EditMenu
		'
		Me.EditMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoToolStripMenuItem, Me.RedoToolStripMenuItem, Me.ToolStripSeparator6, Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.DeleteToolStripMenuItem, Me.ToolStripSeparator7, Me.InsertRowToolStripMenuItem, Me.DeleteRowToolStripMenuItem})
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
		Me.ToolStripSeparator6.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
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
		Me.ToolStripSeparator7.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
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
		'ViewMenu
		'
		Me.ViewMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConnectTreeToolStripMenuItem, Me.RegisterTreeToolStripMenuItem, Me.AreaPlaceToolStripMenuItem, Me.KoteiDatadetailsToolStripMenuItem})
		Me.ViewMenu.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
		Me.ViewMenu.Name = "ViewMenu"
		resources.ApplyResources(Me.ViewMenu, "ViewMenu")
		'
		'ConnectTreeToolStripMenuItem
		'
		Me.ConnectTreeToolStripMenuItem.Checked = True
		Me.ConnectTreeToolStripMenuItem.CheckOnClick = True
		Me.ConnectTreeToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
		Me.ConnectTreeToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
		Me.ConnectTreeToolStripMenuItem.Name = "ConnectTreeToolStripMenuItem"
		resources.ApplyResources(Me.ConnectTreeToolStripMenuItem, "ConnectTreeToolStripMenuItem")
		'
		'RegisterTreeToolStripMenuItem
		'
		Me.RegisterTreeToolStripMenuItem.Checked = True
		Me.RegisterTreeToolStripMenuItem.CheckOnClick = True
		Me.RegisterTreeToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
		Me.RegisterTreeToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
		Me.RegisterTreeToolStripMenuItem.Name = "RegisterTreeToolStripMenuItem"
		resources.ApplyResources(Me.RegisterTreeToolStripMenuItem, "RegisterTreeToolStripMenuItem")
		'
		'AreaPlaceToolStripMenuItem
		'
		Me.AreaPlaceToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
		Me.AreaPlaceToolStripMenuItem.Name = "AreaPlaceToolStripMenuItem"
		resources.ApplyResources(Me.AreaPlaceToolStripMenuItem, "AreaPlaceToolStripMenuItem")
		'
		'KoteiDatadetailsToolStripMenuItem
		'
		Me.KoteiDatadetailsToolStripMenuItem.CheckOnClick = True
		Me.KoteiDatadetailsToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
		Me.KoteiDatadetailsToolStripMenuItem.Name = "KoteiDatadetailsToolStripMenuItem"
		resources.ApplyResources(Me.KoteiDatadetailsToolStripMenuItem, "KoteiDatadetailsToolStripMenuItem")
		'
		'ToolsMenu
		'
		Me.ToolsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AreaCheckToolStripMenuItem})
		Me.ToolsMenu.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
		Me.ToolsMenu.Name = "ToolsMenu"
		resources.ApplyResources(Me.ToolsMenu, "ToolsMenu")
		'
		'AreaCheckToolStripMenuItem
		'
		Me.AreaCheckToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
		Me.AreaCheckToolStripMenuItem.Name = "AreaCheckToolStripMenuItem"
		resources.ApplyResources(Me.AreaCheckToolStripMenuItem, "AreaCheckToolStripMenuItem")
		'
		'DataMenu
		'
		Me.DataMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SortToolStripMenuItem, Me.WordSizeSettingToolStripMenuItem})
		Me.DataMenu.MergeAction = System.Windows.Forms.MergeAction.Replace
		Me.DataMenu.Name = "DataMenu"
		resources.ApplyResources(Me.DataMenu, "DataMenu")
		'
		'SortToolStripMenuItem
		'
		Me.SortToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
		Me.SortToolStripMenuItem.Name = "SortToolStripMenuItem"
		resources.ApplyResources(Me.SortToolStripMenuItem, "SortToolStripMenuItem")
		'
		'WordSizeSettingToolStripMenuItem
		'
		Me.WordSizeSettingToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
		Me.WordSizeSettingToolStripMenuItem.Name = "WordSizeSettingToolStripMenuItem"
		resources.ApplyResources(Me.WordSizeSettingToolStripMenuItem, "WordSizeSettingToolStripMenuItem")
		'
		'ProfileForm
		'
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.MenuStrip)
		Me.Controls.Add(Me.ToolStrip)
		Me.Controls.Add(Me.SplitContainer1)
		Me.Name = "ProfileForm"
		Me.SplitContainer1.Panel1.ResumeLayout(False)
		Me.SplitContainer1.Panel2.ResumeLayout(False)
		Me.SplitContainer1.ResumeLayout(False)
		Me.SplitContainer2.Panel1.ResumeLayout(False)
		Me.SplitContainer2.Panel2.ResumeLayout(False)
		Me.SplitContainer2.ResumeLayout(False)
		Me.TableLayoutPanelArea.ResumeLayout(False)
		Me.TabPgCtl.ResumeLayout(False)
		Me.TabPage1.ResumeLayout(False)
		Me.SplitContainerGrid.Panel1.ResumeLayout(False)
		Me.SplitContainerGrid.Panel2.ResumeLayout(False)
		Me.SplitContainerGrid.ResumeLayout(False)
		Me.TableLayoutPanelLeft.ResumeLayout(False)
		Me.TableLayoutPanelLeft.PerformLayout()
		CType(Me.dgvReadArea, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TableLayoutPanelRDSize.ResumeLayout(False)
		Me.TableLayoutPanelRDSize.PerformLayout()
		Me.TableLayoutPanelRight.ResumeLayout(False)
		Me.TableLayoutPanelRight.PerformLayout()
		CType(Me.dgvWriteArea, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TableLayoutWRSize.ResumeLayout(False)
		Me.TableLayoutWRSize.PerformLayout()
		Me.TabPage2.ResumeLayout(False)
		Me.SplitContainerCCLinkGrid.Panel1.ResumeLayout(False)
		Me.SplitContainerCCLinkGrid.Panel2.ResumeLayout(False)
		Me.SplitContainerCCLinkGrid.ResumeLayout(False)
		Me.SplitContainerCCLinkIN.Panel1.ResumeLayout(False)
		Me.SplitContainerCCLinkIN.Panel2.ResumeLayout(False)
		Me.SplitContainerCCLinkIN.ResumeLayout(False)
		Me.TableLayoutPanelCCLinkINBit.ResumeLayout(False)
		Me.TableLayoutPanelCCLinkINBit.PerformLayout()
		CType(Me.DataGridViewCCLinkINBit, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TableLayoutPanelCCLinkINWord.ResumeLayout(False)
		Me.TableLayoutPanelCCLinkINWord.PerformLayout()
		CType(Me.DataGridViewCCLinkINWord, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SplitContainerCCLinkOUT.Panel1.ResumeLayout(False)
		Me.SplitContainerCCLinkOUT.Panel2.ResumeLayout(False)
		Me.SplitContainerCCLinkOUT.ResumeLayout(False)
		Me.TableLayoutPanelCCLinkOUTBit.ResumeLayout(False)
		Me.TableLayoutPanelCCLinkOUTBit.PerformLayout()
		CType(Me.DataGridViewCCLinkOUTBit, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TableLayoutPanelCCLinkOUTWord.ResumeLayout(False)
		Me.TableLayoutPanelCCLinkOUTWord.PerformLayout()
		CType(Me.DataGridViewCCLinkOUTWord, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ToolStrip.ResumeLayout(False)
		Me.ToolStrip.PerformLayout()
		Me.MenuStrip.ResumeLayout(False)
		Me.MenuStrip.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
End Class
