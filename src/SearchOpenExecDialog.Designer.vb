<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchOpenExecDialog
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchOpenExecDialog))
        Me.TreeView_Search = New System.Windows.Forms.TreeView
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TreeView_Dummy = New System.Windows.Forms.TreeView
        Me.ContextSearch = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextSearch_Input = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStrip_Return = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_Exec = New System.Windows.Forms.ToolStripButton
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.StatusStrip_Comment = New System.Windows.Forms.ToolStripStatusLabel
        Me.ContextSearch.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeView_Search
        '
        Me.TreeView_Search.AccessibleDescription = Nothing
        Me.TreeView_Search.AccessibleName = Nothing
        resources.ApplyResources(Me.TreeView_Search, "TreeView_Search")
        Me.TreeView_Search.BackgroundImage = Nothing
        Me.TreeView_Search.Font = Nothing
        Me.TreeView_Search.ImageList = Me.ImageList1
        Me.TreeView_Search.Name = "TreeView_Search"
        Me.TreeView_Search.ShowLines = False
        Me.TreeView_Search.ShowNodeToolTips = True
        Me.TreeView_Search.ShowPlusMinus = False
        Me.TreeView_Search.ShowRootLines = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "varchar_16.gif")
        Me.ImageList1.Images.SetKeyName(1, "int_16.gif")
        Me.ImageList1.Images.SetKeyName(2, "date_16.gif")
        Me.ImageList1.Images.SetKeyName(3, "ext_16.gif")
        '
        'TreeView_Dummy
        '
        Me.TreeView_Dummy.AccessibleDescription = Nothing
        Me.TreeView_Dummy.AccessibleName = Nothing
        resources.ApplyResources(Me.TreeView_Dummy, "TreeView_Dummy")
        Me.TreeView_Dummy.BackgroundImage = Nothing
        Me.TreeView_Dummy.Font = Nothing
        Me.TreeView_Dummy.Name = "TreeView_Dummy"
        '
        'ContextSearch
        '
        Me.ContextSearch.AccessibleDescription = Nothing
        Me.ContextSearch.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextSearch, "ContextSearch")
        Me.ContextSearch.BackgroundImage = Nothing
        Me.ContextSearch.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextSearch_Input})
        Me.ContextSearch.Name = "ContextSearch"
        Me.ContextSearch.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ContextSearch_Input
        '
        Me.ContextSearch_Input.AccessibleDescription = Nothing
        Me.ContextSearch_Input.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextSearch_Input, "ContextSearch_Input")
        Me.ContextSearch_Input.BackgroundImage = Nothing
        Me.ContextSearch_Input.Name = "ContextSearch_Input"
        Me.ContextSearch_Input.ShortcutKeyDisplayString = Nothing
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AccessibleDescription = Nothing
        Me.ToolStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.BackgroundImage = Nothing
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip_Return, Me.ToolStrip_Exec})
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStrip_Return
        '
        Me.ToolStrip_Return.AccessibleDescription = Nothing
        Me.ToolStrip_Return.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Return, "ToolStrip_Return")
        Me.ToolStrip_Return.BackgroundImage = Nothing
        Me.ToolStrip_Return.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Return.Name = "ToolStrip_Return"
        '
        'ToolStrip_Exec
        '
        Me.ToolStrip_Exec.AccessibleDescription = Nothing
        Me.ToolStrip_Exec.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Exec, "ToolStrip_Exec")
        Me.ToolStrip_Exec.BackgroundImage = Nothing
        Me.ToolStrip_Exec.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Exec.Name = "ToolStrip_Exec"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AccessibleDescription = Nothing
        Me.StatusStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.BackgroundImage = Nothing
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStrip_Comment})
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'StatusStrip_Comment
        '
        Me.StatusStrip_Comment.AccessibleDescription = Nothing
        Me.StatusStrip_Comment.AccessibleName = Nothing
        resources.ApplyResources(Me.StatusStrip_Comment, "StatusStrip_Comment")
        Me.StatusStrip_Comment.BackgroundImage = Nothing
        Me.StatusStrip_Comment.Name = "StatusStrip_Comment"
        '
        'SearchOpenExecDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.TreeView_Search)
        Me.Controls.Add(Me.TreeView_Dummy)
        Me.Controls.Add(Me.ToolStrip1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SearchOpenExecDialog"
        Me.ShowInTaskbar = False
        Me.ContextSearch.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TreeView_Search As System.Windows.Forms.TreeView
    Friend WithEvents TreeView_Dummy As System.Windows.Forms.TreeView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ContextSearch As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextSearch_Input As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip_Return As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_Exec As System.Windows.Forms.ToolStripButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusStrip_Comment As System.Windows.Forms.ToolStripStatusLabel
End Class
