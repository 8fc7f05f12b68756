' Declares the designer part of a Windows Forms dialog: a tree view in a split container,
' context-menu items for file and directory commands, a button, and private fields for helper
' objects and integer and boolean settings. Dispose releases the designer component container
' first, then lets the base form release its own resources.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Security.Permissions

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FileSelectDialog
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only on an explicit Dispose call (disposing True), not during
        ' finalization, when managed objects may already be gone; the Nothing check covers a
        ' container that was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths, so the form and its child controls are released even
        ' when components is Nothing.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind event handlers to these controls; assigning a new
    ''' object to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents TreeView_Private As System.Windows.Forms.TreeView
    Friend WithEvents SplitContainer_Directory As System.Windows.Forms.SplitContainer
    Friend WithEvents ContextMenu_Dir_Private As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenu_Dir_Private_Add As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu_Dir_Private_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextMenu_Dir_Private_Rename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu_Dir_Private_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_File_Shortcut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_File_Shortcut_Run As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_File_Shortcut_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_File_Separator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip_File_Authtype_Update As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_File_Authtype_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu_Dir_Privilege_Use As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu_Dir_Privilege_Write As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_File_Separator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip_File_Cut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_File_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_File_Separator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextMenu_Dir_Paste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu_Dir_Separator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextMenu_Dir_Private_Paste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip_File_CacheClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_File_Separator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip_File_Refer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button_Pdf As System.Windows.Forms.Button

    ''' <summary>
    ''' These fields are not initialized here, so each holds Nothing, 0 or False until the class
    ''' assigns it.
    ''' </summary>
    Private appclass As AddinDatalizerClass
    Private fileCtrl As FileControl
    Private listViewItemSorter As ListViewItemComparer
    Private searchDir As TreeNode
    ''' <summary>
    ''' In a comma list with one As clause, all three names get the type Integer, each starting at
    ''' 0.
    ''' </summary>
    Private comType, comMode, comOutput As Integer
    ''' <summary>
    ''' As above, all three are Boolean and start as False.
    ''' </summary>
    Private comNewTab, comMulti, comSaved As Boolean

End Class
