<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ServerListDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ServerListDialog))
        Me.Column_Port = New System.Windows.Forms.ColumnHeader()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Column_Connection = New System.Windows.Forms.ColumnHeader()
        Me.Column_Server = New System.Windows.Forms.ColumnHeader()
        Me.Column_Context = New System.Windows.Forms.ColumnHeader()
        Me.Column_Proxy = New System.Windows.Forms.ColumnHeader()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenu_Del = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenu_Separator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextMenu_Up = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenu_Down = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel_Buttom = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button_Close = New System.Windows.Forms.Button()
        Me.Button_Clear = New System.Windows.Forms.Button()
        Me.Button_Del = New System.Windows.Forms.Button()
        Me.Button_Update = New System.Windows.Forms.Button()
        Me.Button_Add = New System.Windows.Forms.Button()
        Me.CheckBox_Proxy = New System.Windows.Forms.CheckBox()
        Me.Label_Context = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox_Context = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox_Port = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox_Server = New System.Windows.Forms.TextBox()
        Me.TextBox_Name = New System.Windows.Forms.TextBox()
        Me.Panel_Top = New System.Windows.Forms.Panel()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel_Buttom.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel_Top.SuspendLayout()
        Me.SuspendLayout()
        '
        'Column_Port
        '
        resources.ApplyResources(Me.Column_Port, "Column_Port")
        '
        'ListView1
        '
        Me.ListView1.AccessibleDescription = Nothing
        Me.ListView1.AccessibleName = Nothing
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.BackColor = System.Drawing.SystemColors.Window
        Me.ListView1.BackgroundImage = Nothing
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Column_Connection, Me.Column_Server, Me.Column_Port, Me.Column_Context, Me.Column_Proxy})
        Me.ListView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListView1.Font = Nothing
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView1.HideSelection = False
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'Column_Connection
        '
        resources.ApplyResources(Me.Column_Connection, "Column_Connection")
        '
        'Column_Server
        '
        resources.ApplyResources(Me.Column_Server, "Column_Server")
        '
        'Column_Context
        '
        resources.ApplyResources(Me.Column_Context, "Column_Context")
        '
        'Column_Proxy
        '
        resources.ApplyResources(Me.Column_Proxy, "Column_Proxy")
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.AccessibleDescription = Nothing
        Me.ContextMenuStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        Me.ContextMenuStrip1.BackgroundImage = Nothing
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextMenu_Del, Me.ContextMenu_Separator1, Me.ContextMenu_Up, Me.ContextMenu_Down})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ContextMenu_Del
        '
        Me.ContextMenu_Del.AccessibleDescription = Nothing
        Me.ContextMenu_Del.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Del, "ContextMenu_Del")
        Me.ContextMenu_Del.BackgroundImage = Nothing
        Me.ContextMenu_Del.Name = "ContextMenu_Del"
        Me.ContextMenu_Del.ShortcutKeyDisplayString = Nothing
        '
        'ContextMenu_Separator1
        '
        Me.ContextMenu_Separator1.AccessibleDescription = Nothing
        Me.ContextMenu_Separator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Separator1, "ContextMenu_Separator1")
        Me.ContextMenu_Separator1.Name = "ContextMenu_Separator1"
        '
        'ContextMenu_Up
        '
        Me.ContextMenu_Up.AccessibleDescription = Nothing
        Me.ContextMenu_Up.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Up, "ContextMenu_Up")
        Me.ContextMenu_Up.BackgroundImage = Nothing
        Me.ContextMenu_Up.Name = "ContextMenu_Up"
        Me.ContextMenu_Up.ShortcutKeyDisplayString = Nothing
        '
        'ContextMenu_Down
        '
        Me.ContextMenu_Down.AccessibleDescription = Nothing
        Me.ContextMenu_Down.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Down, "ContextMenu_Down")
        Me.ContextMenu_Down.BackgroundImage = Nothing
        Me.ContextMenu_Down.Name = "ContextMenu_Down"
        Me.ContextMenu_Down.ShortcutKeyDisplayString = Nothing
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Server.gif")
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AccessibleDescription = Nothing
        Me.TableLayoutPanel1.AccessibleName = Nothing
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.BackgroundImage = Nothing
        Me.TableLayoutPanel1.Controls.Add(Me.Panel_Buttom, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel_Top, 0, 0)
        Me.TableLayoutPanel1.Font = Nothing
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'Panel_Buttom
        '
        Me.Panel_Buttom.AccessibleDescription = Nothing
        Me.Panel_Buttom.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel_Buttom, "Panel_Buttom")
        Me.Panel_Buttom.BackgroundImage = Nothing
        Me.Panel_Buttom.Controls.Add(Me.GroupBox1)
        Me.Panel_Buttom.Font = Nothing
        Me.Panel_Buttom.Name = "Panel_Buttom"
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleDescription = Nothing
        Me.GroupBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.BackgroundImage = Nothing
        Me.GroupBox1.Controls.Add(Me.Button_Close)
        Me.GroupBox1.Controls.Add(Me.Button_Clear)
        Me.GroupBox1.Controls.Add(Me.Button_Del)
        Me.GroupBox1.Controls.Add(Me.Button_Update)
        Me.GroupBox1.Controls.Add(Me.Button_Add)
        Me.GroupBox1.Controls.Add(Me.CheckBox_Proxy)
        Me.GroupBox1.Controls.Add(Me.Label_Context)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TextBox_Context)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TextBox_Port)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TextBox_Server)
        Me.GroupBox1.Controls.Add(Me.TextBox_Name)
        Me.GroupBox1.Font = Nothing
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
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
        'Button_Clear
        '
        Me.Button_Clear.AccessibleDescription = Nothing
        Me.Button_Clear.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Clear, "Button_Clear")
        Me.Button_Clear.BackgroundImage = Nothing
        Me.Button_Clear.Font = Nothing
        Me.Button_Clear.Name = "Button_Clear"
        Me.Button_Clear.UseVisualStyleBackColor = True
        '
        'Button_Del
        '
        Me.Button_Del.AccessibleDescription = Nothing
        Me.Button_Del.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Del, "Button_Del")
        Me.Button_Del.BackgroundImage = Nothing
        Me.Button_Del.Font = Nothing
        Me.Button_Del.Name = "Button_Del"
        Me.Button_Del.UseVisualStyleBackColor = True
        '
        'Button_Update
        '
        Me.Button_Update.AccessibleDescription = Nothing
        Me.Button_Update.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Update, "Button_Update")
        Me.Button_Update.BackgroundImage = Nothing
        Me.Button_Update.Font = Nothing
        Me.Button_Update.Name = "Button_Update"
        Me.Button_Update.UseVisualStyleBackColor = True
        '
        'Button_Add
        '
        Me.Button_Add.AccessibleDescription = Nothing
        Me.Button_Add.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Add, "Button_Add")
        Me.Button_Add.BackgroundImage = Nothing
        Me.Button_Add.Font = Nothing
        Me.Button_Add.Name = "Button_Add"
        Me.Button_Add.UseVisualStyleBackColor = True
        '
        'CheckBox_Proxy
        '
        Me.CheckBox_Proxy.AccessibleDescription = Nothing
        Me.CheckBox_Proxy.AccessibleName = Nothing
        resources.ApplyResources(Me.CheckBox_Proxy, "CheckBox_Proxy")
        Me.CheckBox_Proxy.BackgroundImage = Nothing
        Me.CheckBox_Proxy.Font = Nothing
        Me.CheckBox_Proxy.Name = "CheckBox_Proxy"
        Me.CheckBox_Proxy.UseVisualStyleBackColor = True
        '
        'Label_Context
        '
        Me.Label_Context.AccessibleDescription = Nothing
        Me.Label_Context.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_Context, "Label_Context")
        Me.Label_Context.Font = Nothing
        Me.Label_Context.Name = "Label_Context"
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'TextBox_Context
        '
        Me.TextBox_Context.AccessibleDescription = Nothing
        Me.TextBox_Context.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Context, "TextBox_Context")
        Me.TextBox_Context.BackgroundImage = Nothing
        Me.TextBox_Context.Font = Nothing
        Me.TextBox_Context.Name = "TextBox_Context"
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
        '
        'TextBox_Port
        '
        Me.TextBox_Port.AccessibleDescription = Nothing
        Me.TextBox_Port.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Port, "TextBox_Port")
        Me.TextBox_Port.BackgroundImage = Nothing
        Me.TextBox_Port.Font = Nothing
        Me.TextBox_Port.Name = "TextBox_Port"
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'TextBox_Server
        '
        Me.TextBox_Server.AccessibleDescription = Nothing
        Me.TextBox_Server.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Server, "TextBox_Server")
        Me.TextBox_Server.BackgroundImage = Nothing
        Me.TextBox_Server.Font = Nothing
        Me.TextBox_Server.Name = "TextBox_Server"
        '
        'TextBox_Name
        '
        Me.TextBox_Name.AccessibleDescription = Nothing
        Me.TextBox_Name.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Name, "TextBox_Name")
        Me.TextBox_Name.BackgroundImage = Nothing
        Me.TextBox_Name.Font = Nothing
        Me.TextBox_Name.Name = "TextBox_Name"
        '
        'Panel_Top
        '
        Me.Panel_Top.AccessibleDescription = Nothing
        Me.Panel_Top.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel_Top, "Panel_Top")
        Me.Panel_Top.BackgroundImage = Nothing
        Me.Panel_Top.Controls.Add(Me.ListView1)
        Me.Panel_Top.Font = Nothing
        Me.Panel_Top.Name = "Panel_Top"
        '
        'ServerListDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Button_Close
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ServerListDialog"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel_Buttom.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel_Top.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Column_Port As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Column_Connection As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column_Server As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column_Context As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenu_Del As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextMenu_Up As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu_Down As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Column_Proxy As System.Windows.Forms.ColumnHeader
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel_Buttom As System.Windows.Forms.Panel
    Friend WithEvents Label_Context As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox_Context As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Port As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Server As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Name As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox_Proxy As System.Windows.Forms.CheckBox
    Friend WithEvents Panel_Top As System.Windows.Forms.Panel
    Friend WithEvents Button_Add As System.Windows.Forms.Button
    Friend WithEvents Button_Update As System.Windows.Forms.Button
    Friend WithEvents Button_Del As System.Windows.Forms.Button
    Friend WithEvents Button_Clear As System.Windows.Forms.Button
    Friend WithEvents Button_Close As System.Windows.Forms.Button


End Class
