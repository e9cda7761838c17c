Partial Class ProfileForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents dgvWriteArea As System.Windows.Forms.DataGridView
    Friend WithEvents WriteGrid_Col_Type As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents WriteGrid_Col_WordPos As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents WriteGrid_Col_BitPos As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents WriteGrid_Col_Adr As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents WriteGrid_Col_ParaSign As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents WriteGrid_Col_ParaName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents WriteGrid_Col_DregSign As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents WriteGrid_Col_DRegNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents WriteGrid_Col_BitNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TableLayoutWRSize As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelWRSize As System.Windows.Forms.Label
    Friend WithEvents LabelWRSizeStr As System.Windows.Forms.Label
    Friend WithEvents SplitContainerCCLinkGrid As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainerCCLinkIN As System.Windows.Forms.SplitContainer
    Friend WithEvents TableLayoutPanelCCLinkINBit As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents SplitContainerCCLinkOUT As System.Windows.Forms.SplitContainer
    Friend WithEvents LabelCCLinkINBit As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanelCCLinkINWord As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelCCLinkINWord As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanelCCLinkOUTBit As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelCCLinkOUTBit As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanelCCLinkOUTWord As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelCCLinkOUTWord As System.Windows.Forms.Label
    Friend WithEvents DataGridViewCCLinkINBit As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewCCLinkINWord As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewCCLinkOUTBit As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewCCLinkOUTWord As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn

End Class
