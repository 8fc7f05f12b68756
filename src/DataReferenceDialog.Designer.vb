<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataReferenceDialog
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

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DataReferenceDialog))
        Me.Button_View = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button_SorField = New System.Windows.Forms.Button()
        Me.TextBox_SortField = New System.Windows.Forms.TextBox()
        Me.RadioButton_Sort2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton_Sort1 = New System.Windows.Forms.RadioButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TextBox_DataBase = New System.Windows.Forms.TextBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.TextBox_Server = New System.Windows.Forms.TextBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Button_Table = New System.Windows.Forms.Button()
        Me.TextBox_Table = New System.Windows.Forms.TextBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Button_Field = New System.Windows.Forms.Button()
        Me.TextBox_Field = New System.Windows.Forms.TextBox()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.TextBox_GetCol = New System.Windows.Forms.TextBox()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel16 = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.TextBox_StringSearch = New System.Windows.Forms.TextBox()
        Me.Button_Cancel = New System.Windows.Forms.Button()
        Me.Button_Ok = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.Panel14.SuspendLayout()
        Me.Panel16.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button_View
        '
        Me.Button_View.AccessibleDescription = Nothing
        Me.Button_View.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_View, "Button_View")
        Me.Button_View.BackgroundImage = Nothing
        Me.Button_View.Font = Nothing
        Me.Button_View.Name = "Button_View"
        Me.Button_View.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AccessibleDescription = Nothing
        Me.TableLayoutPanel1.AccessibleName = Nothing
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Snow
        Me.TableLayoutPanel1.BackgroundImage = Nothing
        Me.TableLayoutPanel1.Controls.Add(Me.Panel8, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel3, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel4, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel5, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel7, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel10, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel11, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel12, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel13, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel14, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel16, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel6, 1, 6)
        Me.TableLayoutPanel1.Font = Nothing
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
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
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = Nothing
        Me.Label5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label5.Name = "Label5"
        '
        'Panel1
        '
        Me.Panel1.AccessibleDescription = Nothing
        Me.Panel1.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackgroundImage = Nothing
        Me.Panel1.Controls.Add(Me.Button_SorField)
        Me.Panel1.Controls.Add(Me.TextBox_SortField)
        Me.Panel1.Controls.Add(Me.RadioButton_Sort2)
        Me.Panel1.Controls.Add(Me.RadioButton_Sort1)
        Me.Panel1.Font = Nothing
        Me.Panel1.Name = "Panel1"
        '
        'Button_SorField
        '
        Me.Button_SorField.AccessibleDescription = Nothing
        Me.Button_SorField.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_SorField, "Button_SorField")
        Me.Button_SorField.BackgroundImage = Nothing
        Me.Button_SorField.Font = Nothing
        Me.Button_SorField.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button_SorField.Name = "Button_SorField"
        Me.Button_SorField.UseVisualStyleBackColor = True
        '
        'TextBox_SortField
        '
        Me.TextBox_SortField.AccessibleDescription = Nothing
        Me.TextBox_SortField.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_SortField, "TextBox_SortField")
        Me.TextBox_SortField.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_SortField.BackgroundImage = Nothing
        Me.TextBox_SortField.Font = Nothing
        Me.TextBox_SortField.Name = "TextBox_SortField"
        Me.TextBox_SortField.ReadOnly = True
        '
        'RadioButton_Sort2
        '
        Me.RadioButton_Sort2.AccessibleDescription = Nothing
        Me.RadioButton_Sort2.AccessibleName = Nothing
        resources.ApplyResources(Me.RadioButton_Sort2, "RadioButton_Sort2")
        Me.RadioButton_Sort2.BackgroundImage = Nothing
        Me.RadioButton_Sort2.Font = Nothing
        Me.RadioButton_Sort2.Name = "RadioButton_Sort2"
        Me.RadioButton_Sort2.UseVisualStyleBackColor = True
        '
        'RadioButton_Sort1
        '
        Me.RadioButton_Sort1.AccessibleDescription = Nothing
        Me.RadioButton_Sort1.AccessibleName = Nothing
        resources.ApplyResources(Me.RadioButton_Sort1, "RadioButton_Sort1")
        Me.RadioButton_Sort1.BackgroundImage = Nothing
        Me.RadioButton_Sort1.Checked = True
        Me.RadioButton_Sort1.Font = Nothing
        Me.RadioButton_Sort1.Name = "RadioButton_Sort1"
        Me.RadioButton_Sort1.TabStop = True
        Me.RadioButton_Sort1.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.AccessibleDescription = Nothing
        Me.Panel2.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BackgroundImage = Nothing
        Me.Panel2.Controls.Add(Me.TextBox_DataBase)
        Me.Panel2.Font = Nothing
        Me.Panel2.Name = "Panel2"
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
        '
        'Panel4
        '
        Me.Panel4.AccessibleDescription = Nothing
        Me.Panel4.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.BackgroundImage = Nothing
        Me.Panel4.Controls.Add(Me.Button_Table)
        Me.Panel4.Controls.Add(Me.TextBox_Table)
        Me.Panel4.Font = Nothing
        Me.Panel4.Name = "Panel4"
        '
        'Button_Table
        '
        Me.Button_Table.AccessibleDescription = Nothing
        Me.Button_Table.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Table, "Button_Table")
        Me.Button_Table.BackgroundImage = Nothing
        Me.Button_Table.Font = Nothing
        Me.Button_Table.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button_Table.Name = "Button_Table"
        Me.Button_Table.UseVisualStyleBackColor = True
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
        Me.Panel5.Controls.Add(Me.Button_Field)
        Me.Panel5.Controls.Add(Me.TextBox_Field)
        Me.Panel5.Font = Nothing
        Me.Panel5.Name = "Panel5"
        '
        'Button_Field
        '
        Me.Button_Field.AccessibleDescription = Nothing
        Me.Button_Field.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Field, "Button_Field")
        Me.Button_Field.BackgroundImage = Nothing
        Me.Button_Field.Font = Nothing
        Me.Button_Field.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button_Field.Name = "Button_Field"
        Me.Button_Field.UseVisualStyleBackColor = True
        '
        'TextBox_Field
        '
        Me.TextBox_Field.AccessibleDescription = Nothing
        Me.TextBox_Field.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Field, "TextBox_Field")
        Me.TextBox_Field.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_Field.BackgroundImage = Nothing
        Me.TextBox_Field.Font = Nothing
        Me.TextBox_Field.Name = "TextBox_Field"
        Me.TextBox_Field.ReadOnly = True
        '
        'Panel7
        '
        Me.Panel7.AccessibleDescription = Nothing
        Me.Panel7.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel7, "Panel7")
        Me.Panel7.BackgroundImage = Nothing
        Me.Panel7.Controls.Add(Me.TextBox_GetCol)
        Me.Panel7.Font = Nothing
        Me.Panel7.Name = "Panel7"
        '
        'TextBox_GetCol
        '
        Me.TextBox_GetCol.AccessibleDescription = Nothing
        Me.TextBox_GetCol.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_GetCol, "TextBox_GetCol")
        Me.TextBox_GetCol.BackgroundImage = Nothing
        Me.TextBox_GetCol.Font = Nothing
        Me.TextBox_GetCol.Name = "TextBox_GetCol"
        '
        'Panel10
        '
        Me.Panel10.AccessibleDescription = Nothing
        Me.Panel10.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel10, "Panel10")
        Me.Panel10.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.Panel10.BackgroundImage = Nothing
        Me.Panel10.Controls.Add(Me.Label1)
        Me.Panel10.Font = Nothing
        Me.Panel10.Name = "Panel10"
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label1.Name = "Label1"
        '
        'Panel11
        '
        Me.Panel11.AccessibleDescription = Nothing
        Me.Panel11.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel11, "Panel11")
        Me.Panel11.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.Panel11.BackgroundImage = Nothing
        Me.Panel11.Controls.Add(Me.Label2)
        Me.Panel11.Font = Nothing
        Me.Panel11.Name = "Panel11"
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = Nothing
        Me.Label2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label2.Name = "Label2"
        '
        'Panel12
        '
        Me.Panel12.AccessibleDescription = Nothing
        Me.Panel12.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel12, "Panel12")
        Me.Panel12.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.Panel12.BackgroundImage = Nothing
        Me.Panel12.Controls.Add(Me.Label3)
        Me.Panel12.Font = Nothing
        Me.Panel12.Name = "Panel12"
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = Nothing
        Me.Label3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label3.Name = "Label3"
        '
        'Panel13
        '
        Me.Panel13.AccessibleDescription = Nothing
        Me.Panel13.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel13, "Panel13")
        Me.Panel13.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.Panel13.BackgroundImage = Nothing
        Me.Panel13.Controls.Add(Me.Label4)
        Me.Panel13.Font = Nothing
        Me.Panel13.Name = "Panel13"
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = Nothing
        Me.Label4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label4.Name = "Label4"
        '
        'Panel14
        '
        Me.Panel14.AccessibleDescription = Nothing
        Me.Panel14.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel14, "Panel14")
        Me.Panel14.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.Panel14.BackgroundImage = Nothing
        Me.Panel14.Controls.Add(Me.Label7)
        Me.Panel14.Font = Nothing
        Me.Panel14.Name = "Panel14"
        '
        'Label7
        '
        Me.Label7.AccessibleDescription = Nothing
        Me.Label7.AccessibleName = Nothing
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = Nothing
        Me.Label7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label7.Name = "Label7"
        '
        'Panel16
        '
        Me.Panel16.AccessibleDescription = Nothing
        Me.Panel16.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel16, "Panel16")
        Me.Panel16.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.Panel16.BackgroundImage = Nothing
        Me.Panel16.Controls.Add(Me.Label9)
        Me.Panel16.Font = Nothing
        Me.Panel16.Name = "Panel16"
        '
        'Label9
        '
        Me.Label9.AccessibleDescription = Nothing
        Me.Label9.AccessibleName = Nothing
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = Nothing
        Me.Label9.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label9.Name = "Label9"
        '
        'Panel6
        '
        Me.Panel6.AccessibleDescription = Nothing
        Me.Panel6.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel6, "Panel6")
        Me.Panel6.BackgroundImage = Nothing
        Me.Panel6.Controls.Add(Me.TextBox_StringSearch)
        Me.Panel6.Font = Nothing
        Me.Panel6.Name = "Panel6"
        '
        'TextBox_StringSearch
        '
        Me.TextBox_StringSearch.AccessibleDescription = Nothing
        Me.TextBox_StringSearch.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_StringSearch, "TextBox_StringSearch")
        Me.TextBox_StringSearch.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_StringSearch.BackgroundImage = Nothing
        Me.TextBox_StringSearch.Font = Nothing
        Me.TextBox_StringSearch.Name = "TextBox_StringSearch"
        '
        'Button_Cancel
        '
        Me.Button_Cancel.AccessibleDescription = Nothing
        Me.Button_Cancel.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Cancel, "Button_Cancel")
        Me.Button_Cancel.BackgroundImage = Nothing
        Me.Button_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Cancel.Font = Nothing
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.Button_Cancel.UseVisualStyleBackColor = True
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
        'DataReferenceDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Button_Cancel
        Me.Controls.Add(Me.Button_View)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.Button_Ok)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DataReferenceDialog"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.Panel10.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        Me.Panel13.ResumeLayout(False)
        Me.Panel14.ResumeLayout(False)
        Me.Panel16.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button_View As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button_SorField As System.Windows.Forms.Button
    Friend WithEvents TextBox_SortField As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton_Sort2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_Sort1 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TextBox_DataBase As System.Windows.Forms.TextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents TextBox_Server As System.Windows.Forms.TextBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Button_Table As System.Windows.Forms.Button
    Friend WithEvents TextBox_Table As System.Windows.Forms.TextBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Button_Field As System.Windows.Forms.Button
    Friend WithEvents TextBox_Field As System.Windows.Forms.TextBox
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents TextBox_GetCol As System.Windows.Forms.TextBox
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
    Friend WithEvents Button_Ok As System.Windows.Forms.Button
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents TextBox_StringSearch As System.Windows.Forms.TextBox
End Class
