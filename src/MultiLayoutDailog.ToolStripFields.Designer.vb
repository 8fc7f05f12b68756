Partial Class MultiLayoutDailog
    Inherits System.Windows.Forms.Form

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents ToolStrip_Fileinfo As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip_Fileinfo_FileSelect As System.Windows.Forms.ToolStripButton
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents ToolStrip_Extraction As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip_Extraction_Up As System.Windows.Forms.ToolStripButton
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStrip_Fileinfo_Del As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_Fileinfo_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip_Fileinfo_Run As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_Extraction_Down As System.Windows.Forms.ToolStripButton
    Friend WithEvents ComboBox_ExceptionType As System.Windows.Forms.ComboBox
    Friend WithEvents Label_Public As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBox_Public As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox_Group As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button_GroupGuide As System.Windows.Forms.Button
    Friend WithEvents RadioButton_ActionType_JoinSum As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_ActionType_Multi As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolStrip_FileInfo_Close As System.Windows.Forms.ToolStripButton
    Friend WithEvents ComboBox_WindowFrame As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolStrip_Fileinfo_Save As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ToolStrip_Fileinfo_Save_Save As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_Fileinfo_Save_SaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Fileinfo As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextStrip_fileinfo_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_fileinfo_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Extraction As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextStrip_Extraction_Up As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Extraction_Down As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_Fileinfo_Transparence As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_Fileinfo_Separator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ComboBox_AutoRun As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ToolStrip_Extraction_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip_Extraction_Sum As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_Fileinfo_Lateststate As System.Windows.Forms.ToolStripButton
End Class
