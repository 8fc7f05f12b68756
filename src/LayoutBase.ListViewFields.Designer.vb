Partial Class LayoutBase
    Inherits System.Windows.Forms.Form

    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ListView3 As System.Windows.Forms.ListView
    Friend WithEvents Button_Rotation As System.Windows.Forms.Button
    Friend WithEvents Button_Details As System.Windows.Forms.Button
    Friend WithEvents TextBox_Table As System.Windows.Forms.TextBox
    Friend WithEvents Button_Filter As System.Windows.Forms.Button
    Friend WithEvents Button_DBChange As System.Windows.Forms.Button
    Friend WithEvents Label_Filter As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label_table As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents TextBox_Update As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ComboBox_Filter As System.Windows.Forms.ComboBox
    Friend WithEvents ContextStrip_Layout As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextStrip_Layout_ColMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Layout_RowMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Layout_TotalMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Layout_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip_Layout_UpMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Layout_DownMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Layout_Separator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip_Layout_TopMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Layout_BottomMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Layout_Separator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip_Layout_Del As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Layout_Format As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Layout_Property As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextStrip_Format_Dev As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_Dev_Basic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_Dev_Pakage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_Dev_SumTotal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip_Format_ColPakage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_RowPakage As System.Windows.Forms.ToolStripMenuItem
End Class
