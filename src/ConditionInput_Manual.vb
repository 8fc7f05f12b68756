''' <summary>
''' Edits one manual search condition: an operator picked from ComboBox_Operator plus a start value,
''' and an end value for operators "7" and "8", entered either as text or through date pickers. The
''' constructor splits the incoming condition string, takes the column id from it and calls
''' InitializeCtrl, which fills the operator list and shows, hides or enables toolbar buttons by
''' edition, column type and permission groups. The toolbar's list, auto-calc and pattern dialogs
''' write straight into TextBox_Start and TextBox_End. The date button flips inputMode, which
''' ChangeInputBox, Data_Start and Data_End all use to choose between the text boxes and the date
''' pickers.
''' </summary>
Public Class ConditionInput_Manual

    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' A value of 1 makes CreateComboBoxOperator load operator list 6; any other value picks a list
    ''' by column type.
    ''' </summary>
    Private comType As Integer
    ''' <summary>
    ''' Fields of the condition string split on "*@/-*"; index 2 is the column id, and indexes 3 to
    ''' 5 are overwritten with the current operator and values before the data list dialog opens.
    ''' </summary>
    Private comData As String()
    Private columnId As Integer
    ''' <summary>
    ''' 0 means the text boxes are active, 1 means the date pickers; it starts at 0.
    ''' </summary>
    Private inputMode As Integer


    Public Sub New(ByVal app As AddinDatalizerClass, ByVal type As Integer, ByVal data As String)

        ' この呼び出しは、デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app
        ' Integer.Parse throws if the string has fewer than three fields or the third is not a
        ' number.
        comData = Split(data, "*@/-*")
        comType = type
        columnId = Integer.Parse(comData(2))

        ' Must run after comType and columnId are set, since the operator list and date button
        ' depend on them.
        Call InitializeCtrl()
    End Sub

    Private Sub ToolStripButton_Datalist_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton_Datalist.Click
        Call DataListDialogShow()
    End Sub

    Private Sub ToolStripButton_Autocalc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton_Autocalc.Click
        Call AutoCalcListDialogShow()
    End Sub

    Private Sub ToolStripButton_DataPattern_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton_DataPattern.Click
        Call DataPatternDialogShow()
    End Sub

    ''' <summary>
    ''' Toggles between text entry and date entry; the button is only enabled for columns the item
    ''' model reports as dates.
    ''' </summary>
    Private Sub ToolStripButton_Date_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_Date.Click
        If inputMode = 0 Then
            Call ChangeInputBox(1)
        Else
            Call ChangeInputBox(0)
        End If
    End Sub

    Private Sub ToolStripButton_Clear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton_Clear.Click
        Call DataClear()
    End Sub

    ''' <summary>
    ''' Operators "7" and "8" take two values, so they get start and end labels and a visible end
    ''' label; all others show a single value label.
    ''' </summary>
    Private Sub ComboBox_Operator_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_Operator.SelectedIndexChanged
        Dim sOperator As String = RelationalOperator
        If "7".Equals(sOperator) Or "8".Equals(sOperator) Then
            Label_DataStart.Text = appclass.cSub.GetDrsumString("COMMON_102")
            Label_DataEnd.Text = appclass.cSub.GetDrsumString("COMMON_103")
            Label_DataEnd.Visible = True
        Else
            Label_DataStart.Text = appclass.cSub.GetDrsumString("COMMON_101")
            Label_DataEnd.Visible = False
        End If

        ' The pattern button is enabled for operators "7" to "10"; the ChangeInputBox call below
        ' disables it again in date mode.
        If "7".Equals(sOperator) Or "8".Equals(sOperator) Or "9".Equals(sOperator) Or "10".Equals(sOperator) Then
            ToolStripButton_DataPattern.Enabled = True
        Else
            ToolStripButton_DataPattern.Enabled = False
        End If

        ' Reapplies the current mode so the end box or end picker appears or hides to match the
        ' new operator.
        Call ChangeInputBox(inputMode)
    End Sub

    Private Sub InitializeCtrl()
        Call CreateComboBoxOperator()

        If appclass.cSub.IsDatalizerExpress() = True Then
            ToolStripButton_Autocalc.Visible = False
            ToolStripButton_DataPattern.Visible = False
        End If

        If appclass.cSub.IsItemModelDate(columnId) = True Then
            ToolStripButton_Date.Enabled = True
        Else
            ToolStripButton_Date.Enabled = False
        End If
        ' Runs last so permission rules override the visibility and enabled states set above.
        Call SetAuthority()
    End Sub

    Private Sub CreateComboBoxOperator()
        If comType = 1 Then
            Call appclass.comboutil.CreateRelationalOperator(ComboBox_Operator, 6)
        Else
            If appclass.cSub.IsItemModelVerChar(columnId) = True Then
                Call appclass.comboutil.CreateRelationalOperator(ComboBox_Operator, 0)
            Else
                Call appclass.comboutil.CreateRelationalOperator(ComboBox_Operator, 1)
            End If
        End If
        ' Setting the index raises SelectedIndexChanged, so labels and input boxes are laid out
        ' during construction as well.
        ComboBox_Operator.SelectedIndex = 0
    End Sub


    Private Sub DataListDialogShow()
        Dim sOperator As String = RelationalOperator
        Dim limit As Integer
        ' limit stays 0 unless the operator takes a range, in which case the dialog receives 1.
        If "7".Equals(sOperator) Or "8".Equals(sOperator) Then
            limit = 1
        End If

        ' Stores the current operator and values back into the shared comData array so the dialog
        ' starts from what is on screen.
        comData(3) = RelationalOperator
        comData(4) = Data_Start
        comData(5) = Data_End

        Dim dlg As New SearchDataListDialog(appclass)
        dlg.CommonTAG = comData
        dlg.CommonType = limit
        ' The dialog gets the text boxes themselves and fills them directly; nothing is returned
        ' here.
        dlg.CommonTextBox_Start = TextBox_Start
        dlg.CommonTextBox_End = TextBox_End
        Using dlg
            dlg.ShowDialog()
        End Using
    End Sub

    Private Sub AutoCalcListDialogShow()
        Dim sOperator As String = RelationalOperator
        Dim limit As Integer
        If "7".Equals(sOperator) Or "8".Equals(sOperator) Then
            limit = 1
        End If

        Dim dlg As New AutoCalcListDialog(appclass)
        dlg.CommonType = limit
        dlg.CommonTextBox_Start = TextBox_Start
        dlg.CommonTextBox_End = TextBox_End
        Using dlg
            dlg.ShowDialog()
        End Using
    End Sub

    Private Sub DataPatternDialogShow()
        Dim retData As String = appclass.cmdutil.GuideDataPattern(True, 0, String.Empty)
        Dim sOperator As String = RelationalOperator
        If "7".Equals(sOperator) Or "8".Equals(sOperator) Then
            ' Range operators: the first field goes to the start box and the second, if present,
            ' to the end box; e.g. "10*@/-*20" gives 10 and 20.
            Dim dataArray As String() = Split(retData, "*@/-*")
            TextBox_Start.Text = String.Empty
            TextBox_End.Text = String.Empty
            If dataArray.Length > 0 Then
                TextBox_Start.Text = dataArray(0)
                If dataArray.Length > 1 Then
                    TextBox_End.Text = dataArray(1)
                End If
            End If
        Else
            ' Other operators receive every field joined with commas, e.g. "a*@/-*b*@/-*c" becomes
            ' "a,b,c", and the end box is emptied.
            TextBox_Start.Text = Replace(retData, "*@/-*", ",", 1, -1, CompareMethod.Text)
            TextBox_End.Text = String.Empty
        End If
    End Sub

    Private Sub ChangeInputBox(ByVal type As Integer)
        Dim sOperator As String = RelationalOperator
        If type = 0 Then
            DateTimePicker_Start.Visible = False
            DateTimePicker_End.Visible = False
            TextBox_Start.Visible = True
            If "7".Equals(sOperator) Or "8".Equals(sOperator) Then
                TextBox_End.Visible = True
            Else
                TextBox_End.Visible = False
            End If

            ToolStripButton_Datalist.Enabled = True
            ToolStripButton_Autocalc.Enabled = True
            ToolStripButton_DataPattern.Enabled = "7".Equals(sOperator) Or "8".Equals(sOperator) Or "9".Equals(sOperator) Or "10".Equals(sOperator)
            inputMode = 0
        Else
            TextBox_Start.Visible = False
            TextBox_End.Visible = False
            ' The pickers are placed at fixed positions, one row apart, each time date mode is
            ' entered.
            DateTimePicker_Start.Location = New Point(110, 64)
            DateTimePicker_Start.Size = New Size(350, 19)
            DateTimePicker_End.Location = New Point(110, 89)
            DateTimePicker_End.Size = New Size(350, 19)

            DateTimePicker_Start.Visible = True
            If "7".Equals(sOperator) Or "8".Equals(sOperator) Then
                DateTimePicker_End.Visible = True
            Else
                DateTimePicker_End.Visible = False
            End If

            ' List, auto-calc and pattern dialogs only fill text boxes, so they are disabled while
            ' the pickers are in use.
            ToolStripButton_Datalist.Enabled = False
            ToolStripButton_Autocalc.Enabled = False
            ToolStripButton_DataPattern.Enabled = False
            inputMode = 1
        End If
    End Sub

    Private Sub DataClear()
        TextBox_Start.Clear()
        TextBox_End.Clear()
        DateTimePicker_Start.Text = String.Empty
        DateTimePicker_End.Text = String.Empty
        ' Clearing always returns to text mode, whichever mode was active.
        Call ChangeInputBox(0)
    End Sub

    Private Sub SetAuthority()
        ' Only group 9 set without group 10 hides the data list button; only group 10 without
        ' group 9 disables typing, leaving the dialogs as the sole input route.
        If appclass.cSub.OperationControlGroup(9) = True And appclass.cSub.OperationControlGroup(10) = False Then
            ToolStripButton_Datalist.Visible = False
        End If

        If appclass.cSub.OperationControlGroup(9) = False And appclass.cSub.OperationControlGroup(10) = True Then
            TextBox_Start.Enabled = False
            TextBox_End.Enabled = False
        End If
    End Sub


    Public Property RelationalOperator() As String
        Get
            ' Tag holds an array of operator codes parallel to the combo box items, indexed by the
            ' selected position.
            Return ComboBox_Operator.Tag(ComboBox_Operator.SelectedIndex)
        End Get
        Set(ByVal value As String)
            ' index starts at 0, so a value matching no code selects the first operator.
            Dim index As Integer
            For i As Integer = 0 To UBound(ComboBox_Operator.Tag)
                If ComboBox_Operator.Tag(i).Equals(value) Then
                    index = i
                    Exit For
                End If
            Next
            ComboBox_Operator.SelectedIndex = index
        End Set
    End Property

    Public Property Data_Start() As String
        Get
            ' Reads whichever control inputMode currently shows, so callers get picker text in
            ' date mode.
            If inputMode = 0 Then
                Return TextBox_Start.Text
            Else
                Return DateTimePicker_Start.Text
            End If
        End Get
        Set(ByVal value As String)
            If inputMode = 0 Then
                TextBox_Start.Text = value
            Else
                DateTimePicker_Start.Text = value
            End If
        End Set
    End Property

    Public Property Data_End() As String
        Get
            If inputMode = 0 Then
                Return TextBox_End.Text
            Else
                Return DateTimePicker_End.Text
            End If
        End Get
        Set(ByVal value As String)
            ' Writes only to the active control; the inactive one keeps its old value.
            If inputMode = 0 Then
                TextBox_End.Text = value
            Else
                DateTimePicker_End.Text = value
            End If
        End Set
    End Property

End Class
