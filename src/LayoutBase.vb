' Declares the designer half of the LayoutBase form: its Dispose override, its menu items, button,
' labels and picture boxes, and private state for list views, an add-in class reference and a file
' name. It also binds the Win32 GetScrollPos call, with constants that pick the horizontal or
' vertical bar, so a window's scroll offset can be read.
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class LayoutBase

    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are disposed only on an explicit Dispose (disposing True), because during
        ' finalization other managed objects may already be collected.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case, so the form's own window and controls are released
        ' even when components is Nothing.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods attach to these controls' events through Handles clauses.
    ''' </summary>
    Friend WithEvents ContextStrip_Format_GSumTotal_Pattern2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Format_GSumTotal_Width As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Layout_Format_Display As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Layout_Format_Arrangment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Layout_Format_Font As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Layout_Format_Line As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Layout_Format_Pattern1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Layout_Format_Pattern2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Layout_Format_Width As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Layout_Master As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Layout_Separator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip_Layout_Datadisplayrank As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button_CacheClear As System.Windows.Forms.Button
    Friend WithEvents Label_Special As System.Windows.Forms.Label
    Friend WithEvents PictureBox_VERCHAR As System.Windows.Forms.PictureBox
    Friend WithEvents Label_Date As System.Windows.Forms.Label
    Friend WithEvents PictureBox_DATE As System.Windows.Forms.PictureBox
    Friend WithEvents Label_Numeric As System.Windows.Forms.Label
    Friend WithEvents PictureBox_INT As System.Windows.Forms.PictureBox
    Friend WithEvents Label_String As System.Windows.Forms.Label
    Friend WithEvents PictureBox_EXT As System.Windows.Forms.PictureBox
    Friend WithEvents ContextStrip_Layout_WebFormat As System.Windows.Forms.ToolStripMenuItem

    Private appclass As AddinDatalizerClass
    Private _teiFileName As String

    Private ActiveLv As System.Windows.Forms.ListView
    Private ActiveLvi As ListViewItem
    Private lastListViewItem As ListViewItem

    Private boolSelected As Boolean  'add 20111021 20111024

    ''' <summary>
    ''' These match the Win32 bar codes passed as nBar to GetScrollPos: 0 selects the horizontal bar
    ''' and 1 the vertical bar.
    ''' </summary>
    Private Const SB_HOZ = 0
    Private Const SB_VRT = 1

    ''' <summary>
    ''' A Declare inside a class is implicitly Shared, so this needs no form instance; it returns
    ''' the scroll box position of the chosen bar of the given window handle.
    ''' </summary>
    Public Declare Function GetScrollPos Lib "User32" _
        (ByVal hWnd As IntPtr, ByVal nBar As Short) As Integer

    ''' <summary>
    ''' Stays Nothing until code assigns a ToolTip instance.
    ''' </summary>
    Private tooltip_lvi As ToolTip

End Class
