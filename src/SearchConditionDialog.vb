' Declares the designer half of a Windows Forms dialog, holding its controls and private state.
' The controls are a tree view, a rich text box, a split container, tool strip buttons, a context
' menu with items and separators, two labels and a check box. Declaring them WithEvents lets
' handler methods elsewhere in the class attach through Handles clauses. Dispose releases the
' designer's component container before the base form's own cleanup runs. The remaining fields
' hold an application object, an API object, a tree level limit, the selected tree nodes, two
' flags and the form's size.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SearchConditionDialog
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when the designer created no non-visual components, and
        ' disposing is False on the finalizer path, where managed objects must not be touched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on both paths so that the form's window handle and child controls are released even
        ' when components was never created.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control field here is Friend WithEvents, so reassigning one moves its Handles-bound
    ''' event handlers to the new instance.
    ''' </summary>
    Friend WithEvents ToolStrip_SummaryResultDataExtractionConditions_Delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents TreeView_SummaryResultDataExtractionConditions As System.Windows.Forms.TreeView
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents ContextStrip_SummaryResultDataExtractionConditions As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenu_SummaryResultDataExtractionConditions_Input As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu_SummaryResultDataExtractionConditions_SearchPattern As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu_SummaryResultDataExtractionConditions_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextMenu_SummaryResultDataExtractionConditions_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu_SummaryResultDataExtractionConditions_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu_ExtractionConditions_Valid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu_ExtractionConditions_UseExternalLink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu_ExtractionConditions_Available As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu_ExtractionConditions_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextMenu_SummaryResultDataExtractionConditions_Valid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu_SummaryResultDataExtractionConditions_Available As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu_SummaryResultDataExtractionConditions_Separator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip_SummaryResultDataExtractionConditions_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip_SummaryResultDataExtractionConditions_CalcPattern As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_ExtractionConditions_Open2 As System.Windows.Forms.CheckBox

    Private appclass As AddinDatalizerClass
    Private cApi As DatalizerApi
    '抽出条件のツリー配列
    '絞込条件のツリー配列
    '掘り下げ条件のツリー配列
    'サマリ結果データ抽出条件のツリー配列 'ADD 2015/09/12
    '抽出条件のツリー配列
    '絞込条件のツリー配列
    '掘り下げ条件のツリー配列
    'サマリ結果データ抽出条件のツリー配列 'ADD 2015/09/12
    'ADD 2014/09/24 ------------------------------START
    Private levelLimit As Integer   'ツリーのレベルの上限
    ''' <summary>
    ''' Tracks the node selected in one tree; each separate selection field lets each tree keep its
    ''' own current node.
    ''' </summary>
    Private ExCond_SelectNode As TreeNode 'ツリーで選択されているノード（抽出条件）
    Private Narrowing_SelectNode As TreeNode 'ツリーで選択されているノード（絞込条件）
    'ADD 2015/09/12 -----------------START
    Private SumExCond_SelectNode As TreeNode 'ツリーで選択されているノード（サマリ結果データ抽出条件）
    'ADD 2014/09/24 ------------------------------END
    Private bool_Conversion As Boolean ')Add 2015/02/09 Excel.WBの使用管理台帳対応
    Private bool_Close As Boolean      '〃
    'ADD 2017/01/16 -----------------START
    Private form_width As Integer 'フォームの横幅
    ''' <summary>
    ''' Stored next to form_width so both dimensions are kept together.
    ''' </summary>
    Private form_hight As Integer 'フォームの縦幅
    'ADD 2017/01/16 -----------------END

    Private Const WM_NCLBUTTONDBLCLK As Int32 = &HA3   'ADD 2017/01/16

End Class
