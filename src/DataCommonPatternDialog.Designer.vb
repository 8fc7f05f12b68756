<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataCommonPatternDialog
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DataCommonPatternDialog))
        Me.Button_Ok = New System.Windows.Forms.Button
        Me.Button_Close = New System.Windows.Forms.Button
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TextBox_SearchValue = New System.Windows.Forms.TextBox
        Me.Button_Search = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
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
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.ListView1.Font = Nothing
        Me.ListView1.Name = "ListView1"
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "DataList.gif")
        Me.ImageList1.Images.SetKeyName(1, "DataLink.gif")
        Me.ImageList1.Images.SetKeyName(2, "DataGroup.gif")
        Me.ImageList1.Images.SetKeyName(3, "DataGroupDate.gif")
        Me.ImageList1.Images.SetKeyName(4, "DataGroupNum.gif")
        '
        'TextBox_SearchValue
        '
        Me.TextBox_SearchValue.AccessibleDescription = Nothing
        Me.TextBox_SearchValue.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_SearchValue, "TextBox_SearchValue")
        Me.TextBox_SearchValue.BackgroundImage = Nothing
        Me.TextBox_SearchValue.Font = Nothing
        Me.TextBox_SearchValue.Name = "TextBox_SearchValue"
        '
        'Button_Search
        '
        Me.Button_Search.AccessibleDescription = Nothing
        Me.Button_Search.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Search, "Button_Search")
        Me.Button_Search.BackgroundImage = Nothing
        Me.Button_Search.FlatAppearance.BorderSize = 0
        Me.Button_Search.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.Button_Search.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button_Search.Font = Nothing
        Me.Button_Search.Name = "Button_Search"
        Me.Button_Search.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'DataCommonPatternDialog
        '
        Me.AcceptButton = Me.Button_Ok
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Button_Close
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button_Search)
        Me.Controls.Add(Me.TextBox_SearchValue)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Button_Close)
        Me.Controls.Add(Me.Button_Ok)
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DataCommonPatternDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button_Ok As System.Windows.Forms.Button
    Friend WithEvents Button_Close As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TextBox_SearchValue As System.Windows.Forms.TextBox
    Friend WithEvents Button_Search As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
