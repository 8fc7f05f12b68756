<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OutsideMasterDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OutsideMasterDialog))
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.Panel15 = New System.Windows.Forms.Panel
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.TextBox_SQL = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Button_Shibori_Clear = New System.Windows.Forms.Button
        Me.Button_GuideShibori = New System.Windows.Forms.Button
        Me.TextBox_Shibori = New System.Windows.Forms.TextBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Button_GuideItem = New System.Windows.Forms.Button
        Me.Button_Item_Clear = New System.Windows.Forms.Button
        Me.ListView_Item = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.TextBox_Server = New System.Windows.Forms.TextBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Button_GuideTable = New System.Windows.Forms.Button
        Me.TextBox_Table = New System.Windows.Forms.TextBox
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Radio_Output2 = New System.Windows.Forms.RadioButton
        Me.Radio_Output1 = New System.Windows.Forms.RadioButton
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.Label7 = New System.Windows.Forms.Label
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel12 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel13 = New System.Windows.Forms.Panel
        Me.TextBox_DataBase = New System.Windows.Forms.TextBox
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.RadioButton_Limit2 = New System.Windows.Forms.RadioButton
        Me.RadioButton_Limit1 = New System.Windows.Forms.RadioButton
        Me.Button_Anapplication = New System.Windows.Forms.Button
        Me.Button_Close = New System.Windows.Forms.Button
        Me.Line1 = New System.Windows.Forms.Panel
        Me.Button_Cancellation = New System.Windows.Forms.Button
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStrip1_PatternList = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip1_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStrip1_Clear = New System.Windows.Forms.ToolStripButton
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextStrip_Up = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Down = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextStrip_DisplayNameChange = New System.Windows.Forms.ToolStripMenuItem
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Panel15.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.Panel14.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Font = Nothing
        Me.Label4.Name = "Label4"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AccessibleDescription = Nothing
        Me.TableLayoutPanel2.AccessibleName = Nothing
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.Snow
        Me.TableLayoutPanel2.BackgroundImage = Nothing
        Me.TableLayoutPanel2.Controls.Add(Me.Panel15, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBox_SQL, 1, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel1, 1, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel2, 1, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel3, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel4, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel5, 1, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel6, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel7, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel8, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel9, 0, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel10, 0, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel11, 0, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel12, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel13, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel14, 1, 4)
        Me.TableLayoutPanel2.Font = Nothing
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'Panel15
        '
        Me.Panel15.AccessibleDescription = Nothing
        Me.Panel15.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel15, "Panel15")
        Me.Panel15.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.Panel15.BackgroundImage = Nothing
        Me.Panel15.Controls.Add(Me.Label8)
        Me.Panel15.Controls.Add(Me.Label9)
        Me.Panel15.Font = Nothing
        Me.Panel15.Name = "Panel15"
        '
        'Label8
        '
        Me.Label8.AccessibleDescription = Nothing
        Me.Label8.AccessibleName = Nothing
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.Label8.Font = Nothing
        Me.Label8.Name = "Label8"
        '
        'Label9
        '
        Me.Label9.AccessibleDescription = Nothing
        Me.Label9.AccessibleName = Nothing
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Font = Nothing
        Me.Label9.Name = "Label9"
        '
        'TextBox_SQL
        '
        Me.TextBox_SQL.AccessibleDescription = Nothing
        Me.TextBox_SQL.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_SQL, "TextBox_SQL")
        Me.TextBox_SQL.BackgroundImage = Nothing
        Me.TextBox_SQL.Font = Nothing
        Me.TextBox_SQL.Name = "TextBox_SQL"
        '
        'Panel1
        '
        Me.Panel1.AccessibleDescription = Nothing
        Me.Panel1.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackgroundImage = Nothing
        Me.Panel1.Controls.Add(Me.Button_Shibori_Clear)
        Me.Panel1.Controls.Add(Me.Button_GuideShibori)
        Me.Panel1.Controls.Add(Me.TextBox_Shibori)
        Me.Panel1.Font = Nothing
        Me.Panel1.Name = "Panel1"
        '
        'Button_Shibori_Clear
        '
        Me.Button_Shibori_Clear.AccessibleDescription = Nothing
        Me.Button_Shibori_Clear.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Shibori_Clear, "Button_Shibori_Clear")
        Me.Button_Shibori_Clear.BackgroundImage = Nothing
        Me.Button_Shibori_Clear.Font = Nothing
        Me.Button_Shibori_Clear.Name = "Button_Shibori_Clear"
        Me.Button_Shibori_Clear.UseVisualStyleBackColor = True
        '
        'Button_GuideShibori
        '
        Me.Button_GuideShibori.AccessibleDescription = Nothing
        Me.Button_GuideShibori.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_GuideShibori, "Button_GuideShibori")
        Me.Button_GuideShibori.BackgroundImage = Nothing
        Me.Button_GuideShibori.Font = Nothing
        Me.Button_GuideShibori.Name = "Button_GuideShibori"
        Me.Button_GuideShibori.UseVisualStyleBackColor = True
        '
        'TextBox_Shibori
        '
        Me.TextBox_Shibori.AccessibleDescription = Nothing
        Me.TextBox_Shibori.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Shibori, "TextBox_Shibori")
        Me.TextBox_Shibori.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_Shibori.BackgroundImage = Nothing
        Me.TextBox_Shibori.Font = Nothing
        Me.TextBox_Shibori.Name = "TextBox_Shibori"
        Me.TextBox_Shibori.ReadOnly = True
        Me.TextBox_Shibori.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.AccessibleDescription = Nothing
        Me.Panel2.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BackgroundImage = Nothing
        Me.Panel2.Controls.Add(Me.Button_GuideItem)
        Me.Panel2.Controls.Add(Me.Button_Item_Clear)
        Me.Panel2.Controls.Add(Me.ListView_Item)
        Me.Panel2.Font = Nothing
        Me.Panel2.Name = "Panel2"
        '
        'Button_GuideItem
        '
        Me.Button_GuideItem.AccessibleDescription = Nothing
        Me.Button_GuideItem.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_GuideItem, "Button_GuideItem")
        Me.Button_GuideItem.BackgroundImage = Nothing
        Me.Button_GuideItem.Font = Nothing
        Me.Button_GuideItem.Name = "Button_GuideItem"
        Me.Button_GuideItem.UseVisualStyleBackColor = True
        '
        'Button_Item_Clear
        '
        Me.Button_Item_Clear.AccessibleDescription = Nothing
        Me.Button_Item_Clear.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Item_Clear, "Button_Item_Clear")
        Me.Button_Item_Clear.BackgroundImage = Nothing
        Me.Button_Item_Clear.Font = Nothing
        Me.Button_Item_Clear.Name = "Button_Item_Clear"
        Me.Button_Item_Clear.UseVisualStyleBackColor = True
        '
        'ListView_Item
        '
        Me.ListView_Item.AccessibleDescription = Nothing
        Me.ListView_Item.AccessibleName = Nothing
        resources.ApplyResources(Me.ListView_Item, "ListView_Item")
        Me.ListView_Item.BackgroundImage = Nothing
        Me.ListView_Item.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.ListView_Item.Font = Nothing
        Me.ListView_Item.FullRowSelect = True
        Me.ListView_Item.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView_Item.LabelEdit = True
        Me.ListView_Item.MultiSelect = False
        Me.ListView_Item.Name = "ListView_Item"
        Me.ListView_Item.UseCompatibleStateImageBehavior = False
        Me.ListView_Item.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'Panel3
        '
        Me.Panel3.AccessibleDescription = Nothing
        Me.Panel3.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.BackgroundImage = Nothing
        Me.Panel3.Controls.Add(Me.TextBox_Server)
        Me.Panel3.Font = Nothing
        Me.Panel3.Name = "Panel3"
        '
        'TextBox_Server
        '
        Me.TextBox_Server.AccessibleDescription = Nothing
        Me.TextBox_Server.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Server, "TextBox_Server")
        Me.TextBox_Server.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_Server.BackgroundImage = Nothing
        Me.TextBox_Server.Font = Nothing
        Me.TextBox_Server.Name = "TextBox_Server"
        Me.TextBox_Server.ReadOnly = True
        Me.TextBox_Server.TabStop = False
        '
        'Panel4
        '
        Me.Panel4.AccessibleDescription = Nothing
        Me.Panel4.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.BackgroundImage = Nothing
        Me.Panel4.Controls.Add(Me.Button_GuideTable)
        Me.Panel4.Controls.Add(Me.TextBox_Table)
        Me.Panel4.Font = Nothing
        Me.Panel4.Name = "Panel4"
        '
        'Button_GuideTable
        '
        Me.Button_GuideTable.AccessibleDescription = Nothing
        Me.Button_GuideTable.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_GuideTable, "Button_GuideTable")
        Me.Button_GuideTable.BackgroundImage = Nothing
        Me.Button_GuideTable.Font = Nothing
        Me.Button_GuideTable.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button_GuideTable.Name = "Button_GuideTable"
        Me.Button_GuideTable.UseVisualStyleBackColor = True
        '
        'TextBox_Table
        '
        Me.TextBox_Table.AccessibleDescription = Nothing
        Me.TextBox_Table.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Table, "TextBox_Table")
        Me.TextBox_Table.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_Table.BackgroundImage = Nothing
        Me.TextBox_Table.Font = Nothing
        Me.TextBox_Table.Name = "TextBox_Table"
        '
        'Panel5
        '
        Me.Panel5.AccessibleDescription = Nothing
        Me.Panel5.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel5, "Panel5")
        Me.Panel5.BackgroundImage = Nothing
        Me.Panel5.Controls.Add(Me.Radio_Output2)
        Me.Panel5.Controls.Add(Me.Radio_Output1)
        Me.Panel5.Font = Nothing
        Me.Panel5.Name = "Panel5"
        '
        'Radio_Output2
        '
        Me.Radio_Output2.AccessibleDescription = Nothing
        Me.Radio_Output2.AccessibleName = Nothing
        resources.ApplyResources(Me.Radio_Output2, "Radio_Output2")
        Me.Radio_Output2.BackgroundImage = Nothing
        Me.Radio_Output2.Font = Nothing
        Me.Radio_Output2.Name = "Radio_Output2"
        Me.Radio_Output2.UseVisualStyleBackColor = True
        '
        'Radio_Output1
        '
        Me.Radio_Output1.AccessibleDescription = Nothing
        Me.Radio_Output1.AccessibleName = Nothing
        resources.ApplyResources(Me.Radio_Output1, "Radio_Output1")
        Me.Radio_Output1.BackgroundImage = Nothing
        Me.Radio_Output1.Checked = True
        Me.Radio_Output1.Font = Nothing
        Me.Radio_Output1.Name = "Radio_Output1"
        Me.Radio_Output1.TabStop = True
        Me.Radio_Output1.UseVisualStyleBackColor = True
        '
        'Panel6
        '
        Me.Panel6.AccessibleDescription = Nothing
        Me.Panel6.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel6, "Panel6")
        Me.Panel6.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.Panel6.BackgroundImage = Nothing
        Me.Panel6.Controls.Add(Me.Label3)
        Me.Panel6.Font = Nothing
        Me.Panel6.Name = "Panel6"
        '
        'Panel7
        '
        Me.Panel7.AccessibleDescription = Nothing
        Me.Panel7.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel7, "Panel7")
        Me.Panel7.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.Panel7.BackgroundImage = Nothing
        Me.Panel7.Controls.Add(Me.Label4)
        Me.Panel7.Font = Nothing
        Me.Panel7.Name = "Panel7"
        '
        'Panel8
        '
        Me.Panel8.AccessibleDescription = Nothing
        Me.Panel8.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel8, "Panel8")
        Me.Panel8.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.Panel8.BackgroundImage = Nothing
        Me.Panel8.Controls.Add(Me.Label5)
        Me.Panel8.Font = Nothing
        Me.Panel8.Name = "Panel8"
        '
        'Label5
        '
        Me.Label5.AccessibleDescription = Nothing
        Me.Label5.AccessibleName = Nothing
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Font = Nothing
        Me.Label5.Name = "Label5"
        '
        'Panel9
        '
        Me.Panel9.AccessibleDescription = Nothing
        Me.Panel9.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel9, "Panel9")
        Me.Panel9.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.Panel9.BackgroundImage = Nothing
        Me.Panel9.Controls.Add(Me.Label6)
        Me.Panel9.Font = Nothing
        Me.Panel9.Name = "Panel9"
        '
        'Label6
        '
        Me.Label6.AccessibleDescription = Nothing
        Me.Label6.AccessibleName = Nothing
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Font = Nothing
        Me.Label6.Name = "Label6"
        '
        'Panel10
        '
        Me.Panel10.AccessibleDescription = Nothing
        Me.Panel10.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel10, "Panel10")
        Me.Panel10.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.Panel10.BackgroundImage = Nothing
        Me.Panel10.Controls.Add(Me.Label7)
        Me.Panel10.Font = Nothing
        Me.Panel10.Name = "Panel10"
        '
        'Label7
        '
        Me.Label7.AccessibleDescription = Nothing
        Me.Label7.AccessibleName = Nothing
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Font = Nothing
        Me.Label7.Name = "Label7"
        '
        'Panel11
        '
        Me.Panel11.AccessibleDescription = Nothing
        Me.Panel11.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel11, "Panel11")
        Me.Panel11.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.Panel11.BackgroundImage = Nothing
        Me.Panel11.Controls.Add(Me.Label1)
        Me.Panel11.Font = Nothing
        Me.Panel11.Name = "Panel11"
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'Panel12
        '
        Me.Panel12.AccessibleDescription = Nothing
        Me.Panel12.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel12, "Panel12")
        Me.Panel12.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.Panel12.BackgroundImage = Nothing
        Me.Panel12.Controls.Add(Me.Label2)
        Me.Panel12.Font = Nothing
        Me.Panel12.Name = "Panel12"
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'Panel13
        '
        Me.Panel13.AccessibleDescription = Nothing
        Me.Panel13.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel13, "Panel13")
        Me.Panel13.BackgroundImage = Nothing
        Me.Panel13.Controls.Add(Me.TextBox_DataBase)
        Me.Panel13.Font = Nothing
        Me.Panel13.Name = "Panel13"
        '
        'TextBox_DataBase
        '
        Me.TextBox_DataBase.AccessibleDescription = Nothing
        Me.TextBox_DataBase.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_DataBase, "TextBox_DataBase")
        Me.TextBox_DataBase.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_DataBase.BackgroundImage = Nothing
        Me.TextBox_DataBase.Font = Nothing
        Me.TextBox_DataBase.Name = "TextBox_DataBase"
        Me.TextBox_DataBase.ReadOnly = True
        Me.TextBox_DataBase.TabStop = False
        '
        'Panel14
        '
        Me.Panel14.AccessibleDescription = Nothing
        Me.Panel14.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel14, "Panel14")
        Me.Panel14.BackgroundImage = Nothing
        Me.Panel14.Controls.Add(Me.RadioButton_Limit2)
        Me.Panel14.Controls.Add(Me.RadioButton_Limit1)
        Me.Panel14.Font = Nothing
        Me.Panel14.Name = "Panel14"
        '
        'RadioButton_Limit2
        '
        Me.RadioButton_Limit2.AccessibleDescription = Nothing
        Me.RadioButton_Limit2.AccessibleName = Nothing
        resources.ApplyResources(Me.RadioButton_Limit2, "RadioButton_Limit2")
        Me.RadioButton_Limit2.BackgroundImage = Nothing
        Me.RadioButton_Limit2.Font = Nothing
        Me.RadioButton_Limit2.Name = "RadioButton_Limit2"
        Me.RadioButton_Limit2.UseVisualStyleBackColor = True
        '
        'RadioButton_Limit1
        '
        Me.RadioButton_Limit1.AccessibleDescription = Nothing
        Me.RadioButton_Limit1.AccessibleName = Nothing
        resources.ApplyResources(Me.RadioButton_Limit1, "RadioButton_Limit1")
        Me.RadioButton_Limit1.BackgroundImage = Nothing
        Me.RadioButton_Limit1.Checked = True
        Me.RadioButton_Limit1.Font = Nothing
        Me.RadioButton_Limit1.Name = "RadioButton_Limit1"
        Me.RadioButton_Limit1.TabStop = True
        Me.RadioButton_Limit1.UseVisualStyleBackColor = True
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
        'Line1
        '
        Me.Line1.AccessibleDescription = Nothing
        Me.Line1.AccessibleName = Nothing
        resources.ApplyResources(Me.Line1, "Line1")
        Me.Line1.BackColor = System.Drawing.Color.LightGray
        Me.Line1.BackgroundImage = Nothing
        Me.Line1.Font = Nothing
        Me.Line1.Name = "Line1"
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
        'ToolStrip1
        '
        Me.ToolStrip1.AccessibleDescription = Nothing
        Me.ToolStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.BackgroundImage = Nothing
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip1_PatternList, Me.ToolStrip1_Separator1, Me.ToolStrip1_Clear})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'ToolStrip1_PatternList
        '
        Me.ToolStrip1_PatternList.AccessibleDescription = Nothing
        Me.ToolStrip1_PatternList.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip1_PatternList, "ToolStrip1_PatternList")
        Me.ToolStrip1_PatternList.BackgroundImage = Nothing
        Me.ToolStrip1_PatternList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip1_PatternList.Name = "ToolStrip1_PatternList"
        '
        'ToolStrip1_Separator1
        '
        Me.ToolStrip1_Separator1.AccessibleDescription = Nothing
        Me.ToolStrip1_Separator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip1_Separator1, "ToolStrip1_Separator1")
        Me.ToolStrip1_Separator1.Name = "ToolStrip1_Separator1"
        '
        'ToolStrip1_Clear
        '
        Me.ToolStrip1_Clear.AccessibleDescription = Nothing
        Me.ToolStrip1_Clear.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip1_Clear, "ToolStrip1_Clear")
        Me.ToolStrip1_Clear.BackgroundImage = Nothing
        Me.ToolStrip1_Clear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip1_Clear.Name = "ToolStrip1_Clear"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.AccessibleDescription = Nothing
        Me.ContextMenuStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        Me.ContextMenuStrip1.BackgroundImage = Nothing
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip_Up, Me.ContextStrip_Down, Me.ContextStrip_Separator1, Me.ContextStrip_DisplayNameChange})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ContextStrip_Up
        '
        Me.ContextStrip_Up.AccessibleDescription = Nothing
        Me.ContextStrip_Up.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Up, "ContextStrip_Up")
        Me.ContextStrip_Up.BackgroundImage = Nothing
        Me.ContextStrip_Up.Name = "ContextStrip_Up"
        Me.ContextStrip_Up.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Down
        '
        Me.ContextStrip_Down.AccessibleDescription = Nothing
        Me.ContextStrip_Down.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Down, "ContextStrip_Down")
        Me.ContextStrip_Down.BackgroundImage = Nothing
        Me.ContextStrip_Down.Name = "ContextStrip_Down"
        Me.ContextStrip_Down.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Separator1
        '
        Me.ContextStrip_Separator1.AccessibleDescription = Nothing
        Me.ContextStrip_Separator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Separator1, "ContextStrip_Separator1")
        Me.ContextStrip_Separator1.Name = "ContextStrip_Separator1"
        '
        'ContextStrip_DisplayNameChange
        '
        Me.ContextStrip_DisplayNameChange.AccessibleDescription = Nothing
        Me.ContextStrip_DisplayNameChange.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_DisplayNameChange, "ContextStrip_DisplayNameChange")
        Me.ContextStrip_DisplayNameChange.BackgroundImage = Nothing
        Me.ContextStrip_DisplayNameChange.Name = "ContextStrip_DisplayNameChange"
        Me.ContextStrip_DisplayNameChange.ShortcutKeyDisplayString = Nothing
        '
        'OutsideMasterDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.Button_Cancellation)
        Me.Controls.Add(Me.Line1)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.Button_Close)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Button_Anapplication)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OutsideMasterDialog"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.Panel15.ResumeLayout(False)
        Me.Panel15.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.Panel10.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.Panel12.ResumeLayout(False)
        Me.Panel12.PerformLayout()
        Me.Panel13.ResumeLayout(False)
        Me.Panel13.PerformLayout()
        Me.Panel14.ResumeLayout(False)
        Me.Panel14.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ListView_Item As System.Windows.Forms.ListView
    Friend WithEvents TextBox_SQL As System.Windows.Forms.TextBox
    Friend WithEvents Button_Anapplication As System.Windows.Forms.Button
    Friend WithEvents Button_Close As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents TextBox_Server As System.Windows.Forms.TextBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Button_GuideTable As System.Windows.Forms.Button
    Friend WithEvents TextBox_Table As System.Windows.Forms.TextBox
    Friend WithEvents Line1 As System.Windows.Forms.Panel
    Friend WithEvents Button_GuideItem As System.Windows.Forms.Button
    Friend WithEvents Button_GuideShibori As System.Windows.Forms.Button
    Friend WithEvents TextBox_Shibori As System.Windows.Forms.TextBox
    Friend WithEvents Button_Shibori_Clear As System.Windows.Forms.Button
    Friend WithEvents Button_Item_Clear As System.Windows.Forms.Button
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Radio_Output2 As System.Windows.Forms.RadioButton
    Friend WithEvents Radio_Output1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button_Cancellation As System.Windows.Forms.Button
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents TextBox_DataBase As System.Windows.Forms.TextBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip1_Clear As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip1_PatternList As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip1_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextStrip_Up As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Down As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip_DisplayNameChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton_Limit2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_Limit1 As System.Windows.Forms.RadioButton
End Class
