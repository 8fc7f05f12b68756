Partial Class LayoutDialog
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LayoutDialog))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel_Bottom = New System.Windows.Forms.Panel
        Me.Button_PDFOutput = New System.Windows.Forms.Button
        Me.Button_Execution2 = New System.Windows.Forms.Button
        Me.Button_Execution1 = New System.Windows.Forms.Button
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStrip_New = New System.Windows.Forms.ToolStripSplitButton
        Me.ToolStripMenuItem_NewTab = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem_NowTab = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip_Express_New = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStrip_Open = New System.Windows.Forms.ToolStripSplitButton
        Me.ToolStripMenuItem_NewTabOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem_NowTabOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip_Express_Open = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_Save = New System.Windows.Forms.ToolStripSplitButton
        Me.ToolStripMenuItem_Save = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem_SaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip_BookSave = New System.Windows.Forms.ToolStripSplitButton
        Me.ToolStripMenuItem_BookSave = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem_BookSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip_TabClose = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStrip_Condition = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_Filter = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_SortTotal = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_DrillPattern = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_PDFSetting = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStrip_Crear = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_ExeResult = New System.Windows.Forms.ToolStripButton
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.File_NewTab = New System.Windows.Forms.ToolStripMenuItem
        Me.File_NowTab = New System.Windows.Forms.ToolStripMenuItem
        Me.File_Express_New = New System.Windows.Forms.ToolStripMenuItem
        Me.File_StripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.File_NewTabOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.File_NowTabOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.File_Express_Open = New System.Windows.Forms.ToolStripMenuItem
        Me.File_StripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.File_SaveMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.File_Save = New System.Windows.Forms.ToolStripMenuItem
        Me.File_SaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.File_StripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.File_BookSave = New System.Windows.Forms.ToolStripMenuItem
        Me.File_BookSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.File_StripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.File_ExcelSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.File_StripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.File_Close = New System.Windows.Forms.ToolStripMenuItem
        Me.File_AllClose = New System.Windows.Forms.ToolStripMenuItem
        Me.File_StripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.File_ImportExport = New System.Windows.Forms.ToolStripMenuItem
        Me.File_StripASeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.File_History = New System.Windows.Forms.ToolStripMenuItem
        Me.File_StripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.File_DialogClose = New System.Windows.Forms.ToolStripMenuItem
        Me.RunMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.Run_Menu1 = New System.Windows.Forms.ToolStripMenuItem
        Me.Run_Menu2 = New System.Windows.Forms.ToolStripMenuItem
        Me.Run_Pdfoutput = New System.Windows.Forms.ToolStripMenuItem
        Me.EditMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.Edit_Rotation = New System.Windows.Forms.ToolStripMenuItem
        Me.Edit_StripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.Edit_Crear = New System.Windows.Forms.ToolStripMenuItem
        Me.Edit_Initializ = New System.Windows.Forms.ToolStripMenuItem
        Me.FormatMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_Dev = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_Dev_Basic = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_Dev_Col = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_Dev_Row = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_Dev_Total = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_Dev_SumTotal = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_StripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.Format_ColPackage = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_ColPackage_Display = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_ColPackage_Arrangement = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_ColPackage_Font = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_ColPackage_Line = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_ColPackage_Pattern1 = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_ColPackage_Pattern2 = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_ColPackage_Width = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_RowPackage = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_RowPackage_Display = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_RowPackage_Arrangement = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_RowPackage_Font = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_RowPackage_Line = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_RowPackage_Pattern1 = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_RowPackage_Pattern2 = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_RowPackage_Width = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_TotalPackage = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_TotalPackage_Display = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_TotalPackage_Arrangement = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_TotalPackage_Font = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_TotalPackage_Line = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_TotalPackage_Pattern1 = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_TotalPackage_Pattern2 = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_TotalPackage_Width = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_StripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.Format_SumTotal = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_SumTotal_Display = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_SumTotal_Arrangement = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_SumTotal_Font = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_SumTotal_Line = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_SumTotal_Pattern = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_SumTotal_Width = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_GSumTotal = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_GSumTotal_Display = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_GSumTotal_Arrangement = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_GSumTotal_Font = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_GSumTotal_Line = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_GSumTotal_Pattern = New System.Windows.Forms.ToolStripMenuItem
        Me.Format_GSumTotal_Width = New System.Windows.Forms.ToolStripMenuItem
        Me.DisplayMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.Display_ToolBar = New System.Windows.Forms.ToolStripMenuItem
        Me.Display_StatusBar = New System.Windows.Forms.ToolStripMenuItem
        Me.Display_ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.Display_ItemList = New System.Windows.Forms.ToolStripMenuItem
        Me.Display_Property = New System.Windows.Forms.ToolStripMenuItem
        Me.Display_OtherWindow = New System.Windows.Forms.ToolStripMenuItem
        Me.Display_Condition = New System.Windows.Forms.ToolStripMenuItem
        Me.Display_Filter = New System.Windows.Forms.ToolStripMenuItem
        Me.Display_SortTotal = New System.Windows.Forms.ToolStripMenuItem
        Me.Display_DrillPattern = New System.Windows.Forms.ToolStripMenuItem
        Me.Display_PDFSetting = New System.Windows.Forms.ToolStripMenuItem
        Me.Display_ExeResult = New System.Windows.Forms.ToolStripMenuItem
        Me.Display_ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.Display_Color = New System.Windows.Forms.ToolStripMenuItem
        Me.Display_Color1 = New System.Windows.Forms.ToolStripMenuItem
        Me.Display_Color2 = New System.Windows.Forms.ToolStripMenuItem
        Me.Display_Color_Non = New System.Windows.Forms.ToolStripMenuItem
        Me.Display_DetailedMode = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.Status_DropDown_Color = New System.Windows.Forms.ToolStripDropDownButton
        Me.Status_MenuItem_Color1 = New System.Windows.Forms.ToolStripMenuItem
        Me.Status_MenuItem_Color2 = New System.Windows.Forms.ToolStripMenuItem
        Me.Status_MenuItem_Color_non = New System.Windows.Forms.ToolStripMenuItem
        Me.Status_TabCount = New System.Windows.Forms.ToolStripStatusLabel
        Me.Status_Layout = New System.Windows.Forms.ToolStripStatusLabel
        Me.Status_Profile = New System.Windows.Forms.ToolStripStatusLabel
        Me.ContextStrip_Tab = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Context_Tab_Close = New System.Windows.Forms.ToolStripMenuItem
        Me.Context_Tab_Foward = New System.Windows.Forms.ToolStripMenuItem
        Me.Context_Tab_Back = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel_Bottom.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ContextStrip_Tab.SuspendLayout()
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
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.TableLayoutPanel1)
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
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.AccessibleDescription = Nothing
        Me.ToolStripContainer1.TopToolStripPanel.AccessibleName = Nothing
        Me.ToolStripContainer1.TopToolStripPanel.BackgroundImage = Nothing
        resources.ApplyResources(Me.ToolStripContainer1.TopToolStripPanel, "ToolStripContainer1.TopToolStripPanel")
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        Me.ToolStripContainer1.TopToolStripPanel.Font = Nothing
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AccessibleDescription = Nothing
        Me.TableLayoutPanel1.AccessibleName = Nothing
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.BackgroundImage = Nothing
        Me.TableLayoutPanel1.Controls.Add(Me.TabControl1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel_Bottom, 0, 1)
        Me.TableLayoutPanel1.Font = Nothing
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'TabControl1
        '
        Me.TabControl1.AccessibleDescription = Nothing
        Me.TabControl1.AccessibleName = Nothing
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.BackgroundImage = Nothing
        Me.TabControl1.Font = Nothing
        Me.TabControl1.ImageList = Me.ImageList1
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "teigiFile.gif")
        Me.ImageList1.Images.SetKeyName(1, "multiTeigiFile.gif")
        Me.ImageList1.Images.SetKeyName(2, "DeskTopIconWeb16.gif")
        '
        'Panel_Bottom
        '
        Me.Panel_Bottom.AccessibleDescription = Nothing
        Me.Panel_Bottom.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel_Bottom, "Panel_Bottom")
        Me.Panel_Bottom.BackColor = System.Drawing.SystemColors.Control
        Me.Panel_Bottom.BackgroundImage = Nothing
        Me.Panel_Bottom.Controls.Add(Me.Button_PDFOutput)
        Me.Panel_Bottom.Controls.Add(Me.Button_Execution2)
        Me.Panel_Bottom.Controls.Add(Me.Button_Execution1)
        Me.Panel_Bottom.Font = Nothing
        Me.Panel_Bottom.Name = "Panel_Bottom"
        '
        'Button_PDFOutput
        '
        Me.Button_PDFOutput.AccessibleDescription = Nothing
        Me.Button_PDFOutput.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_PDFOutput, "Button_PDFOutput")
        Me.Button_PDFOutput.BackgroundImage = Nothing
        Me.Button_PDFOutput.FlatAppearance.BorderSize = 0
        Me.Button_PDFOutput.Font = Nothing
        Me.Button_PDFOutput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button_PDFOutput.Name = "Button_PDFOutput"
        '
        'Button_Execution2
        '
        Me.Button_Execution2.AccessibleDescription = Nothing
        Me.Button_Execution2.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Execution2, "Button_Execution2")
        Me.Button_Execution2.BackgroundImage = Nothing
        Me.Button_Execution2.FlatAppearance.BorderSize = 0
        Me.Button_Execution2.Font = Nothing
        Me.Button_Execution2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button_Execution2.Name = "Button_Execution2"
        '
        'Button_Execution1
        '
        Me.Button_Execution1.AccessibleDescription = Nothing
        Me.Button_Execution1.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Execution1, "Button_Execution1")
        Me.Button_Execution1.BackgroundImage = Nothing
        Me.Button_Execution1.FlatAppearance.BorderSize = 0
        Me.Button_Execution1.Font = Nothing
        Me.Button_Execution1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button_Execution1.Name = "Button_Execution1"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AccessibleDescription = Nothing
        Me.ToolStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.BackgroundImage = Nothing
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip_New, Me.ToolStrip_Express_New, Me.ToolStripSeparator1, Me.ToolStrip_Open, Me.ToolStrip_Express_Open, Me.ToolStrip_Save, Me.ToolStrip_BookSave, Me.ToolStrip_TabClose, Me.ToolStripSeparator2, Me.ToolStrip_Condition, Me.ToolStrip_Filter, Me.ToolStrip_SortTotal, Me.ToolStrip_DrillPattern, Me.ToolStrip_PDFSetting, Me.ToolStripSeparator3, Me.ToolStrip_Crear, Me.ToolStrip_ExeResult})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'ToolStrip_New
        '
        Me.ToolStrip_New.AccessibleDescription = Nothing
        Me.ToolStrip_New.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_New, "ToolStrip_New")
        Me.ToolStrip_New.BackgroundImage = Nothing
        Me.ToolStrip_New.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_New.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_NewTab, Me.ToolStripMenuItem_NowTab})
        Me.ToolStrip_New.Name = "ToolStrip_New"
        '
        'ToolStripMenuItem_NewTab
        '
        Me.ToolStripMenuItem_NewTab.AccessibleDescription = Nothing
        Me.ToolStripMenuItem_NewTab.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem_NewTab, "ToolStripMenuItem_NewTab")
        Me.ToolStripMenuItem_NewTab.BackgroundImage = Nothing
        Me.ToolStripMenuItem_NewTab.Name = "ToolStripMenuItem_NewTab"
        Me.ToolStripMenuItem_NewTab.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripMenuItem_NowTab
        '
        Me.ToolStripMenuItem_NowTab.AccessibleDescription = Nothing
        Me.ToolStripMenuItem_NowTab.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem_NowTab, "ToolStripMenuItem_NowTab")
        Me.ToolStripMenuItem_NowTab.BackgroundImage = Nothing
        Me.ToolStripMenuItem_NowTab.Name = "ToolStripMenuItem_NowTab"
        Me.ToolStripMenuItem_NowTab.ShortcutKeyDisplayString = Nothing
        '
        'ToolStrip_Express_New
        '
        Me.ToolStrip_Express_New.AccessibleDescription = Nothing
        Me.ToolStrip_Express_New.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Express_New, "ToolStrip_Express_New")
        Me.ToolStrip_Express_New.BackgroundImage = Nothing
        Me.ToolStrip_Express_New.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Express_New.Name = "ToolStrip_Express_New"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.AccessibleDescription = Nothing
        Me.ToolStripSeparator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'ToolStrip_Open
        '
        Me.ToolStrip_Open.AccessibleDescription = Nothing
        Me.ToolStrip_Open.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Open, "ToolStrip_Open")
        Me.ToolStrip_Open.BackgroundImage = Nothing
        Me.ToolStrip_Open.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Open.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_NewTabOpen, Me.ToolStripMenuItem_NowTabOpen})
        Me.ToolStrip_Open.Name = "ToolStrip_Open"
        '
        'ToolStripMenuItem_NewTabOpen
        '
        Me.ToolStripMenuItem_NewTabOpen.AccessibleDescription = Nothing
        Me.ToolStripMenuItem_NewTabOpen.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem_NewTabOpen, "ToolStripMenuItem_NewTabOpen")
        Me.ToolStripMenuItem_NewTabOpen.BackgroundImage = Nothing
        Me.ToolStripMenuItem_NewTabOpen.Name = "ToolStripMenuItem_NewTabOpen"
        Me.ToolStripMenuItem_NewTabOpen.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripMenuItem_NowTabOpen
        '
        Me.ToolStripMenuItem_NowTabOpen.AccessibleDescription = Nothing
        Me.ToolStripMenuItem_NowTabOpen.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem_NowTabOpen, "ToolStripMenuItem_NowTabOpen")
        Me.ToolStripMenuItem_NowTabOpen.BackgroundImage = Nothing
        Me.ToolStripMenuItem_NowTabOpen.Name = "ToolStripMenuItem_NowTabOpen"
        Me.ToolStripMenuItem_NowTabOpen.ShortcutKeyDisplayString = Nothing
        '
        'ToolStrip_Express_Open
        '
        Me.ToolStrip_Express_Open.AccessibleDescription = Nothing
        Me.ToolStrip_Express_Open.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Express_Open, "ToolStrip_Express_Open")
        Me.ToolStrip_Express_Open.BackgroundImage = Nothing
        Me.ToolStrip_Express_Open.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Express_Open.Name = "ToolStrip_Express_Open"
        '
        'ToolStrip_Save
        '
        Me.ToolStrip_Save.AccessibleDescription = Nothing
        Me.ToolStrip_Save.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Save, "ToolStrip_Save")
        Me.ToolStrip_Save.BackgroundImage = Nothing
        Me.ToolStrip_Save.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Save.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_Save, Me.ToolStripMenuItem_SaveAs})
        Me.ToolStrip_Save.Name = "ToolStrip_Save"
        '
        'ToolStripMenuItem_Save
        '
        Me.ToolStripMenuItem_Save.AccessibleDescription = Nothing
        Me.ToolStripMenuItem_Save.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem_Save, "ToolStripMenuItem_Save")
        Me.ToolStripMenuItem_Save.BackgroundImage = Nothing
        Me.ToolStripMenuItem_Save.Name = "ToolStripMenuItem_Save"
        Me.ToolStripMenuItem_Save.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripMenuItem_SaveAs
        '
        Me.ToolStripMenuItem_SaveAs.AccessibleDescription = Nothing
        Me.ToolStripMenuItem_SaveAs.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem_SaveAs, "ToolStripMenuItem_SaveAs")
        Me.ToolStripMenuItem_SaveAs.BackgroundImage = Nothing
        Me.ToolStripMenuItem_SaveAs.Name = "ToolStripMenuItem_SaveAs"
        Me.ToolStripMenuItem_SaveAs.ShortcutKeyDisplayString = Nothing
        '
        'ToolStrip_BookSave
        '
        Me.ToolStrip_BookSave.AccessibleDescription = Nothing
        Me.ToolStrip_BookSave.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_BookSave, "ToolStrip_BookSave")
        Me.ToolStrip_BookSave.BackgroundImage = Nothing
        Me.ToolStrip_BookSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_BookSave.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_BookSave, Me.ToolStripMenuItem_BookSaveAs})
        Me.ToolStrip_BookSave.Name = "ToolStrip_BookSave"
        '
        'ToolStripMenuItem_BookSave
        '
        Me.ToolStripMenuItem_BookSave.AccessibleDescription = Nothing
        Me.ToolStripMenuItem_BookSave.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem_BookSave, "ToolStripMenuItem_BookSave")
        Me.ToolStripMenuItem_BookSave.BackgroundImage = Nothing
        Me.ToolStripMenuItem_BookSave.Name = "ToolStripMenuItem_BookSave"
        Me.ToolStripMenuItem_BookSave.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripMenuItem_BookSaveAs
        '
        Me.ToolStripMenuItem_BookSaveAs.AccessibleDescription = Nothing
        Me.ToolStripMenuItem_BookSaveAs.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem_BookSaveAs, "ToolStripMenuItem_BookSaveAs")
        Me.ToolStripMenuItem_BookSaveAs.BackgroundImage = Nothing
        Me.ToolStripMenuItem_BookSaveAs.Name = "ToolStripMenuItem_BookSaveAs"
        Me.ToolStripMenuItem_BookSaveAs.ShortcutKeyDisplayString = Nothing
        '
        'ToolStrip_TabClose
        '
        Me.ToolStrip_TabClose.AccessibleDescription = Nothing
        Me.ToolStrip_TabClose.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_TabClose, "ToolStrip_TabClose")
        Me.ToolStrip_TabClose.BackgroundImage = Nothing
        Me.ToolStrip_TabClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_TabClose.Name = "ToolStrip_TabClose"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.AccessibleDescription = Nothing
        Me.ToolStripSeparator2.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'ToolStrip_Condition
        '
        Me.ToolStrip_Condition.AccessibleDescription = Nothing
        Me.ToolStrip_Condition.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Condition, "ToolStrip_Condition")
        Me.ToolStrip_Condition.BackgroundImage = Nothing
        Me.ToolStrip_Condition.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Condition.Name = "ToolStrip_Condition"
        '
        'ToolStrip_Filter
        '
        Me.ToolStrip_Filter.AccessibleDescription = Nothing
        Me.ToolStrip_Filter.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Filter, "ToolStrip_Filter")
        Me.ToolStrip_Filter.BackgroundImage = Nothing
        Me.ToolStrip_Filter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Filter.Name = "ToolStrip_Filter"
        '
        'ToolStrip_SortTotal
        '
        Me.ToolStrip_SortTotal.AccessibleDescription = Nothing
        Me.ToolStrip_SortTotal.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_SortTotal, "ToolStrip_SortTotal")
        Me.ToolStrip_SortTotal.BackgroundImage = Nothing
        Me.ToolStrip_SortTotal.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_SortTotal.Name = "ToolStrip_SortTotal"
        '
        'ToolStrip_DrillPattern
        '
        Me.ToolStrip_DrillPattern.AccessibleDescription = Nothing
        Me.ToolStrip_DrillPattern.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_DrillPattern, "ToolStrip_DrillPattern")
        Me.ToolStrip_DrillPattern.BackgroundImage = Nothing
        Me.ToolStrip_DrillPattern.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_DrillPattern.Name = "ToolStrip_DrillPattern"
        '
        'ToolStrip_PDFSetting
        '
        Me.ToolStrip_PDFSetting.AccessibleDescription = Nothing
        Me.ToolStrip_PDFSetting.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_PDFSetting, "ToolStrip_PDFSetting")
        Me.ToolStrip_PDFSetting.BackgroundImage = Nothing
        Me.ToolStrip_PDFSetting.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_PDFSetting.Name = "ToolStrip_PDFSetting"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.AccessibleDescription = Nothing
        Me.ToolStripSeparator3.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'ToolStrip_Crear
        '
        Me.ToolStrip_Crear.AccessibleDescription = Nothing
        Me.ToolStrip_Crear.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Crear, "ToolStrip_Crear")
        Me.ToolStrip_Crear.BackgroundImage = Nothing
        Me.ToolStrip_Crear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Crear.Name = "ToolStrip_Crear"
        '
        'ToolStrip_ExeResult
        '
        Me.ToolStrip_ExeResult.AccessibleDescription = Nothing
        Me.ToolStrip_ExeResult.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_ExeResult, "ToolStrip_ExeResult")
        Me.ToolStrip_ExeResult.BackgroundImage = Nothing
        Me.ToolStrip_ExeResult.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_ExeResult.Name = "ToolStrip_ExeResult"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AccessibleDescription = Nothing
        Me.MenuStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.BackgroundImage = Nothing
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.RunMenu, Me.EditMenu, Me.FormatMenu, Me.DisplayMenu})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'FileMenu
        '
        Me.FileMenu.AccessibleDescription = Nothing
        Me.FileMenu.AccessibleName = Nothing
        resources.ApplyResources(Me.FileMenu, "FileMenu")
        Me.FileMenu.BackgroundImage = Nothing
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.File_NewTab, Me.File_NowTab, Me.File_Express_New, Me.File_StripSeparator1, Me.File_NewTabOpen, Me.File_NowTabOpen, Me.File_Express_Open, Me.File_StripSeparator2, Me.File_SaveMenu, Me.File_StripSeparator3, Me.File_Close, Me.File_AllClose, Me.File_StripSeparator4, Me.File_ImportExport, Me.File_StripASeparator5, Me.File_History, Me.File_StripSeparator6, Me.File_DialogClose})
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.ShortcutKeyDisplayString = Nothing
        '
        'File_NewTab
        '
        Me.File_NewTab.AccessibleDescription = Nothing
        Me.File_NewTab.AccessibleName = Nothing
        resources.ApplyResources(Me.File_NewTab, "File_NewTab")
        Me.File_NewTab.BackgroundImage = Nothing
        Me.File_NewTab.Name = "File_NewTab"
        Me.File_NewTab.ShortcutKeyDisplayString = Nothing
        '
        'File_NowTab
        '
        Me.File_NowTab.AccessibleDescription = Nothing
        Me.File_NowTab.AccessibleName = Nothing
        resources.ApplyResources(Me.File_NowTab, "File_NowTab")
        Me.File_NowTab.BackgroundImage = Nothing
        Me.File_NowTab.Name = "File_NowTab"
        Me.File_NowTab.ShortcutKeyDisplayString = Nothing
        '
        'File_Express_New
        '
        Me.File_Express_New.AccessibleDescription = Nothing
        Me.File_Express_New.AccessibleName = Nothing
        resources.ApplyResources(Me.File_Express_New, "File_Express_New")
        Me.File_Express_New.BackgroundImage = Nothing
        Me.File_Express_New.Name = "File_Express_New"
        Me.File_Express_New.ShortcutKeyDisplayString = Nothing
        '
        'File_StripSeparator1
        '
        Me.File_StripSeparator1.AccessibleDescription = Nothing
        Me.File_StripSeparator1.AccessibleName = Nothing
        resources.ApplyResources(Me.File_StripSeparator1, "File_StripSeparator1")
        Me.File_StripSeparator1.Name = "File_StripSeparator1"
        '
        'File_NewTabOpen
        '
        Me.File_NewTabOpen.AccessibleDescription = Nothing
        Me.File_NewTabOpen.AccessibleName = Nothing
        resources.ApplyResources(Me.File_NewTabOpen, "File_NewTabOpen")
        Me.File_NewTabOpen.BackgroundImage = Nothing
        Me.File_NewTabOpen.Name = "File_NewTabOpen"
        Me.File_NewTabOpen.ShortcutKeyDisplayString = Nothing
        '
        'File_NowTabOpen
        '
        Me.File_NowTabOpen.AccessibleDescription = Nothing
        Me.File_NowTabOpen.AccessibleName = Nothing
        resources.ApplyResources(Me.File_NowTabOpen, "File_NowTabOpen")
        Me.File_NowTabOpen.BackgroundImage = Nothing
        Me.File_NowTabOpen.Name = "File_NowTabOpen"
        Me.File_NowTabOpen.ShortcutKeyDisplayString = Nothing
        '
        'File_Express_Open
        '
        Me.File_Express_Open.AccessibleDescription = Nothing
        Me.File_Express_Open.AccessibleName = Nothing
        resources.ApplyResources(Me.File_Express_Open, "File_Express_Open")
        Me.File_Express_Open.BackgroundImage = Nothing
        Me.File_Express_Open.Name = "File_Express_Open"
        Me.File_Express_Open.ShortcutKeyDisplayString = Nothing
        '
        'File_StripSeparator2
        '
        Me.File_StripSeparator2.AccessibleDescription = Nothing
        Me.File_StripSeparator2.AccessibleName = Nothing
        resources.ApplyResources(Me.File_StripSeparator2, "File_StripSeparator2")
        Me.File_StripSeparator2.Name = "File_StripSeparator2"
        '
        'File_SaveMenu
        '
        Me.File_SaveMenu.AccessibleDescription = Nothing
        Me.File_SaveMenu.AccessibleName = Nothing
        resources.ApplyResources(Me.File_SaveMenu, "File_SaveMenu")
        Me.File_SaveMenu.BackgroundImage = Nothing
        Me.File_SaveMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.File_Save, Me.File_SaveAs, Me.File_StripSeparator7, Me.File_BookSave, Me.File_BookSaveAs, Me.File_StripSeparator8, Me.File_ExcelSaveAs})
        Me.File_SaveMenu.Name = "File_SaveMenu"
        Me.File_SaveMenu.ShortcutKeyDisplayString = Nothing
        '
        'File_Save
        '
        Me.File_Save.AccessibleDescription = Nothing
        Me.File_Save.AccessibleName = Nothing
        resources.ApplyResources(Me.File_Save, "File_Save")
        Me.File_Save.BackgroundImage = Nothing
        Me.File_Save.Name = "File_Save"
        Me.File_Save.ShortcutKeyDisplayString = Nothing
        '
        'File_SaveAs
        '
        Me.File_SaveAs.AccessibleDescription = Nothing
        Me.File_SaveAs.AccessibleName = Nothing
        resources.ApplyResources(Me.File_SaveAs, "File_SaveAs")
        Me.File_SaveAs.BackgroundImage = Nothing
        Me.File_SaveAs.Name = "File_SaveAs"
        Me.File_SaveAs.ShortcutKeyDisplayString = Nothing
        '
        'File_StripSeparator7
        '
        Me.File_StripSeparator7.AccessibleDescription = Nothing
        Me.File_StripSeparator7.AccessibleName = Nothing
        resources.ApplyResources(Me.File_StripSeparator7, "File_StripSeparator7")
        Me.File_StripSeparator7.Name = "File_StripSeparator7"
        '
        'File_BookSave
        '
        Me.File_BookSave.AccessibleDescription = Nothing
        Me.File_BookSave.AccessibleName = Nothing
        resources.ApplyResources(Me.File_BookSave, "File_BookSave")
        Me.File_BookSave.BackgroundImage = Nothing
        Me.File_BookSave.Name = "File_BookSave"
        Me.File_BookSave.ShortcutKeyDisplayString = Nothing
        '
        'File_BookSaveAs
        '
        Me.File_BookSaveAs.AccessibleDescription = Nothing
        Me.File_BookSaveAs.AccessibleName = Nothing
        resources.ApplyResources(Me.File_BookSaveAs, "File_BookSaveAs")
        Me.File_BookSaveAs.BackgroundImage = Nothing
        Me.File_BookSaveAs.Name = "File_BookSaveAs"
        Me.File_BookSaveAs.ShortcutKeyDisplayString = Nothing
        '
        'File_StripSeparator8
        '
        Me.File_StripSeparator8.AccessibleDescription = Nothing
        Me.File_StripSeparator8.AccessibleName = Nothing
        resources.ApplyResources(Me.File_StripSeparator8, "File_StripSeparator8")
        Me.File_StripSeparator8.Name = "File_StripSeparator8"
        '
        'File_ExcelSaveAs
        '
        Me.File_ExcelSaveAs.AccessibleDescription = Nothing
        Me.File_ExcelSaveAs.AccessibleName = Nothing
        resources.ApplyResources(Me.File_ExcelSaveAs, "File_ExcelSaveAs")
        Me.File_ExcelSaveAs.BackgroundImage = Nothing
        Me.File_ExcelSaveAs.Name = "File_ExcelSaveAs"
        Me.File_ExcelSaveAs.ShortcutKeyDisplayString = Nothing
        '
        'File_StripSeparator3
        '
        Me.File_StripSeparator3.AccessibleDescription = Nothing
        Me.File_StripSeparator3.AccessibleName = Nothing
        resources.ApplyResources(Me.File_StripSeparator3, "File_StripSeparator3")
        Me.File_StripSeparator3.Name = "File_StripSeparator3"
        '
        'File_Close
        '
        Me.File_Close.AccessibleDescription = Nothing
        Me.File_Close.AccessibleName = Nothing
        resources.ApplyResources(Me.File_Close, "File_Close")
        Me.File_Close.BackgroundImage = Nothing
        Me.File_Close.Name = "File_Close"
        Me.File_Close.ShortcutKeyDisplayString = Nothing
        '
        'File_AllClose
        '
        Me.File_AllClose.AccessibleDescription = Nothing
        Me.File_AllClose.AccessibleName = Nothing
        resources.ApplyResources(Me.File_AllClose, "File_AllClose")
        Me.File_AllClose.BackgroundImage = Nothing
        Me.File_AllClose.Name = "File_AllClose"
        Me.File_AllClose.ShortcutKeyDisplayString = Nothing
        '
        'File_StripSeparator4
        '
        Me.File_StripSeparator4.AccessibleDescription = Nothing
        Me.File_StripSeparator4.AccessibleName = Nothing
        resources.ApplyResources(Me.File_StripSeparator4, "File_StripSeparator4")
        Me.File_StripSeparator4.Name = "File_StripSeparator4"
        '
        'File_ImportExport
        '
        Me.File_ImportExport.AccessibleDescription = Nothing
        Me.File_ImportExport.AccessibleName = Nothing
        resources.ApplyResources(Me.File_ImportExport, "File_ImportExport")
        Me.File_ImportExport.BackgroundImage = Nothing
        Me.File_ImportExport.Name = "File_ImportExport"
        Me.File_ImportExport.ShortcutKeyDisplayString = Nothing
        '
        'File_StripASeparator5
        '
        Me.File_StripASeparator5.AccessibleDescription = Nothing
        Me.File_StripASeparator5.AccessibleName = Nothing
        resources.ApplyResources(Me.File_StripASeparator5, "File_StripASeparator5")
        Me.File_StripASeparator5.Name = "File_StripASeparator5"
        '
        'File_History
        '
        Me.File_History.AccessibleDescription = Nothing
        Me.File_History.AccessibleName = Nothing
        resources.ApplyResources(Me.File_History, "File_History")
        Me.File_History.BackgroundImage = Nothing
        Me.File_History.Name = "File_History"
        Me.File_History.ShortcutKeyDisplayString = Nothing
        '
        'File_StripSeparator6
        '
        Me.File_StripSeparator6.AccessibleDescription = Nothing
        Me.File_StripSeparator6.AccessibleName = Nothing
        resources.ApplyResources(Me.File_StripSeparator6, "File_StripSeparator6")
        Me.File_StripSeparator6.Name = "File_StripSeparator6"
        '
        'File_DialogClose
        '
        Me.File_DialogClose.AccessibleDescription = Nothing
        Me.File_DialogClose.AccessibleName = Nothing
        resources.ApplyResources(Me.File_DialogClose, "File_DialogClose")
        Me.File_DialogClose.BackgroundImage = Nothing
        Me.File_DialogClose.Name = "File_DialogClose"
        Me.File_DialogClose.ShortcutKeyDisplayString = Nothing
        '
        'RunMenu
        '
        Me.RunMenu.AccessibleDescription = Nothing
        Me.RunMenu.AccessibleName = Nothing
        resources.ApplyResources(Me.RunMenu, "RunMenu")
        Me.RunMenu.BackgroundImage = Nothing
        Me.RunMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Run_Menu1, Me.Run_Menu2, Me.Run_Pdfoutput})
        Me.RunMenu.Name = "RunMenu"
        Me.RunMenu.ShortcutKeyDisplayString = Nothing
        '
        'Run_Menu1
        '
        Me.Run_Menu1.AccessibleDescription = Nothing
        Me.Run_Menu1.AccessibleName = Nothing
        resources.ApplyResources(Me.Run_Menu1, "Run_Menu1")
        Me.Run_Menu1.BackgroundImage = Nothing
        Me.Run_Menu1.Name = "Run_Menu1"
        Me.Run_Menu1.ShortcutKeyDisplayString = Nothing
        '
        'Run_Menu2
        '
        Me.Run_Menu2.AccessibleDescription = Nothing
        Me.Run_Menu2.AccessibleName = Nothing
        resources.ApplyResources(Me.Run_Menu2, "Run_Menu2")
        Me.Run_Menu2.BackgroundImage = Nothing
        Me.Run_Menu2.Name = "Run_Menu2"
        Me.Run_Menu2.ShortcutKeyDisplayString = Nothing
        '
        'Run_Pdfoutput
        '
        Me.Run_Pdfoutput.AccessibleDescription = Nothing
        Me.Run_Pdfoutput.AccessibleName = Nothing
        resources.ApplyResources(Me.Run_Pdfoutput, "Run_Pdfoutput")
        Me.Run_Pdfoutput.BackgroundImage = Nothing
        Me.Run_Pdfoutput.Name = "Run_Pdfoutput"
        Me.Run_Pdfoutput.ShortcutKeyDisplayString = Nothing
        '
        'EditMenu
        '
        Me.EditMenu.AccessibleDescription = Nothing
        Me.EditMenu.AccessibleName = Nothing
        resources.ApplyResources(Me.EditMenu, "EditMenu")
        Me.EditMenu.BackgroundImage = Nothing
        Me.EditMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Edit_Rotation, Me.Edit_StripSeparator1, Me.Edit_Crear, Me.Edit_Initializ})
        Me.EditMenu.Name = "EditMenu"
        Me.EditMenu.ShortcutKeyDisplayString = Nothing
        '
        'Edit_Rotation
        '
        Me.Edit_Rotation.AccessibleDescription = Nothing
        Me.Edit_Rotation.AccessibleName = Nothing
        resources.ApplyResources(Me.Edit_Rotation, "Edit_Rotation")
        Me.Edit_Rotation.BackgroundImage = Nothing
        Me.Edit_Rotation.Name = "Edit_Rotation"
        Me.Edit_Rotation.ShortcutKeyDisplayString = Nothing
        '
        'Edit_StripSeparator1
        '
        Me.Edit_StripSeparator1.AccessibleDescription = Nothing
        Me.Edit_StripSeparator1.AccessibleName = Nothing
        resources.ApplyResources(Me.Edit_StripSeparator1, "Edit_StripSeparator1")
        Me.Edit_StripSeparator1.Name = "Edit_StripSeparator1"
        '
        'Edit_Crear
        '
        Me.Edit_Crear.AccessibleDescription = Nothing
        Me.Edit_Crear.AccessibleName = Nothing
        resources.ApplyResources(Me.Edit_Crear, "Edit_Crear")
        Me.Edit_Crear.BackgroundImage = Nothing
        Me.Edit_Crear.Name = "Edit_Crear"
        Me.Edit_Crear.ShortcutKeyDisplayString = Nothing
        '
        'Edit_Initializ
        '
        Me.Edit_Initializ.AccessibleDescription = Nothing
        Me.Edit_Initializ.AccessibleName = Nothing
        resources.ApplyResources(Me.Edit_Initializ, "Edit_Initializ")
        Me.Edit_Initializ.BackgroundImage = Nothing
        Me.Edit_Initializ.Name = "Edit_Initializ"
        Me.Edit_Initializ.ShortcutKeyDisplayString = Nothing
        '
        'FormatMenu
        '
        Me.FormatMenu.AccessibleDescription = Nothing
        Me.FormatMenu.AccessibleName = Nothing
        resources.ApplyResources(Me.FormatMenu, "FormatMenu")
        Me.FormatMenu.BackgroundImage = Nothing
        Me.FormatMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Format_Dev, Me.Format_StripSeparator1, Me.Format_ColPackage, Me.Format_RowPackage, Me.Format_TotalPackage, Me.Format_StripSeparator2, Me.Format_SumTotal, Me.Format_GSumTotal})
        Me.FormatMenu.Name = "FormatMenu"
        Me.FormatMenu.ShortcutKeyDisplayString = Nothing
        '
        'Format_Dev
        '
        Me.Format_Dev.AccessibleDescription = Nothing
        Me.Format_Dev.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_Dev, "Format_Dev")
        Me.Format_Dev.BackgroundImage = Nothing
        Me.Format_Dev.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Format_Dev_Basic, Me.Format_Dev_Col, Me.Format_Dev_Row, Me.Format_Dev_Total, Me.Format_Dev_SumTotal})
        Me.Format_Dev.Name = "Format_Dev"
        Me.Format_Dev.ShortcutKeyDisplayString = Nothing
        '
        'Format_Dev_Basic
        '
        Me.Format_Dev_Basic.AccessibleDescription = Nothing
        Me.Format_Dev_Basic.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_Dev_Basic, "Format_Dev_Basic")
        Me.Format_Dev_Basic.BackgroundImage = Nothing
        Me.Format_Dev_Basic.Name = "Format_Dev_Basic"
        Me.Format_Dev_Basic.ShortcutKeyDisplayString = Nothing
        '
        'Format_Dev_Col
        '
        Me.Format_Dev_Col.AccessibleDescription = Nothing
        Me.Format_Dev_Col.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_Dev_Col, "Format_Dev_Col")
        Me.Format_Dev_Col.BackgroundImage = Nothing
        Me.Format_Dev_Col.Name = "Format_Dev_Col"
        Me.Format_Dev_Col.ShortcutKeyDisplayString = Nothing
        '
        'Format_Dev_Row
        '
        Me.Format_Dev_Row.AccessibleDescription = Nothing
        Me.Format_Dev_Row.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_Dev_Row, "Format_Dev_Row")
        Me.Format_Dev_Row.BackgroundImage = Nothing
        Me.Format_Dev_Row.Name = "Format_Dev_Row"
        Me.Format_Dev_Row.ShortcutKeyDisplayString = Nothing
        '
        'Format_Dev_Total
        '
        Me.Format_Dev_Total.AccessibleDescription = Nothing
        Me.Format_Dev_Total.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_Dev_Total, "Format_Dev_Total")
        Me.Format_Dev_Total.BackgroundImage = Nothing
        Me.Format_Dev_Total.Name = "Format_Dev_Total"
        Me.Format_Dev_Total.ShortcutKeyDisplayString = Nothing
        '
        'Format_Dev_SumTotal
        '
        Me.Format_Dev_SumTotal.AccessibleDescription = Nothing
        Me.Format_Dev_SumTotal.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_Dev_SumTotal, "Format_Dev_SumTotal")
        Me.Format_Dev_SumTotal.BackgroundImage = Nothing
        Me.Format_Dev_SumTotal.Name = "Format_Dev_SumTotal"
        Me.Format_Dev_SumTotal.ShortcutKeyDisplayString = Nothing
        '
        'Format_StripSeparator1
        '
        Me.Format_StripSeparator1.AccessibleDescription = Nothing
        Me.Format_StripSeparator1.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_StripSeparator1, "Format_StripSeparator1")
        Me.Format_StripSeparator1.Name = "Format_StripSeparator1"
        '
        'Format_ColPackage
        '
        Me.Format_ColPackage.AccessibleDescription = Nothing
        Me.Format_ColPackage.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_ColPackage, "Format_ColPackage")
        Me.Format_ColPackage.BackgroundImage = Nothing
        Me.Format_ColPackage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Format_ColPackage_Display, Me.Format_ColPackage_Arrangement, Me.Format_ColPackage_Font, Me.Format_ColPackage_Line, Me.Format_ColPackage_Pattern1, Me.Format_ColPackage_Pattern2, Me.Format_ColPackage_Width})
        Me.Format_ColPackage.Name = "Format_ColPackage"
        Me.Format_ColPackage.ShortcutKeyDisplayString = Nothing
        '
        'Format_ColPackage_Display
        '
        Me.Format_ColPackage_Display.AccessibleDescription = Nothing
        Me.Format_ColPackage_Display.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_ColPackage_Display, "Format_ColPackage_Display")
        Me.Format_ColPackage_Display.BackgroundImage = Nothing
        Me.Format_ColPackage_Display.Name = "Format_ColPackage_Display"
        Me.Format_ColPackage_Display.ShortcutKeyDisplayString = Nothing
        '
        'Format_ColPackage_Arrangement
        '
        Me.Format_ColPackage_Arrangement.AccessibleDescription = Nothing
        Me.Format_ColPackage_Arrangement.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_ColPackage_Arrangement, "Format_ColPackage_Arrangement")
        Me.Format_ColPackage_Arrangement.BackgroundImage = Nothing
        Me.Format_ColPackage_Arrangement.Name = "Format_ColPackage_Arrangement"
        Me.Format_ColPackage_Arrangement.ShortcutKeyDisplayString = Nothing
        '
        'Format_ColPackage_Font
        '
        Me.Format_ColPackage_Font.AccessibleDescription = Nothing
        Me.Format_ColPackage_Font.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_ColPackage_Font, "Format_ColPackage_Font")
        Me.Format_ColPackage_Font.BackgroundImage = Nothing
        Me.Format_ColPackage_Font.Name = "Format_ColPackage_Font"
        Me.Format_ColPackage_Font.ShortcutKeyDisplayString = Nothing
        '
        'Format_ColPackage_Line
        '
        Me.Format_ColPackage_Line.AccessibleDescription = Nothing
        Me.Format_ColPackage_Line.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_ColPackage_Line, "Format_ColPackage_Line")
        Me.Format_ColPackage_Line.BackgroundImage = Nothing
        Me.Format_ColPackage_Line.Name = "Format_ColPackage_Line"
        Me.Format_ColPackage_Line.ShortcutKeyDisplayString = Nothing
        '
        'Format_ColPackage_Pattern1
        '
        Me.Format_ColPackage_Pattern1.AccessibleDescription = Nothing
        Me.Format_ColPackage_Pattern1.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_ColPackage_Pattern1, "Format_ColPackage_Pattern1")
        Me.Format_ColPackage_Pattern1.BackgroundImage = Nothing
        Me.Format_ColPackage_Pattern1.Name = "Format_ColPackage_Pattern1"
        Me.Format_ColPackage_Pattern1.ShortcutKeyDisplayString = Nothing
        '
        'Format_ColPackage_Pattern2
        '
        Me.Format_ColPackage_Pattern2.AccessibleDescription = Nothing
        Me.Format_ColPackage_Pattern2.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_ColPackage_Pattern2, "Format_ColPackage_Pattern2")
        Me.Format_ColPackage_Pattern2.BackgroundImage = Nothing
        Me.Format_ColPackage_Pattern2.Name = "Format_ColPackage_Pattern2"
        Me.Format_ColPackage_Pattern2.ShortcutKeyDisplayString = Nothing
        '
        'Format_ColPackage_Width
        '
        Me.Format_ColPackage_Width.AccessibleDescription = Nothing
        Me.Format_ColPackage_Width.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_ColPackage_Width, "Format_ColPackage_Width")
        Me.Format_ColPackage_Width.BackgroundImage = Nothing
        Me.Format_ColPackage_Width.Name = "Format_ColPackage_Width"
        Me.Format_ColPackage_Width.ShortcutKeyDisplayString = Nothing
        '
        'Format_RowPackage
        '
        Me.Format_RowPackage.AccessibleDescription = Nothing
        Me.Format_RowPackage.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_RowPackage, "Format_RowPackage")
        Me.Format_RowPackage.BackgroundImage = Nothing
        Me.Format_RowPackage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Format_RowPackage_Display, Me.Format_RowPackage_Arrangement, Me.Format_RowPackage_Font, Me.Format_RowPackage_Line, Me.Format_RowPackage_Pattern1, Me.Format_RowPackage_Pattern2, Me.Format_RowPackage_Width})
        Me.Format_RowPackage.Name = "Format_RowPackage"
        Me.Format_RowPackage.ShortcutKeyDisplayString = Nothing
        '
        'Format_RowPackage_Display
        '
        Me.Format_RowPackage_Display.AccessibleDescription = Nothing
        Me.Format_RowPackage_Display.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_RowPackage_Display, "Format_RowPackage_Display")
        Me.Format_RowPackage_Display.BackgroundImage = Nothing
        Me.Format_RowPackage_Display.Name = "Format_RowPackage_Display"
        Me.Format_RowPackage_Display.ShortcutKeyDisplayString = Nothing
        '
        'Format_RowPackage_Arrangement
        '
        Me.Format_RowPackage_Arrangement.AccessibleDescription = Nothing
        Me.Format_RowPackage_Arrangement.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_RowPackage_Arrangement, "Format_RowPackage_Arrangement")
        Me.Format_RowPackage_Arrangement.BackgroundImage = Nothing
        Me.Format_RowPackage_Arrangement.Name = "Format_RowPackage_Arrangement"
        Me.Format_RowPackage_Arrangement.ShortcutKeyDisplayString = Nothing
        '
        'Format_RowPackage_Font
        '
        Me.Format_RowPackage_Font.AccessibleDescription = Nothing
        Me.Format_RowPackage_Font.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_RowPackage_Font, "Format_RowPackage_Font")
        Me.Format_RowPackage_Font.BackgroundImage = Nothing
        Me.Format_RowPackage_Font.Name = "Format_RowPackage_Font"
        Me.Format_RowPackage_Font.ShortcutKeyDisplayString = Nothing
        '
        'Format_RowPackage_Line
        '
        Me.Format_RowPackage_Line.AccessibleDescription = Nothing
        Me.Format_RowPackage_Line.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_RowPackage_Line, "Format_RowPackage_Line")
        Me.Format_RowPackage_Line.BackgroundImage = Nothing
        Me.Format_RowPackage_Line.Name = "Format_RowPackage_Line"
        Me.Format_RowPackage_Line.ShortcutKeyDisplayString = Nothing
        '
        'Format_RowPackage_Pattern1
        '
        Me.Format_RowPackage_Pattern1.AccessibleDescription = Nothing
        Me.Format_RowPackage_Pattern1.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_RowPackage_Pattern1, "Format_RowPackage_Pattern1")
        Me.Format_RowPackage_Pattern1.BackgroundImage = Nothing
        Me.Format_RowPackage_Pattern1.Name = "Format_RowPackage_Pattern1"
        Me.Format_RowPackage_Pattern1.ShortcutKeyDisplayString = Nothing
        '
        'Format_RowPackage_Pattern2
        '
        Me.Format_RowPackage_Pattern2.AccessibleDescription = Nothing
        Me.Format_RowPackage_Pattern2.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_RowPackage_Pattern2, "Format_RowPackage_Pattern2")
        Me.Format_RowPackage_Pattern2.BackgroundImage = Nothing
        Me.Format_RowPackage_Pattern2.Name = "Format_RowPackage_Pattern2"
        Me.Format_RowPackage_Pattern2.ShortcutKeyDisplayString = Nothing
        '
        'Format_RowPackage_Width
        '
        Me.Format_RowPackage_Width.AccessibleDescription = Nothing
        Me.Format_RowPackage_Width.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_RowPackage_Width, "Format_RowPackage_Width")
        Me.Format_RowPackage_Width.BackgroundImage = Nothing
        Me.Format_RowPackage_Width.Name = "Format_RowPackage_Width"
        Me.Format_RowPackage_Width.ShortcutKeyDisplayString = Nothing
        '
        'Format_TotalPackage
        '
        Me.Format_TotalPackage.AccessibleDescription = Nothing
        Me.Format_TotalPackage.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_TotalPackage, "Format_TotalPackage")
        Me.Format_TotalPackage.BackgroundImage = Nothing
        Me.Format_TotalPackage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Format_TotalPackage_Display, Me.Format_TotalPackage_Arrangement, Me.Format_TotalPackage_Font, Me.Format_TotalPackage_Line, Me.Format_TotalPackage_Pattern1, Me.Format_TotalPackage_Pattern2, Me.Format_TotalPackage_Width})
        Me.Format_TotalPackage.Name = "Format_TotalPackage"
        Me.Format_TotalPackage.ShortcutKeyDisplayString = Nothing
        '
        'Format_TotalPackage_Display
        '
        Me.Format_TotalPackage_Display.AccessibleDescription = Nothing
        Me.Format_TotalPackage_Display.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_TotalPackage_Display, "Format_TotalPackage_Display")
        Me.Format_TotalPackage_Display.BackgroundImage = Nothing
        Me.Format_TotalPackage_Display.Name = "Format_TotalPackage_Display"
        Me.Format_TotalPackage_Display.ShortcutKeyDisplayString = Nothing
        '
        'Format_TotalPackage_Arrangement
        '
        Me.Format_TotalPackage_Arrangement.AccessibleDescription = Nothing
        Me.Format_TotalPackage_Arrangement.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_TotalPackage_Arrangement, "Format_TotalPackage_Arrangement")
        Me.Format_TotalPackage_Arrangement.BackgroundImage = Nothing
        Me.Format_TotalPackage_Arrangement.Name = "Format_TotalPackage_Arrangement"
        Me.Format_TotalPackage_Arrangement.ShortcutKeyDisplayString = Nothing
        '
        'Format_TotalPackage_Font
        '
        Me.Format_TotalPackage_Font.AccessibleDescription = Nothing
        Me.Format_TotalPackage_Font.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_TotalPackage_Font, "Format_TotalPackage_Font")
        Me.Format_TotalPackage_Font.BackgroundImage = Nothing
        Me.Format_TotalPackage_Font.Name = "Format_TotalPackage_Font"
        Me.Format_TotalPackage_Font.ShortcutKeyDisplayString = Nothing
        '
        'Format_TotalPackage_Line
        '
        Me.Format_TotalPackage_Line.AccessibleDescription = Nothing
        Me.Format_TotalPackage_Line.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_TotalPackage_Line, "Format_TotalPackage_Line")
        Me.Format_TotalPackage_Line.BackgroundImage = Nothing
        Me.Format_TotalPackage_Line.Name = "Format_TotalPackage_Line"
        Me.Format_TotalPackage_Line.ShortcutKeyDisplayString = Nothing
        '
        'Format_TotalPackage_Pattern1
        '
        Me.Format_TotalPackage_Pattern1.AccessibleDescription = Nothing
        Me.Format_TotalPackage_Pattern1.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_TotalPackage_Pattern1, "Format_TotalPackage_Pattern1")
        Me.Format_TotalPackage_Pattern1.BackgroundImage = Nothing
        Me.Format_TotalPackage_Pattern1.Name = "Format_TotalPackage_Pattern1"
        Me.Format_TotalPackage_Pattern1.ShortcutKeyDisplayString = Nothing
        '
        'Format_TotalPackage_Pattern2
        '
        Me.Format_TotalPackage_Pattern2.AccessibleDescription = Nothing
        Me.Format_TotalPackage_Pattern2.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_TotalPackage_Pattern2, "Format_TotalPackage_Pattern2")
        Me.Format_TotalPackage_Pattern2.BackgroundImage = Nothing
        Me.Format_TotalPackage_Pattern2.Name = "Format_TotalPackage_Pattern2"
        Me.Format_TotalPackage_Pattern2.ShortcutKeyDisplayString = Nothing
        '
        'Format_TotalPackage_Width
        '
        Me.Format_TotalPackage_Width.AccessibleDescription = Nothing
        Me.Format_TotalPackage_Width.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_TotalPackage_Width, "Format_TotalPackage_Width")
        Me.Format_TotalPackage_Width.BackgroundImage = Nothing
        Me.Format_TotalPackage_Width.Name = "Format_TotalPackage_Width"
        Me.Format_TotalPackage_Width.ShortcutKeyDisplayString = Nothing
        '
        'Format_StripSeparator2
        '
        Me.Format_StripSeparator2.AccessibleDescription = Nothing
        Me.Format_StripSeparator2.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_StripSeparator2, "Format_StripSeparator2")
        Me.Format_StripSeparator2.Name = "Format_StripSeparator2"
        '
        'Format_SumTotal
        '
        Me.Format_SumTotal.AccessibleDescription = Nothing
        Me.Format_SumTotal.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_SumTotal, "Format_SumTotal")
        Me.Format_SumTotal.BackgroundImage = Nothing
        Me.Format_SumTotal.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Format_SumTotal_Display, Me.Format_SumTotal_Arrangement, Me.Format_SumTotal_Font, Me.Format_SumTotal_Line, Me.Format_SumTotal_Pattern, Me.Format_SumTotal_Width})
        Me.Format_SumTotal.Name = "Format_SumTotal"
        Me.Format_SumTotal.ShortcutKeyDisplayString = Nothing
        '
        'Format_SumTotal_Display
        '
        Me.Format_SumTotal_Display.AccessibleDescription = Nothing
        Me.Format_SumTotal_Display.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_SumTotal_Display, "Format_SumTotal_Display")
        Me.Format_SumTotal_Display.BackgroundImage = Nothing
        Me.Format_SumTotal_Display.Name = "Format_SumTotal_Display"
        Me.Format_SumTotal_Display.ShortcutKeyDisplayString = Nothing
        '
        'Format_SumTotal_Arrangement
        '
        Me.Format_SumTotal_Arrangement.AccessibleDescription = Nothing
        Me.Format_SumTotal_Arrangement.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_SumTotal_Arrangement, "Format_SumTotal_Arrangement")
        Me.Format_SumTotal_Arrangement.BackgroundImage = Nothing
        Me.Format_SumTotal_Arrangement.Name = "Format_SumTotal_Arrangement"
        Me.Format_SumTotal_Arrangement.ShortcutKeyDisplayString = Nothing
        '
        'Format_SumTotal_Font
        '
        Me.Format_SumTotal_Font.AccessibleDescription = Nothing
        Me.Format_SumTotal_Font.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_SumTotal_Font, "Format_SumTotal_Font")
        Me.Format_SumTotal_Font.BackgroundImage = Nothing
        Me.Format_SumTotal_Font.Name = "Format_SumTotal_Font"
        Me.Format_SumTotal_Font.ShortcutKeyDisplayString = Nothing
        '
        'Format_SumTotal_Line
        '
        Me.Format_SumTotal_Line.AccessibleDescription = Nothing
        Me.Format_SumTotal_Line.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_SumTotal_Line, "Format_SumTotal_Line")
        Me.Format_SumTotal_Line.BackgroundImage = Nothing
        Me.Format_SumTotal_Line.Name = "Format_SumTotal_Line"
        Me.Format_SumTotal_Line.ShortcutKeyDisplayString = Nothing
        '
        'Format_SumTotal_Pattern
        '
        Me.Format_SumTotal_Pattern.AccessibleDescription = Nothing
        Me.Format_SumTotal_Pattern.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_SumTotal_Pattern, "Format_SumTotal_Pattern")
        Me.Format_SumTotal_Pattern.BackgroundImage = Nothing
        Me.Format_SumTotal_Pattern.Name = "Format_SumTotal_Pattern"
        Me.Format_SumTotal_Pattern.ShortcutKeyDisplayString = Nothing
        '
        'Format_SumTotal_Width
        '
        Me.Format_SumTotal_Width.AccessibleDescription = Nothing
        Me.Format_SumTotal_Width.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_SumTotal_Width, "Format_SumTotal_Width")
        Me.Format_SumTotal_Width.BackgroundImage = Nothing
        Me.Format_SumTotal_Width.Name = "Format_SumTotal_Width"
        Me.Format_SumTotal_Width.ShortcutKeyDisplayString = Nothing
        '
        'Format_GSumTotal
        '
        Me.Format_GSumTotal.AccessibleDescription = Nothing
        Me.Format_GSumTotal.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_GSumTotal, "Format_GSumTotal")
        Me.Format_GSumTotal.BackgroundImage = Nothing
        Me.Format_GSumTotal.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Format_GSumTotal_Display, Me.Format_GSumTotal_Arrangement, Me.Format_GSumTotal_Font, Me.Format_GSumTotal_Line, Me.Format_GSumTotal_Pattern, Me.Format_GSumTotal_Width})
        Me.Format_GSumTotal.Name = "Format_GSumTotal"
        Me.Format_GSumTotal.ShortcutKeyDisplayString = Nothing
        '
        'Format_GSumTotal_Display
        '
        Me.Format_GSumTotal_Display.AccessibleDescription = Nothing
        Me.Format_GSumTotal_Display.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_GSumTotal_Display, "Format_GSumTotal_Display")
        Me.Format_GSumTotal_Display.BackgroundImage = Nothing
        Me.Format_GSumTotal_Display.Name = "Format_GSumTotal_Display"
        Me.Format_GSumTotal_Display.ShortcutKeyDisplayString = Nothing
        '
        'Format_GSumTotal_Arrangement
        '
        Me.Format_GSumTotal_Arrangement.AccessibleDescription = Nothing
        Me.Format_GSumTotal_Arrangement.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_GSumTotal_Arrangement, "Format_GSumTotal_Arrangement")
        Me.Format_GSumTotal_Arrangement.BackgroundImage = Nothing
        Me.Format_GSumTotal_Arrangement.Name = "Format_GSumTotal_Arrangement"
        Me.Format_GSumTotal_Arrangement.ShortcutKeyDisplayString = Nothing
        '
        'Format_GSumTotal_Font
        '
        Me.Format_GSumTotal_Font.AccessibleDescription = Nothing
        Me.Format_GSumTotal_Font.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_GSumTotal_Font, "Format_GSumTotal_Font")
        Me.Format_GSumTotal_Font.BackgroundImage = Nothing
        Me.Format_GSumTotal_Font.Name = "Format_GSumTotal_Font"
        Me.Format_GSumTotal_Font.ShortcutKeyDisplayString = Nothing
        '
        'Format_GSumTotal_Line
        '
        Me.Format_GSumTotal_Line.AccessibleDescription = Nothing
        Me.Format_GSumTotal_Line.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_GSumTotal_Line, "Format_GSumTotal_Line")
        Me.Format_GSumTotal_Line.BackgroundImage = Nothing
        Me.Format_GSumTotal_Line.Name = "Format_GSumTotal_Line"
        Me.Format_GSumTotal_Line.ShortcutKeyDisplayString = Nothing
        '
        'Format_GSumTotal_Pattern
        '
        Me.Format_GSumTotal_Pattern.AccessibleDescription = Nothing
        Me.Format_GSumTotal_Pattern.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_GSumTotal_Pattern, "Format_GSumTotal_Pattern")
        Me.Format_GSumTotal_Pattern.BackgroundImage = Nothing
        Me.Format_GSumTotal_Pattern.Name = "Format_GSumTotal_Pattern"
        Me.Format_GSumTotal_Pattern.ShortcutKeyDisplayString = Nothing
        '
        'Format_GSumTotal_Width
        '
        Me.Format_GSumTotal_Width.AccessibleDescription = Nothing
        Me.Format_GSumTotal_Width.AccessibleName = Nothing
        resources.ApplyResources(Me.Format_GSumTotal_Width, "Format_GSumTotal_Width")
        Me.Format_GSumTotal_Width.BackgroundImage = Nothing
        Me.Format_GSumTotal_Width.Name = "Format_GSumTotal_Width"
        Me.Format_GSumTotal_Width.ShortcutKeyDisplayString = Nothing
        '
        'DisplayMenu
        '
        Me.DisplayMenu.AccessibleDescription = Nothing
        Me.DisplayMenu.AccessibleName = Nothing
        resources.ApplyResources(Me.DisplayMenu, "DisplayMenu")
        Me.DisplayMenu.BackgroundImage = Nothing
        Me.DisplayMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Display_ToolBar, Me.Display_StatusBar, Me.Display_ToolStripSeparator1, Me.Display_ItemList, Me.Display_Property, Me.Display_OtherWindow, Me.Display_ToolStripSeparator2, Me.Display_Color, Me.Display_DetailedMode})
        Me.DisplayMenu.Name = "DisplayMenu"
        Me.DisplayMenu.ShortcutKeyDisplayString = Nothing
        '
        'Display_ToolBar
        '
        Me.Display_ToolBar.AccessibleDescription = Nothing
        Me.Display_ToolBar.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_ToolBar, "Display_ToolBar")
        Me.Display_ToolBar.BackgroundImage = Nothing
        Me.Display_ToolBar.Name = "Display_ToolBar"
        Me.Display_ToolBar.ShortcutKeyDisplayString = Nothing
        '
        'Display_StatusBar
        '
        Me.Display_StatusBar.AccessibleDescription = Nothing
        Me.Display_StatusBar.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_StatusBar, "Display_StatusBar")
        Me.Display_StatusBar.BackgroundImage = Nothing
        Me.Display_StatusBar.Name = "Display_StatusBar"
        Me.Display_StatusBar.ShortcutKeyDisplayString = Nothing
        '
        'Display_ToolStripSeparator1
        '
        Me.Display_ToolStripSeparator1.AccessibleDescription = Nothing
        Me.Display_ToolStripSeparator1.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_ToolStripSeparator1, "Display_ToolStripSeparator1")
        Me.Display_ToolStripSeparator1.Name = "Display_ToolStripSeparator1"
        '
        'Display_ItemList
        '
        Me.Display_ItemList.AccessibleDescription = Nothing
        Me.Display_ItemList.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_ItemList, "Display_ItemList")
        Me.Display_ItemList.BackgroundImage = Nothing
        Me.Display_ItemList.Name = "Display_ItemList"
        Me.Display_ItemList.ShortcutKeyDisplayString = Nothing
        '
        'Display_Property
        '
        Me.Display_Property.AccessibleDescription = Nothing
        Me.Display_Property.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_Property, "Display_Property")
        Me.Display_Property.BackgroundImage = Nothing
        Me.Display_Property.Name = "Display_Property"
        Me.Display_Property.ShortcutKeyDisplayString = Nothing
        '
        'Display_OtherWindow
        '
        Me.Display_OtherWindow.AccessibleDescription = Nothing
        Me.Display_OtherWindow.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_OtherWindow, "Display_OtherWindow")
        Me.Display_OtherWindow.BackgroundImage = Nothing
        Me.Display_OtherWindow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Display_Condition, Me.Display_Filter, Me.Display_SortTotal, Me.Display_DrillPattern, Me.Display_PDFSetting, Me.Display_ExeResult})
        Me.Display_OtherWindow.Name = "Display_OtherWindow"
        Me.Display_OtherWindow.ShortcutKeyDisplayString = Nothing
        '
        'Display_Condition
        '
        Me.Display_Condition.AccessibleDescription = Nothing
        Me.Display_Condition.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_Condition, "Display_Condition")
        Me.Display_Condition.BackgroundImage = Nothing
        Me.Display_Condition.Name = "Display_Condition"
        Me.Display_Condition.ShortcutKeyDisplayString = Nothing
        '
        'Display_Filter
        '
        Me.Display_Filter.AccessibleDescription = Nothing
        Me.Display_Filter.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_Filter, "Display_Filter")
        Me.Display_Filter.BackgroundImage = Nothing
        Me.Display_Filter.Name = "Display_Filter"
        Me.Display_Filter.ShortcutKeyDisplayString = Nothing
        '
        'Display_SortTotal
        '
        Me.Display_SortTotal.AccessibleDescription = Nothing
        Me.Display_SortTotal.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_SortTotal, "Display_SortTotal")
        Me.Display_SortTotal.BackgroundImage = Nothing
        Me.Display_SortTotal.Name = "Display_SortTotal"
        Me.Display_SortTotal.ShortcutKeyDisplayString = Nothing
        '
        'Display_DrillPattern
        '
        Me.Display_DrillPattern.AccessibleDescription = Nothing
        Me.Display_DrillPattern.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_DrillPattern, "Display_DrillPattern")
        Me.Display_DrillPattern.BackgroundImage = Nothing
        Me.Display_DrillPattern.Name = "Display_DrillPattern"
        Me.Display_DrillPattern.ShortcutKeyDisplayString = Nothing
        '
        'Display_PDFSetting
        '
        Me.Display_PDFSetting.AccessibleDescription = Nothing
        Me.Display_PDFSetting.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_PDFSetting, "Display_PDFSetting")
        Me.Display_PDFSetting.BackgroundImage = Nothing
        Me.Display_PDFSetting.Name = "Display_PDFSetting"
        Me.Display_PDFSetting.ShortcutKeyDisplayString = Nothing
        '
        'Display_ExeResult
        '
        Me.Display_ExeResult.AccessibleDescription = Nothing
        Me.Display_ExeResult.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_ExeResult, "Display_ExeResult")
        Me.Display_ExeResult.BackgroundImage = Nothing
        Me.Display_ExeResult.Name = "Display_ExeResult"
        Me.Display_ExeResult.ShortcutKeyDisplayString = Nothing
        '
        'Display_ToolStripSeparator2
        '
        Me.Display_ToolStripSeparator2.AccessibleDescription = Nothing
        Me.Display_ToolStripSeparator2.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_ToolStripSeparator2, "Display_ToolStripSeparator2")
        Me.Display_ToolStripSeparator2.Name = "Display_ToolStripSeparator2"
        '
        'Display_Color
        '
        Me.Display_Color.AccessibleDescription = Nothing
        Me.Display_Color.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_Color, "Display_Color")
        Me.Display_Color.BackgroundImage = Nothing
        Me.Display_Color.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Display_Color1, Me.Display_Color2, Me.Display_Color_Non})
        Me.Display_Color.Name = "Display_Color"
        Me.Display_Color.ShortcutKeyDisplayString = Nothing
        '
        'Display_Color1
        '
        Me.Display_Color1.AccessibleDescription = Nothing
        Me.Display_Color1.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_Color1, "Display_Color1")
        Me.Display_Color1.BackgroundImage = Nothing
        Me.Display_Color1.Name = "Display_Color1"
        Me.Display_Color1.ShortcutKeyDisplayString = Nothing
        '
        'Display_Color2
        '
        Me.Display_Color2.AccessibleDescription = Nothing
        Me.Display_Color2.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_Color2, "Display_Color2")
        Me.Display_Color2.BackgroundImage = Nothing
        Me.Display_Color2.Name = "Display_Color2"
        Me.Display_Color2.ShortcutKeyDisplayString = Nothing
        '
        'Display_Color_Non
        '
        Me.Display_Color_Non.AccessibleDescription = Nothing
        Me.Display_Color_Non.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_Color_Non, "Display_Color_Non")
        Me.Display_Color_Non.BackgroundImage = Nothing
        Me.Display_Color_Non.Name = "Display_Color_Non"
        Me.Display_Color_Non.ShortcutKeyDisplayString = Nothing
        '
        'Display_DetailedMode
        '
        Me.Display_DetailedMode.AccessibleDescription = Nothing
        Me.Display_DetailedMode.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_DetailedMode, "Display_DetailedMode")
        Me.Display_DetailedMode.BackgroundImage = Nothing
        Me.Display_DetailedMode.Name = "Display_DetailedMode"
        Me.Display_DetailedMode.ShortcutKeyDisplayString = Nothing
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AccessibleDescription = Nothing
        Me.StatusStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.BackgroundImage = Nothing
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Status_DropDown_Color, Me.Status_TabCount, Me.Status_Layout, Me.Status_Profile})
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'Status_DropDown_Color
        '
        Me.Status_DropDown_Color.AccessibleDescription = Nothing
        Me.Status_DropDown_Color.AccessibleName = Nothing
        resources.ApplyResources(Me.Status_DropDown_Color, "Status_DropDown_Color")
        Me.Status_DropDown_Color.BackColor = System.Drawing.SystemColors.Control
        Me.Status_DropDown_Color.BackgroundImage = Nothing
        Me.Status_DropDown_Color.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Status_DropDown_Color.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Status_MenuItem_Color1, Me.Status_MenuItem_Color2, Me.Status_MenuItem_Color_non})
        Me.Status_DropDown_Color.Name = "Status_DropDown_Color"
        '
        'Status_MenuItem_Color1
        '
        Me.Status_MenuItem_Color1.AccessibleDescription = Nothing
        Me.Status_MenuItem_Color1.AccessibleName = Nothing
        resources.ApplyResources(Me.Status_MenuItem_Color1, "Status_MenuItem_Color1")
        Me.Status_MenuItem_Color1.BackgroundImage = Nothing
        Me.Status_MenuItem_Color1.Name = "Status_MenuItem_Color1"
        Me.Status_MenuItem_Color1.ShortcutKeyDisplayString = Nothing
        '
        'Status_MenuItem_Color2
        '
        Me.Status_MenuItem_Color2.AccessibleDescription = Nothing
        Me.Status_MenuItem_Color2.AccessibleName = Nothing
        resources.ApplyResources(Me.Status_MenuItem_Color2, "Status_MenuItem_Color2")
        Me.Status_MenuItem_Color2.BackgroundImage = Nothing
        Me.Status_MenuItem_Color2.Name = "Status_MenuItem_Color2"
        Me.Status_MenuItem_Color2.ShortcutKeyDisplayString = Nothing
        '
        'Status_MenuItem_Color_non
        '
        Me.Status_MenuItem_Color_non.AccessibleDescription = Nothing
        Me.Status_MenuItem_Color_non.AccessibleName = Nothing
        resources.ApplyResources(Me.Status_MenuItem_Color_non, "Status_MenuItem_Color_non")
        Me.Status_MenuItem_Color_non.BackgroundImage = Nothing
        Me.Status_MenuItem_Color_non.Name = "Status_MenuItem_Color_non"
        Me.Status_MenuItem_Color_non.ShortcutKeyDisplayString = Nothing
        '
        'Status_TabCount
        '
        Me.Status_TabCount.AccessibleDescription = Nothing
        Me.Status_TabCount.AccessibleName = Nothing
        resources.ApplyResources(Me.Status_TabCount, "Status_TabCount")
        Me.Status_TabCount.BackColor = System.Drawing.SystemColors.Control
        Me.Status_TabCount.BackgroundImage = Nothing
        Me.Status_TabCount.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.Status_TabCount.Name = "Status_TabCount"
        '
        'Status_Layout
        '
        Me.Status_Layout.AccessibleDescription = Nothing
        Me.Status_Layout.AccessibleName = Nothing
        resources.ApplyResources(Me.Status_Layout, "Status_Layout")
        Me.Status_Layout.BackColor = System.Drawing.SystemColors.Control
        Me.Status_Layout.BackgroundImage = Nothing
        Me.Status_Layout.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.Status_Layout.Name = "Status_Layout"
        Me.Status_Layout.Spring = True
        '
        'Status_Profile
        '
        Me.Status_Profile.AccessibleDescription = Nothing
        Me.Status_Profile.AccessibleName = Nothing
        resources.ApplyResources(Me.Status_Profile, "Status_Profile")
        Me.Status_Profile.AutoToolTip = True
        Me.Status_Profile.BackColor = System.Drawing.SystemColors.Control
        Me.Status_Profile.BackgroundImage = Nothing
        Me.Status_Profile.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.Status_Profile.Name = "Status_Profile"
        '
        'ContextStrip_Tab
        '
        Me.ContextStrip_Tab.AccessibleDescription = Nothing
        Me.ContextStrip_Tab.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Tab, "ContextStrip_Tab")
        Me.ContextStrip_Tab.BackgroundImage = Nothing
        Me.ContextStrip_Tab.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Context_Tab_Close, Me.Context_Tab_Foward, Me.Context_Tab_Back})
        Me.ContextStrip_Tab.Name = "ContextStrip_Tab"
        Me.ContextStrip_Tab.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'Context_Tab_Close
        '
        Me.Context_Tab_Close.AccessibleDescription = Nothing
        Me.Context_Tab_Close.AccessibleName = Nothing
        resources.ApplyResources(Me.Context_Tab_Close, "Context_Tab_Close")
        Me.Context_Tab_Close.BackgroundImage = Nothing
        Me.Context_Tab_Close.Name = "Context_Tab_Close"
        Me.Context_Tab_Close.ShortcutKeyDisplayString = Nothing
        '
        'Context_Tab_Foward
        '
        Me.Context_Tab_Foward.AccessibleDescription = Nothing
        Me.Context_Tab_Foward.AccessibleName = Nothing
        resources.ApplyResources(Me.Context_Tab_Foward, "Context_Tab_Foward")
        Me.Context_Tab_Foward.BackgroundImage = Nothing
        Me.Context_Tab_Foward.Name = "Context_Tab_Foward"
        Me.Context_Tab_Foward.ShortcutKeyDisplayString = Nothing
        '
        'Context_Tab_Back
        '
        Me.Context_Tab_Back.AccessibleDescription = Nothing
        Me.Context_Tab_Back.AccessibleName = Nothing
        resources.ApplyResources(Me.Context_Tab_Back, "Context_Tab_Back")
        Me.Context_Tab_Back.BackgroundImage = Nothing
        Me.Context_Tab_Back.Name = "Context_Tab_Back"
        Me.Context_Tab_Back.ShortcutKeyDisplayString = Nothing
        '
        'LayoutDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.DoubleBuffered = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LayoutDialog"
        Me.ShowInTaskbar = False
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel_Bottom.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ContextStrip_Tab.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
