Partial Class LayoutDialog
    Inherits System.Windows.Forms.Form

    Friend WithEvents Format_Dev_Basic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_Dev_Col As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_Dev_Row As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_Dev_Total As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_Dev_SumTotal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_StripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Format_ColPackage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_ColPackage_Display As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_ColPackage_Arrangement As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_ColPackage_Font As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_ColPackage_Line As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_ColPackage_Pattern1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_ColPackage_Pattern2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_ColPackage_Width As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_RowPackage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_TotalPackage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_StripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Format_SumTotal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_GSumTotal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_RowPackage_Display As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_RowPackage_Arrangement As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_RowPackage_Font As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_RowPackage_Line As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_RowPackage_Pattern1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_RowPackage_Pattern2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_RowPackage_Width As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_TotalPackage_Display As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_TotalPackage_Arrangement As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_TotalPackage_Font As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_TotalPackage_Line As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_TotalPackage_Pattern1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_TotalPackage_Pattern2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_TotalPackage_Width As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_SumTotal_Display As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_SumTotal_Arrangement As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_SumTotal_Font As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_SumTotal_Line As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_SumTotal_Pattern As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_SumTotal_Width As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_GSumTotal_Display As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_GSumTotal_Arrangement As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_GSumTotal_Font As System.Windows.Forms.ToolStripMenuItem
End Class
