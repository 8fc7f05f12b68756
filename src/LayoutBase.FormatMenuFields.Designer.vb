Partial Class LayoutBase
    Inherits System.Windows.Forms.Form

    Friend WithEvents ContextStrip_Format_TotalPakage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_Separator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip_Format_SumTotal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_GSumTotal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_ColPakage_Display As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_ColPakage_Arrangment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_ColPakage_Font As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_ColPakage_Line As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_ColPakage_Pattern1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_ColPakage_Pattern2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_ColPakage_Width As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents ContextStrip_Format_RowPakage_Display As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_RowPakage_Arrangment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_RowPakage_Font As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_RowPakage_Line As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_RowPakage_Pattern1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_RowPakage_Pattern2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_RowPakage_Width As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents ContextStrip_Format_TotalPakage_Display As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_TotalPakage_Arrangment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_TotalPakage_Font As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_TotalPakage_Line As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_TotalPakage_Pattern1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_TotalPakage_Pattern2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_TotalPakage_Width As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents ContextStrip_Format_SumTotal_Display As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_SumTotal_Arrangment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_SumTotal_Font As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_SumTotal_Line As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_SumTotal_Pattern2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_SumTotal_Width As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents ContextStrip_Format_GSumTotal_Display As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_GSumTotal_Arrangment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_GSumTotal_Font As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_GSumTotal_Line As System.Windows.Forms.ToolStripMenuItem

End Class
