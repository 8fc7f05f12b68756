<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchPatternDialog
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchPatternDialog))
        Me.Button_Close = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage_Public = New System.Windows.Forms.TabPage()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.DataGrid_Public_Title = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGrid_Public_ItemName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGrid_Public_Update = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStrip_Public_Edit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip_Public_Delete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip_Public_Separator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStrip_Public_Search = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip_Public_TextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.TabPage_Private = New System.Windows.Forms.TabPage()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.Button_Ok = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage_Public.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.TabPage_Private.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button_Close
        '
        Me.Button_Close.AccessibleDescription = Nothing
        Me.Button_Close.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Close, "Button_Close")
        Me.Button_Close.BackgroundImage = Nothing
        Me.Button_Close.Font = Nothing
        Me.Button_Close.Name = "Button_Close"
        Me.Button_Close.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.AccessibleDescription = Nothing
        Me.TabControl1.AccessibleName = Nothing
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.BackgroundImage = Nothing
        Me.TabControl1.Controls.Add(Me.TabPage_Public)
        Me.TabControl1.Controls.Add(Me.TabPage_Private)
        Me.TabControl1.Font = Nothing
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage_Public
        '
        Me.TabPage_Public.AccessibleDescription = Nothing
        Me.TabPage_Public.AccessibleName = Nothing
        resources.ApplyResources(Me.TabPage_Public, "TabPage_Public")
        Me.TabPage_Public.BackgroundImage = Nothing
        Me.TabPage_Public.Controls.Add(Me.DataGridView1)
        Me.TabPage_Public.Controls.Add(Me.ToolStrip1)
        Me.TabPage_Public.Font = Nothing
        Me.TabPage_Public.Name = "TabPage_Public"
        Me.TabPage_Public.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AccessibleDescription = Nothing
        Me.DataGridView1.AccessibleName = Nothing
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        resources.ApplyResources(Me.DataGridView1, "DataGridView1")
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.BackgroundImage = Nothing
        Me.DataGridView1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.DataGridView1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGrid_Public_Title, Me.DataGrid_Public_ItemName, Me.DataGrid_Public_Update})
        Me.DataGridView1.Font = Nothing
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'DataGrid_Public_Title
        '
        Me.DataGrid_Public_Title.Frozen = True
        resources.ApplyResources(Me.DataGrid_Public_Title, "DataGrid_Public_Title")
        Me.DataGrid_Public_Title.Name = "DataGrid_Public_Title"
        Me.DataGrid_Public_Title.ReadOnly = True
        '
        'DataGrid_Public_ItemName
        '
        resources.ApplyResources(Me.DataGrid_Public_ItemName, "DataGrid_Public_ItemName")
        Me.DataGrid_Public_ItemName.Name = "DataGrid_Public_ItemName"
        Me.DataGrid_Public_ItemName.ReadOnly = True
        '
        'DataGrid_Public_Update
        '
        resources.ApplyResources(Me.DataGrid_Public_Update, "DataGrid_Public_Update")
        Me.DataGrid_Public_Update.Name = "DataGrid_Public_Update"
        Me.DataGrid_Public_Update.ReadOnly = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AccessibleDescription = Nothing
        Me.ToolStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.BackgroundImage = Nothing
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip_Public_Edit, Me.ToolStrip_Public_Delete, Me.ToolStrip_Public_Separator1, Me.ToolStrip_Public_Search, Me.ToolStrip_Public_TextBox1})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'ToolStrip_Public_Edit
        '
        Me.ToolStrip_Public_Edit.AccessibleDescription = Nothing
        Me.ToolStrip_Public_Edit.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Public_Edit, "ToolStrip_Public_Edit")
        Me.ToolStrip_Public_Edit.BackgroundImage = Nothing
        Me.ToolStrip_Public_Edit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Public_Edit.Name = "ToolStrip_Public_Edit"
        '
        'ToolStrip_Public_Delete
        '
        Me.ToolStrip_Public_Delete.AccessibleDescription = Nothing
        Me.ToolStrip_Public_Delete.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Public_Delete, "ToolStrip_Public_Delete")
        Me.ToolStrip_Public_Delete.BackgroundImage = Nothing
        Me.ToolStrip_Public_Delete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Public_Delete.Name = "ToolStrip_Public_Delete"
        '
        'ToolStrip_Public_Separator1
        '
        Me.ToolStrip_Public_Separator1.AccessibleDescription = Nothing
        Me.ToolStrip_Public_Separator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Public_Separator1, "ToolStrip_Public_Separator1")
        Me.ToolStrip_Public_Separator1.Name = "ToolStrip_Public_Separator1"
        '
        'ToolStrip_Public_Search
        '
        Me.ToolStrip_Public_Search.AccessibleDescription = Nothing
        Me.ToolStrip_Public_Search.AccessibleName = Nothing
        Me.ToolStrip_Public_Search.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStrip_Public_Search, "ToolStrip_Public_Search")
        Me.ToolStrip_Public_Search.BackgroundImage = Nothing
        Me.ToolStrip_Public_Search.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Public_Search.Name = "ToolStrip_Public_Search"
        '
        'ToolStrip_Public_TextBox1
        '
        Me.ToolStrip_Public_TextBox1.AccessibleDescription = Nothing
        Me.ToolStrip_Public_TextBox1.AccessibleName = Nothing
        Me.ToolStrip_Public_TextBox1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStrip_Public_TextBox1, "ToolStrip_Public_TextBox1")
        Me.ToolStrip_Public_TextBox1.Name = "ToolStrip_Public_TextBox1"
        '
        'TabPage_Private
        '
        Me.TabPage_Private.AccessibleDescription = Nothing
        Me.TabPage_Private.AccessibleName = Nothing
        resources.ApplyResources(Me.TabPage_Private, "TabPage_Private")
        Me.TabPage_Private.BackgroundImage = Nothing
        Me.TabPage_Private.Controls.Add(Me.DataGridView2)
        Me.TabPage_Private.Controls.Add(Me.ToolStrip2)
        Me.TabPage_Private.Font = Nothing
        Me.TabPage_Private.Name = "TabPage_Private"
        Me.TabPage_Private.UseVisualStyleBackColor = True
        '
        'DataGridView2
        '
        Me.DataGridView2.AccessibleDescription = Nothing
        Me.DataGridView2.AccessibleName = Nothing
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.AllowUserToResizeRows = False
        resources.ApplyResources(Me.DataGridView2, "DataGridView2")
        Me.DataGridView2.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView2.BackgroundImage = Nothing
        Me.DataGridView2.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.DataGridView2.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3})
        Me.DataGridView2.Font = Nothing
        Me.DataGridView2.MultiSelect = False
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.RowHeadersVisible = False
        Me.DataGridView2.RowTemplate.Height = 21
        Me.DataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.Frozen = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn1, "DataGridViewTextBoxColumn1")
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn2, "DataGridViewTextBoxColumn2")
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'DataGridViewTextBoxColumn3
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn3, "DataGridViewTextBoxColumn3")
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        '
        'ToolStrip2
        '
        Me.ToolStrip2.AccessibleDescription = Nothing
        Me.ToolStrip2.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip2, "ToolStrip2")
        Me.ToolStrip2.BackgroundImage = Nothing
        Me.ToolStrip2.Font = Nothing
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton2})
        Me.ToolStrip2.Name = "ToolStrip2"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.AccessibleDescription = Nothing
        Me.ToolStripButton2.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton2, "ToolStripButton2")
        Me.ToolStripButton2.BackgroundImage = Nothing
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Name = "ToolStripButton2"
        '
        'Button_Ok
        '
        Me.Button_Ok.AccessibleDescription = Nothing
        Me.Button_Ok.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Ok, "Button_Ok")
        Me.Button_Ok.BackgroundImage = Nothing
        Me.Button_Ok.Font = Nothing
        Me.Button_Ok.Name = "Button_Ok"
        Me.Button_Ok.UseVisualStyleBackColor = True
        '
        'SearchPatternDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.Button_Ok)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Button_Close)
        Me.Font = Nothing
        Me.Icon = Nothing
        Me.Name = "SearchPatternDialog"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage_Public.ResumeLayout(False)
        Me.TabPage_Public.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabPage_Private.ResumeLayout(False)
        Me.TabPage_Private.PerformLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button_Close As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage_Public As System.Windows.Forms.TabPage
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip_Public_Edit As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabPage_Private As System.Windows.Forms.TabPage
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button_Ok As System.Windows.Forms.Button
    Friend WithEvents DataGrid_Public_Title As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGrid_Public_ItemName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGrid_Public_Update As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolStrip_Public_Delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_Public_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip_Public_Search As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_Public_TextBox1 As System.Windows.Forms.ToolStripTextBox
End Class
