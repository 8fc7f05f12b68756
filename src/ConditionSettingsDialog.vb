''' <summary>
''' Edits one condition record held as a string whose fields are separated by "*@/-*", letting the
''' user pick an input type and fill the panel for it. The constructor stores the record in
''' CommonData. On Load, InitializeCtrl builds the type list and one hidden panel per input type,
''' then Reconstruction splits the record, selects the list entry for its stored type and copies the
''' operator, data and shared fields into the controls. Selecting an entry runs ChangeInputPanel,
''' which shows one panel and enables or clears the shared checkboxes. Apply picks an Apply_
''' function by the same list index, overwrites fields 3 to 5 and 7, 9, 10 and 11, rejoins the
''' record into CommonData and closes, so the caller reads CommonData afterwards while the other
''' fields pass through unchanged.
''' </summary>
Public Class ConditionSettingsDialog
    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' Dialog mode from the constructor: 0 offers every input type and shared checkbox, while 1 and
    ''' 2 shorten the type list and hide controls; it is also passed to several panels.
    ''' </summary>
    Private comType As Integer
    ''' <summary>
    ''' Backing store for CommonData, holding the whole delimited record; it needs at least twelve
    ''' fields, because indexes up to 11 are read and written.
    ''' </summary>
    Private comData As String
    Private panel_Manual As ConditionInput_Manual
    Private panel_Dataptn As ConditionInput_Datapattern
    Private panel_Null As ConditionInput_Null
    Private panel_Item As ConditionInput_ItemAppointment
    Private panel_Subquery As ConditionInput_Subquery
    ''' <summary>
    ''' The ANY and ALL panels are the same class as panel_Subquery and differ only by the argument
    ''' given at construction.
    ''' </summary>
    Private panel_Subquery_ANY As ConditionInput_Subquery
    Private panel_Subquery_All As ConditionInput_Subquery

    ''' <summary>
    ''' Construct
    ''' </summary>
    ''' <param name="app">application</param>
    ''' <param name="type">0=normal condition,1=additional,2=if sentence</param>
    ''' <param name="data">CommonData[6]</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal app As AddinDatalizerClass, ByVal type As Integer, ByVal data As String)
        InitializeComponent()
        appclass = app
        comType = type
        ' The record stays as given until Apply runs, so if the dialog closes another way the
        ' caller reads back the input string.
        Me.CommonData = data
    End Sub

    Private Sub ConditionSettingsDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Order matters: the list entries and all panels must exist before InitializeLoad selects
        ' an index, because selecting fires ChangeInputPanel and then writes into the panels.
        InitializeCtrl()
        InitializeLoad()
    End Sub

    Private Sub Button_Apply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Apply.Click
        Apply()
    End Sub

    Private Sub ComboBox_InputType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_InputType.SelectedIndexChanged
        ' The list index, not the stored type number, decides the panel: 0 manual, 1 null, 2 data
        ' pattern, 3 item, 4 to 6 the subquery panels.
        Dim total As Integer = ComboBox_InputType.SelectedIndex

        ChangeInputPanel(total)
    End Sub

    Private Sub InitializeCtrl()
        CreateComboBoxInputType()
        CreateInputPanel_Manual(CommonData)
        CreateInputPanel_Datapattern()
        CreateInputPanel_Item(CommonData)
        CreateInputPanel_Subquery()
        CreateInputPanel_Subquery_ANY()
        CreateInputPanel_Subquery_ALL()
        CreateInputPanel_Null(CommonData)

        ' Mode 1 hides only the output-to-database box; mode 2 also hides the comment, open-exe
        ' and invalidity controls, though Apply_CommonData still writes their values into the
        ' record.
        Select Case comType
            Case 1
                CheckBox_OutDataBase.Visible = False
            Case 2
                TextBox_Comment.Visible = False
                CheckBox_OpenExe.Visible = False
                CheckBox_OutDataBase.Visible = False
                CheckBox_Invalidity.Visible = False
        End Select

    End Sub

    Private Sub InitializeLoad()
        Reconstruction(CommonData)
    End Sub

    Private Sub CreateComboBoxInputType()
        ComboBox_InputType.Items.Clear() '再表示で追加されないように削除

        ' In Express only indexes 0 and 1 exist whatever comType is, so Reconstruction falls back
        ' to index 0 for stored types that map higher.
        If (appclass.cSub.IsDatalizerExpress) Then
            ComboBox_InputType.Items.Add(appclass.cSub.GetDrsumString("COMMON_133"))
            ComboBox_InputType.Items.Add(appclass.cSub.GetDrsumString("COMMON_135"))
            Exit Sub
        End If

        ' The entry count per mode bounds which types can be restored: mode 1 gives indexes 0 to
        ' 2, mode 2 gives 0 and 1, and other modes give 0 to 6, matching ChangeInputPanel and
        ' Apply.
        Select Case comType
            Case 1  'If additional
                ComboBox_InputType.Items.Add(appclass.cSub.GetDrsumString("COMMON_133"))
                ComboBox_InputType.Items.Add(appclass.cSub.GetDrsumString("COMMON_135"))
                ComboBox_InputType.Items.Add(appclass.cSub.GetDrsumString("COMMON_134"))
            Case 2
                ComboBox_InputType.Items.Add(appclass.cSub.GetDrsumString("COMMON_133"))
                ComboBox_InputType.Items.Add(appclass.cSub.GetDrsumString("COMMON_135"))
            Case Else
                ComboBox_InputType.Items.Add(appclass.cSub.GetDrsumString("COMMON_133"))
                ComboBox_InputType.Items.Add(appclass.cSub.GetDrsumString("COMMON_135"))
                ComboBox_InputType.Items.Add(appclass.cSub.GetDrsumString("COMMON_134"))
                ComboBox_InputType.Items.Add(appclass.cSub.GetDrsumString("COMMON_136"))
                ComboBox_InputType.Items.Add(appclass.cSub.GetDrsumString("COMMON_137"))
                ComboBox_InputType.Items.Add(appclass.cSub.GetDrsumString("COMMON_138"))
                ComboBox_InputType.Items.Add(appclass.cSub.GetDrsumString("COMMON_139"))
        End Select
    End Sub

    ''' <summary>
    ''' The parameter is passed on, but Reconstruction_Condition splits CommonData itself.
    ''' </summary>
    Private Sub Reconstruction(ByVal data As String)
        Reconstruction_Condition(data)
    End Sub

    Private Sub Reconstruction_Condition(ByVal data As String)
        Dim cont As Integer
        Dim total As Integer
        Dim rowcollow As Integer
        rowcollow = -1

        'Configure Condition
        Dim commons() As String = Split(CommonData, "*@/-*", -1, CompareMethod.Binary)

        'Item Name
        cont = Integer.Parse(commons(2))
        ' Field 2 is parsed as an Integer and turned into the label text; a non-numeric field
        ' throws FormatException here.
        Label_ItemName.Text = appclass.cNowDoc.GetJigen2(cont)

        'Input Type
        Dim type As Integer = appclass.frmUtility.SearchConditionDataJudgmentInputType(commons(4))
        rowcollow = type
        ' Maps the stored type number to a list index: 1 becomes 2, 3 to 6 stay the same, 7
        ' becomes 1, and 2, 8 or anything else leave total at 0. Example: stored type 7 gives
        ' total 1, which selects the null panel.
        Select Case type
            Case 1
                total = 2 'ｷｬﾗｸﾀｰﾊﾟﾀｰﾝはインデックスを２ずらす
            Case 2
            Case 3
                total = 3
            Case 4
                total = 4
            Case 5
                total = 5
            Case 6
                total = 6

            Case 7
                total = 1                           'Null
            Case 8

            Case Else
                total = 0
        End Select

        'Set Condition Panel Controll.
        If total < ComboBox_InputType.Items.Count Then

            ' Reached only when total is below the entry count; a data pattern record (total 2) in
            ' mode 2, which has two entries, skips this block and lands on manual with the shared
            ' controls left unfilled.
            Select Case rowcollow
                Case 1      'data pattern
                    ' Setting SelectedIndex fires SelectedIndexChanged, so ChangeInputPanel shows
                    ' the panel before its fields are filled below; every case follows this order.
                    ComboBox_InputType.SelectedIndex = total
                    '#The following code is used only when was constructed.#
                    '#generately, code of InputCondition is used.#
                    panel_Dataptn.RelationalOperator = commons(3)
                    ' DataClean turns a value of exactly two double-quote characters into an empty
                    ' string before it reaches the panel.
                    panel_Dataptn.Data = DataClean(commons(4))

                ' Stored types 2 and 8 set no index and fill no panel, so no input panel is made
                ' visible here, while the shared controls below are still restored.
                Case 2      'no input / 入力なし
                Case 3      'item
                    ComboBox_InputType.SelectedIndex = total
                    panel_Item.RelationalOperator = commons(3)
                    panel_Item.Data = DataClean(commons(4))

                Case 4      'sub query
                    ComboBox_InputType.SelectedIndex = total
                    panel_Subquery.RelationalOperator = commons(3)
                    panel_Subquery.Data = DataClean(commons(4))

                Case 5      'sub query any pattern
                    ComboBox_InputType.SelectedIndex = total
                    panel_Subquery_ANY.RelationalOperator = commons(3)
                    panel_Subquery_ANY.Data = DataClean(commons(4))

                Case 6      'sub query all pattern
                    ComboBox_InputType.SelectedIndex = total
                    panel_Subquery_All.RelationalOperator = commons(3)
                    panel_Subquery_All.Data = DataClean(commons(4))

                Case 7      'Null
                    ComboBox_InputType.SelectedIndex = total
                    ' Only the operator is restored for null; field 4 is not given back to
                    ' panel_Null.
                    panel_Null.RelationalOperator = commons(3)

                Case 8

                Case Else      'manual
                    ComboBox_InputType.SelectedIndex = total
                    panel_Manual.RelationalOperator = commons(3)
                    ' Manual is the only panel that reads field 5, as the end of a start/end pair.
                    panel_Manual.Data_Start = DataClean(commons(4))
                    panel_Manual.Data_End = DataClean(commons(5))

            End Select

            'Common Control
            TextBox_Comment.Text = commons(9)
            ' These flags only ever check a box here and never clear it, so any value other than
            ' the one tested leaves the box in its prior state.
            If commons(7).Equals("1") Then
                CheckBox_OpenExe.Checked = True
            End If
            If commons(10).Equals("1") Then
                CheckBox_OutDataBase.Checked = True
            End If
            ' Field 11 is inverted: "0" checks the invalidity box, and Apply_CommonData writes "0"
            ' back when it is checked.
            If commons(11).Equals("0") Then
                CheckBox_Invalidity.Checked = True
            End If
        Else
            ' Reached when the mapped index exceeds this mode's entries; the shared controls are
            ' not restored on this path.
            ComboBox_InputType.SelectedIndex = 0        '!!!This is direction of copy sentence.
        End If
    End Sub

    Private Sub Apply()
        Dim data As String = String.Empty

        ' Uses the list index, as ChangeInputPanel does, so the panel the user sees is the one
        ' read; an index of -1 falls to Apply_Manual like 0.
        Select Case ComboBox_InputType.SelectedIndex
            Case 1
                data = Apply_Null(CommonData)           'NULL
            Case 2
                data = Apply_DataPattern(CommonData)    'DataPattern
            Case 3
                data = Apply_Item(CommonData)
            Case 4
                data = Apply_Subquery(CommonData)
            Case 5
                data = Apply_Subquery_ANY(CommonData)
            Case 6
                data = Apply_Subquery_ALL(CommonData)
            Case Else                                   'Manual
                data = Apply_Manual(CommonData)
        End Select

        ' CommonData is replaced only here; closing without Apply leaves the caller's string as it
        ' was.
        CommonData = data
        Close()
    End Sub

    Private Function Apply_Manual(ByVal data As String) As String
        ' Each Apply_ function re-splits the current record, so fields it does not set, such as 0
        ' to 2, 6 and 8, are carried over unchanged by the Join.
        Dim commons() As String = Split(data, "*@/-*", -1, CompareMethod.Binary)

        commons(3) = panel_Manual.RelationalOperator
        commons(4) = panel_Manual.Data_Start
        commons(5) = panel_Manual.Data_End

        commons = Apply_CommonData(commons)

        'Output Data
        Dim cdata As String = String.Join("*@/-*", commons)

        Return cdata
    End Function

    Private Function Apply_DataPattern(ByVal data As String) As String
        Dim commons() As String = Split(data, "*@/-*", -1, CompareMethod.Binary)
        commons(3) = panel_Dataptn.RelationalOperator
        commons(4) = panel_Dataptn.Data
        ' Operator "7" or "8" copies the data into field 5 as well, and any other operator clears
        ' field 5. Example: operator "7" with data "abc" stores "abc" in both fields 4 and 5.
        If commons(3).Equals("7") Or commons(3).Equals("8") Then
            commons(5) = commons(4)
        Else
            commons(5) = String.Empty
        End If

        commons = Apply_CommonData(commons)

        'Output Data
        Dim cdata As String = String.Join("*@/-*", commons)

        Return cdata
    End Function

    Private Function Apply_Null(ByVal data As String) As String
        Dim commons() As String = Split(data, "*@/-*", -1, CompareMethod.Binary)
        commons(3) = panel_Null.RelationalOperator
        ' Field 4 comes from the null panel here, although Reconstruction never fills that panel's
        ' data.
        commons(4) = panel_Null.Data
        commons(5) = String.Empty                        'NULL data is null
        commons = Apply_CommonData(commons)

        'Output Data
        Dim cdata As String = String.Join("*@/-*", commons)
        Apply_Null = cdata
    End Function

    Private Function Apply_Item(ByVal data As String) As String
        Dim commons() As String = Split(data, "*@/-*", -1, CompareMethod.Binary)
        commons(3) = panel_Item.RelationalOperator
        commons(4) = panel_Item.Data
        ' The item reference is stored in both field 4 and field 5.
        commons(5) = panel_Item.Data
        commons = Apply_CommonData(commons)

        'Output Data
        Dim cdata As String = String.Join("*@/-*", commons)

        Return cdata

    End Function

    Private Function Apply_Subquery(ByVal data As String) As String
        Dim commons() As String = Split(data, "*@/-*", -1, CompareMethod.Binary)
        commons(3) = panel_Subquery.RelationalOperator
        commons(4) = panel_Subquery.Data
        ' Subquery records keep only field 4 and clear field 5, as the ANY and ALL variants do.
        commons(5) = String.Empty
        commons = Apply_CommonData(commons)

        'Output Data
        Dim cdata As String = String.Join("*@/-*", commons)

        Return cdata
    End Function

    Private Function Apply_Subquery_ANY(ByVal data As String) As String
        Dim commons() As String = Split(data, "*@/-*", -1, CompareMethod.Binary)
        commons(3) = panel_Subquery_ANY.RelationalOperator
        commons(4) = panel_Subquery_ANY.Data
        commons(5) = String.Empty
        commons = Apply_CommonData(commons)

        'Output Data
        Dim cdata As String = String.Join("*@/-*", commons)

        Return cdata
    End Function

    Private Function Apply_Subquery_ALL(ByVal data As String) As String
        Dim commons() As String = Split(data, "*@/-*", -1, CompareMethod.Binary)
        commons(3) = panel_Subquery_All.RelationalOperator
        commons(4) = panel_Subquery_All.Data
        commons(5) = String.Empty
        commons = Apply_CommonData(commons)

        'Output Data
        Dim cdata As String = String.Join("*@/-*", commons)

        Return cdata
    End Function

    ''' <summary>
    ''' Writes the shared controls into the array in place and returns the same array, which needs
    ''' at least twelve elements. Flags are "1" or "0", except field 11, where a checked invalidity
    ''' box writes "0".
    ''' </summary>
    Private Function Apply_CommonData(ByVal data() As String) As String()
        data(9) = TextBox_Comment.Text
        If CheckBox_OpenExe.Checked Then
            data(7) = "1"
        Else
            data(7) = "0"
        End If
        If CheckBox_OutDataBase.Checked Then
            data(10) = "1"
        Else
            data(10) = "0"
        End If
        If CheckBox_Invalidity.Checked Then
            data(11) = "0"
        Else
            data(11) = "1"
        End If

        Return data
    End Function

    ''' <summary>
    ''' Seek type of panel and change panel of show.
    ''' </summary>
    ''' <param name="type"></param>
    ''' <remarks></remarks>
    Private Sub ChangeInputPanel(ByVal type As Integer)
        'false all panel.
        panel_Manual.Visible = False
        panel_Dataptn.Visible = False
        panel_Item.Visible = False
        panel_Subquery.Visible = False
        panel_Subquery_ANY.Visible = False
        panel_Subquery_All.Visible = False
        panel_Null.Visible = False

        'switch of show.
        Select Case type
            ' Cases use list indexes, the same as Apply; any other index, including -1, shows the
            ' manual panel.
            Case 1      'Null
                panel_Null.Visible = True
            Case 2      'Data Pattern
                panel_Dataptn.Visible = True
            Case 3      'Item
                panel_Item.Visible = True
            Case 4      'Subquery
                panel_Subquery.Visible = True
            Case 5      'SubQueryANY
                panel_Subquery_ANY.Visible = True
            Case 6      'SubQueryAll
                panel_Subquery_All.Visible = True
            Case Else   'Manual
                panel_Manual.Visible = True
        End Select

        'Out DB enable
        If type < 3 Then
            ' Indexes 0 to 2 (manual, null, data pattern) may output to the database: Express
            ' hides and unchecks the box; otherwise it is enabled only in mode 0 and left as it is
            ' in modes 1 and 2.
            If appclass.cSub.IsDatalizerExpress Then
                CheckBox_OutDataBase.Visible = False
                CheckBox_OutDataBase.Checked = False
            Else
                If comType = 0 Then
                    CheckBox_OutDataBase.Enabled = True
                End If
            End If

        Else
            ' Indexes 3 and above disable and uncheck the box, so a user switch to such a type
            ' clears any earlier choice.
            CheckBox_OutDataBase.Enabled = False
            CheckBox_OutDataBase.Checked = False
        End If

        'Open Exe enable
        Select Case type
            ' Open-exe stays available only for manual (0), data pattern (2) and unlisted indexes;
            ' the others uncheck it, so Apply_CommonData writes "0" to field 7.
            Case 1, 3, 4, 5, 6
                CheckBox_OpenExe.Checked = False
                CheckBox_OpenExe.Enabled = False
            Case Else
                CheckBox_OpenExe.Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' All panels share Panel_Main and the same location, so they overlap and visibility alone
    ''' decides which one is seen; each starts hidden until ChangeInputPanel runs.
    ''' </summary>
    Private Sub CreateInputPanel_Manual(ByVal data As String)
        panel_Manual = New ConditionInput_Manual(appclass, comType, data)
        Panel_Main.Controls.Add(panel_Manual)
        panel_Manual.Location = New Point(10, 130)
        panel_Manual.Visible = False
    End Sub

    Private Sub CreateInputPanel_Datapattern()
        panel_Dataptn = New ConditionInput_Datapattern(appclass, comType)
        Panel_Main.Controls.Add(panel_Dataptn)
        panel_Dataptn.Location = New Point(10, 130)
        panel_Dataptn.Visible = False
    End Sub

    Private Sub CreateInputPanel_Item(ByVal data As String)
        Dim commons() As String = Split(data, "*@/-*", -1, CompareMethod.Binary)

        ' The item panel gets field 2 parsed as an Integer, the same index used for the item name
        ' label.
        panel_Item = New ConditionInput_ItemAppointment(appclass, comType, Integer.Parse(commons(2)))
        Panel_Main.Controls.Add(panel_Item)
        panel_Item.Location = New Point(10, 130)
        panel_Item.Visible = False
    End Sub

    Private Sub CreateInputPanel_Subquery()
        ' The three subquery panels are the same class and differ only in the constructor argument
        ' 0, 1 or 2.
        panel_Subquery = New ConditionInput_Subquery(appclass, 0)
        Panel_Main.Controls.Add(panel_Subquery)
        panel_Subquery.Location = New Point(10, 130)
        panel_Subquery.Visible = False
    End Sub

    Private Sub CreateInputPanel_Subquery_ANY()
        panel_Subquery_ANY = New ConditionInput_Subquery(appclass, 1)
        Panel_Main.Controls.Add(panel_Subquery_ANY)
        panel_Subquery_ANY.Location = New Point(10, 130)
        panel_Subquery_ANY.Visible = False
    End Sub

    Private Sub CreateInputPanel_Subquery_ALL()
        panel_Subquery_All = New ConditionInput_Subquery(appclass, 2)
        Panel_Main.Controls.Add(panel_Subquery_All)
        panel_Subquery_All.Location = New Point(10, 130)
        panel_Subquery_All.Visible = False
    End Sub

    Private Sub CreateInputPanel_Null(ByVal data As String)
        Dim commons() As String = Split(data, "*@/-*", -1, CompareMethod.Binary)

        ' Field 2 is parsed here too, so a record with a non-numeric or missing field 2 fails
        ' while the controls are being built.
        panel_Null = New ConditionInput_Null(appclass, Integer.Parse(commons(2)))
        Panel_Main.Controls.Add(panel_Null)
        panel_Null.Location = New Point(10, 130)
        panel_Null.Visible = False
    End Sub

    Private Function DataClean(ByVal data As String) As String
        ' The literal is two double-quote characters; only that exact value is cleared, and
        ' anything else, including Nothing, is returned as it is.
        If """""".Equals(data) Then
            data = String.Empty
        End If
        Return data
    End Function

    ''' <summary>
    ''' Read by the caller after the dialog closes to get the edited record.
    ''' </summary>
    Public Property CommonData() As String
        Get
            Return comData
        End Get
        Set(ByVal value As String)
            comData = value
        End Set
    End Property
End Class
