<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ToolBarCustomDialog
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
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ToolBarCustomDialog))
        Me.Button_Reset = New System.Windows.Forms.Button()
        Me.Button_Effectively = New System.Windows.Forms.Button()
        Me.Button_Close = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'Button_Reset
        '
        Me.Button_Reset.AccessibleDescription = Nothing
        Me.Button_Reset.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Reset, "Button_Reset")
        Me.Button_Reset.BackgroundImage = Nothing
        Me.Button_Reset.Font = Nothing
        Me.Button_Reset.Name = "Button_Reset"
        Me.Button_Reset.UseVisualStyleBackColor = True
        '
        'Button_Effectively
        '
        Me.Button_Effectively.AccessibleDescription = Nothing
        Me.Button_Effectively.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Effectively, "Button_Effectively")
        Me.Button_Effectively.BackgroundImage = Nothing
        Me.Button_Effectively.Font = Nothing
        Me.Button_Effectively.Name = "Button_Effectively"
        Me.Button_Effectively.UseVisualStyleBackColor = True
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
        'ListView1
        '
        Me.ListView1.AccessibleDescription = Nothing
        Me.ListView1.AccessibleName = Nothing
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.BackgroundImage = Nothing
        Me.ListView1.CheckBoxes = True
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListView1.Font = Nothing
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView1.Name = "ListView1"
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "userLogin.gif")
        Me.ImageList1.Images.SetKeyName(1, "layout.gif")
        Me.ImageList1.Images.SetKeyName(2, "OpenFolder.gif")
        Me.ImageList1.Images.SetKeyName(3, "OpenRun.gif")
        Me.ImageList1.Images.SetKeyName(4, "teigi_save.gif")
        Me.ImageList1.Images.SetKeyName(5, "book_save.gif")
        Me.ImageList1.Images.SetKeyName(6, "Run.gif")
        Me.ImageList1.Images.SetKeyName(7, "AutoRun.gif")
        Me.ImageList1.Images.SetKeyName(8, "CloseTab.gif")
        Me.ImageList1.Images.SetKeyName(9, "runInfo.gif")
        Me.ImageList1.Images.SetKeyName(10, "sheet_clear.gif")
        Me.ImageList1.Images.SetKeyName(11, "excel_mode.gif")
        Me.ImageList1.Images.SetKeyName(12, "property.gif")
        Me.ImageList1.Images.SetKeyName(13, "list.gif")
        Me.ImageList1.Images.SetKeyName(14, "Search.gif")
        Me.ImageList1.Images.SetKeyName(15, "EXparam.gif")
        Me.ImageList1.Images.SetKeyName(16, "filter.gif")
        Me.ImageList1.Images.SetKeyName(17, "syukei_sort.gif")
        Me.ImageList1.Images.SetKeyName(18, "DLPattern.gif")
        Me.ImageList1.Images.SetKeyName(19, "DataPattern.gif")
        Me.ImageList1.Images.SetKeyName(20, "system.gif")
        Me.ImageList1.Images.SetKeyName(21, "Multilyout.gif")
        Me.ImageList1.Images.SetKeyName(22, "MultiRun.gif")
        '
        'ToolBarCustomDialog
        '
        Me.AcceptButton = Me.Button_Effectively
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Button_Close
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Button_Close)
        Me.Controls.Add(Me.Button_Effectively)
        Me.Controls.Add(Me.Button_Reset)
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ToolBarCustomDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button_Reset As System.Windows.Forms.Button
    Friend WithEvents Button_Effectively As System.Windows.Forms.Button
    Friend WithEvents Button_Close As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
