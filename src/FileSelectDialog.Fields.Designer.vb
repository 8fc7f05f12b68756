Partial Class FileSelectDialog
    Inherits System.Windows.Forms.Form

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TreeView_Public As System.Windows.Forms.TreeView
    Friend WithEvents Button_OK As System.Windows.Forms.Button
    Friend WithEvents TextBox_DefinitionName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Column_DefinitionName As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column_FileId As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column_UpdatingPerson As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column_RefixDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton_Del As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripDropDownButton_Display As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolMenuItem_SmallIcon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolMenuItem_Tile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolMenuItem_LargeIcon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolMenuItem_List As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolMenuItem_Details As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListImage2 As System.Windows.Forms.ImageList
    Friend WithEvents ListImage1 As System.Windows.Forms.ImageList
    Friend WithEvents TextBox_Explanation As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
    Friend WithEvents ContextStrip_File As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextStrip_File_Open As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_File_Exe As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_File_Del As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_File_Property As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Column_Type As System.Windows.Forms.ColumnHeader
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusStrip_Label1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip_Label2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents ContextMenu_Dir_Public As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenu_Dir_Add As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu_Dir_ReName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu_Dir_Del As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu_Dir_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip_File_Select As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Column_Explanation As System.Windows.Forms.ColumnHeader
    Friend WithEvents ContextStrip_File_Rename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_File_Separator0 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip_File_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TextBox_FileID As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_DirID As System.Windows.Forms.TextBox
    Friend WithEvents ContextMenu_Dir_Separator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextMenu_Dir_Privilege As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckBox_NewSave As System.Windows.Forms.CheckBox

End Class
