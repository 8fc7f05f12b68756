Partial Class MultiLayoutDailog
    Inherits System.Windows.Forms.Form

    Friend WithEvents ContextStrip_fileinfo_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip_fileinfo_LayoutShow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_Fileinfo_Copy As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_Fileinfo_Up As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_Fileinfo_Down As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_Fileinfo_Separator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip_fileinfo_Up As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_fileinfo_Down As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_fileinfo_Separator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Button_GroupClear As System.Windows.Forms.Button
    Friend WithEvents ContextStrip_Fileinfo2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextStrip_Fileinfo2_FileSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Fileinfo2_Save As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Fileinfo2_Save_Save As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Fileinfo2_Save_SaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Fileinfo2_Close As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Fileinfo2_Lateststate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Fileinfo2_Transparence As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Fileinfo2_Run As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Extraction2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextStrip_Extraction2_Run As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Fileinfo2_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip_Fileinfo2_Separator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip_Fileinfo2_Separator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents ToolStrip_JoinField As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip_JoinField_Up As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_JoinField_Down As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_JoinField_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip_JoinField_PostCalc As System.Windows.Forms.ToolStripButton
    Friend WithEvents DataGrid_JoinField As System.Windows.Forms.DataGridView
    Friend WithEvents StatusStrip_FileName As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ContextStrip_JoinField As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextStrip_JoinField_Up As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_JoinField_Down As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_JoinField_Refresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_JoinField_Separator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip_JoinField_PostCalcDel As System.Windows.Forms.ToolStripButton
    Friend WithEvents ContextStrip_JoinField_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip_JoinField_Refresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_JoinField_Separator2 As System.Windows.Forms.ToolStripSeparator
End Class
