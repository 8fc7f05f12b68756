<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterTargetSetting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FilterTargetSetting))
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel_Sort_Line = New System.Windows.Forms.Panel()
        Me.ComboBox_Sort = New System.Windows.Forms.ComboBox()
        Me.Panel_SummaryItem_Line = New System.Windows.Forms.Panel()
        Me.Label_Sort = New System.Windows.Forms.Label()
        Me.Label_Itemlist = New System.Windows.Forms.Label()
        Me.Panel_Line_Column = New System.Windows.Forms.Panel()
        Me.Label_Details = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ListView_Column_Value = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ComboBox_SummaryItem = New System.Windows.Forms.ComboBox()
        Me.Label_SummaryItem = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button_Appli = New System.Windows.Forms.Button()
        Me.Button_Close = New System.Windows.Forms.Button()
        Me.Panel_Line = New System.Windows.Forms.Panel()
        Me.Column_ItemName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column_Value = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column_Guide = New System.Windows.Forms.DataGridViewButtonColumn()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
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
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column_ItemName, Me.Column_Value, Me.Column_Guide})
        Me.DataGridView1.Font = Nothing
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'Panel1
        '
        Me.Panel1.AccessibleDescription = Nothing
        Me.Panel1.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BackgroundImage = Nothing
        Me.Panel1.Controls.Add(Me.Panel_Sort_Line)
        Me.Panel1.Controls.Add(Me.ComboBox_Sort)
        Me.Panel1.Controls.Add(Me.Panel_SummaryItem_Line)
        Me.Panel1.Controls.Add(Me.Label_Sort)
        Me.Panel1.Controls.Add(Me.Label_Itemlist)
        Me.Panel1.Controls.Add(Me.Panel_Line_Column)
        Me.Panel1.Controls.Add(Me.Label_Details)
        Me.Panel1.Controls.Add(Me.ListView1)
        Me.Panel1.Controls.Add(Me.ComboBox_SummaryItem)
        Me.Panel1.Controls.Add(Me.Label_SummaryItem)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.DataGridView1)
        Me.Panel1.Font = Nothing
        Me.Panel1.Name = "Panel1"
        '
        'Panel_Sort_Line
        '
        Me.Panel_Sort_Line.AccessibleDescription = Nothing
        Me.Panel_Sort_Line.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel_Sort_Line, "Panel_Sort_Line")
        Me.Panel_Sort_Line.BackColor = System.Drawing.Color.LightGray
        Me.Panel_Sort_Line.BackgroundImage = Nothing
        Me.Panel_Sort_Line.Font = Nothing
        Me.Panel_Sort_Line.Name = "Panel_Sort_Line"
        '
        'ComboBox_Sort
        '
        Me.ComboBox_Sort.AccessibleDescription = Nothing
        Me.ComboBox_Sort.AccessibleName = Nothing
        resources.ApplyResources(Me.ComboBox_Sort, "ComboBox_Sort")
        Me.ComboBox_Sort.BackgroundImage = Nothing
        Me.ComboBox_Sort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Sort.Font = Nothing
        Me.ComboBox_Sort.FormattingEnabled = True
        Me.ComboBox_Sort.Name = "ComboBox_Sort"
        '
        'Panel_SummaryItem_Line
        '
        Me.Panel_SummaryItem_Line.AccessibleDescription = Nothing
        Me.Panel_SummaryItem_Line.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel_SummaryItem_Line, "Panel_SummaryItem_Line")
        Me.Panel_SummaryItem_Line.BackColor = System.Drawing.Color.LightGray
        Me.Panel_SummaryItem_Line.BackgroundImage = Nothing
        Me.Panel_SummaryItem_Line.Font = Nothing
        Me.Panel_SummaryItem_Line.Name = "Panel_SummaryItem_Line"
        '
        'Label_Sort
        '
        Me.Label_Sort.AccessibleDescription = Nothing
        Me.Label_Sort.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_Sort, "Label_Sort")
        Me.Label_Sort.Font = Nothing
        Me.Label_Sort.Name = "Label_Sort"
        '
        'Label_Itemlist
        '
        Me.Label_Itemlist.AccessibleDescription = Nothing
        Me.Label_Itemlist.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_Itemlist, "Label_Itemlist")
        Me.Label_Itemlist.Font = Nothing
        Me.Label_Itemlist.Name = "Label_Itemlist"
        '
        'Panel_Line_Column
        '
        Me.Panel_Line_Column.AccessibleDescription = Nothing
        Me.Panel_Line_Column.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel_Line_Column, "Panel_Line_Column")
        Me.Panel_Line_Column.BackColor = System.Drawing.Color.LightGray
        Me.Panel_Line_Column.BackgroundImage = Nothing
        Me.Panel_Line_Column.Font = Nothing
        Me.Panel_Line_Column.Name = "Panel_Line_Column"
        '
        'Label_Details
        '
        Me.Label_Details.AccessibleDescription = Nothing
        Me.Label_Details.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_Details, "Label_Details")
        Me.Label_Details.Font = Nothing
        Me.Label_Details.Name = "Label_Details"
        '
        'ListView1
        '
        Me.ListView1.AccessibleDescription = Nothing
        Me.ListView1.AccessibleName = Nothing
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.BackgroundImage = Nothing
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ListView_Column_Value})
        Me.ListView1.Font = Nothing
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ListView_Column_Value
        '
        resources.ApplyResources(Me.ListView_Column_Value, "ListView_Column_Value")
        '
        'ComboBox_SummaryItem
        '
        Me.ComboBox_SummaryItem.AccessibleDescription = Nothing
        Me.ComboBox_SummaryItem.AccessibleName = Nothing
        resources.ApplyResources(Me.ComboBox_SummaryItem, "ComboBox_SummaryItem")
        Me.ComboBox_SummaryItem.BackgroundImage = Nothing
        Me.ComboBox_SummaryItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_SummaryItem.Font = Nothing
        Me.ComboBox_SummaryItem.FormattingEnabled = True
        Me.ComboBox_SummaryItem.Name = "ComboBox_SummaryItem"
        '
        'Label_SummaryItem
        '
        Me.Label_SummaryItem.AccessibleDescription = Nothing
        Me.Label_SummaryItem.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_SummaryItem, "Label_SummaryItem")
        Me.Label_SummaryItem.Font = Nothing
        Me.Label_SummaryItem.Image = My.Resources.Resources.send_syukei
        Me.Label_SummaryItem.Name = "Label_SummaryItem"
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Image = My.Resources.Resources.send_retsu
        Me.Label1.Name = "Label1"
        '
        'Button_Appli
        '
        Me.Button_Appli.AccessibleDescription = Nothing
        Me.Button_Appli.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Appli, "Button_Appli")
        Me.Button_Appli.BackgroundImage = Nothing
        Me.Button_Appli.Font = Nothing
        Me.Button_Appli.Name = "Button_Appli"
        Me.Button_Appli.UseVisualStyleBackColor = True
        '
        'Button_Close
        '
        Me.Button_Close.AccessibleDescription = Nothing
        Me.Button_Close.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Close, "Button_Close")
        Me.Button_Close.BackgroundImage = Nothing
        Me.Button_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Close.Font = Nothing
        Me.Button_Close.Name = "Button_Close"
        Me.Button_Close.UseVisualStyleBackColor = True
        '
        'Panel_Line
        '
        Me.Panel_Line.AccessibleDescription = Nothing
        Me.Panel_Line.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel_Line, "Panel_Line")
        Me.Panel_Line.BackColor = System.Drawing.Color.LightGray
        Me.Panel_Line.BackgroundImage = Nothing
        Me.Panel_Line.Font = Nothing
        Me.Panel_Line.Name = "Panel_Line"
        '
        'Column_ItemName
        '
        resources.ApplyResources(Me.Column_ItemName, "Column_ItemName")
        Me.Column_ItemName.Name = "Column_ItemName"
        Me.Column_ItemName.ReadOnly = True
        '
        'Column_Value
        '
        resources.ApplyResources(Me.Column_Value, "Column_Value")
        Me.Column_Value.Name = "Column_Value"
        '
        'Column_Guide
        '
        resources.ApplyResources(Me.Column_Guide, "Column_Guide")
        Me.Column_Guide.Name = "Column_Guide"
        '
        'FilterTargetSetting
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Button_Close
        Me.Controls.Add(Me.Panel_Line)
        Me.Controls.Add(Me.Button_Close)
        Me.Controls.Add(Me.Button_Appli)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterTargetSetting"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button_Appli As System.Windows.Forms.Button
    Friend WithEvents Button_Close As System.Windows.Forms.Button
    Friend WithEvents ComboBox_SummaryItem As System.Windows.Forms.ComboBox
    Friend WithEvents Label_SummaryItem As System.Windows.Forms.Label
    Friend WithEvents Label_Details As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Panel_Line As System.Windows.Forms.Panel
    Friend WithEvents Panel_Line_Column As System.Windows.Forms.Panel
    Friend WithEvents Panel_SummaryItem_Line As System.Windows.Forms.Panel
    Friend WithEvents Label_Itemlist As System.Windows.Forms.Label
    Friend WithEvents Panel_Sort_Line As System.Windows.Forms.Panel
    Friend WithEvents ComboBox_Sort As System.Windows.Forms.ComboBox
    Friend WithEvents Label_Sort As System.Windows.Forms.Label
    Friend WithEvents ListView_Column_Value As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column_ItemName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column_Value As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column_Guide As System.Windows.Forms.DataGridViewButtonColumn
End Class
