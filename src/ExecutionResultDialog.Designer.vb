<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExecutionResultDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExecutionResultDialog))
        Me.Label_Status = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label_Date = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label_Cache = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label_Eaversion = New System.Windows.Forms.Label
        Me.Label_DisplayTime = New System.Windows.Forms.Label
        Me.Label_ServerTime = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button_Back = New System.Windows.Forms.Button
        Me.Button_Next = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label_SumObject = New System.Windows.Forms.Label
        Me.Label_TotalRecord = New System.Windows.Forms.Label
        Me.Label_GetRow = New System.Windows.Forms.Label
        Me.Label_GetCol = New System.Windows.Forms.Label
        Me.Label_TotalRow = New System.Windows.Forms.Label
        Me.Label_TotalCol = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label_FileName = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.TextBox_Warning = New System.Windows.Forms.TextBox
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label_Status
        '
        Me.Label_Status.AccessibleDescription = Nothing
        Me.Label_Status.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_Status, "Label_Status")
        Me.Label_Status.BackColor = System.Drawing.Color.Transparent
        Me.Label_Status.Font = Nothing
        Me.Label_Status.Name = "Label_Status"
        Me.ToolTip1.SetToolTip(Me.Label_Status, resources.GetString("Label_Status.ToolTip"))
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Font = Nothing
        Me.Label4.Name = "Label4"
        Me.ToolTip1.SetToolTip(Me.Label4, resources.GetString("Label4.ToolTip"))
        '
        'Label17
        '
        Me.Label17.AccessibleDescription = Nothing
        Me.Label17.AccessibleName = Nothing
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Font = Nothing
        Me.Label17.Name = "Label17"
        Me.ToolTip1.SetToolTip(Me.Label17, resources.GetString("Label17.ToolTip"))
        '
        'Label_Date
        '
        Me.Label_Date.AccessibleDescription = Nothing
        Me.Label_Date.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_Date, "Label_Date")
        Me.Label_Date.BackColor = System.Drawing.Color.Transparent
        Me.Label_Date.Font = Nothing
        Me.Label_Date.Name = "Label_Date"
        Me.ToolTip1.SetToolTip(Me.Label_Date, resources.GetString("Label_Date.ToolTip"))
        '
        'GroupBox4
        '
        Me.GroupBox4.AccessibleDescription = Nothing
        Me.GroupBox4.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.BackgroundImage = Nothing
        Me.GroupBox4.Controls.Add(Me.Label_Cache)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.Label_Eaversion)
        Me.GroupBox4.Controls.Add(Me.Label_DisplayTime)
        Me.GroupBox4.Controls.Add(Me.Label_ServerTime)
        Me.GroupBox4.Controls.Add(Me.Label_Status)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.Label_Date)
        Me.GroupBox4.Font = Nothing
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox4, resources.GetString("GroupBox4.ToolTip"))
        '
        'Label_Cache
        '
        Me.Label_Cache.AccessibleDescription = Nothing
        Me.Label_Cache.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_Cache, "Label_Cache")
        Me.Label_Cache.BackColor = System.Drawing.Color.Transparent
        Me.Label_Cache.Font = Nothing
        Me.Label_Cache.Name = "Label_Cache"
        Me.ToolTip1.SetToolTip(Me.Label_Cache, resources.GetString("Label_Cache.ToolTip"))
        '
        'Label6
        '
        Me.Label6.AccessibleDescription = Nothing
        Me.Label6.AccessibleName = Nothing
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Font = Nothing
        Me.Label6.Name = "Label6"
        Me.ToolTip1.SetToolTip(Me.Label6, resources.GetString("Label6.ToolTip"))
        '
        'Label9
        '
        Me.Label9.AccessibleDescription = Nothing
        Me.Label9.AccessibleName = Nothing
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Font = Nothing
        Me.Label9.Name = "Label9"
        Me.ToolTip1.SetToolTip(Me.Label9, resources.GetString("Label9.ToolTip"))
        '
        'Label_Eaversion
        '
        Me.Label_Eaversion.AccessibleDescription = Nothing
        Me.Label_Eaversion.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_Eaversion, "Label_Eaversion")
        Me.Label_Eaversion.BackColor = System.Drawing.Color.Transparent
        Me.Label_Eaversion.Font = Nothing
        Me.Label_Eaversion.Name = "Label_Eaversion"
        Me.ToolTip1.SetToolTip(Me.Label_Eaversion, resources.GetString("Label_Eaversion.ToolTip"))
        '
        'Label_DisplayTime
        '
        Me.Label_DisplayTime.AccessibleDescription = Nothing
        Me.Label_DisplayTime.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_DisplayTime, "Label_DisplayTime")
        Me.Label_DisplayTime.Font = Nothing
        Me.Label_DisplayTime.Name = "Label_DisplayTime"
        Me.ToolTip1.SetToolTip(Me.Label_DisplayTime, resources.GetString("Label_DisplayTime.ToolTip"))
        '
        'Label_ServerTime
        '
        Me.Label_ServerTime.AccessibleDescription = Nothing
        Me.Label_ServerTime.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_ServerTime, "Label_ServerTime")
        Me.Label_ServerTime.Font = Nothing
        Me.Label_ServerTime.Name = "Label_ServerTime"
        Me.ToolTip1.SetToolTip(Me.Label_ServerTime, resources.GetString("Label_ServerTime.ToolTip"))
        '
        'Label15
        '
        Me.Label15.AccessibleDescription = Nothing
        Me.Label15.AccessibleName = Nothing
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Font = Nothing
        Me.Label15.Name = "Label15"
        Me.ToolTip1.SetToolTip(Me.Label15, resources.GetString("Label15.ToolTip"))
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
        'Button_Back
        '
        Me.Button_Back.AccessibleDescription = Nothing
        Me.Button_Back.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Back, "Button_Back")
        Me.Button_Back.BackColor = System.Drawing.Color.Transparent
        Me.Button_Back.BackgroundImage = Nothing
        Me.Button_Back.FlatAppearance.BorderSize = 0
        Me.Button_Back.Font = Nothing
        Me.Button_Back.ForeColor = System.Drawing.Color.Transparent
        Me.Button_Back.Name = "Button_Back"
        Me.ToolTip1.SetToolTip(Me.Button_Back, resources.GetString("Button_Back.ToolTip"))
        Me.Button_Back.UseVisualStyleBackColor = False
        '
        'Button_Next
        '
        Me.Button_Next.AccessibleDescription = Nothing
        Me.Button_Next.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Next, "Button_Next")
        Me.Button_Next.BackgroundImage = Nothing
        Me.Button_Next.FlatAppearance.BorderSize = 0
        Me.Button_Next.Font = Nothing
        Me.Button_Next.ForeColor = System.Drawing.Color.Transparent
        Me.Button_Next.Name = "Button_Next"
        Me.ToolTip1.SetToolTip(Me.Button_Next, resources.GetString("Button_Next.ToolTip"))
        '
        'Label7
        '
        Me.Label7.AccessibleDescription = Nothing
        Me.Label7.AccessibleName = Nothing
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Font = Nothing
        Me.Label7.Name = "Label7"
        Me.ToolTip1.SetToolTip(Me.Label7, resources.GetString("Label7.ToolTip"))
        '
        'Label12
        '
        Me.Label12.AccessibleDescription = Nothing
        Me.Label12.AccessibleName = Nothing
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Font = Nothing
        Me.Label12.Name = "Label12"
        Me.ToolTip1.SetToolTip(Me.Label12, resources.GetString("Label12.ToolTip"))
        '
        'Label11
        '
        Me.Label11.AccessibleDescription = Nothing
        Me.Label11.AccessibleName = Nothing
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Font = Nothing
        Me.Label11.Name = "Label11"
        Me.ToolTip1.SetToolTip(Me.Label11, resources.GetString("Label11.ToolTip"))
        '
        'Label8
        '
        Me.Label8.AccessibleDescription = Nothing
        Me.Label8.AccessibleName = Nothing
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Font = Nothing
        Me.Label8.Name = "Label8"
        Me.ToolTip1.SetToolTip(Me.Label8, resources.GetString("Label8.ToolTip"))
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleDescription = Nothing
        Me.GroupBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.BackgroundImage = Nothing
        Me.GroupBox1.Controls.Add(Me.Label_SumObject)
        Me.GroupBox1.Controls.Add(Me.Label_TotalRecord)
        Me.GroupBox1.Controls.Add(Me.Label_GetRow)
        Me.GroupBox1.Controls.Add(Me.Label_GetCol)
        Me.GroupBox1.Controls.Add(Me.Label_TotalRow)
        Me.GroupBox1.Controls.Add(Me.Label_TotalCol)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Font = Nothing
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox1, resources.GetString("GroupBox1.ToolTip"))
        '
        'Label_SumObject
        '
        Me.Label_SumObject.AccessibleDescription = Nothing
        Me.Label_SumObject.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_SumObject, "Label_SumObject")
        Me.Label_SumObject.Font = Nothing
        Me.Label_SumObject.Name = "Label_SumObject"
        Me.ToolTip1.SetToolTip(Me.Label_SumObject, resources.GetString("Label_SumObject.ToolTip"))
        '
        'Label_TotalRecord
        '
        Me.Label_TotalRecord.AccessibleDescription = Nothing
        Me.Label_TotalRecord.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_TotalRecord, "Label_TotalRecord")
        Me.Label_TotalRecord.Font = Nothing
        Me.Label_TotalRecord.Name = "Label_TotalRecord"
        Me.ToolTip1.SetToolTip(Me.Label_TotalRecord, resources.GetString("Label_TotalRecord.ToolTip"))
        '
        'Label_GetRow
        '
        Me.Label_GetRow.AccessibleDescription = Nothing
        Me.Label_GetRow.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_GetRow, "Label_GetRow")
        Me.Label_GetRow.Font = Nothing
        Me.Label_GetRow.Name = "Label_GetRow"
        Me.ToolTip1.SetToolTip(Me.Label_GetRow, resources.GetString("Label_GetRow.ToolTip"))
        '
        'Label_GetCol
        '
        Me.Label_GetCol.AccessibleDescription = Nothing
        Me.Label_GetCol.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_GetCol, "Label_GetCol")
        Me.Label_GetCol.Font = Nothing
        Me.Label_GetCol.Name = "Label_GetCol"
        Me.ToolTip1.SetToolTip(Me.Label_GetCol, resources.GetString("Label_GetCol.ToolTip"))
        '
        'Label_TotalRow
        '
        Me.Label_TotalRow.AccessibleDescription = Nothing
        Me.Label_TotalRow.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_TotalRow, "Label_TotalRow")
        Me.Label_TotalRow.Font = Nothing
        Me.Label_TotalRow.Name = "Label_TotalRow"
        Me.ToolTip1.SetToolTip(Me.Label_TotalRow, resources.GetString("Label_TotalRow.ToolTip"))
        '
        'Label_TotalCol
        '
        Me.Label_TotalCol.AccessibleDescription = Nothing
        Me.Label_TotalCol.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_TotalCol, "Label_TotalCol")
        Me.Label_TotalCol.Font = Nothing
        Me.Label_TotalCol.Name = "Label_TotalCol"
        Me.ToolTip1.SetToolTip(Me.Label_TotalCol, resources.GetString("Label_TotalCol.ToolTip"))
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
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        Me.ToolTip1.SetToolTip(Me.Label2, resources.GetString("Label2.ToolTip"))
        '
        'Label_FileName
        '
        Me.Label_FileName.AccessibleDescription = Nothing
        Me.Label_FileName.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_FileName, "Label_FileName")
        Me.Label_FileName.AutoEllipsis = True
        Me.Label_FileName.Font = Nothing
        Me.Label_FileName.Name = "Label_FileName"
        Me.ToolTip1.SetToolTip(Me.Label_FileName, resources.GetString("Label_FileName.ToolTip"))
        '
        'GroupBox2
        '
        Me.GroupBox2.AccessibleDescription = Nothing
        Me.GroupBox2.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.BackgroundImage = Nothing
        Me.GroupBox2.Controls.Add(Me.TextBox_Warning)
        Me.GroupBox2.Font = Nothing
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox2, resources.GetString("GroupBox2.ToolTip"))
        '
        'TextBox_Warning
        '
        Me.TextBox_Warning.AccessibleDescription = Nothing
        Me.TextBox_Warning.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Warning, "TextBox_Warning")
        Me.TextBox_Warning.BackgroundImage = Nothing
        Me.TextBox_Warning.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Warning.Font = Nothing
        Me.TextBox_Warning.Name = "TextBox_Warning"
        Me.TextBox_Warning.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TextBox_Warning, resources.GetString("TextBox_Warning.ToolTip"))
        '
        'ExecutionResultDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label_FileName)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Button_Back)
        Me.Controls.Add(Me.Button_Next)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExecutionResultDialog"
        Me.ShowInTaskbar = False
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label_Status As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label_Date As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button_Back As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Button_Next As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label_TotalCol As System.Windows.Forms.Label
    Friend WithEvents Label_DisplayTime As System.Windows.Forms.Label
    Friend WithEvents Label_ServerTime As System.Windows.Forms.Label
    Friend WithEvents Label_SumObject As System.Windows.Forms.Label
    Friend WithEvents Label_TotalRecord As System.Windows.Forms.Label
    Friend WithEvents Label_GetRow As System.Windows.Forms.Label
    Friend WithEvents Label_GetCol As System.Windows.Forms.Label
    Friend WithEvents Label_TotalRow As System.Windows.Forms.Label
    Friend WithEvents Label_FileName As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label_Cache As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label_Eaversion As System.Windows.Forms.Label
    Friend WithEvents TextBox_Warning As System.Windows.Forms.TextBox
End Class
