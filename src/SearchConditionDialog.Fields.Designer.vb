Partial Class SearchConditionDialog
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStrip_ExtractionConditions As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip_ExtractionConditions_And As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_ExtractionConditions_Or As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_ExtractionConditions_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip_ExtractionConditions_Copy As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_ExtractionConditions_Delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_ExtractionConditions_Separator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip_ExtractionConditions_Formula As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_ExtractionConditions_Addincalc As System.Windows.Forms.ToolStripButton
    Friend WithEvents TreeView_ExtractionConditions As System.Windows.Forms.TreeView
    Friend WithEvents CheckBox_ExtractionConditions_Open As System.Windows.Forms.CheckBox
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
    Friend WithEvents Button_Ok As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStrip_ExtractionConditions_CalcPattern As System.Windows.Forms.ToolStripButton
    Friend WithEvents ContextStrip_ExtractionConditions As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenu_ExtractionConditions_Input As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu_ExtractionConditions_SearchPattern As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Input1_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextMenu_ExtractionConditions_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu_ExtractionConditions_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Norrowing As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextStrip_Norrowing_Ope1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Norrowing_Ope2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Norrowing_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip_Norrowing_SearchPattern As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Norrowing_Separator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip_Norrowing_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Tab_ExtractionConditions As System.Windows.Forms.TabPage
    Friend WithEvents Tab_SummaryResultDataExtractionConditions As System.Windows.Forms.TabPage
    Friend WithEvents Tab_Drilldown As System.Windows.Forms.TabPage
    Friend WithEvents Tab_Norrowing As System.Windows.Forms.TabPage
    Friend WithEvents TreeView_Drilldown As System.Windows.Forms.TreeView
    Friend WithEvents TreeView_Norrowing As System.Windows.Forms.TreeView
    Friend WithEvents ToolStrip_Norrowing As System.Windows.Forms.ToolStrip
    Friend WithEvents Button_Run As System.Windows.Forms.Button
    Friend WithEvents ToolStrip_Norrowing_Delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_SummaryResultDataExtractionConditions As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip_SummaryResultDataExtractionConditions_Copy As System.Windows.Forms.ToolStripButton
End Class
