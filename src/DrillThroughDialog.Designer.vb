<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DrillThroughDialog
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DrillThroughDialog))
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.Menu1_AllSelect = New System.Windows.Forms.MenuItem
        Me.Menu1_Reset = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.Menu1_Up = New System.Windows.Forms.MenuItem
        Me.Menu1_Down = New System.Windows.Forms.MenuItem
        Me.AxWebBrowser1 = New AxSHDocVw.AxWebBrowser
        Me.Label1 = New System.Windows.Forms.Label
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fDrillThrough_ListView9 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Button_Submit = New System.Windows.Forms.Button
        Me.Button_Cancel = New System.Windows.Forms.Button
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStrip_Clear = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_AllItem = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_Reset = New System.Windows.Forms.ToolStripButton
        Me.Button_Csv = New System.Windows.Forms.Button
        Me.Menu1_Del = New System.Windows.Forms.MenuItem
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        CType(Me.AxWebBrowser1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuItem9
        '
        resources.ApplyResources(Me.MenuItem9, "MenuItem9")
        Me.MenuItem9.Index = 4
        '
        'Menu1_AllSelect
        '
        resources.ApplyResources(Me.Menu1_AllSelect, "Menu1_AllSelect")
        Me.Menu1_AllSelect.Index = 5
        '
        'Menu1_Reset
        '
        resources.ApplyResources(Me.Menu1_Reset, "Menu1_Reset")
        Me.Menu1_Reset.Index = 6
        '
        'MenuItem3
        '
        resources.ApplyResources(Me.MenuItem3, "MenuItem3")
        Me.MenuItem3.Index = 1
        '
        'Menu1_Up
        '
        resources.ApplyResources(Me.Menu1_Up, "Menu1_Up")
        Me.Menu1_Up.Index = 2
        '
        'Menu1_Down
        '
        resources.ApplyResources(Me.Menu1_Down, "Menu1_Down")
        Me.Menu1_Down.Index = 3
        '
        'AxWebBrowser1
        '
        Me.AxWebBrowser1.AccessibleDescription = Nothing
        Me.AxWebBrowser1.AccessibleName = Nothing
        resources.ApplyResources(Me.AxWebBrowser1, "AxWebBrowser1")
        Me.AxWebBrowser1.Font = Nothing
        Me.AxWebBrowser1.OcxState = CType(resources.GetObject("AxWebBrowser1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ToolTip1.SetToolTip(Me.AxWebBrowser1, resources.GetString("AxWebBrowser1.ToolTip"))
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = Nothing
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Name = "Label1"
        Me.ToolTip1.SetToolTip(Me.Label1, resources.GetString("Label1.ToolTip"))
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "varchar_12.gif")
        Me.ImageList1.Images.SetKeyName(1, "int_12.gif")
        Me.ImageList1.Images.SetKeyName(2, "date_12.gif")
        Me.ImageList1.Images.SetKeyName(3, "ext_12.gif")
        '
        'fDrillThrough_ListView9
        '
        Me.fDrillThrough_ListView9.AccessibleDescription = Nothing
        Me.fDrillThrough_ListView9.AccessibleName = Nothing
        resources.ApplyResources(Me.fDrillThrough_ListView9, "fDrillThrough_ListView9")
        Me.fDrillThrough_ListView9.AllowDrop = True
        Me.fDrillThrough_ListView9.BackgroundImage = Nothing
        Me.fDrillThrough_ListView9.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.fDrillThrough_ListView9.Font = Nothing
        Me.fDrillThrough_ListView9.FullRowSelect = True
        Me.fDrillThrough_ListView9.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.fDrillThrough_ListView9.Name = "fDrillThrough_ListView9"
        Me.fDrillThrough_ListView9.ShowItemToolTips = True
        Me.ToolTip1.SetToolTip(Me.fDrillThrough_ListView9, resources.GetString("fDrillThrough_ListView9.ToolTip"))
        Me.fDrillThrough_ListView9.UseCompatibleStateImageBehavior = False
        Me.fDrillThrough_ListView9.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'CheckBox1
        '
        Me.CheckBox1.AccessibleDescription = Nothing
        Me.CheckBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.BackgroundImage = Nothing
        Me.CheckBox1.Font = Nothing
        Me.CheckBox1.Name = "CheckBox1"
        Me.ToolTip1.SetToolTip(Me.CheckBox1, resources.GetString("CheckBox1.ToolTip"))
        '
        'CheckBox2
        '
        Me.CheckBox2.AccessibleDescription = Nothing
        Me.CheckBox2.AccessibleName = Nothing
        resources.ApplyResources(Me.CheckBox2, "CheckBox2")
        Me.CheckBox2.BackgroundImage = Nothing
        Me.CheckBox2.Font = Nothing
        Me.CheckBox2.Name = "CheckBox2"
        Me.ToolTip1.SetToolTip(Me.CheckBox2, resources.GetString("CheckBox2.ToolTip"))
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
        Me.ToolTip1.SetToolTip(Me.Label3, resources.GetString("Label3.ToolTip"))
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleDescription = Nothing
        Me.GroupBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.BackgroundImage = Nothing
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Controls.Add(Me.CheckBox2)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Font = Nothing
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox1, resources.GetString("GroupBox1.ToolTip"))
        '
        'TextBox1
        '
        Me.TextBox1.AccessibleDescription = Nothing
        Me.TextBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.BackgroundImage = Nothing
        Me.TextBox1.Font = Nothing
        Me.TextBox1.Name = "TextBox1"
        Me.ToolTip1.SetToolTip(Me.TextBox1, resources.GetString("TextBox1.ToolTip"))
        '
        'Button_Submit
        '
        Me.Button_Submit.AccessibleDescription = Nothing
        Me.Button_Submit.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Submit, "Button_Submit")
        Me.Button_Submit.BackgroundImage = Nothing
        Me.Button_Submit.Font = Nothing
        Me.Button_Submit.Name = "Button_Submit"
        Me.ToolTip1.SetToolTip(Me.Button_Submit, resources.GetString("Button_Submit.ToolTip"))
        Me.Button_Submit.UseVisualStyleBackColor = True
        '
        'Button_Cancel
        '
        Me.Button_Cancel.AccessibleDescription = Nothing
        Me.Button_Cancel.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Cancel, "Button_Cancel")
        Me.Button_Cancel.BackgroundImage = Nothing
        Me.Button_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Cancel.Font = Nothing
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.ToolTip1.SetToolTip(Me.Button_Cancel, resources.GetString("Button_Cancel.ToolTip"))
        Me.Button_Cancel.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AccessibleDescription = Nothing
        Me.ToolStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.BackgroundImage = Nothing
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip_Clear, Me.ToolStrip_AllItem, Me.ToolStrip_Reset})
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolTip1.SetToolTip(Me.ToolStrip1, resources.GetString("ToolStrip1.ToolTip"))
        '
        'ToolStrip_Clear
        '
        Me.ToolStrip_Clear.AccessibleDescription = Nothing
        Me.ToolStrip_Clear.AccessibleName = Nothing
        Me.ToolStrip_Clear.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStrip_Clear, "ToolStrip_Clear")
        Me.ToolStrip_Clear.BackgroundImage = Nothing
        Me.ToolStrip_Clear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Clear.Name = "ToolStrip_Clear"
        '
        'ToolStrip_AllItem
        '
        Me.ToolStrip_AllItem.AccessibleDescription = Nothing
        Me.ToolStrip_AllItem.AccessibleName = Nothing
        Me.ToolStrip_AllItem.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStrip_AllItem, "ToolStrip_AllItem")
        Me.ToolStrip_AllItem.BackgroundImage = Nothing
        Me.ToolStrip_AllItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_AllItem.Name = "ToolStrip_AllItem"
        '
        'ToolStrip_Reset
        '
        Me.ToolStrip_Reset.AccessibleDescription = Nothing
        Me.ToolStrip_Reset.AccessibleName = Nothing
        Me.ToolStrip_Reset.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStrip_Reset, "ToolStrip_Reset")
        Me.ToolStrip_Reset.BackgroundImage = Nothing
        Me.ToolStrip_Reset.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Reset.Name = "ToolStrip_Reset"
        '
        'Button_Csv
        '
        Me.Button_Csv.AccessibleDescription = Nothing
        Me.Button_Csv.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Csv, "Button_Csv")
        Me.Button_Csv.BackgroundImage = Nothing
        Me.Button_Csv.Font = Nothing
        Me.Button_Csv.Name = "Button_Csv"
        Me.ToolTip1.SetToolTip(Me.Button_Csv, resources.GetString("Button_Csv.ToolTip"))
        Me.Button_Csv.UseVisualStyleBackColor = True
        '
        'Menu1_Del
        '
        resources.ApplyResources(Me.Menu1_Del, "Menu1_Del")
        Me.Menu1_Del.Index = 0
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Menu1_Del, Me.MenuItem3, Me.Menu1_Up, Me.Menu1_Down, Me.MenuItem9, Me.Menu1_AllSelect, Me.Menu1_Reset})
        resources.ApplyResources(Me.ContextMenu1, "ContextMenu1")
        '
        'DrillThroughDialog
        '
        Me.AcceptButton = Me.Button_Submit
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Button_Cancel
        Me.Controls.Add(Me.Button_Csv)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.AxWebBrowser1)
        Me.Controls.Add(Me.Button_Submit)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.fDrillThrough_ListView9)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DrillThroughDialog"
        Me.ShowInTaskbar = False
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        CType(Me.AxWebBrowser1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu1_AllSelect As System.Windows.Forms.MenuItem
    Friend WithEvents Menu1_Reset As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu1_Up As System.Windows.Forms.MenuItem
    Friend WithEvents Menu1_Down As System.Windows.Forms.MenuItem
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
    Friend WithEvents AxWebBrowser1 As AxSHDocVw.AxWebBrowser
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents fDrillThrough_ListView9 As System.Windows.Forms.ListView
    Friend WithEvents Menu1_Del As System.Windows.Forms.MenuItem
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button_Submit As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip_Reset As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_AllItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_Clear As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button_Csv As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
End Class
