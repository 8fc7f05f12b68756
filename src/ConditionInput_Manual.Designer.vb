<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConditionInput_Manual
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConditionInput_Manual))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton_Datalist = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton_Autocalc = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton_DataPattern = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton_Date = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton_Clear = New System.Windows.Forms.ToolStripButton()
        Me.TextBox_Start = New System.Windows.Forms.TextBox()
        Me.TextBox_End = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label_DataStart = New System.Windows.Forms.Label()
        Me.Label_DataEnd = New System.Windows.Forms.Label()
        Me.ComboBox_Operator = New System.Windows.Forms.ComboBox()
        Me.DateTimePicker_Start = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker_End = New System.Windows.Forms.DateTimePicker()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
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
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        Me.ToolStripContainer1.TopToolStripPanel.Font = Nothing
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AccessibleDescription = Nothing
        Me.ToolStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.BackgroundImage = Nothing
        Me.ToolStrip1.Font = Nothing
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton_Datalist, Me.ToolStripButton_Autocalc, Me.ToolStripButton_DataPattern, Me.ToolStripButton_Date, Me.ToolStripSeparator1, Me.ToolStripButton_Clear})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'ToolStripButton_Datalist
        '
        Me.ToolStripButton_Datalist.AccessibleDescription = Nothing
        Me.ToolStripButton_Datalist.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton_Datalist, "ToolStripButton_Datalist")
        Me.ToolStripButton_Datalist.BackgroundImage = Nothing
        Me.ToolStripButton_Datalist.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_Datalist.Name = "ToolStripButton_Datalist"
        '
        'ToolStripButton_Autocalc
        '
        Me.ToolStripButton_Autocalc.AccessibleDescription = Nothing
        Me.ToolStripButton_Autocalc.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton_Autocalc, "ToolStripButton_Autocalc")
        Me.ToolStripButton_Autocalc.BackgroundImage = Nothing
        Me.ToolStripButton_Autocalc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_Autocalc.Name = "ToolStripButton_Autocalc"
        '
        'ToolStripButton_DataPattern
        '
        Me.ToolStripButton_DataPattern.AccessibleDescription = Nothing
        Me.ToolStripButton_DataPattern.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton_DataPattern, "ToolStripButton_DataPattern")
        Me.ToolStripButton_DataPattern.BackgroundImage = Nothing
        Me.ToolStripButton_DataPattern.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_DataPattern.Name = "ToolStripButton_DataPattern"
        '
        'ToolStripButton_Date
        '
        Me.ToolStripButton_Date.AccessibleDescription = Nothing
        Me.ToolStripButton_Date.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton_Date, "ToolStripButton_Date")
        Me.ToolStripButton_Date.BackgroundImage = Nothing
        Me.ToolStripButton_Date.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_Date.Name = "ToolStripButton_Date"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.AccessibleDescription = Nothing
        Me.ToolStripSeparator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'ToolStripButton_Clear
        '
        Me.ToolStripButton_Clear.AccessibleDescription = Nothing
        Me.ToolStripButton_Clear.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton_Clear, "ToolStripButton_Clear")
        Me.ToolStripButton_Clear.BackgroundImage = Nothing
        Me.ToolStripButton_Clear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_Clear.Name = "ToolStripButton_Clear"
        '
        'TextBox_Start
        '
        Me.TextBox_Start.AccessibleDescription = Nothing
        Me.TextBox_Start.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Start, "TextBox_Start")
        Me.TextBox_Start.BackgroundImage = Nothing
        Me.TextBox_Start.Font = Nothing
        Me.TextBox_Start.Name = "TextBox_Start"
        '
        'TextBox_End
        '
        Me.TextBox_End.AccessibleDescription = Nothing
        Me.TextBox_End.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_End, "TextBox_End")
        Me.TextBox_End.BackgroundImage = Nothing
        Me.TextBox_End.Font = Nothing
        Me.TextBox_End.Name = "TextBox_End"
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'Label_DataStart
        '
        Me.Label_DataStart.AccessibleDescription = Nothing
        Me.Label_DataStart.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_DataStart, "Label_DataStart")
        Me.Label_DataStart.Font = Nothing
        Me.Label_DataStart.Name = "Label_DataStart"
        '
        'Label_DataEnd
        '
        Me.Label_DataEnd.AccessibleDescription = Nothing
        Me.Label_DataEnd.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_DataEnd, "Label_DataEnd")
        Me.Label_DataEnd.Font = Nothing
        Me.Label_DataEnd.Name = "Label_DataEnd"
        '
        'ComboBox_Operator
        '
        Me.ComboBox_Operator.AccessibleDescription = Nothing
        Me.ComboBox_Operator.AccessibleName = Nothing
        resources.ApplyResources(Me.ComboBox_Operator, "ComboBox_Operator")
        Me.ComboBox_Operator.BackgroundImage = Nothing
        Me.ComboBox_Operator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Operator.Font = Nothing
        Me.ComboBox_Operator.FormattingEnabled = True
        Me.ComboBox_Operator.Name = "ComboBox_Operator"
        '
        'DateTimePicker_Start
        '
        Me.DateTimePicker_Start.AccessibleDescription = Nothing
        Me.DateTimePicker_Start.AccessibleName = Nothing
        resources.ApplyResources(Me.DateTimePicker_Start, "DateTimePicker_Start")
        Me.DateTimePicker_Start.BackgroundImage = Nothing
        Me.DateTimePicker_Start.CalendarFont = Nothing
        Me.DateTimePicker_Start.CustomFormat = Nothing
        Me.DateTimePicker_Start.Font = Nothing
        Me.DateTimePicker_Start.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker_Start.Name = "DateTimePicker_Start"
        '
        'DateTimePicker_End
        '
        Me.DateTimePicker_End.AccessibleDescription = Nothing
        Me.DateTimePicker_End.AccessibleName = Nothing
        resources.ApplyResources(Me.DateTimePicker_End, "DateTimePicker_End")
        Me.DateTimePicker_End.BackgroundImage = Nothing
        Me.DateTimePicker_End.CalendarFont = Nothing
        Me.DateTimePicker_End.CustomFormat = Nothing
        Me.DateTimePicker_End.Font = Nothing
        Me.DateTimePicker_End.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker_End.Name = "DateTimePicker_End"
        '
        'ConditionInput_Manual
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.DateTimePicker_End)
        Me.Controls.Add(Me.DateTimePicker_Start)
        Me.Controls.Add(Me.ComboBox_Operator)
        Me.Controls.Add(Me.Label_DataEnd)
        Me.Controls.Add(Me.Label_DataStart)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox_End)
        Me.Controls.Add(Me.TextBox_Start)
        Me.Name = "ConditionInput_Manual"
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox_Start As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_End As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label_DataStart As System.Windows.Forms.Label
    Friend WithEvents Label_DataEnd As System.Windows.Forms.Label
    Friend WithEvents ComboBox_Operator As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton_Datalist As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton_Autocalc As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton_DataPattern As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton_Clear As System.Windows.Forms.ToolStripButton
    Friend WithEvents DateTimePicker_Start As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker_End As System.Windows.Forms.DateTimePicker
    Friend WithEvents ToolStripButton_Date As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer

End Class
