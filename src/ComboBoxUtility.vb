' Fills a WinForms ComboBox with condition-operator choices, and which choices appear depends on a
' mode value. CreateRelationalOperator is the only public entry point, and it picks one private
' builder. Each builder clears the combo, adds labels looked up through
' appclass.cSub.GetDrsumString with keys Condition_001 upward, and then stores a string array of
' condition numbers in combo.Tag. Label key Condition_NNN is paired with the number NNN written
' without leading zeros, so Condition_007 goes with "7". The Tag array is replaced on every call,
' so code that reads it must do so after the latest fill.
Imports System
Imports System.Windows.Forms

'<summary>
'XɊւ郆[eBeB
'</summary>
''' <summary>
''' Fills condition-operator combo boxes. Each list's labels come from GetDrsumString, and its
''' condition numbers are stored as a string array in combo.Tag.
''' </summary>
Public Class ComboBoxUtility
    ''' <summary>
    ''' Add-in object set by the constructor; every builder reads cSub from it, so it must not be
    ''' Nothing when a list is built.
    ''' </summary>
    Dim appclass As AddinDatalizerClass
    '<summary>
    '
    '</summary>
    '<param name="App"></param>
    '<remarks></remarks>
    Public Sub New(ByVal App As AddinDatalizerClass)

        appclass = app
    End Sub

    '<summary>
    'Condition1쐬
    '</summary>
    '<remarks></remarks>
    Public Sub CreateRelationalOperator(ByVal combo As ComboBox, ByVal type As Integer)

        Select Case type

            '@v 
            Case DBdataMode.NOTUSE_ALL
                CreateRelationalOperatorAll(combo)

            '@t 
            Case DBdataMode.CHECK_ALL
                CreateRelationalOperator1(combo)

            '@L
            Case DBdataMode.DISPLAY_RANKING
                CreateRelationalOperator2(combo)

            '@Wv
            Case DBdataMode.ADD_MARK
                ' ADD_MARK and DEL_MARK offer only conditions from 7 upward: ADD_MARK gets 7 to
                ' 10, and DEL_MARK (next case) gets only 9 and 10.
                CreateRelationalOperator3(combo)

            '@Wt
            Case DBdataMode.DEL_MARK
                CreateRelationalOperator4(combo)

            '@vt
            Case DBdataMode.NOTUSE_ONOFF
                ' NOTUSE_ONOFF offers just the first two conditions, CHECK_AND_OR below offers 1
                ' to 8, and ADDMARK_DELMARK offers 7 and 8.
                CreateRelationalOperator5(combo)

            '@@^OR[{Ήεt
            Case DBdataMode.CHECK_AND_OR
                CreateRelationalOperator6(combo)

            '@@Wv  Wt
            Case DBdataMode.ADDMARK_DELMARK
                CreateRelationalOperator7(combo)

            ' Any value not matched above gets the full list, the same as NOTUSE_ALL.
            Case Else
                CreateRelationalOperatorAll(combo)
        End Select

    End Sub

    '<summary>
    'Condition1 S@쐬
    '</summary>
    '<remarks></remarks>
    Private Sub CreateRelationalOperatorAll(ByVal combo As ComboBox)

        Dim ikey(18) As String

        ' Clearing first means a repeated call replaces the list instead of appending to it.
        combo.Items.Clear()

        ' The displayed text is whatever GetDrsumString returns for each key, so the labels are
        ' never hard-coded here.
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_001"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_002"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_003"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_004"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_005"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_006"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_007"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_008"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_009"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_010"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_011"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_012"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_013"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_014"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_015"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_016"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_017"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_018"))

        ' Condition numbers stored as strings; entry i pairs with combo item i for the labels
        ' added above.
        ikey(0) = "1"
        ikey(1) = "2"
        ikey(2) = "3"
        ikey(3) = "4"
        ikey(4) = "5"
        ikey(5) = "6"
        ikey(6) = "7"
        ikey(7) = "8"
        ikey(8) = "9"
        ikey(9) = "10"
        ikey(10) = "11"
        ikey(11) = "12"
        ikey(12) = "13"
        ikey(13) = "14"
        ikey(14) = "15"
        ikey(15) = "16"
        ikey(16) = "17"
        ikey(17) = "18"
        ikey(18) = "19"

        ' Tag is overwritten with the new array, so numbers from an earlier fill are not kept.
        combo.Tag = ikey

    End Sub
    '<summary>
    'Condition1 @쐬
    '</summary>
    '<remarks></remarks>
    Private Sub CreateRelationalOperator1(ByVal combo As ComboBox)

        ' In VB the number in Dim ikey(9) is the upper bound, which gives ten slots, one for each
        ' of the ten labels below; keep the bound and the label count in step when editing.
        Dim ikey(9) As String
        combo.Items.Clear()

        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_001"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_002"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_003"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_004"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_005"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_006"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_007"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_008"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_009"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_010"))

        ikey(0) = "1"
        ikey(1) = "2"
        ikey(2) = "3"
        ikey(3) = "4"
        ikey(4) = "5"
        ikey(5) = "6"
        ikey(6) = "7"
        ikey(7) = "8"
        ikey(8) = "9"
        ikey(9) = "10"

        combo.Tag = ikey

    End Sub
    '<summary>
    'Condition1 @쐬
    '</summary>
    '<remarks></remarks>
    Private Sub CreateRelationalOperator2(ByVal combo As ComboBox)

        ' Six slots for conditions 1 to 6, used for DISPLAY_RANKING.
        Dim ikey(5) As String

        combo.Items.Clear()

        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_001"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_002"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_003"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_004"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_005"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_006"))

        ikey(0) = "1"
        ikey(1) = "2"
        ikey(2) = "3"
        ikey(3) = "4"
        ikey(4) = "5"
        ikey(5) = "6"

        combo.Tag = ikey

    End Sub
    '<summary>
    'Condition1 @쐬
    '</summary>
    '<remarks></remarks>
    Private Sub CreateRelationalOperator3(ByVal combo As ComboBox)

        ' Four slots; this list skips conditions 1 to 6, so index 0 maps to "7", not "1".
        Dim ikey(3) As String

        combo.Items.Clear()

        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_007"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_008"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_009"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_010"))

        ' Example: if the third item is picked (SelectedIndex 2), Tag(2) gives "9", which matches
        ' Condition_009.
        ikey(0) = "7"
        ikey(1) = "8"
        ikey(2) = "9"
        ikey(3) = "10"

        combo.Tag = ikey

    End Sub
    '<summary>
    'Condition1 @쐬
    '</summary>
    '<remarks></remarks>
    Private Sub CreateRelationalOperator4(ByVal combo As ComboBox)

        ' Two slots for DEL_MARK: index 0 maps to "9" and index 1 to "10".
        Dim ikey(1) As String

        combo.Items.Clear()

        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_009"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_010"))

        ikey(0) = "9"
        ikey(1) = "10"

        combo.Tag = ikey

    End Sub
    '<summary>
    'Condition1 @쐬
    '</summary>
    '<remarks></remarks>
    Private Sub CreateRelationalOperator5(ByVal combo As ComboBox)

        ' Two slots, conditions 1 and 2, used for NOTUSE_ONOFF.
        Dim ikey(1) As String

        combo.Items.Clear()

        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_001"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_002"))
        ikey(0) = "1"
        ikey(1) = "2"

        combo.Tag = ikey

    End Sub
    '<summary>
    'Condition1 @쐬
    '</summary>
    '<remarks></remarks>
    Private Sub CreateRelationalOperator6(ByVal combo As ComboBox)

        ' Eight slots, conditions 1 to 8, used for CHECK_AND_OR; for these eight items the
        ' numbering matches the full list.
        Dim ikey(7) As String

        combo.Items.Clear()

        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_001"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_002"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_003"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_004"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_005"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_006"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_007"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_008"))
        ikey(0) = "1"
        ikey(1) = "2"
        ikey(2) = "3"
        ikey(3) = "4"
        ikey(4) = "5"
        ikey(5) = "6"
        ikey(6) = "7"
        ikey(7) = "8"

        combo.Tag = ikey

    End Sub
    '<summary>
    'Condition1 @쐬
    '</summary>
    '<remarks></remarks>
    Private Sub CreateRelationalOperator7(ByVal combo As ComboBox)

        ' Two slots for ADDMARK_DELMARK; index 0 maps to "7" and index 1 to "8", so a number
        ' cannot be taken as SelectedIndex + 1 here.
        Dim ikey(1) As String

        combo.Items.Clear()

        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_007"))
        combo.Items.Add(appclass.cSub.GetDrsumString("Condition_008"))
        ikey(0) = "7"
        ikey(1) = "8"

        combo.Tag = ikey

    End Sub

End Class
