<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchPatternListDialog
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

    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchPatternListDialog))
        Me.Button_Close = New System.Windows.Forms.Button()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Button_Select = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenu_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenu_Del = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button_Update = New System.Windows.Forms.Button()
        Me.TextBox_Data2 = New System.Windows.Forms.TextBox()
        Me.TextBox_Data1 = New System.Windows.Forms.TextBox()
        Me.ComboBox_Ope = New System.Windows.Forms.ComboBox()
        Me.TextBox_ItemName = New System.Windows.Forms.TextBox()
        Me.TextBox_Title = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.RadioButton_Public = New System.Windows.Forms.RadioButton()
        Me.RadioButton_User = New System.Windows.Forms.RadioButton()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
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
        'TreeView1
        '
        Me.TreeView1.AccessibleDescription = Nothing
        Me.TreeView1.AccessibleName = Nothing
        resources.ApplyResources(Me.TreeView1, "TreeView1")
        Me.TreeView1.BackgroundImage = Nothing
        Me.TreeView1.Font = Nothing
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.ShowLines = False
        Me.TreeView1.ShowPlusMinus = False
        Me.TreeView1.ShowRootLines = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "point.gif")
        Me.ImageList1.Images.SetKeyName(1, "pointCheck.gif")
        '
        'Button_Select
        '
        Me.Button_Select.AccessibleDescription = Nothing
        Me.Button_Select.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Select, "Button_Select")
        Me.Button_Select.BackgroundImage = Nothing
        Me.Button_Select.Font = Nothing
        Me.Button_Select.Name = "Button_Select"
        Me.Button_Select.UseVisualStyleBackColor = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.AccessibleDescription = Nothing
        Me.ContextMenuStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        Me.ContextMenuStrip1.BackgroundImage = Nothing
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextMenu_Copy, Me.ContextMenu_Del})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ContextMenu_Copy
        '
        Me.ContextMenu_Copy.AccessibleDescription = Nothing
        Me.ContextMenu_Copy.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Copy, "ContextMenu_Copy")
        Me.ContextMenu_Copy.BackgroundImage = Nothing
        Me.ContextMenu_Copy.Name = "ContextMenu_Copy"
        Me.ContextMenu_Copy.ShortcutKeyDisplayString = Nothing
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
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AccessibleDescription = Nothing
        Me.TableLayoutPanel1.AccessibleName = Nothing
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.BackgroundImage = Nothing
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanel1.Font = Nothing
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleDescription = Nothing
        Me.GroupBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.BackgroundImage = Nothing
        Me.GroupBox1.Controls.Add(Me.Button_Update)
        Me.GroupBox1.Controls.Add(Me.TextBox_Data2)
        Me.GroupBox1.Controls.Add(Me.TextBox_Data1)
        Me.GroupBox1.Controls.Add(Me.ComboBox_Ope)
        Me.GroupBox1.Controls.Add(Me.TextBox_ItemName)
        Me.GroupBox1.Controls.Add(Me.TextBox_Title)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Font = Nothing
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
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
        'TextBox_Data2
        '
        Me.TextBox_Data2.AccessibleDescription = Nothing
        Me.TextBox_Data2.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Data2, "TextBox_Data2")
        Me.TextBox_Data2.BackgroundImage = Nothing
        Me.TextBox_Data2.Font = Nothing
        Me.TextBox_Data2.Name = "TextBox_Data2"
        '
        'TextBox_Data1
        '
        Me.TextBox_Data1.AccessibleDescription = Nothing
        Me.TextBox_Data1.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Data1, "TextBox_Data1")
        Me.TextBox_Data1.BackgroundImage = Nothing
        Me.TextBox_Data1.Font = Nothing
        Me.TextBox_Data1.Name = "TextBox_Data1"
        '
        'ComboBox_Ope
        '
        Me.ComboBox_Ope.AccessibleDescription = Nothing
        Me.ComboBox_Ope.AccessibleName = Nothing
        resources.ApplyResources(Me.ComboBox_Ope, "ComboBox_Ope")
        Me.ComboBox_Ope.BackgroundImage = Nothing
        Me.ComboBox_Ope.Font = Nothing
        Me.ComboBox_Ope.FormattingEnabled = True
        Me.ComboBox_Ope.Name = "ComboBox_Ope"
        '
        'TextBox_ItemName
        '
        Me.TextBox_ItemName.AccessibleDescription = Nothing
        Me.TextBox_ItemName.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_ItemName, "TextBox_ItemName")
        Me.TextBox_ItemName.BackgroundImage = Nothing
        Me.TextBox_ItemName.Font = Nothing
        Me.TextBox_ItemName.Name = "TextBox_ItemName"
        '
        'TextBox_Title
        '
        Me.TextBox_Title.AccessibleDescription = Nothing
        Me.TextBox_Title.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Title, "TextBox_Title")
        Me.TextBox_Title.BackgroundImage = Nothing
        Me.TextBox_Title.Font = Nothing
        Me.TextBox_Title.Name = "TextBox_Title"
        '
        'Label5
        '
        Me.Label5.AccessibleDescription = Nothing
        Me.Label5.AccessibleName = Nothing
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Font = Nothing
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Font = Nothing
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'Panel1
        '
        Me.Panel1.AccessibleDescription = Nothing
        Me.Panel1.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackgroundImage = Nothing
        Me.Panel1.Controls.Add(Me.RadioButton_Public)
        Me.Panel1.Controls.Add(Me.RadioButton_User)
        Me.Panel1.Controls.Add(Me.TreeView1)
        Me.Panel1.Font = Nothing
        Me.Panel1.Name = "Panel1"
        '
        'RadioButton_Public
        '
        Me.RadioButton_Public.AccessibleDescription = Nothing
        Me.RadioButton_Public.AccessibleName = Nothing
        resources.ApplyResources(Me.RadioButton_Public, "RadioButton_Public")
        Me.RadioButton_Public.BackgroundImage = Nothing
        Me.RadioButton_Public.Font = Nothing
        Me.RadioButton_Public.Name = "RadioButton_Public"
        Me.RadioButton_Public.UseVisualStyleBackColor = True
        '
        'RadioButton_User
        '
        Me.RadioButton_User.AccessibleDescription = Nothing
        Me.RadioButton_User.AccessibleName = Nothing
        resources.ApplyResources(Me.RadioButton_User, "RadioButton_User")
        Me.RadioButton_User.BackgroundImage = Nothing
        Me.RadioButton_User.Checked = True
        Me.RadioButton_User.Font = Nothing
        Me.RadioButton_User.Name = "RadioButton_User"
        Me.RadioButton_User.TabStop = True
        Me.RadioButton_User.UseVisualStyleBackColor = True
        '
        'SearchPatternListDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Button_Close
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Button_Select)
        Me.Controls.Add(Me.Button_Close)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SearchPatternListDialog"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button_Close As System.Windows.Forms.Button
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents Button_Select As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenu_Del As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox_Data2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Data1 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox_Ope As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox_ItemName As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Title As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button_Update As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton_Public As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_User As System.Windows.Forms.RadioButton
    Friend WithEvents ContextMenu_Copy As System.Windows.Forms.ToolStripMenuItem
End Class
