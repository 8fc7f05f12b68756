<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExpansionItemDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExpansionItemDialog))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.ToolStrip_Outside1 = New System.Windows.Forms.ToolStrip
        Me.ToolStrip_Outside1_Allcheck = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_Outside1_Alluncheck = New System.Windows.Forms.ToolStripButton
        Me.ToolStripContainer3 = New System.Windows.Forms.ToolStripContainer
        Me.ToolStrip_Calc1 = New System.Windows.Forms.ToolStrip
        Me.ToolStrip_Calc1_Ratio1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_Calc1_Ratio2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_Calc1_Manual = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_Calc1_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStrip_Calc1_Expansion = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_Calc1_Separator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStrip_Calc1_Edit = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_Calc1_Del = New System.Windows.Forms.ToolStripButton
        Me.TabPage_Outside = New System.Windows.Forms.TabPage
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox_ExtSearchSQL = New System.Windows.Forms.TextBox
        Me.CheckBox_ExtSearchInfoAllWith = New System.Windows.Forms.CheckBox
        Me.CheckBox_ExtSearchInfoWith = New System.Windows.Forms.CheckBox
        Me.CheckBox_RightJoin = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Panel_Outside4 = New System.Windows.Forms.Panel
        Me.TextBox_Outside_Server = New System.Windows.Forms.TextBox
        Me.Panel_Outside6 = New System.Windows.Forms.Panel
        Me.Button_Outside_tableChange = New System.Windows.Forms.Button
        Me.TextBox_Outside_Table = New System.Windows.Forms.TextBox
        Me.Panel_Outside1 = New System.Windows.Forms.Panel
        Me.Outside_Label1 = New System.Windows.Forms.Label
        Me.Panel_Outside3 = New System.Windows.Forms.Panel
        Me.Outside_Label3 = New System.Windows.Forms.Label
        Me.Panel_Outside2 = New System.Windows.Forms.Panel
        Me.Outside_Label2 = New System.Windows.Forms.Label
        Me.Panel_Outside5 = New System.Windows.Forms.Panel
        Me.TextBox_Outside_DataBase = New System.Windows.Forms.TextBox
        Me.ListView_Outside = New System.Windows.Forms.ListView
        Me.Column_item1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Column_type = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.TabPage_Calc = New System.Windows.Forms.TabPage
        Me.ListView_Calc = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.Button_Close = New System.Windows.Forms.Button
        Me.Context_Outside = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Context_Outside_TotalType = New System.Windows.Forms.ToolStripMenuItem
        Me.Button_Anapplication = New System.Windows.Forms.Button
        Me.Button_Cancellation = New System.Windows.Forms.Button
        Me.Context_Calc = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Context_Calc_Edit = New System.Windows.Forms.ToolStripMenuItem
        Me.Context_Calc_Del = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.ToolStrip_Outside1.SuspendLayout()
        Me.ToolStripContainer3.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer3.SuspendLayout()
        Me.ToolStrip_Calc1.SuspendLayout()
        Me.TabPage_Outside.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel_Outside4.SuspendLayout()
        Me.Panel_Outside6.SuspendLayout()
        Me.Panel_Outside1.SuspendLayout()
        Me.Panel_Outside3.SuspendLayout()
        Me.Panel_Outside2.SuspendLayout()
        Me.Panel_Outside5.SuspendLayout()
        Me.TabPage_Calc.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.Context_Outside.SuspendLayout()
        Me.Context_Calc.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.AccessibleDescription = Nothing
        Me.ToolStripContainer1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        '
        'ToolStripContainer1.BottomToolStripPanel
        '
        Me.ToolStripContainer1.BottomToolStripPanel.AccessibleDescription = Nothing
        Me.ToolStripContainer1.BottomToolStripPanel.AccessibleName = Nothing
        Me.ToolStripContainer1.BottomToolStripPanel.BackgroundImage = Nothing
        resources.ApplyResources(Me.ToolStripContainer1.BottomToolStripPanel, "ToolStripContainer1.BottomToolStripPanel")
        Me.ToolStripContainer1.BottomToolStripPanel.Font = Nothing
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.AccessibleDescription = Nothing
        Me.ToolStripContainer1.ContentPanel.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        Me.ToolStripContainer1.ContentPanel.BackgroundImage = Nothing
        Me.ToolStripContainer1.ContentPanel.Font = Nothing
        Me.ToolStripContainer1.Font = Nothing
        '
        'ToolStripContainer1.LeftToolStripPanel
        '
        Me.ToolStripContainer1.LeftToolStripPanel.AccessibleDescription = Nothing
        Me.ToolStripContainer1.LeftToolStripPanel.AccessibleName = Nothing
        Me.ToolStripContainer1.LeftToolStripPanel.BackgroundImage = Nothing
        resources.ApplyResources(Me.ToolStripContainer1.LeftToolStripPanel, "ToolStripContainer1.LeftToolStripPanel")
        Me.ToolStripContainer1.LeftToolStripPanel.Font = Nothing
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.RightToolStripPanel
        '
        Me.ToolStripContainer1.RightToolStripPanel.AccessibleDescription = Nothing
        Me.ToolStripContainer1.RightToolStripPanel.AccessibleName = Nothing
        Me.ToolStripContainer1.RightToolStripPanel.BackgroundImage = Nothing
        resources.ApplyResources(Me.ToolStripContainer1.RightToolStripPanel, "ToolStripContainer1.RightToolStripPanel")
        Me.ToolStripContainer1.RightToolStripPanel.Font = Nothing
        Me.ToolStripContainer1.TabStop = False
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.AccessibleDescription = Nothing
        Me.ToolStripContainer1.TopToolStripPanel.AccessibleName = Nothing
        Me.ToolStripContainer1.TopToolStripPanel.BackColor = System.Drawing.Color.Empty
        Me.ToolStripContainer1.TopToolStripPanel.BackgroundImage = Nothing
        resources.ApplyResources(Me.ToolStripContainer1.TopToolStripPanel, "ToolStripContainer1.TopToolStripPanel")
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip_Outside1)
        Me.ToolStripContainer1.TopToolStripPanel.Font = Nothing
        '
        'ToolStrip_Outside1
        '
        Me.ToolStrip_Outside1.AccessibleDescription = Nothing
        Me.ToolStrip_Outside1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Outside1, "ToolStrip_Outside1")
        Me.ToolStrip_Outside1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip_Outside1.BackgroundImage = Nothing
        Me.ToolStrip_Outside1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip_Outside1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip_Outside1_Allcheck, Me.ToolStrip_Outside1_Alluncheck})
        Me.ToolStrip_Outside1.Name = "ToolStrip_Outside1"
        Me.ToolStrip_Outside1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStrip_Outside1_Allcheck
        '
        Me.ToolStrip_Outside1_Allcheck.AccessibleDescription = Nothing
        Me.ToolStrip_Outside1_Allcheck.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Outside1_Allcheck, "ToolStrip_Outside1_Allcheck")
        Me.ToolStrip_Outside1_Allcheck.BackgroundImage = Nothing
        Me.ToolStrip_Outside1_Allcheck.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Outside1_Allcheck.Name = "ToolStrip_Outside1_Allcheck"
        '
        'ToolStrip_Outside1_Alluncheck
        '
        Me.ToolStrip_Outside1_Alluncheck.AccessibleDescription = Nothing
        Me.ToolStrip_Outside1_Alluncheck.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Outside1_Alluncheck, "ToolStrip_Outside1_Alluncheck")
        Me.ToolStrip_Outside1_Alluncheck.BackgroundImage = Nothing
        Me.ToolStrip_Outside1_Alluncheck.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Outside1_Alluncheck.Name = "ToolStrip_Outside1_Alluncheck"
        '
        'ToolStripContainer3
        '
        Me.ToolStripContainer3.AccessibleDescription = Nothing
        Me.ToolStripContainer3.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripContainer3, "ToolStripContainer3")
        '
        'ToolStripContainer3.BottomToolStripPanel
        '
        Me.ToolStripContainer3.BottomToolStripPanel.AccessibleDescription = Nothing
        Me.ToolStripContainer3.BottomToolStripPanel.AccessibleName = Nothing
        Me.ToolStripContainer3.BottomToolStripPanel.BackgroundImage = Nothing
        resources.ApplyResources(Me.ToolStripContainer3.BottomToolStripPanel, "ToolStripContainer3.BottomToolStripPanel")
        Me.ToolStripContainer3.BottomToolStripPanel.Font = Nothing
        '
        'ToolStripContainer3.ContentPanel
        '
        Me.ToolStripContainer3.ContentPanel.AccessibleDescription = Nothing
        Me.ToolStripContainer3.ContentPanel.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripContainer3.ContentPanel, "ToolStripContainer3.ContentPanel")
        Me.ToolStripContainer3.ContentPanel.BackgroundImage = Nothing
        Me.ToolStripContainer3.ContentPanel.Font = Nothing
        Me.ToolStripContainer3.Font = Nothing
        '
        'ToolStripContainer3.LeftToolStripPanel
        '
        Me.ToolStripContainer3.LeftToolStripPanel.AccessibleDescription = Nothing
        Me.ToolStripContainer3.LeftToolStripPanel.AccessibleName = Nothing
        Me.ToolStripContainer3.LeftToolStripPanel.BackgroundImage = Nothing
        resources.ApplyResources(Me.ToolStripContainer3.LeftToolStripPanel, "ToolStripContainer3.LeftToolStripPanel")
        Me.ToolStripContainer3.LeftToolStripPanel.Font = Nothing
        Me.ToolStripContainer3.Name = "ToolStripContainer3"
        '
        'ToolStripContainer3.RightToolStripPanel
        '
        Me.ToolStripContainer3.RightToolStripPanel.AccessibleDescription = Nothing
        Me.ToolStripContainer3.RightToolStripPanel.AccessibleName = Nothing
        Me.ToolStripContainer3.RightToolStripPanel.BackgroundImage = Nothing
        resources.ApplyResources(Me.ToolStripContainer3.RightToolStripPanel, "ToolStripContainer3.RightToolStripPanel")
        Me.ToolStripContainer3.RightToolStripPanel.Font = Nothing
        Me.ToolStripContainer3.TabStop = False
        '
        'ToolStripContainer3.TopToolStripPanel
        '
        Me.ToolStripContainer3.TopToolStripPanel.AccessibleDescription = Nothing
        Me.ToolStripContainer3.TopToolStripPanel.AccessibleName = Nothing
        Me.ToolStripContainer3.TopToolStripPanel.BackColor = System.Drawing.Color.Empty
        Me.ToolStripContainer3.TopToolStripPanel.BackgroundImage = Nothing
        resources.ApplyResources(Me.ToolStripContainer3.TopToolStripPanel, "ToolStripContainer3.TopToolStripPanel")
        Me.ToolStripContainer3.TopToolStripPanel.Controls.Add(Me.ToolStrip_Calc1)
        Me.ToolStripContainer3.TopToolStripPanel.Font = Nothing
        '
        'ToolStrip_Calc1
        '
        Me.ToolStrip_Calc1.AccessibleDescription = Nothing
        Me.ToolStrip_Calc1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Calc1, "ToolStrip_Calc1")
        Me.ToolStrip_Calc1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip_Calc1.BackgroundImage = Nothing
        Me.ToolStrip_Calc1.Font = Nothing
        Me.ToolStrip_Calc1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip_Calc1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip_Calc1_Ratio1, Me.ToolStrip_Calc1_Ratio2, Me.ToolStrip_Calc1_Manual, Me.ToolStrip_Calc1_Separator1, Me.ToolStrip_Calc1_Expansion, Me.ToolStrip_Calc1_Separator2, Me.ToolStrip_Calc1_Edit, Me.ToolStrip_Calc1_Del})
        Me.ToolStrip_Calc1.Name = "ToolStrip_Calc1"
        Me.ToolStrip_Calc1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStrip_Calc1_Ratio1
        '
        Me.ToolStrip_Calc1_Ratio1.AccessibleDescription = Nothing
        Me.ToolStrip_Calc1_Ratio1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Calc1_Ratio1, "ToolStrip_Calc1_Ratio1")
        Me.ToolStrip_Calc1_Ratio1.BackgroundImage = Nothing
        Me.ToolStrip_Calc1_Ratio1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Calc1_Ratio1.Name = "ToolStrip_Calc1_Ratio1"
        '
        'ToolStrip_Calc1_Ratio2
        '
        Me.ToolStrip_Calc1_Ratio2.AccessibleDescription = Nothing
        Me.ToolStrip_Calc1_Ratio2.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Calc1_Ratio2, "ToolStrip_Calc1_Ratio2")
        Me.ToolStrip_Calc1_Ratio2.BackgroundImage = Nothing
        Me.ToolStrip_Calc1_Ratio2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Calc1_Ratio2.Name = "ToolStrip_Calc1_Ratio2"
        '
        'ToolStrip_Calc1_Manual
        '
        Me.ToolStrip_Calc1_Manual.AccessibleDescription = Nothing
        Me.ToolStrip_Calc1_Manual.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Calc1_Manual, "ToolStrip_Calc1_Manual")
        Me.ToolStrip_Calc1_Manual.BackgroundImage = Nothing
        Me.ToolStrip_Calc1_Manual.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Calc1_Manual.Name = "ToolStrip_Calc1_Manual"
        '
        'ToolStrip_Calc1_Separator1
        '
        Me.ToolStrip_Calc1_Separator1.AccessibleDescription = Nothing
        Me.ToolStrip_Calc1_Separator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Calc1_Separator1, "ToolStrip_Calc1_Separator1")
        Me.ToolStrip_Calc1_Separator1.Name = "ToolStrip_Calc1_Separator1"
        '
        'ToolStrip_Calc1_Expansion
        '
        Me.ToolStrip_Calc1_Expansion.AccessibleDescription = Nothing
        Me.ToolStrip_Calc1_Expansion.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Calc1_Expansion, "ToolStrip_Calc1_Expansion")
        Me.ToolStrip_Calc1_Expansion.BackgroundImage = Nothing
        Me.ToolStrip_Calc1_Expansion.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Calc1_Expansion.Name = "ToolStrip_Calc1_Expansion"
        '
        'ToolStrip_Calc1_Separator2
        '
        Me.ToolStrip_Calc1_Separator2.AccessibleDescription = Nothing
        Me.ToolStrip_Calc1_Separator2.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Calc1_Separator2, "ToolStrip_Calc1_Separator2")
        Me.ToolStrip_Calc1_Separator2.Name = "ToolStrip_Calc1_Separator2"
        '
        'ToolStrip_Calc1_Edit
        '
        Me.ToolStrip_Calc1_Edit.AccessibleDescription = Nothing
        Me.ToolStrip_Calc1_Edit.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Calc1_Edit, "ToolStrip_Calc1_Edit")
        Me.ToolStrip_Calc1_Edit.BackgroundImage = Nothing
        Me.ToolStrip_Calc1_Edit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Calc1_Edit.Name = "ToolStrip_Calc1_Edit"
        '
        'ToolStrip_Calc1_Del
        '
        Me.ToolStrip_Calc1_Del.AccessibleDescription = Nothing
        Me.ToolStrip_Calc1_Del.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Calc1_Del, "ToolStrip_Calc1_Del")
        Me.ToolStrip_Calc1_Del.BackgroundImage = Nothing
        Me.ToolStrip_Calc1_Del.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Calc1_Del.Name = "ToolStrip_Calc1_Del"
        '
        'TabPage_Outside
        '
        Me.TabPage_Outside.AccessibleDescription = Nothing
        Me.TabPage_Outside.AccessibleName = Nothing
        resources.ApplyResources(Me.TabPage_Outside, "TabPage_Outside")
        Me.TabPage_Outside.BackgroundImage = Nothing
        Me.TabPage_Outside.Controls.Add(Me.ToolStripContainer1)
        Me.TabPage_Outside.Controls.Add(Me.Label1)
        Me.TabPage_Outside.Controls.Add(Me.TextBox_ExtSearchSQL)
        Me.TabPage_Outside.Controls.Add(Me.CheckBox_ExtSearchInfoAllWith)
        Me.TabPage_Outside.Controls.Add(Me.CheckBox_ExtSearchInfoWith)
        Me.TabPage_Outside.Controls.Add(Me.CheckBox_RightJoin)
        Me.TabPage_Outside.Controls.Add(Me.TableLayoutPanel1)
        Me.TabPage_Outside.Controls.Add(Me.ListView_Outside)
        Me.TabPage_Outside.Font = Nothing
        Me.TabPage_Outside.Name = "TabPage_Outside"
        Me.TabPage_Outside.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label1.Name = "Label1"
        '
        'TextBox_ExtSearchSQL
        '
        Me.TextBox_ExtSearchSQL.AccessibleDescription = Nothing
        Me.TextBox_ExtSearchSQL.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_ExtSearchSQL, "TextBox_ExtSearchSQL")
        Me.TextBox_ExtSearchSQL.BackgroundImage = Nothing
        Me.TextBox_ExtSearchSQL.Font = Nothing
        Me.TextBox_ExtSearchSQL.Name = "TextBox_ExtSearchSQL"
        '
        'CheckBox_ExtSearchInfoAllWith
        '
        Me.CheckBox_ExtSearchInfoAllWith.AccessibleDescription = Nothing
        Me.CheckBox_ExtSearchInfoAllWith.AccessibleName = Nothing
        resources.ApplyResources(Me.CheckBox_ExtSearchInfoAllWith, "CheckBox_ExtSearchInfoAllWith")
        Me.CheckBox_ExtSearchInfoAllWith.BackgroundImage = Nothing
        Me.CheckBox_ExtSearchInfoAllWith.Font = Nothing
        Me.CheckBox_ExtSearchInfoAllWith.Name = "CheckBox_ExtSearchInfoAllWith"
        Me.CheckBox_ExtSearchInfoAllWith.UseVisualStyleBackColor = True
        '
        'CheckBox_ExtSearchInfoWith
        '
        Me.CheckBox_ExtSearchInfoWith.AccessibleDescription = Nothing
        Me.CheckBox_ExtSearchInfoWith.AccessibleName = Nothing
        resources.ApplyResources(Me.CheckBox_ExtSearchInfoWith, "CheckBox_ExtSearchInfoWith")
        Me.CheckBox_ExtSearchInfoWith.BackgroundImage = Nothing
        Me.CheckBox_ExtSearchInfoWith.Font = Nothing
        Me.CheckBox_ExtSearchInfoWith.Name = "CheckBox_ExtSearchInfoWith"
        Me.CheckBox_ExtSearchInfoWith.UseVisualStyleBackColor = True
        '
        'CheckBox_RightJoin
        '
        Me.CheckBox_RightJoin.AccessibleDescription = Nothing
        Me.CheckBox_RightJoin.AccessibleName = Nothing
        resources.ApplyResources(Me.CheckBox_RightJoin, "CheckBox_RightJoin")
        Me.CheckBox_RightJoin.BackgroundImage = Nothing
        Me.CheckBox_RightJoin.Font = Nothing
        Me.CheckBox_RightJoin.Name = "CheckBox_RightJoin"
        Me.CheckBox_RightJoin.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AccessibleDescription = Nothing
        Me.TableLayoutPanel1.AccessibleName = Nothing
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.BackgroundImage = Nothing
        Me.TableLayoutPanel1.Controls.Add(Me.Panel_Outside4, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel_Outside6, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel_Outside1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel_Outside3, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel_Outside2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel_Outside5, 1, 1)
        Me.TableLayoutPanel1.Font = Nothing
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'Panel_Outside4
        '
        Me.Panel_Outside4.AccessibleDescription = Nothing
        Me.Panel_Outside4.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel_Outside4, "Panel_Outside4")
        Me.Panel_Outside4.BackgroundImage = Nothing
        Me.Panel_Outside4.Controls.Add(Me.TextBox_Outside_Server)
        Me.Panel_Outside4.Font = Nothing
        Me.Panel_Outside4.Name = "Panel_Outside4"
        '
        'TextBox_Outside_Server
        '
        Me.TextBox_Outside_Server.AccessibleDescription = Nothing
        Me.TextBox_Outside_Server.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Outside_Server, "TextBox_Outside_Server")
        Me.TextBox_Outside_Server.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_Outside_Server.BackgroundImage = Nothing
        Me.TextBox_Outside_Server.Font = Nothing
        Me.TextBox_Outside_Server.Name = "TextBox_Outside_Server"
        Me.TextBox_Outside_Server.ReadOnly = True
        Me.TextBox_Outside_Server.TabStop = False
        '
        'Panel_Outside6
        '
        Me.Panel_Outside6.AccessibleDescription = Nothing
        Me.Panel_Outside6.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel_Outside6, "Panel_Outside6")
        Me.Panel_Outside6.BackgroundImage = Nothing
        Me.Panel_Outside6.Controls.Add(Me.Button_Outside_tableChange)
        Me.Panel_Outside6.Controls.Add(Me.TextBox_Outside_Table)
        Me.Panel_Outside6.Font = Nothing
        Me.Panel_Outside6.Name = "Panel_Outside6"
        '
        'Button_Outside_tableChange
        '
        Me.Button_Outside_tableChange.AccessibleDescription = Nothing
        Me.Button_Outside_tableChange.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Outside_tableChange, "Button_Outside_tableChange")
        Me.Button_Outside_tableChange.BackgroundImage = Nothing
        Me.Button_Outside_tableChange.Font = Nothing
        Me.Button_Outside_tableChange.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button_Outside_tableChange.Name = "Button_Outside_tableChange"
        Me.Button_Outside_tableChange.UseVisualStyleBackColor = True
        '
        'TextBox_Outside_Table
        '
        Me.TextBox_Outside_Table.AccessibleDescription = Nothing
        Me.TextBox_Outside_Table.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Outside_Table, "TextBox_Outside_Table")
        Me.TextBox_Outside_Table.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_Outside_Table.BackgroundImage = Nothing
        Me.TextBox_Outside_Table.Font = Nothing
        Me.TextBox_Outside_Table.Name = "TextBox_Outside_Table"
        '
        'Panel_Outside1
        '
        Me.Panel_Outside1.AccessibleDescription = Nothing
        Me.Panel_Outside1.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel_Outside1, "Panel_Outside1")
        Me.Panel_Outside1.BackgroundImage = Nothing
        Me.Panel_Outside1.Controls.Add(Me.Outside_Label1)
        Me.Panel_Outside1.Font = Nothing
        Me.Panel_Outside1.Name = "Panel_Outside1"
        '
        'Outside_Label1
        '
        Me.Outside_Label1.AccessibleDescription = Nothing
        Me.Outside_Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Outside_Label1, "Outside_Label1")
        Me.Outside_Label1.Font = Nothing
        Me.Outside_Label1.Name = "Outside_Label1"
        '
        'Panel_Outside3
        '
        Me.Panel_Outside3.AccessibleDescription = Nothing
        Me.Panel_Outside3.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel_Outside3, "Panel_Outside3")
        Me.Panel_Outside3.BackgroundImage = Nothing
        Me.Panel_Outside3.Controls.Add(Me.Outside_Label3)
        Me.Panel_Outside3.Font = Nothing
        Me.Panel_Outside3.Name = "Panel_Outside3"
        '
        'Outside_Label3
        '
        Me.Outside_Label3.AccessibleDescription = Nothing
        Me.Outside_Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Outside_Label3, "Outside_Label3")
        Me.Outside_Label3.Font = Nothing
        Me.Outside_Label3.Name = "Outside_Label3"
        '
        'Panel_Outside2
        '
        Me.Panel_Outside2.AccessibleDescription = Nothing
        Me.Panel_Outside2.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel_Outside2, "Panel_Outside2")
        Me.Panel_Outside2.BackgroundImage = Nothing
        Me.Panel_Outside2.Controls.Add(Me.Outside_Label2)
        Me.Panel_Outside2.Font = Nothing
        Me.Panel_Outside2.Name = "Panel_Outside2"
        '
        'Outside_Label2
        '
        Me.Outside_Label2.AccessibleDescription = Nothing
        Me.Outside_Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Outside_Label2, "Outside_Label2")
        Me.Outside_Label2.Font = Nothing
        Me.Outside_Label2.Name = "Outside_Label2"
        '
        'Panel_Outside5
        '
        Me.Panel_Outside5.AccessibleDescription = Nothing
        Me.Panel_Outside5.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel_Outside5, "Panel_Outside5")
        Me.Panel_Outside5.BackgroundImage = Nothing
        Me.Panel_Outside5.Controls.Add(Me.TextBox_Outside_DataBase)
        Me.Panel_Outside5.Font = Nothing
        Me.Panel_Outside5.Name = "Panel_Outside5"
        '
        'TextBox_Outside_DataBase
        '
        Me.TextBox_Outside_DataBase.AccessibleDescription = Nothing
        Me.TextBox_Outside_DataBase.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Outside_DataBase, "TextBox_Outside_DataBase")
        Me.TextBox_Outside_DataBase.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_Outside_DataBase.BackgroundImage = Nothing
        Me.TextBox_Outside_DataBase.Font = Nothing
        Me.TextBox_Outside_DataBase.Name = "TextBox_Outside_DataBase"
        Me.TextBox_Outside_DataBase.ReadOnly = True
        Me.TextBox_Outside_DataBase.TabStop = False
        '
        'ListView_Outside
        '
        Me.ListView_Outside.AccessibleDescription = Nothing
        Me.ListView_Outside.AccessibleName = Nothing
        resources.ApplyResources(Me.ListView_Outside, "ListView_Outside")
        Me.ListView_Outside.BackgroundImage = Nothing
        Me.ListView_Outside.CheckBoxes = True
        Me.ListView_Outside.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Column_item1, Me.Column_type})
        Me.ListView_Outside.Font = Nothing
        Me.ListView_Outside.FullRowSelect = True
        Me.ListView_Outside.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView_Outside.MultiSelect = False
        Me.ListView_Outside.Name = "ListView_Outside"
        Me.ListView_Outside.UseCompatibleStateImageBehavior = False
        Me.ListView_Outside.View = System.Windows.Forms.View.Details
        '
        'Column_item1
        '
        resources.ApplyResources(Me.Column_item1, "Column_item1")
        '
        'Column_type
        '
        resources.ApplyResources(Me.Column_type, "Column_type")
        '
        'TabPage_Calc
        '
        Me.TabPage_Calc.AccessibleDescription = Nothing
        Me.TabPage_Calc.AccessibleName = Nothing
        resources.ApplyResources(Me.TabPage_Calc, "TabPage_Calc")
        Me.TabPage_Calc.BackgroundImage = Nothing
        Me.TabPage_Calc.Controls.Add(Me.ToolStripContainer3)
        Me.TabPage_Calc.Controls.Add(Me.ListView_Calc)
        Me.TabPage_Calc.Font = Nothing
        Me.TabPage_Calc.Name = "TabPage_Calc"
        Me.TabPage_Calc.UseVisualStyleBackColor = True
        '
        'ListView_Calc
        '
        Me.ListView_Calc.AccessibleDescription = Nothing
        Me.ListView_Calc.AccessibleName = Nothing
        resources.ApplyResources(Me.ListView_Calc, "ListView_Calc")
        Me.ListView_Calc.BackgroundImage = Nothing
        Me.ListView_Calc.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListView_Calc.Font = Nothing
        Me.ListView_Calc.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {CType(resources.GetObject("ListView_Calc.Groups"), System.Windows.Forms.ListViewGroup), CType(resources.GetObject("ListView_Calc.Groups1"), System.Windows.Forms.ListViewGroup)})
        Me.ListView_Calc.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView_Calc.MultiSelect = False
        Me.ListView_Calc.Name = "ListView_Calc"
        Me.ListView_Calc.SmallImageList = Me.ImageList1
        Me.ListView_Calc.UseCompatibleStateImageBehavior = False
        Me.ListView_Calc.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "ext_16.gif")
        '
        'TabControl1
        '
        Me.TabControl1.AccessibleDescription = Nothing
        Me.TabControl1.AccessibleName = Nothing
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.BackgroundImage = Nothing
        Me.TabControl1.Controls.Add(Me.TabPage_Outside)
        Me.TabControl1.Controls.Add(Me.TabPage_Calc)
        Me.TabControl1.Font = Nothing
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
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
        'Context_Outside
        '
        Me.Context_Outside.AccessibleDescription = Nothing
        Me.Context_Outside.AccessibleName = Nothing
        resources.ApplyResources(Me.Context_Outside, "Context_Outside")
        Me.Context_Outside.BackgroundImage = Nothing
        Me.Context_Outside.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Context_Outside_TotalType})
        Me.Context_Outside.Name = "Context_Outside"
        Me.Context_Outside.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'Context_Outside_TotalType
        '
        Me.Context_Outside_TotalType.AccessibleDescription = Nothing
        Me.Context_Outside_TotalType.AccessibleName = Nothing
        resources.ApplyResources(Me.Context_Outside_TotalType, "Context_Outside_TotalType")
        Me.Context_Outside_TotalType.BackgroundImage = Nothing
        Me.Context_Outside_TotalType.Name = "Context_Outside_TotalType"
        Me.Context_Outside_TotalType.ShortcutKeyDisplayString = Nothing
        '
        'Button_Anapplication
        '
        Me.Button_Anapplication.AccessibleDescription = Nothing
        Me.Button_Anapplication.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Anapplication, "Button_Anapplication")
        Me.Button_Anapplication.BackgroundImage = Nothing
        Me.Button_Anapplication.Font = Nothing
        Me.Button_Anapplication.Name = "Button_Anapplication"
        Me.Button_Anapplication.UseVisualStyleBackColor = True
        '
        'Button_Cancellation
        '
        Me.Button_Cancellation.AccessibleDescription = Nothing
        Me.Button_Cancellation.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Cancellation, "Button_Cancellation")
        Me.Button_Cancellation.BackgroundImage = Nothing
        Me.Button_Cancellation.Font = Nothing
        Me.Button_Cancellation.Name = "Button_Cancellation"
        Me.Button_Cancellation.UseVisualStyleBackColor = True
        '
        'Context_Calc
        '
        Me.Context_Calc.AccessibleDescription = Nothing
        Me.Context_Calc.AccessibleName = Nothing
        resources.ApplyResources(Me.Context_Calc, "Context_Calc")
        Me.Context_Calc.BackgroundImage = Nothing
        Me.Context_Calc.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Context_Calc_Edit, Me.Context_Calc_Del})
        Me.Context_Calc.Name = "Context_Calc"
        Me.Context_Calc.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'Context_Calc_Edit
        '
        Me.Context_Calc_Edit.AccessibleDescription = Nothing
        Me.Context_Calc_Edit.AccessibleName = Nothing
        resources.ApplyResources(Me.Context_Calc_Edit, "Context_Calc_Edit")
        Me.Context_Calc_Edit.BackgroundImage = Nothing
        Me.Context_Calc_Edit.Name = "Context_Calc_Edit"
        Me.Context_Calc_Edit.ShortcutKeyDisplayString = Nothing
        '
        'Context_Calc_Del
        '
        Me.Context_Calc_Del.AccessibleDescription = Nothing
        Me.Context_Calc_Del.AccessibleName = Nothing
        resources.ApplyResources(Me.Context_Calc_Del, "Context_Calc_Del")
        Me.Context_Calc_Del.BackgroundImage = Nothing
        Me.Context_Calc_Del.Name = "Context_Calc_Del"
        Me.Context_Calc_Del.ShortcutKeyDisplayString = Nothing
        '
        'ExpansionItemDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.Button_Cancellation)
        Me.Controls.Add(Me.Button_Anapplication)
        Me.Controls.Add(Me.Button_Close)
        Me.Controls.Add(Me.TabControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExpansionItemDialog"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ToolStrip_Outside1.ResumeLayout(False)
        Me.ToolStrip_Outside1.PerformLayout()
        Me.ToolStripContainer3.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer3.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer3.ResumeLayout(False)
        Me.ToolStripContainer3.PerformLayout()
        Me.ToolStrip_Calc1.ResumeLayout(False)
        Me.ToolStrip_Calc1.PerformLayout()
        Me.TabPage_Outside.ResumeLayout(False)
        Me.TabPage_Outside.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel_Outside4.ResumeLayout(False)
        Me.Panel_Outside4.PerformLayout()
        Me.Panel_Outside6.ResumeLayout(False)
        Me.Panel_Outside6.PerformLayout()
        Me.Panel_Outside1.ResumeLayout(False)
        Me.Panel_Outside1.PerformLayout()
        Me.Panel_Outside3.ResumeLayout(False)
        Me.Panel_Outside3.PerformLayout()
        Me.Panel_Outside2.ResumeLayout(False)
        Me.Panel_Outside2.PerformLayout()
        Me.Panel_Outside5.ResumeLayout(False)
        Me.Panel_Outside5.PerformLayout()
        Me.TabPage_Calc.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.Context_Outside.ResumeLayout(False)
        Me.Context_Calc.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabPage_Outside As System.Windows.Forms.TabPage
    Friend WithEvents TabPage_Calc As System.Windows.Forms.TabPage
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents ListView_Outside As System.Windows.Forms.ListView
    Friend WithEvents ListView_Calc As System.Windows.Forms.ListView
    Friend WithEvents Button_Close As System.Windows.Forms.Button
    Friend WithEvents ToolStrip_Calc1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip_Calc1_Ratio1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_Calc1_Ratio2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_Calc1_Manual As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_Calc1_Expansion As System.Windows.Forms.ToolStripButton
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Outside_Label1 As System.Windows.Forms.Label
    Friend WithEvents Outside_Label3 As System.Windows.Forms.Label
    Friend WithEvents ToolStrip_Calc1_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip_Calc1_Separator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip_Calc1_Edit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_Calc1_Del As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_Outside1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip_Outside1_Allcheck As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_Outside1_Alluncheck As System.Windows.Forms.ToolStripButton
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column_type As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column_item1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Context_Outside As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Context_Outside_TotalType As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button_Anapplication As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Panel_Outside4 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Outside6 As System.Windows.Forms.Panel
    Friend WithEvents TextBox_Outside_Server As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Outside_Table As System.Windows.Forms.TextBox
    Friend WithEvents Button_Outside_tableChange As System.Windows.Forms.Button
    Friend WithEvents Button_Cancellation As System.Windows.Forms.Button
    Friend WithEvents Context_Calc As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Context_Calc_Edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Context_Calc_Del As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel_Outside1 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Outside3 As System.Windows.Forms.Panel
    Friend WithEvents CheckBox_RightJoin As System.Windows.Forms.CheckBox
    Friend WithEvents Panel_Outside2 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Outside5 As System.Windows.Forms.Panel
    Friend WithEvents Outside_Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox_Outside_DataBase As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox_ExtSearchInfoAllWith As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_ExtSearchInfoWith As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox_ExtSearchSQL As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStripContainer3 As System.Windows.Forms.ToolStripContainer
End Class
