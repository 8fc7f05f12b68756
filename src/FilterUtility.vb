' Reads filter definitions from the XML file at appclass.filterXmlpath into lookup collections,
' answers queries against them, and fills a layout form's filter combo box. LoadFilterXmlFile runs
' three parsers in order: custom filters, then parameters, then patterns. Each parser clears only
' its own collections before refilling them, so a reload replaces their contents. Records are
' stored as strings whose fields are joined with "*@/-*", and pattern fields are joined with tabs.
' The getters split these strings back apart.
Imports System.Xml
Public Class FilterUtility

    Public Sub New(ByVal app As Datalizer.AddinDatalizerClass)
        ' appclass must be assigned before loading, because the file path is read from it.
        appclass = app
        Call LoadFilterXmlFile()
    End Sub
    Dim appclass As AddinDatalizerClass
    'Filter構造体の配列 要素がちょっと多いので個別で設定
    Private FILTER_LIST As ArrayList = New ArrayList

    'Filterの追加情報のパラメータ
    Private FILTER_Parameter As ArrayList = New ArrayList
    'プロパティパラメータの選択肢（Id:選択肢リスト（*@/-*分割)
    Private FILTER_PropertyParam As New Dictionary(Of String, String)

    'FilterのPattern情報
    Private FILTER_Pattern As New Dictionary(Of String, String)

    Private FILTER_Type As New Dictionary(Of String, String)
    Private FILTER_Mode As New Dictionary(Of String, String)

    'フィルターＸmlファイルの読み込み
    Public Sub LoadFilterXmlFile()
        Dim xmlDoc As New XmlDocument()
        Dim filename As String = appclass.filterXmlpath
        Try
            ' If the file is missing or malformed, control jumps to the catch before any parser
            ' runs, so every collection keeps its previous contents.
            xmlDoc.Load(filename)


            Dim xmlRoot As XmlElement = xmlDoc.DocumentElement

            'カスタムフィルター情報の作成
            Call CreateCustomFileter(xmlRoot)
            'フィルター拡張パラメータの生成
            Call CreateFilterParameter(xmlRoot)
            'フィルターパタンの取得
            Call CreateFilterPattern(xmlRoot)

        Catch ex As Exception

            ' Only the message is written. The caller gets no sign that loading failed.
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    Private Sub CreateCustomFileter(ByVal xmlRoot As XmlElement)

        Try
            ' One buffer is reused for every Filter element. This is safe because String.Join
            ' copies its current values into a new string.
            Dim ary(5) As String
            Dim tagname As String
            FILTER_Type.Clear()
            FILTER_LIST.Clear()
            FILTER_Mode.Clear()
            ' Only child elements are read, so an XML comment among the children is skipped.
            ' An error is written to the console and ends parsing, and entries added up to that
            ' point stay.
            For Each xmlNode As XmlElement In xmlRoot.GetElementsByTagName("customFilter")
                ' SelectNodes("*") returns element children only, so text or comment nodes never
                ' reach the cast.
                For Each xmINFO As XmlElement In xmlNode.SelectNodes("*")
                    tagname = xmINFO.Name
                    Select Case tagname
                        Case "FilterType"
                            ' Dictionary.Add throws on a repeated Id, and that ends parsing for
                            ' the rest of the file.
                            FILTER_Type.Add(xmINFO.GetAttribute("Id"), xmINFO.GetAttribute("Text"))
                        Case "Filter"
                            ary(0) = xmINFO.GetAttribute("Pattern")
                            ary(1) = xmINFO.GetAttribute("type")
                            ary(2) = xmINFO.GetAttribute("mode")
                            ary(3) = xmINFO.GetAttribute("sumTarget")
                            ary(4) = xmINFO.GetAttribute("Text")
                            ' This is reset for each filter, so a filter without an Explanation
                            ' child does not inherit the previous filter's text.
                            ary(5) = String.Empty
                            Dim mes As String
                            ' If there are several Explanation children, the last one wins.
                            For Each xmChild As XmlElement In xmINFO.SelectNodes("*")
                                mes = xmChild.GetAttribute("Type")
                                Select Case mes
                                    Case "Explanation"
                                        ary(5) = xmChild.GetAttribute("Text")
                                End Select
                            Next
                            ' Each entry has six fields in this order: Pattern, type, mode,
                            ' sumTarget, Text, Explanation.
                            FILTER_LIST.Add(String.Join("*@/-*", ary))
                            ' The key is type and mode concatenated with no separator, for example
                            ' type "A" and mode "1" give "A1". The lookups by type and mode below
                            ' must build the same key.
                            FILTER_Mode.Add(ary(1) & ary(2), ary(4))
                    End Select
                Next

            Next

        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

    End Sub

    'フィルタパラメーターの作成
    Private Sub CreateFilterParameter(ByVal xmlRoot As XmlElement)
        Dim tag As String = String.Empty
        Dim ary As String = String.Empty
        Try
            FILTER_Parameter.Clear()
            FILTER_PropertyParam.Clear()
            For Each xmlnodes As XmlElement In xmlRoot.GetElementsByTagName("FilterParameter")
                ' Enumerating an XmlElement yields all child nodes. A non-element child, such as a
                ' comment, therefore fails the cast, and the empty catch silently ends parsing.
                For Each xmlNode As XmlElement In xmlnodes
                    tag = xmlNode.Name
                    Select Case tag
                        Case "Parameter"
                            ary = String.Empty
                            For Each INFO As XmlElement In xmlNode
                                ' Every Parameter child adds its Value in document order, and
                                ' duplicates are kept.
                                ary = INFO.GetAttribute("Value")
                                FILTER_Parameter.Add(ary)

                            Next
                        Case "PropertyParam"
                            Dim key As String = String.Empty
                            For Each INFO As XmlElement In xmlNode
                                key = INFO.GetAttribute("Id")
                                ary = String.Empty
                                ' Child Values "a", "b", "c" become "a*@/-*b*@/-*c". An entry with
                                ' no children stores an empty string.
                                For Each xe As XmlElement In INFO
                                    If ary.Length > 0 Then
                                        ary = ary & "*@/-*"
                                    End If
                                    ary = ary & xe.GetAttribute("Value")
                                Next
                                ' A repeated Id makes Add throw, which stops the remaining
                                ' parameters from loading.
                                FILTER_PropertyParam.Add(key, ary)
                            Next
                    End Select
                Next
            Next

        Catch ex As Exception

        End Try
    End Sub

    Private Sub CreateFilterPattern(ByVal xmlRoot As XmlElement)
        Dim listbox As String
        Dim temp(20) As String
        Dim ary As String = String.Empty
        Try
            FILTER_Pattern.Clear()
            For Each xmlNode As XmlElement In xmlRoot.GetElementsByTagName("FilterPattern")
                For Each Ninfo As XmlElement In xmlNode

                    ary = String.Empty
                    listbox = Ninfo.GetAttribute("Id")

                    For Each PInfo As XmlElement In Ninfo
                        ' A fresh 21-slot array is made per control. Slots 16 to 20 stay Nothing,
                        ' which Join writes as empty, so every record has 21 tab-separated fields.
                        temp = New String(20) {}
                        temp(0) = PInfo.GetAttribute("Type")
                        temp(1) = PInfo.GetAttribute("Name")
                        temp(2) = PInfo.GetAttribute("Text")
                        temp(3) = PInfo.GetAttribute("Location")
                        temp(4) = PInfo.GetAttribute("Size")
                        temp(5) = PInfo.GetAttribute("Maximum")
                        temp(6) = PInfo.GetAttribute("Minimum")
                        temp(7) = PInfo.GetAttribute("Increment")
                        temp(8) = PInfo.GetAttribute("Multiline")
                        temp(9) = PInfo.GetAttribute("ReadOnly")
                        temp(10) = PInfo.GetAttribute("Checked")
                        temp(11) = PInfo.GetAttribute("Value")
                        temp(12) = PInfo.GetAttribute("Item")
                        temp(13) = PInfo.GetAttribute("Action")
                        temp(14) = PInfo.GetAttribute("Target")
                        temp(15) = PInfo.GetAttribute("Image")

                        If ary.Length > 0 Then
                            ary = ary & "*@/-*"
                        End If
                        ' Controls are joined with "*@/-*". For example, two controls give
                        ' "rec1*@/-*rec2", where each record holds 21 tab fields.
                        ary = ary & String.Join(vbTab, temp)
                    Next

                    ' The key is the Id of each child of FilterPattern. A repeated Id throws and
                    ' ends parsing.
                    FILTER_Pattern.Add(listbox, ary)
                Next
            Next
        Catch ex As Exception

        End Try
    End Sub

    'Filterのタイプリストの取得
    Public Function GetFilterType() As Dictionary(Of String, String)
        ' This returns the live dictionary, so any change the caller makes alters this instance's
        ' data.
        Return FILTER_Type
    End Function
    Public Function GetFilterType(ByVal type As String) As String
        Dim ret As String = String.Empty

        ' TryGetValue sets ret to Nothing when the key is missing, so an unknown type returns
        ' Nothing rather than String.Empty.
        FILTER_Type.TryGetValue(type, ret)
        Return ret
    End Function
    Public Function GetFilterMode(ByVal mode As String) As String
        Dim ret As String = String.Empty

        ' The key is type and mode concatenated, as built while parsing. A miss returns Nothing.
        FILTER_Mode.TryGetValue(mode, ret)
        Return ret
    End Function
    Public Function GetFilterList() As ArrayList
        Return FILTER_LIST
    End Function

    'パターン文字列をIDでとる
    Public Function GetFilterPatternFromTypeMode(ByVal key As String) As String
        Dim ary() As String
        Dim ret As String = String.Empty
        For i As Integer = 0 To FILTER_LIST.Count - 1
            ary = Split(FILTER_LIST(i), "*@/-*")
            If key.Equals(ary(1) & ary(2)) Then
                ret = ary(0)
                GoTo EXITHANDLER
            End If
        Next
