<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SQLFunctionDialog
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Datalizer.SQLFunctionDialog))
        Me.Button_Set = New System.Windows.Forms.Button()
        Me.Button_Cancel = New System.Windows.Forms.Button()
        Me.Button_Guide = New System.Windows.Forms.Button()
        Me.TextBox_SQL = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBox_Model = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox_ItemName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel_Line = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Button_Update = New System.Windows.Forms.Button()
        Me.ComboBox_Sqlguidecategory = New System.Windows.Forms.ComboBox()
        Me.ListView_Sqlguidelist = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button_Set
        '
        Me.Button_Set.AccessibleDescription = Nothing
        Me.Button_Set.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Set, "Button_Set")
        Me.Button_Set.BackgroundImage = Nothing
        Me.Button_Set.Font = Nothing
        Me.Button_Set.Name = "Button_Set"
        Me.ToolTip1.SetToolTip(Me.Button_Set, resources.GetString("Button_Set.ToolTip"))
        Me.Button_Set.UseVisualStyleBackColor = True
        '
        'Button_Cancel
        '
        Me.Button_Cancel.AccessibleDescription = Nothing
        Me.Button_Cancel.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Cancel, "Button_Cancel")
        Me.Button_Cancel.BackgroundImage = Nothing
        Me.Button_Cancel.Font = Nothing
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.ToolTip1.SetToolTip(Me.Button_Cancel, resources.GetString("Button_Cancel.ToolTip"))
        Me.Button_Cancel.UseVisualStyleBackColor = True
        '
        'Button_Guide
        '
        Me.Button_Guide.AccessibleDescription = Nothing
        Me.Button_Guide.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Guide, "Button_Guide")
        Me.Button_Guide.BackgroundImage = Nothing
        Me.Button_Guide.Font = Nothing
        Me.Button_Guide.Name = "Button_Guide"
        Me.ToolTip1.SetToolTip(Me.Button_Guide, resources.GetString("Button_Guide.ToolTip"))
        Me.Button_Guide.UseVisualStyleBackColor = True
        '
        'TextBox_SQL
        '
        Me.TextBox_SQL.AccessibleDescription = Nothing
        Me.TextBox_SQL.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_SQL, "TextBox_SQL")
        Me.TextBox_SQL.BackgroundImage = Nothing
        Me.TextBox_SQL.Font = Nothing
        Me.TextBox_SQL.HideSelection = False
        Me.TextBox_SQL.Name = "TextBox_SQL"
        Me.ToolTip1.SetToolTip(Me.TextBox_SQL, resources.GetString("TextBox_SQL.ToolTip"))
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
        Me.ToolTip1.SetToolTip(Me.Label3, resources.GetString("Label3.ToolTip"))
        '
        'ComboBox_Model
        '
        Me.ComboBox_Model.AccessibleDescription = Nothing
        Me.ComboBox_Model.AccessibleName = Nothing
        resources.ApplyResources(Me.ComboBox_Model, "ComboBox_Model")
        Me.ComboBox_Model.BackgroundImage = Nothing
        Me.ComboBox_Model.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Model.Font = Nothing
        Me.ComboBox_Model.FormattingEnabled = True
        Me.ComboBox_Model.Name = "ComboBox_Model"
        Me.ToolTip1.SetToolTip(Me.ComboBox_Model, resources.GetString("ComboBox_Model.ToolTip"))
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        Me.ToolTip1.SetToolTip(Me.Label2, resources.GetString("Label2.ToolTip"))
        '
        'TextBox_ItemName
        '
        Me.TextBox_ItemName.AccessibleDescription = Nothing
        Me.TextBox_ItemName.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_ItemName, "TextBox_ItemName")
        Me.TextBox_ItemName.BackgroundImage = Nothing
        Me.TextBox_ItemName.Font = Nothing
        Me.TextBox_ItemName.Name = "TextBox_ItemName"
        Me.ToolTip1.SetToolTip(Me.TextBox_ItemName, resources.GetString("TextBox_ItemName.ToolTip"))
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        Me.ToolTip1.SetToolTip(Me.Label1, resources.GetString("Label1.ToolTip"))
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
        Me.ToolTip1.SetToolTip(Me.Panel_Line, resources.GetString("Panel_Line.ToolTip"))
        '
        'Panel2
        '
        Me.Panel2.AccessibleDescription = Nothing
        Me.Panel2.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.BackgroundImage = Nothing
        Me.Panel2.Controls.Add(Me.Button_Update)
        Me.Panel2.Controls.Add(Me.ComboBox_Sqlguidecategory)
        Me.Panel2.Controls.Add(Me.ListView_Sqlguidelist)
        Me.Panel2.Controls.Add(Me.TextBox_SQL)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.Button_Guide)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.TextBox_ItemName)
        Me.Panel2.Controls.Add(Me.ComboBox_Model)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Font = Nothing
        Me.Panel2.Name = "Panel2"
        Me.ToolTip1.SetToolTip(Me.Panel2, resources.GetString("Panel2.ToolTip"))
        '
        'Button_Update
        '
        Me.Button_Update.AccessibleDescription = Nothing
        Me.Button_Update.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Update, "Button_Update")
        Me.Button_Update.BackgroundImage = Nothing
        Me.Button_Update.FlatAppearance.BorderSize = 0
        Me.Button_Update.Font = Nothing
        Me.Button_Update.Name = "Button_Update"
        Me.ToolTip1.SetToolTip(Me.Button_Update, resources.GetString("Button_Update.ToolTip"))
        Me.Button_Update.UseVisualStyleBackColor = True
        '
        'ComboBox_Sqlguidecategory
        '
        Me.ComboBox_Sqlguidecategory.AccessibleDescription = Nothing
        Me.ComboBox_Sqlguidecategory.AccessibleName = Nothing
        resources.ApplyResources(Me.ComboBox_Sqlguidecategory, "ComboBox_Sqlguidecategory")
        Me.ComboBox_Sqlguidecategory.BackgroundImage = Nothing
        Me.ComboBox_Sqlguidecategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Sqlguidecategory.Font = Nothing
        Me.ComboBox_Sqlguidecategory.FormattingEnabled = True
        Me.ComboBox_Sqlguidecategory.Name = "ComboBox_Sqlguidecategory"
        Me.ToolTip1.SetToolTip(Me.ComboBox_Sqlguidecategory, resources.GetString("ComboBox_Sqlguidecategory.ToolTip"))
        '
        'ListView_Sqlguidelist
        '
        Me.ListView_Sqlguidelist.AccessibleDescription = Nothing
        Me.ListView_Sqlguidelist.AccessibleName = Nothing
        resources.ApplyResources(Me.ListView_Sqlguidelist, "ListView_Sqlguidelist")
        Me.ListView_Sqlguidelist.BackgroundImage = Nothing
        Me.ListView_Sqlguidelist.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.ListView_Sqlguidelist.Font = Nothing
        Me.ListView_Sqlguidelist.FullRowSelect = True
        Me.ListView_Sqlguidelist.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView_Sqlguidelist.MultiSelect = False
        Me.ListView_Sqlguidelist.Name = "ListView_Sqlguidelist"
        Me.ToolTip1.SetToolTip(Me.ListView_Sqlguidelist, resources.GetString("ListView_Sqlguidelist.ToolTip"))
        Me.ListView_Sqlguidelist.UseCompatibleStateImageBehavior = False
        Me.ListView_Sqlguidelist.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'SQLFunctionDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.Panel_Line)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Button_Set)
        Me.Controls.Add(Me.Button_Cancel)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SQLFunctionDialog"
        Me.ShowInTaskbar = False
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button_Set As System.Windows.Forms.Button
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
    Friend WithEvents TextBox_SQL As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBox_Model As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox_ItemName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button_Guide As System.Windows.Forms.Button
    Friend WithEvents Panel_Line As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ComboBox_Sqlguidecategory As System.Windows.Forms.ComboBox
    Friend WithEvents ListView_Sqlguidelist As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button_Update As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
