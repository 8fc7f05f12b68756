<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DrillDownDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DrillDownDialog))
        Me.RadioButton_SameSheet = New System.Windows.Forms.RadioButton()
        Me.RadioButton_NewSheet = New System.Windows.Forms.RadioButton()
        Me.RadioButton_SelectItem = New System.Windows.Forms.RadioButton()
        Me.RadioButton_AllItem = New System.Windows.Forms.RadioButton()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'RadioButton_SameSheet
        '
        Me.RadioButton_SameSheet.AccessibleDescription = Nothing
        Me.RadioButton_SameSheet.AccessibleName = Nothing
        resources.ApplyResources(Me.RadioButton_SameSheet, "RadioButton_SameSheet")
        Me.RadioButton_SameSheet.BackgroundImage = Nothing
        Me.RadioButton_SameSheet.Font = Nothing
        Me.RadioButton_SameSheet.Name = "RadioButton_SameSheet"
        Me.RadioButton_SameSheet.TabStop = True
        Me.RadioButton_SameSheet.UseVisualStyleBackColor = True
        '
        'RadioButton_NewSheet
        '
        Me.RadioButton_NewSheet.AccessibleDescription = Nothing
        Me.RadioButton_NewSheet.AccessibleName = Nothing
        resources.ApplyResources(Me.RadioButton_NewSheet, "RadioButton_NewSheet")
        Me.RadioButton_NewSheet.BackgroundImage = Nothing
        Me.RadioButton_NewSheet.Font = Nothing
        Me.RadioButton_NewSheet.Name = "RadioButton_NewSheet"
        Me.RadioButton_NewSheet.TabStop = True
        Me.RadioButton_NewSheet.UseVisualStyleBackColor = True
        '
        'RadioButton_SelectItem
        '
        Me.RadioButton_SelectItem.AccessibleDescription = Nothing
        Me.RadioButton_SelectItem.AccessibleName = Nothing
        resources.ApplyResources(Me.RadioButton_SelectItem, "RadioButton_SelectItem")
        Me.RadioButton_SelectItem.BackgroundImage = Nothing
        Me.RadioButton_SelectItem.Font = Nothing
        Me.RadioButton_SelectItem.Name = "RadioButton_SelectItem"
        Me.RadioButton_SelectItem.TabStop = True
        Me.RadioButton_SelectItem.UseVisualStyleBackColor = True
        '
        'RadioButton_AllItem
        '
        Me.RadioButton_AllItem.AccessibleDescription = Nothing
        Me.RadioButton_AllItem.AccessibleName = Nothing
        resources.ApplyResources(Me.RadioButton_AllItem, "RadioButton_AllItem")
        Me.RadioButton_AllItem.BackgroundImage = Nothing
        Me.RadioButton_AllItem.Font = Nothing
        Me.RadioButton_AllItem.Name = "RadioButton_AllItem"
        Me.RadioButton_AllItem.TabStop = True
        Me.RadioButton_AllItem.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.AccessibleDescription = Nothing
        Me.ListView1.AccessibleName = Nothing
        Me.ListView1.Activation = System.Windows.Forms.ItemActivation.OneClick
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.BackgroundImage = Nothing
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListView1.Font = Nothing
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView1.Name = "ListView1"
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleDescription = Nothing
        Me.GroupBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.BackgroundImage = Nothing
        Me.GroupBox1.Controls.Add(Me.RadioButton_SameSheet)
        Me.GroupBox1.Controls.Add(Me.RadioButton_NewSheet)
        Me.GroupBox1.Font = Nothing
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.AccessibleDescription = Nothing
        Me.GroupBox2.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.BackgroundImage = Nothing
        Me.GroupBox2.Controls.Add(Me.RadioButton_SelectItem)
        Me.GroupBox2.Controls.Add(Me.RadioButton_AllItem)
        Me.GroupBox2.Font = Nothing
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'DrillDownDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DrillDownDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RadioButton_SameSheet As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_NewSheet As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_SelectItem As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_AllItem As System.Windows.Forms.RadioButton
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox

End Class
