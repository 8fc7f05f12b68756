' Declares a Windows Forms dialog whose dispose override releases its component container before
' handing off to the base form. It also holds WithEvents references to its menu items, split
' buttons, context menu, image list and buttons, plus private fields for a tab name, toolbar and
' size state. Finally it defines two integer constants for window-message values.
Option Explicit On

Imports System.Web
Imports Excel = Microsoft.Office.Interop.Excel
Imports ImageComboBoxControl


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class LayoutDialog
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is released only on the explicit dispose path, where disposing
        ' is True. On the finalizer path, the managed objects it holds may already be finalized. A
        ' container that was never created stays Nothing and is skipped.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This runs on both the explicit and finalizer paths so the base Form can release its own
        ' resources. It comes after the container cleanup so that cleanup happens while the form
        ' is still intact.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer


    ''' <summary>
    ''' Because these fields are WithEvents, any Handles clause bound to one follows whatever object
    ''' the field currently holds. Assigning a new control to a field moves the event wiring to that
    ''' new control.
    ''' </summary>
    Friend WithEvents Format_GSumTotal_Line As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_GSumTotal_Pattern As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Format_GSumTotal_Width As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Display_DetailedMode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Display_Color1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Display_Color2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Display_Color_Non As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Display_Color As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Display_ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Display_Condition As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Display_Filter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Display_SortTotal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Display_DrillPattern As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Display_ExeResult As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Display_OtherWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Display_Property As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Display_ItemList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Display_ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Display_StatusBar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Display_ToolBar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' These are split buttons, so each has a main click action and a dropdown of items. The
    ''' matching New, Open, Save and BookSave menu items below are the natural dropdown entries.
    ''' </summary>
    Friend WithEvents ToolStrip_New As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ToolStrip_Open As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ToolStrip_Save As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ToolStrip_BookSave As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ToolStripMenuItem_NewTab As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_NowTab As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_NewTabOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_NowTabOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_Save As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_SaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_BookSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_BookSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Status_MenuItem_Color1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Status_MenuItem_Color2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Status_MenuItem_Color_non As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel_Bottom As System.Windows.Forms.Panel
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' A context menu for tabs, holding close, forward and back items.
    ''' </summary>
    Friend WithEvents ContextStrip_Tab As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Context_Tab_Close As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Context_Tab_Foward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Context_Tab_Back As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_Express_New As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_Express_Open As System.Windows.Forms.ToolStripButton
    Friend WithEvents File_Express_New As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents File_Express_Open As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_PDFSetting As System.Windows.Forms.ToolStripButton
    Friend WithEvents Display_PDFSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button_Execution2 As System.Windows.Forms.Button
    Friend WithEvents Button_Execution1 As System.Windows.Forms.Button
    Friend WithEvents Button_PDFOutput As System.Windows.Forms.Button
    Friend WithEvents Run_Pdfoutput As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Class-level Dim fields are Private in Visual Basic, so this reference and the state fields
    ''' below are reachable only from inside the class.
    ''' </summary>
    Dim appclass As AddinDatalizerClass
    ''' <summary>
    ''' Holds a tab name as a String, and starts as Nothing until something assigns it.
    ''' </summary>
    Dim oldTabName As String
    Dim boolCondiSave As Boolean
    Dim boolToolbar As Boolean
    ''' <summary>
    ''' Boolean fields default to False, so this flag and the two above start cleared until code
    ''' sets them.
    ''' </summary>
    Private InitBool As Boolean
    ''' <summary>
    ''' These two Integers start at 0 until assigned, so any use before assignment sees a zero-sized
    ''' width and height.
    ''' </summary>
    Dim form_width As Integer
    Dim form_hight As Integer

    ''' <summary>
    ''' &amp;H232 is the Windows message sent when a window leaves its move or resize loop, which is
    ''' decimal 562.
    ''' </summary>
    Const FormExitSizeMove As Integer = &H232
    ''' <summary>
    ''' 163 is decimal for &amp;HA3, the Windows message for a left-button double-click in a
    ''' window's non-client area, such as its title bar.
    ''' </summary>
    Const WM_NCLBUTTONDBLCLK As Integer = 163
End Class
