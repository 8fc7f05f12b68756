' Partial form class whose fields give the other parts of MultiLayoutDailog named access to its
' grid columns, tool strip buttons and context menu items. Those controls are declared WithEvents,
' so Handles clauses elsewhere in the class can bind to them. It also keeps private fields for an
' AddinDatalizerClass object, a FileControl object, an ArrayList and two Boolean flags. The
' Dispose override releases the components container before the base form cleans up.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MultiLayoutDailog
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only on an explicit Dispose call (disposing is True), because
        ' during finalization the managed objects it holds may already have been collected;
        ' components stays Nothing if nothing was ever added to it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths, so the form's window handle and child controls are
        ' released even when there is no container.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents binds Handles clauses to whatever object the field currently holds, so assigning
    ''' a new item moves those handlers to it.
    ''' </summary>
    Friend WithEvents ContextStrip_JoinField_PostCalc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_JoinField_PostCalcDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_JoinField_Separator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip_JoinField_Sum As System.Windows.Forms.ToolStripButton
    Friend WithEvents Datagrid1_Column_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Datagrid1_Column_FileName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Datagrid1_Column_OutputSheet As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Datagrid1_Column_CellRange As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Datagrid1_Column_Lastupdate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Datagrid1_Column_Settingdate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Datagrid1_Column_Run As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Datagrid2_Column_Item As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Datagrid2_Column_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Datagrid2_Column_DisplayName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Datagrid2_Column_Undisplay As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Datagrid2_Column_PertinentItem As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Datagrid2_Colmun_Comment As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGrid_JoinField_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGrid_JoinField_Title As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGrid_JoinField_Enabled As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGrid_JoinField_Sumtype As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolStrip_Fileinfo_PDFOutput As System.Windows.Forms.ToolStripButton
    Friend WithEvents ContextStrip_fileinfo_DisplayRange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_Extraction_PDFOutput As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_JoinField_PDFOutput As System.Windows.Forms.ToolStripButton
    Friend WithEvents ContextStrip_Fileinfo2_PDFoutput As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Extraction2_PDFOutput As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_JoinField_Separator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip_JoinField_WebFormat As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' These fields are not WithEvents, so Handles clauses cannot bind to events of these objects,
    ''' and each is Nothing until assigned.
    ''' </summary>
    Private appclass As AddinDatalizerClass
    Private fileCtrl As FileControl
    ''' <summary>
    ''' An ArrayList stores items as Object, so code reading them must cast to the expected type.
    ''' </summary>
    Private ArraySearch As ArrayList
    ''' <summary>
    ''' Both flags start False when the form is created.
    ''' </summary>
    Private loadflag As Boolean
    Private saveflag As Boolean

End Class