EXITHANDLER:
        Return ret
    End Function

    Public Function GetFilterSumtargetFromTypeMode(ByVal key As String) As String
        Dim ary() As String
        Dim ret As String = String.Empty
        For i As Integer = 0 To FILTER_LIST.Count - 1
            ' This uses the same match rule as the pattern lookup but returns sumTarget (field 3).
            ary = Split(FILTER_LIST(i), "*@/-*")
            If key.Equals(ary(1) & ary(2)) Then
                ret = ary(3)
                GoTo EXITHANDLER
            End If
        Next
EXITHANDLER:
        Return ret
    End Function

    Public Function GetFilterPattern(ByVal id As String) As String()
        Dim ret As String = String.Empty

        Dim filterPatternArray() As String


        ' An unknown id yields a one-element array holding Nothing, not an empty array.
        If FILTER_Pattern.TryGetValue(id, ret) Then
            filterPatternArray = Split(FILTER_Pattern(id), "*@/-*")
        Else
            filterPatternArray = New String(0) {}
        End If

        Return filterPatternArray
    End Function
    'プロパティパラメータの選択肢を返す
    Public Function GetFilterPropertyParam(ByVal type As String) As String
        Dim ret As String = String.Empty
        ' A missing Id returns Nothing, not String.Empty.
        FILTER_PropertyParam.TryGetValue(type, ret)
        Return ret
    End Function



    Public Sub CreateLayoutFilterCombo()
        ' This targets whichever layout form is currently active.
        Call CreateLayoutFilterCombo(appclass.frmActiveLayoutBase)


    End Sub
    Public Sub CreateLayoutFilterCombo(ByVal frm As LayoutBase)
        Dim ary1() As String
        Dim ary() As String
        Dim layout As String
        Dim SelectedIndex As Integer = -1
        Dim tagary As New ArrayList
        ' Nothing is done unless both the layout dialog and the target form exist.
        If appclass.frmLayoutDialog Is Nothing Or frm Is Nothing Then
            Exit Sub
        End If
        With frm
            .ComboBox_Filter.Items.Clear()
            ' The blank first item is paired with a blank tag, so tagary(i) always describes combo
            ' item i.
            .ComboBox_Filter.Items.Add(String.Empty)
            tagary.Add(String.Empty)
            layout = appclass.cNowDoc.GetFilterPattern
            ary = Split(layout, "*@/-*")
            ' Element 0 of the split string is never turned into an item.
            For i As Integer = 1 To UBound(ary)


                If ary(i).Length >= 1 Then


                    ary1 = Split(ary(i), vbTab)

                    ' Only records whose field 2 is "1" are listed, and each shows field 1 as its
                    ' text.
                    If "1".Equals(ary1(2)) Then
                        .ComboBox_Filter.Items.Add(ary1(1))
                        ' The whole field array is kept as the tag, so handlers can read any field
                        ' of the chosen item.
                        tagary.Add(ary1)

                        If "1".Equals(ary1(8)) Then
                            ' When several records have field 8 set to "1", the last one becomes
                            ' the selection.
                            SelectedIndex = .ComboBox_Filter.Items.Count - 1
                        End If
                    End If

                End If


            Next
            .ComboBox_Filter.Tag = tagary
            ' If no record is marked, -1 leaves the combo box with no selection.
            .ComboBox_Filter.SelectedIndex = SelectedIndex
        End With
    End Sub


End Class
