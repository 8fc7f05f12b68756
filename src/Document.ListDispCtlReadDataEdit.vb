' Applies one saved setting record, picked out by its item number, to the current table-control
' definition held in dispinfo, throughinfo and a few Document fields. Each call handles one
' record. Item 0 keeps the file's version in yver. Item 1 reinitialises the control data and
' copies that version into dispinfo.ReadVersion, which later items compare against to remap array
' positions and convert older text formats. Several items read values that earlier items stored,
' such as the table name, the group flag and the dimension names, so records must arrive in file
' order. Item numbers inside a version-dependent address range are also parsed as tab-separated
' cell format entries, and the return value reports whether such an entry fell back to default
' formatting.
Imports System.Windows.Forms
Imports System.Drawing

Partial Public Class Document

#Region "Document基本データ項目のデータ受け渡し処理"

    ''' <summary>
    ''' Returns 0 on every path except one: a format entry in the address range that fails to parse
    ''' and is reset to defaults returns 1. The early template exit also yields 0, because the
    ''' Integer function result starts at 0.
    ''' </summary>
    Function ListDispCtlReadDataEdit(ByVal no As Integer, ByVal Data As String) As Integer
        ' i, s, e and si are scratch indexes reused by many cases. After the Select, s becomes the
        ' FormSet slot index for format entries.
        Dim i, s, e, si As Integer
        Dim srt As String
        Dim splt() As String
        Dim splt2() As String
        Dim str As String
        ' Stays 0 unless the Catch in the format block replaces an unreadable entry with defaults.
        Dim ReadCount As Integer = 0
        ' Bounds of the half-open range [start, end) of item numbers treated as format definition
        ' entries; they are chosen by file version after the Select.
        Dim UpAddressStart, UpAddressEnd As Integer

        'システム区切り文字を取得
        srt = AppClass.cSub.GetSystemCondDelmit()
        ' srt holds the system condition delimiter fetched just above. Items 60 to 62 join it with
        ' a tab to split newer search lists, and item 716 reuses the variable as a scratch string.
        If template = True Then '標準テンプレート処理時
            ' While the standard template is loading, TemplateReadNoCheck decides per item number
            ' whether the record may be applied. A rejected item changes no field, not even a
            ' format entry, and the function returns 0.
            If TemplateReadNoCheck(no) = False Then '台帳管理データはテンプレートにはセットしないように
                Exit Function
            End If
        End If

        ' Each item number writes one field or one array. An item number not listed here changes
        ' nothing in this Select, but it may still be handled as a format entry after it.
        Select Case no
            Case 0 'バージョン
                ' Kept in yver rather than dispinfo because item 1 reinitialises the control data
                ' and then copies yver into ReadVersion. Item 0 must therefore be read before item
                ' 1, or every version check below compares against the wrong value.
                yver = Data
            Case 1 'テーブルコントロール番号
                ' CInt and CBool throw on text they cannot convert. Only the format block below
                ' has a Try, so a bad value in any Select item propagates to the caller.
                i = CInt(Data)
                ' DispCtlInfoInit is called with the control number read here. ReadVersion is set
                ' right after, so every later version test in this file sees this file's version.
                Call DispCtlInfoInit(i, 0) 'テーブルコントロールに関わるデータを初期化
                dispinfo.ReadVersion = yver
                ' MacroName is cleared at this point, so a file without item 703 ends up with an
                ' empty macro name.
                dispinfo.MacroName = ""
            Case 2 'ビジー状態
                dispinfo.DBusy = CBool(Data)
            Case 3 'ブック名
                dispinfo.BookName = Data
            Case 4 'シート名
                ' SheetNameCheckUpdate may adjust the stored sheet name, and WSheetName starts as
                ' a copy of the adjusted value.
                dispinfo.SheetName = AppClass.cSub.SheetNameCheckUpdate(Data)
                dispinfo.WSheetName = dispinfo.SheetName
            Case 5 '表示倍率
                dispinfo.SyosuuDisp = CBool(Data)
            Case 6 'テーブル表示開始位置(左上)
                dispinfo.SKiten = Data
            Case 7 'テーブル表示開始位置(右下)
                dispinfo.EKiten = Data
            Case 8 'ジャンプ位置
                dispinfo.JKiten = Data
            Case 9 'ウィンドウフレーム
                dispinfo.JSyoshikiAll = CBool(Data)
            Case 10 '集計リスト用ウィンドウフレーム
                dispinfo.SSyoshikiAll = CBool(Data)
            Case 11 'グループリスト用ウィンドウ枠
                dispinfo.GSyoshiki = CBool(Data)
            Case 12 'データ編集表示
                dispinfo.BaseEdit = CBool(Data)
            Case 13 'データリスト先頭にグループ追加
                dispinfo.GroupSup = CBool(Data)
            Case 14 'ドラッグでテーブルコントロール作成
                dispinfo.DragCtl = CBool(Data)
            Case 15 '作成時リストを閉じる
                dispinfo.ClossList = CBool(Data)
            Case 16 'データベース名
                dispinfo.DBName = Data
                ' The database and table names go into jdatalist as well as dispinfo, so both hold
                ' the same source.
                jdatalist.DBname = Data
            Case 17 'テーブル名
                dispinfo.TableName = Data
                jdatalist.TableName = Data
            Case 18 '集計種別
                dispinfo.SyuukeiKind = CInt(Data)
            Case 19 '次元定義リレーション
                ' Filled only while the first relation slot is still empty, so values already
                ' present are kept. Item 900 writes the same array without this guard.
                If dispinfo.JigenRel(0).Length = 0 Then
                    splt = Split(Data, ",")
                    For s = 0 To UBound(splt)
                        ' The length test covers the whole list, not one entry. If the file has
                        ' more entries than JigenRel can hold, no entry is written at all, and no
                        ' index overflow occurs.
                        If dispinfo.JigenRel.Length >= splt.Length Then
                            ' An empty relation is replaced by TableName, which item 17 stores.
                            ' Item 17 must therefore be read before this item.
                            If splt(s).Length = 0 Then
                                splt(s) = dispinfo.TableName
                            End If
                            dispinfo.JigenRel(s) = splt(s)
                        End If
                    Next
                End If
            Case 20 '抽出行No下限
                dispinfo.BigenLow = CInt(Data)
            Case 21 '抽出行No下限
                i = CInt(Data)
                dispinfo.SizeLow = CInt(Data)
            Case 22 '抽出列No下限
                i = CInt(Data)
                dispinfo.SizeColumn = CInt(Data)
            Case 23 '行数
                i = CInt(Data)
                dispinfo.GyoSuu = CInt(Data)
            Case 24 '列数
                i = CInt(Data)
                dispinfo.RetuSuu = i
            Case 25 '次元定義名
                ' Same guard as item 19: written only when the first name slot is empty, and only
                ' if the whole list fits in JigenKata.
                If dispinfo.JigenKata(0).Length = 0 Then
                    splt = Split(Data, ",")
                    For s = 0 To UBound(splt)
                        If dispinfo.JigenKata.Length >= splt.Length Then
                            dispinfo.JigenKata(s) = splt(s)
                        End If
                    Next
                End If
            Case 26 '次元使用フラグ
                ' Positions are remapped for files older than 3.3b. String.CompareTo orders these
                ' versions by character, so "3.20" < "3.3a" < "3.3b" < "3.50" < "3.90". Before
                ' 3.3a, entries 0-15 stay put, 16-31 shift by 48 to 64-79, and 32 onward shift by
                ' 96 to 128 onward. For 3.3a files, 0-31 stay, 32-63 move to 64-95, and 64 onward
                ' move to 128 onward.
                splt = Split(Data, ",")
                ' i is the offset added to s. It is set only when s reaches a block boundary and
                ' then holds for the rest of the list.
                i = 0
                For s = 0 To UBound(splt)
                    'バージョンアップ対応
                    If dispinfo.ReadVersion.CompareTo("3.3a") < 0 Then
                        If s = 16 Then
                            i = 48
                        End If
                        If s = 32 Then
                            i = 96
                        End If
                    ElseIf dispinfo.ReadVersion.CompareTo("3.3b") < 0 Then
                        'バージョンアップ対応
                        If s = 32 Then
                            i = 32
                        End If
                        If s = 64 Then
                            i = 64
                        End If
                    End If
                    ' For a pre-3.3a file, s = 20 gives i = 48, so the value lands in
                    ' JigenCtl(68). JigenCtl must be large enough for the shifted indexes;
                    ' otherwise an IndexOutOfRangeException reaches the caller.
                    dispinfo.JigenCtl(s + i) = CInt(splt(s))
                Next
            Case 27 'ソート順序１次元
                ' Same block remapping as item 26, applied to the first-dimension sort order.
                splt = Split(Data, ",")
                i = 0
                For s = 0 To UBound(splt)
                    'バージョンアップ対応
                    If dispinfo.ReadVersion.CompareTo("3.3a") < 0 Then
                        If s = 16 Then
                            i = 48
                        End If
                        If s = 32 Then
                            i = 96
                        End If
                    ElseIf dispinfo.ReadVersion.CompareTo("3.3b") < 0 Then
                        'バージョンアップ対応
                        If s = 32 Then
                            i = 32
                        End If
                        If s = 64 Then
                            i = 64
                        End If
                    End If
                    dispinfo.SortId1(s + i) = CInt(splt(s))
                Next
            Case 28 'ソート順序２次元
                ' Same block remapping as item 26, applied to the second-dimension sort order.
                splt = Split(Data, ",")
                i = 0
                For s = 0 To UBound(splt)
                    'バージョンアップ対応
                    If dispinfo.ReadVersion.CompareTo("3.3a") < 0 Then
                        If s = 16 Then
                            i = 48
                        End If
                        If s = 32 Then
                            i = 96
                        End If
                    ElseIf dispinfo.ReadVersion.CompareTo("3.3b") < 0 Then
                        'バージョンアップ対応
                        If s = 32 Then
                            i = 32
                        End If
                        If s = 64 Then
                            i = 64
                        End If
                    End If
                    dispinfo.SortId2(s + i) = CInt(splt(s))
                Next
            Case 29 'ソート順序３次元
                ' Same block remapping as item 26, applied to the third-dimension sort order.
                splt = Split(Data, ",")
                i = 0
                For s = 0 To UBound(splt)
                    'バージョンアップ対応
                    If dispinfo.ReadVersion.CompareTo("3.3a") < 0 Then
                        If s = 16 Then
                            i = 48
                        End If
                        If s = 32 Then
                            i = 96
                        End If
                    ElseIf dispinfo.ReadVersion.CompareTo("3.3b") < 0 Then
                        'バージョンアップ対応
                        If s = 32 Then
                            i = 32
                        End If
                        If s = 64 Then
                            i = 64
                        End If
                    End If
                    dispinfo.SortId3(s + i) = CInt(splt(s))
                Next
            Case 30 'ソート順序４次元
                ' Same block remapping as item 26, applied to the fourth-dimension sort order.
                ' Items 33 and 36 may later set entries of this array to 1 for older files.
                splt = Split(Data, ",")
                i = 0
                For s = 0 To UBound(splt)
                    'バージョンアップ対応
                    If dispinfo.ReadVersion.CompareTo("3.3a") < 0 Then
                        If s = 16 Then
                            i = 48
                        End If
                        If s = 32 Then
                            i = 96
                        End If
                    ElseIf dispinfo.ReadVersion.CompareTo("3.3b") < 0 Then
                        'バージョンアップ対応
                        If s = 32 Then
                            i = 32
                        End If
                        If s = 64 Then
                            i = 64
                        End If
                    End If
                    dispinfo.SortId4(s + i) = CInt(splt(s))
                Next
            Case 31 '桁数定義
                ' Digit definitions from files before 3.50 are shifted up by 32 from position
                ' JigenTotal + 6 + 160 onward. Entries below that position keep their index. The
                ' format block applies the same shift to format slots.
                splt = Split(Data, ",")
                For s = 0 To UBound(splt)
                    '<<TT-0000112 KETA定義の見直し対応>>
                    si = s
                    'バージョンアップ対応
                    If dispinfo.ReadVersion.CompareTo("3.50") < 0 Then
                        ' With JigenTotal = 10 the threshold is 176, so entry 176 is stored at
                        ' KetaSuu(208) and entry 175 stays at KetaSuu(175).
                        If s >= dispinfo.JigenTotal + 6 + 160 Then
                            si = s + 32
                        End If
                    End If
                    '<<TT-0000112 KETA定義の見直し対応>>
                    dispinfo.KetaSuu(si) = CInt(splt(s))
                Next
            Case 32 'G次元数
                ' The G dimension count is stored as read. The name and code lists that follow are
                ' not checked against it.
                dispinfo.GJigenSuu = CInt(Data)
            Case 33 'G次元名
                ' Stores the G dimension names. For files before 3.20 with the group-at-top flag
                ' from item 13 set, each G dimension also gets SortId4 = 1 at its own index, so
                ' item 13 must come first.
                splt = Split(Data, ",")
                For s = 0 To UBound(splt)
                    dispinfo.GJigen(s) = splt(s)
                    'バージョンアップ対応(グループ定義にてグループ先頭追加に対応)
                    If dispinfo.ReadVersion.CompareTo("3.20") < 0 Then
                        If dispinfo.GroupSup = True Then
                            dispinfo.SortId4(s) = 1
                        End If
                    End If
                Next
            Case 34 'G次元コード
                ' Empty data leaves the ids untouched. Splitting an empty string yields one empty
                ' entry, and CInt on it would throw.
                If Data.Length <> 0 Then
                    splt = Split(Data, ",")
                    For s = 0 To UBound(splt)
                        dispinfo.GJigenId(s) = CInt(splt(s))
                    Next
                End If
            Case 35 'R次元数
                dispinfo.RJigenSuu = CInt(Data)
            Case 36 'R次元名
                ' Same as item 33, but for R dimensions, whose SortId4 flags start at index 64.
                splt = Split(Data, ",")
                For s = 0 To UBound(splt)
                    dispinfo.RJigen(s) = splt(s)
                    'バージョンアップ対応(グループ定義にてグループ先頭追加に対応)
                    If dispinfo.ReadVersion.CompareTo("3.20") < 0 Then
                        If dispinfo.GroupSup = True Then
                            dispinfo.SortId4(64 + s) = 1
                        End If
                    End If
                Next
            Case 37 'R次元コード
                ' Skipped when empty, for the same reason as item 34.
                If Data.Length <> 0 Then
                    splt = Split(Data, ",")
                    For s = 0 To UBound(splt)
                        dispinfo.RJigenId(s) = CInt(splt(s))
                    Next
                End If
            Case 38 'データ次元数(テンプレート用)
                ' Template value taken only while DJigenSuu is still 0, whereas item 902 always
                ' overwrites it.
                If dispinfo.DJigenSuu = 0 Then
                    dispinfo.DJigenSuu = CInt(Data)
                End If
            Case 39 'データ次元名(テンプレート用)
                ' Filled only while the first data dimension name is empty, and only if the whole
                ' list fits in DJigen.
                If dispinfo.DJigen(0).Length = 0 Then
                    splt = Split(Data, ",")
                    For s = 0 To UBound(splt)
                        If dispinfo.DJigen.Length >= splt.Length Then
                            dispinfo.DJigen(s) = splt(s)
                        End If
                    Next
                End If
            Case 40 'データ次元コード(テンプレート用)
                ' Filled only while DJigenId(0) is 0, with the same whole-list length guard as
                ' item 39.
                If dispinfo.DJigenId(0) = 0 Then
                    splt = Split(Data, ",")
                    For s = 0 To UBound(splt)
                        If dispinfo.DJigenId.Length >= splt.Length Then
                            dispinfo.DJigenId(s) = CInt(splt(s))
                        End If
                    Next
                End If
            Case 41 '集計列数
                ' The summary count is stored as read. Items 42 to 47 fill their arrays by list
                ' length, not by this count.
                dispinfo.SyuukeiSuu = CInt(Data)
            Case 42 '集計条件(列名)
                ' Names stored here may be trimmed by item 43, so item 42 must be read before item
                ' 43.
                splt = Split(Data, ",")
                For s = 0 To UBound(splt)
                    dispinfo.Syuukei(s) = splt(s)
                Next
            Case 43 '集計コード(列コード)
                If Data.Length <> 0 Then
                    splt = Split(Data, ",")
                    For s = 0 To UBound(splt)
                        dispinfo.SyuukeiId(s) = CInt(splt(s))
                        '2013.01.07 add
                        If dispinfo.SyuukeiId(s) >= 1000 And dispinfo.SyuukeiId(s) < 2000 Then
                            splt2 = Split(dispinfo.Syuukei(s), vbTab) '<--文字列分割
                            If splt2.Length > 1 Then
                                dispinfo.Syuukei(s) = splt2(1)
                            End If
                        End If
                        '2013.01.07 end
                    Next
                End If
            Case 44 '集計コードX(列行所コード)
                ' The four coordinate lists (items 44 to 47) are each skipped when empty, for the
                ' same reason as item 34.
                If Data.Length <> 0 Then
                    splt = Split(Data, ",")
                    For s = 0 To UBound(splt)
                        dispinfo.SyuukeiX(s) = CInt(splt(s))
                    Next
                End If
            Case 45 '集計コードY(列行所コード)
                If Data.Length <> 0 Then
                    splt = Split(Data, ",")
                    For s = 0 To UBound(splt)
                        dispinfo.SyuukeiY(s) = CInt(splt(s))
                    Next
                End If
            Case 46 '集計コードDX(定義行所コード)
                If Data.Length <> 0 Then
                    splt = Split(Data, ",")
                    For s = 0 To UBound(splt)
                        dispinfo.SyuukeiDX(s) = CInt(splt(s))
                    Next
                End If
            Case 47 '集計コードDY(定義行所コード)
                If Data.Length <> 0 Then
                    splt = Split(Data, ",")
                    For s = 0 To UBound(splt)
                        dispinfo.SyuukeiDY(s) = CInt(splt(s))
                    Next
                End If
            Case 48 '集計定義行数
                ' Items 48 to 51 hold single integers for the summary definition layout, converted
                ' directly with CInt.
                dispinfo.SyuukeiGyoSuu = CInt(Data)
            Case 49 '集計定義列数
                dispinfo.SyuukeiRetuSuu = CInt(Data)
            Case 50 '集計定義左起点行数
                dispinfo.SyuukeiGyoCnt = CInt(Data)
            Case 51 '集計定義左起点列数
                dispinfo.SyuukeiRetuCnt = CInt(Data)
            Case 52 '1次元ソートコードリンク
                dispinfo.SSortCId1 = CInt(Data)
            Case 53 '2次元ソートコードリンク
                dispinfo.SSortCId2 = CInt(Data)
            Case 54 '3次元ソートコードリンク
                dispinfo.SSortCId3 = CInt(Data)
            Case 55 '4次元ソートコードリンク
                dispinfo.SSortCId4 = CInt(Data)
            Case 56 '5次元ソートコードリンク
                dispinfo.SSortCId5 = CInt(Data)
            Case 57 '6次元ソートコードリンク
                dispinfo.SSortCId6 = CInt(Data)
            Case 58 'G次元ソートコードリンク
                dispinfo.GSortCId1 = CInt(Data)
            Case 59 'R次元ソートコードリンク
                dispinfo.RSortCId1 = CInt(Data)
            Case 60 'キー検索条件
                ' Files before 3.3a separate search entries by tab alone. Newer files use the
                ' system delimiter followed by a tab, so a plain tab inside an entry does not
                ' split it.
                If dispinfo.ReadVersion.CompareTo("3.3a") < 0 Then
                    splt = Split(Data, vbTab)
                Else
                    splt = Split(Data, srt & vbTab)
                End If
                For s = 0 To UBound(splt)
                    ' Empty entries skip every conversion, but each one is still stored at its own
                    ' index in KSearchId.
                    If splt(s).Length <> 0 Then
                        'バージョンアップ対応（キー検索の表示方法を変更）
                        If dispinfo.ReadVersion.CompareTo("3.3a") < 0 Then
                            ' In pre-3.3a key searches, the literal marker *@* is swapped for the
                            ' system mask string before FormatSearchDataConvert rewrites the
                            ' entry.
                            splt(s) = Replace(splt(s), "*@*", AppClass.cSub.GetSystemCondMaskSt, 1, -1, CompareMethod.Text) '<--文字列置換
                            splt(s) = FormatSearchDataConvert(splt(s))
                        End If
                        If dispinfo.ReadVersion.CompareTo("3.90") < 0 Then
                            ' For files before 3.90, wShiboriCtl records which filter sources were
                            ' seen. This item turns 0 into 1, item 723 turns 0 into 2, and any
                            ' other prior value becomes 3. Because this runs once per non-empty
                            ' entry, two non-empty key entries alone also give 3.
                            If wShiboriCtl = 0 Then
                                wShiboriCtl = 1
                            Else
                                wShiboriCtl = 3
                            End If
                            ' Rewrites the token *@/-*: as *@:/-*: in every non-empty entry of
                            ' files before 3.90.
                            splt(s) = Replace(splt(s), "*@/-*:", "*@:/-*:", 1, -1, CompareMethod.Text) '<--文字列置換
                        End If
                    End If
                    dispinfo.KSearchId(s) = splt(s)
                Next
            Case 61 'データ検索条件開始
                ' Same delimiter choice as item 60, depending on the file version.
                If dispinfo.ReadVersion.CompareTo("3.3a") < 0 Then
                    splt = Split(Data, vbTab)
                Else
                    splt = Split(Data, srt & vbTab)
                End If
                For s = 0 To UBound(splt)
                    If splt(s).Length <> 0 Then
                        'バージョンアップ対応（データ検索の表示方法を変更）
                        If dispinfo.ReadVersion.CompareTo("3.3a") < 0 Then
                            splt(s) = FormatSearchDataConvert(splt(s))
                        End If
                        ' The system mask string stands for a line break in stored data
                        ' conditions. It is turned back into Environment.NewLine for every file
                        ' version, after any pre-3.3a conversion.
                        splt(s) = Replace(splt(s), AppClass.cSub.GetSystemCondMaskSt, Environment.NewLine, 1, -1, CompareMethod.Text) '<--文字列置換
                    End If
                    dispinfo.DSearchId(s) = splt(s)
                Next
            Case 62 'データ検索条件開始
                ' Same parsing and conversion as item 61, but the results go to WSearchId.
                If dispinfo.ReadVersion.CompareTo("3.3a") < 0 Then
                    splt = Split(Data, vbTab)
                Else
                    splt = Split(Data, srt & vbTab)
                End If
                For s = 0 To UBound(splt)
                    If splt(s).Length <> 0 Then
                        'バージョンアップ対応（データ検索の表示方法を変更）
                        If dispinfo.ReadVersion.CompareTo("3.3a") < 0 Then
                            splt(s) = FormatSearchDataConvert(splt(s))
                        End If
                        splt(s) = Replace(splt(s), AppClass.cSub.GetSystemCondMaskSt, Environment.NewLine, 1, -1, CompareMethod.Text) '<--文字列置換
                    End If
                    dispinfo.WSearchId(s) = splt(s)
                Next
            Case 63 'G次元ドリル制御
                dispinfo.GDrillCtl = CInt(Data)
            Case 64 'R次元ドリル制御
                dispinfo.RDrillCtl = CInt(Data)
            Case 65 'ドリル定義データを読み込む
                ' The first tab field is the group count. Each group then takes three fields
                ' (name, member list, member ids), or two in files before 1.01. With a 1.01 file
                ' and count 2, fields 1-3 belong to group 0 and fields 4-6 to group 1.
                splt = Split(Data, vbTab)
                dispinfo.drillinfo.GroupCount = CInt(splt(0))
                ' si is the offset of the field just before the current group's fields. It
                ' advances by 2 or 3 per group, depending on the version.
                si = 0
                For s = 0 To dispinfo.drillinfo.GroupCount - 1
                    dispinfo.drillinfo.DrillList(s).GroupName = splt(si + 1)
                    dispinfo.drillinfo.DrillList(s).GroupList = splt(si + 2)
                    'バージョンアップ対応
                    If dispinfo.ReadVersion.CompareTo("1.01") < 0 Then
                        si = si + 2
                        ' Pre-1.01 files store no id list, so ids are rebuilt by finding each
                        ' member name among the first JigenTotal DJigen entries and taking the
                        ' matching DJigenId. Names that are not found are dropped. Members "A,B"
                        ' with DJigen(3) = "A" (id 12) and DJigen(5) = "B" (id 7) give "12,7".
                        ' DJigen and DJigenId must already be loaded.
                        splt2 = Split(dispinfo.drillinfo.DrillList(s).GroupList, ",")
                        str = ""
                        For i = 0 To UBound(splt2)
                            For e = 0 To dispinfo.JigenTotal - 1
                                If splt2(i) = dispinfo.DJigen(e) Then
                                    If str.Length <> 0 Then
                                        str = str & ","
                                    End If
                                    str = str & dispinfo.DJigenId(e)
                                    ' Stops at the first matching name, so a name that appears
                                    ' twice in DJigen resolves to its lowest index.
                                    Exit For
                                End If
                            Next
                        Next
                        dispinfo.drillinfo.DrillList(s).GroupListId = str
                    Else
                        dispinfo.drillinfo.DrillList(s).GroupListId = splt(si + 3)
                        si = si + 3
                    End If
                Next
            Case 66 'ドリル基準次元コード
                ' Drill base codes are kept as strings, one per tab field, without conversion.
                splt = Split(Data, vbTab)
                For s = 0 To UBound(splt)
                    dispinfo.DrillId(s) = splt(s)
                Next
            Case 67 '桁コード
                ' A single integer; CInt throws on non-numeric text.
                dispinfo.KetaId = CInt(Data)
            Case 550 '参照リストデータ数
                splt = Split(Data, vbTab)
                ' Tab layout: the count comes first, then six fields per list in the order ListId,
                ' ListName, ListUseJId, ListShiki, ListCal, ListScript. With count 1, fields 1-6
                ' are consumed; a count larger than the data provides runs past the end of splt.
                dispinfo.PostInfo.ListCount = CInt(splt(0))
                si = 0
                For s = 0 To dispinfo.PostInfo.ListCount - 1
                    dispinfo.PostInfo.PostList(s).ListId = CInt(splt(si + 1))
                    dispinfo.PostInfo.PostList(s).ListName = splt(si + 2)
                    dispinfo.PostInfo.PostList(s).ListUseJId = splt(si + 3)
                    dispinfo.PostInfo.PostList(s).ListShiki = splt(si + 4)
                    dispinfo.PostInfo.PostList(s).ListCal = splt(si + 5)
                    ' Dots in the stored script are expanded to line breaks, so a literal dot
                    ' cannot come through into ListScript.
                    str = Replace(splt(si + 6), ".", Environment.NewLine, 1, -1, CompareMethod.Text) '<--文字列置換
                    dispinfo.PostInfo.PostList(s).ListScript = str
                    si = si + 6
                Next
            Case 600 'データ表示単位コード
                ' Items 600 and 601 are single integers stored as read.
                dispinfo.TotalDspId = CInt(Data)
            Case 601 'OPEN時表示指定
                dispinfo.SListtWait = CInt(Data)
            ' Items 620 and 621 are recognised and leave every field unchanged.
            Case 620 'テンプレート属性項目
            Case 621 'テンプレートカラム項目
            Case 700 'データ取得定義
                dispinfo.SGetValue = CBool(Data)
            Case 701 '集計レイアウト
                dispinfo.SyuukeiLayout = CInt(Data)
            Case 702 'マクロ実行
                dispinfo.MacroRun = CBool(Data)
            Case 703 'マクロ名
                dispinfo.MacroName = Data
            Case 704 'タイトル表示
                dispinfo.TitleDisp = CBool(Data)
            Case 705 'タイトル名
                dispinfo.TitleDispName = Data
                dispinfo.WTitleDispName = Data
            Case 706 '小数点表示桁
                dispinfo.SyosuuKeta = CInt(Data)
            Case 707 '合計表示有無
                dispinfo.TotalDisp = CBool(Data)
            Case 708 '合計設定有無
                dispinfo.TotalDispSet = CBool(Data)
            Case 709 '小数点以下表示種別
                dispinfo.SyosuuType = CInt(Data)
            Case 710 'レコードカウント
                dispinfo.CountDisplay = CInt(Data)
            Case 711 'ウィンドウ固定
                dispinfo.FreezePanes = CBool(Data)
            Case 712 '条件一覧表示
                dispinfo.ConditionDisp = CBool(Data)
            ' Item 713 is recognised and leaves every field unchanged.
            Case 713 '検索結果キャッシュ保存(DB名内に設定)
            Case 714 '検索結果スルーデータ情報
                ' Items 714 to 721 write throughinfo rather than dispinfo.
                throughinfo.DthType = CInt(Data)
            Case 715 '検索結果スライス情報
                If Data.Length <> 0 Then
                    ' The token *-/@* stands for a line break in stored text. Items 759, 760, 809
                    ' and 826 expand it the same way.
                    Data = Replace(Data, "*-/@*", Environment.NewLine, 1, -1, CompareMethod.Text) '<--文字列置換
                End If
                throughinfo.DthSearch = Data
            Case 716 '検索結果指定列
                ' Data is a flat comma list of pairs, and each pair (a, b) becomes the column code
                ' a * 100 + b. For "3,5,4,2", str becomes "305,402" and srt becomes "305,2": srt
                ' keeps only the first code and writes 2 for each further column.
                str = ""
                ' From here on srt no longer holds the system delimiter. No later step of this
                ' call reads it.
                srt = ""
                If Data.Length <> 0 Then
                    splt = Split(Data, ",") '<--文字列分割
                    ' An odd number of values makes splt(s + 1) run past the end, and the
                    ' exception reaches the caller.
                    For s = 0 To UBound(splt) Step 2
                        i = (CInt(splt(s)) * 100)
                        i = i + CInt(splt(s + 1))

                        If str.Length <> 0 Then
                            str = str & ","
                            srt = srt & ","
                        End If
                        str = str & i
                        If s = 0 Then
                            srt = srt & i
                        Else
                            srt = srt & "2"
                        End If
                    Next
                    ' The built sort info is applied only while DthSortInfo still holds "0". A
                    ' value set earlier, for example by item 863, is kept.
                    If throughinfo.DthSortInfo.Equals("0") = True Then
                        throughinfo.DthSortInfo = srt
                    End If
                End If

                ' DthColumnList is set even when Data is empty, which clears it to an empty
                ' string.
                throughinfo.DthColumnList = str
                'バージョンアップ対応(クエリー指定列コードの見直し)
                If dispinfo.ReadVersion.CompareTo("3.3a") < 0 Then
                    If str.Length <> 0 Then
                        srt = ""
                        For s = 1 To throughinfo.DthColumnList.Length - 1 Step 2
                            i = Asc(Strings.Mid(throughinfo.DthColumnList, s, 1))
                            i = i + Asc(Strings.Mid(throughinfo.DthColumnList, s + 1, 1))

                            If srt.Length <> 0 Then
                                srt = srt & ","
                            End If
                            srt = srt & i
                        Next
                        throughinfo.DthColumnList = srt
                    End If
                End If
            Case 717 '検索指定列名項目行数
                ' Items 717 and 718 are integer counts stored in throughinfo.
                throughinfo.DthColumnJCnt = CInt(Data)
            Case 718 '検索指定列項目数
                throughinfo.DthColumnTCnt = CInt(Data)
            Case 719 '検索情報列名定義カラム名
                throughinfo.DthColumnName = Data
            Case 720 '検索情報ファイル名
                throughinfo.DthFilePath = Data
            Case 721 '検索情報シート名
                throughinfo.DthSheetName = Data
            Case 722 '条件一覧表示項目
                dispinfo.ConditionDispItem = Data
            Case 723 '位置指定検索位置情報
                ' PosSearchConvertion turns the stored position search into the form kept in
                ' SearchCal. The wShiboriCtl update follows the rule of item 60, with 2 as the
                ' first value.
                dispinfo.SearchCal = PosSearchConvertion(Data)
                'バージョンアップ対応(1.絞り込み機能の改善)
                If dispinfo.ReadVersion.CompareTo("3.90") < 0 Then
                    If wShiboriCtl = 0 Then
                        wShiboriCtl = 2
                    Else
                        wShiboriCtl = 3
                    End If
                End If
            Case 724 '検索機能の有無(KeyGetコントロールの有無)
                dispinfo.Kensaku = CBool(Data)
            Case 725 '明細項目自動取得
                dispinfo.AutoGet = CBool(Data)
            Case 726 '次元項目名略称
                splt = Split(Data, vbTab)
                For s = 0 To UBound(splt)
                    dispinfo.JigenCom(s) = splt(s)
                Next
            Case 728 'テーブル更新日時
                dispinfo.TableUpTime = Data
            Case 729 '定義ファイル名
                ' The definition file name is handed to SetTeiFileName instead of being assigned
                ' directly.
                SetTeiFileName(Data)
            Case 730 '定義_最終更新者
                dispinfo.TeiLastUser = Data
            Case 731 '定義_最終更新日時
                dispinfo.TeiLastTime = Data
            Case 732 'アクセス認証コード
                dispinfo.AccessCode = Data
            Case 733 '一覧全体実行_実行する(0:更新しない 1:更新する)
                ' Per the existing comments, 0 means do not update and 1 means update. Item 734
                ' also allows 2 for an instruction given after opening.
                dispinfo.AllRun = CInt(Data)
            Case 734 '開いた時に実行_実行する(0:更新しない 1:更新する 2:開いた後指示の場合)
                dispinfo.AutoRun = CInt(Data)
            Case 735 'オフィスCAL_言語ID
                ' Language tags map to fixed numeric ids: "ja" to 1041, "en" and "en-US" to 1033,
                ' "cn" to 2052. Any other value must already be a number, or CInt throws.
                Select Case Data
                    Case "ja"
                        dispinfo.OfficeLcalId = 1041
                    Case "en-US"
                        dispinfo.OfficeLcalId = 1033
                    Case "cn"
                        dispinfo.OfficeLcalId = 2052
                    Case "en"
                        dispinfo.OfficeLcalId = 1033
                    Case Else
                        dispinfo.OfficeLcalId = CInt(Data)
                End Select
            Case 736 '抽出行No下限_対象DB
                i = CInt(Data)
                ' Stored from Data directly; the same value also passes through i.
                dispinfo.DSizeLow = CInt(Data)
            Case 737 'View連番
                ' The view index is kept as text, not converted.
                dispinfo.ViewIndex = Data
            Case 738 'R次元テーブル集計色情報()
                '===<TT-6000169>===
                splt = Split(Data, ",")
                ' Layout: the count comes first, then three integers per entry (DColorIndex,
                ' DPattern, DPatternColorIndex). "2,5,1,3,6,1,4" gives entries (5,1,3) and
                ' (6,1,4). A count larger than the data provides runs past the end of splt and
                ' throws.
                dispinfo.RtiPatternInfo.ListCount = CInt(splt(0))
                si = 0
                For s = 0 To dispinfo.RtiPatternInfo.ListCount - 1
                    dispinfo.RtiPatternInfo.PatternList(s).DColorIndex = CInt(splt(si + 1))
                    dispinfo.RtiPatternInfo.PatternList(s).DPattern = CInt(splt(si + 2))
                    dispinfo.RtiPatternInfo.PatternList(s).DPatternColorIndex = CInt(splt(si + 3))
                    si = si + 3
                Next
                '===<TT-6000169>===
            Case 739 'R次元データセル色情報()
                '===<TT-6000169>===
                splt = Split(Data, ",")
                ' Same count-then-triples layout as item 738, for the R dimension data cell
                ' colors.
                dispinfo.RdtPatternInfo.ListCount = CInt(splt(0))
                si = 0
                For s = 0 To dispinfo.RdtPatternInfo.ListCount - 1
                    dispinfo.RdtPatternInfo.PatternList(s).DColorIndex = CInt(splt(si + 1))
                    dispinfo.RdtPatternInfo.PatternList(s).DPattern = CInt(splt(si + 2))
                    dispinfo.RdtPatternInfo.PatternList(s).DPatternColorIndex = CInt(splt(si + 3))
                    si = si + 3
                Next
                '===<TT-6000169>===
            Case 740 'C次元テーブル集計色情報()
                '===<TT-6000169>===
                splt = Split(Data, ",")
                ' Same count-then-triples layout as item 738, for the C dimension summary colors.
                dispinfo.CtiPatternInfo.ListCount = CInt(splt(0))
                si = 0
                For s = 0 To dispinfo.CtiPatternInfo.ListCount - 1
                    dispinfo.CtiPatternInfo.PatternList(s).DColorIndex = CInt(splt(si + 1))
                    dispinfo.CtiPatternInfo.PatternList(s).DPattern = CInt(splt(si + 2))
                    dispinfo.CtiPatternInfo.PatternList(s).DPatternColorIndex = CInt(splt(si + 3))
                    si = si + 3
                Next
                '===<TT-6000169>===
            Case 741 'C次元データセル色情報()
                '===<TT-6000169>===
                splt = Split(Data, ",")
                ' Same count-then-triples layout as item 738, for the C dimension data cell
                ' colors.
                dispinfo.CdtPatternInfo.ListCount = CInt(splt(0))
                si = 0
                For s = 0 To dispinfo.CdtPatternInfo.ListCount - 1
                    dispinfo.CdtPatternInfo.PatternList(s).DColorIndex = CInt(splt(si + 1))
                    dispinfo.CdtPatternInfo.PatternList(s).DPattern = CInt(splt(si + 2))
                    dispinfo.CdtPatternInfo.PatternList(s).DPatternColorIndex = CInt(splt(si + 3))
                    si = si + 3
                Next
                '===<TT-6000169>===
            Case 742 'S次元テーブル集計色情報()
                '===<TT-6000169>===
                splt = Split(Data, ",")
                ' Same count-then-triples layout as item 738, for the S dimension summary colors.
                dispinfo.StiPatternInfo.ListCount = CInt(splt(0))
                si = 0
                For s = 0 To dispinfo.StiPatternInfo.ListCount - 1
                    dispinfo.StiPatternInfo.PatternList(s).DColorIndex = CInt(splt(si + 1))
                    dispinfo.StiPatternInfo.PatternList(s).DPattern = CInt(splt(si + 2))
                    dispinfo.StiPatternInfo.PatternList(s).DPatternColorIndex = CInt(splt(si + 3))
                    si = si + 3
                Next
                '===<TT-6000169>===
            Case 743 'S次元データセル色情報()
                '===<TT-6000169>===
                splt = Split(Data, ",")
                ' Same count-then-triples layout as item 738, for the S dimension data cell
                ' colors.
                dispinfo.SdtPatternInfo.ListCount = CInt(splt(0))
                si = 0
                For s = 0 To dispinfo.SdtPatternInfo.ListCount - 1
                    dispinfo.SdtPatternInfo.PatternList(s).DColorIndex = CInt(splt(si + 1))
                    dispinfo.SdtPatternInfo.PatternList(s).DPattern = CInt(splt(si + 2))
                    dispinfo.SdtPatternInfo.PatternList(s).DPatternColorIndex = CInt(splt(si + 3))
                    si = si + 3
                Next
                '===<TT-6000169>===
            Case 744 '小計色情報()
                '===<TT-6000169>===
                splt = Split(Data, ",")
                ' Same count-then-triples layout as item 738, for the subtotal colors.
                dispinfo.SubPatternInfo.ListCount = CInt(splt(0))
                si = 0
                For s = 0 To dispinfo.SubPatternInfo.ListCount - 1
                    dispinfo.SubPatternInfo.PatternList(s).DColorIndex = CInt(splt(si + 1))
                    dispinfo.SubPatternInfo.PatternList(s).DPattern = CInt(splt(si + 2))
                    dispinfo.SubPatternInfo.PatternList(s).DPatternColorIndex = CInt(splt(si + 3))
                    si = si + 3
                Next
                '===<TT-6000169>===
            Case 745 '合計色情報()
                '===<TT-6000169>===
                splt = Split(Data, ",")
                ' Same count-then-triples layout as item 738, for the total colors.
                dispinfo.TotPatternInfo.ListCount = CInt(splt(0))
                si = 0
                For s = 0 To dispinfo.TotPatternInfo.ListCount - 1
                    dispinfo.TotPatternInfo.PatternList(s).DColorIndex = CInt(splt(si + 1))
                    dispinfo.TotPatternInfo.PatternList(s).DPattern = CInt(splt(si + 2))
                    dispinfo.TotPatternInfo.PatternList(s).DPatternColorIndex = CInt(splt(si + 3))
                    si = si + 3
                Next
                '===<TT-6000169>===
            Case 746 'ウィンドウフレーム
                dispinfo.CSyoshikiAll = CBool(Data)
            Case 747 '条件一覧内容()
                ' Condition list contents are stored verbatim, with no line-break token expansion.
                dispinfo.CondSetting = Data
            Case 748 'データ取得時Excel表示()
                dispinfo.RunExcelMode = CInt(Data)
            Case 749 'ソート優先順位次元No(検索結果用)
                ' Items 749 to 753 fill MSortId0 to MSortId4 from comma lists without a length
                ' check, unlike item 782.
                splt = Split(Data, ",")
                For s = 0 To UBound(splt)
                    dispinfo.MSortId0(s) = CInt(splt(s))
                Next
            Case 750 '1次元ソート優先順位(検索結果用)()
                splt = Split(Data, ",")
                For s = 0 To UBound(splt)
                    dispinfo.MSortId1(s) = CInt(splt(s))
                Next
            Case 751 '2次元ソート優先順位(検索結果用)()
                splt = Split(Data, ",")
                For s = 0 To UBound(splt)
                    dispinfo.MSortId2(s) = CInt(splt(s))
                Next
            Case 752 '3次元ソート優先順位(検索結果用)()
                splt = Split(Data, ",")
                For s = 0 To UBound(splt)
                    dispinfo.MSortId3(s) = CInt(splt(s))
                Next
            Case 753 '4次元ソート優先順位(検索結果用)()
                splt = Split(Data, ",")
                For s = 0 To UBound(splt)
                    dispinfo.MSortId4(s) = CInt(splt(s))
                Next
            Case 754 '次元考慮外次元定義()
                ' Items 754 and 755 split on tab, not comma, and convert each field to an integer.
                splt = Split(Data, vbTab)
                For s = 0 To UBound(splt)
                    dispinfo.JigenNull(s) = CInt(splt(s))
                Next
            Case 755 '多次元項目()
                splt = Split(Data, vbTab)
                For s = 0 To UBound(splt)
                    dispinfo.JigenMulti(s) = CInt(splt(s))
                Next
            Case 756 'テーブル区分()
                dispinfo.TableType = CInt(Data)
            Case 757 'ウィンドウ固定基準範囲セル()
                dispinfo.FreezePanesCell = Data
            Case 758 '条件の才数指定(0:上限 1:上限と下限)
                ' Stored as an integer with no range check, even though the existing comment lists
                ' only 0 and 1.
                dispinfo.ShiboriCtl = CInt(Data)
            Case 759 'データ取得情報(DBの設定は定義単位に行うように変更要
                If Data.Length <> 0 Then
                    Data = Replace(Data, "*-/@*", Environment.NewLine, 1, -1, CompareMethod.Text) '<--文字列置換
                End If
                dispinfo.ConditionComment = Data
            Case 760 'テーブルコメント
                If Data.Length <> 0 Then
                    Data = Replace(Data, "*-/@*", Environment.NewLine, 1, -1, CompareMethod.Text) '<--文字列置換
                End If
                dispinfo.TableComment = Data
            Case 761 'インポート検索()
                dispinfo.InportSearch = Data
            Case 762 '条件一覧内容(拡張)()
                dispinfo.CondSettingEx = Data
            Case 763 '条件一覧内容(拡張)()
                dispinfo.ExtCondSetting = Data
            Case 764 '条件一覧内容(拡張)()
                dispinfo.ExtCondSettingEx = Data
            Case 765 '組み合わせ条件()
                dispinfo.ExtSearchInfoWith = CInt(Data)
            Case 766 '再描画位置()
                dispinfo.ExtSearchInfoAllWith = CInt(Data)
            Case 767 '再描画条件項目()
                dispinfo.DisplayRankingItem = Data
            Case 768 '条件指定データ(拡張)利用時の参照項目データカラム()
                dispinfo.CondSettingMaskEx = Data
            Case 769 '条件指定データ(拡張)利用時の合計参照条件項目データカラム()
                dispinfo.SumCondSettingMaskEx = Data
            Case 770 '次元相基本リレーション項目数()
                ' Tab-separated integers, one per dimension relation count.
                splt = Split(Data, vbTab)
                For s = 0 To UBound(splt)
                    dispinfo.JigenRelsuu(s) = CInt(splt(s))
                Next
            Case 771 '書式指定データ()
                If Data.Length <> 0 Then
                    ' Entries are separated by *@/-* and their fields by *-/@*, in the order
                    ' FormatId, FormatCell, FormatDataMain, FormatDataSub. An empty entry is
                    ' skipped but still uses up its index, so ConditionFormat keeps gaps. An entry
                    ' with fewer than four fields throws.
                    splt = Split(Data, "*@/-*")
                    For s = 0 To UBound(splt)
                        If splt(s).Length <> 0 Then
                            splt2 = Split(splt(s), "*-/@*") '<--文字列分割
                            dispinfo.ConditionFormat(s).FormatId = CInt(splt2(0))
                            dispinfo.ConditionFormat(s).FormatCell = splt2(1)
                            dispinfo.ConditionFormat(s).FormatDataMain = splt2(2)
                            dispinfo.ConditionFormat(s).FormatDataSub = splt2(3)
                        End If
                    Next
                End If
            Case 772 'キャッシュ情報()
                ' Items 772 to 776 store cache information and SQL text verbatim.
                dispinfo.CacheInfo = Data
            Case 773 'キーサーチ検索SQL文()
                dispinfo.SqlKSearchId = Data
            Case 774 '範囲指定検索_必須基準SQL()
                dispinfo.SqlDSearchId = Data
            Case 775 'データサーチ検索_参照項目条件SQL()
                dispinfo.SqlWSearchId = Data
            Case 776 'ドリル条件指定SQL()
                dispinfo.SqlDrillId = Data
            Case 777 'ファイル識別()
                ' A file id containing the *@/-* marker is replaced by this document's dcDocNo
                ' wrapped in the same marker, discarding whatever else the stored text held.
                If Strings.InStr(Data, "*@/-*") <> 0 Then
                    Data = "*@/-*" + CStr(dcDocNo) + "*@/-*"
                End If
                dispinfo.FileId = Data
            Case 778 '実行時提案システムVersion()
                dispinfo.EAVersion = Data
            Case 779 '実行時データベースバージョン()
                dispinfo.ResDBVersion = Data
            Case 780 'パフォーマンスキャッシュ作成日時()
                dispinfo.ResCacheDataTime = Data
            Case 781 '検索項目同順項目()
                '===<TT-6000169>===
                splt = Split(Data, ",")
                For s = 0 To UBound(splt)
                    ' Item 781 writes SortId5 without a length guard.
                    dispinfo.SortId5(s) = CInt(splt(s))
                Next
                '===<TT-6000169>===
            Case 782 '検索項目同順情報()
                '===<TT-6000169>===
                splt = Split(Data, ",")
                For s = 0 To UBound(splt)
                    ' Writes nothing at all if the list is longer than MSortId5.
                    If dispinfo.MSortId5.Length >= splt.Length Then
                        dispinfo.MSortId5(s) = CInt(splt(s))
                    End If
                Next
                '===<TT-6000169>===
            Case 783 '実行時警告情報()
                dispinfo.ResWarning = Data
            Case 784 '絞込対象結果件数()
                dispinfo.ResFilterResult = Data
            Case 785 '絞込対象結果件数()
                dispinfo.ResFilterOutput1 = CInt(Data)
            Case 786 '絞込対象結果件数()
                dispinfo.ResFilterOutput2 = CInt(Data)
            Case 787 '行展開帳票実行区分
                dispinfo.RowLayoutCsvFileRun = CInt(Data)
            Case 788 'クリア対象データシート
                dispinfo.SheetClearType = CInt(Data)
            Case 798 '対象データ()
                dispinfo.FilterData = Data
            Case 799 '対象データ(パターン)()
                dispinfo.FilterPattern = Data
            Case 800 '絞込情報()
                '2013.09.27 add
                dispinfo.Filter = Data
                '2013.09.27 end
            Case 801 'データリストデータ並び順()
                ' A single integer for the data list ordering.
                dispinfo.SortDispNo = CInt(Data)
            Case 802 '総件数クエリー実行サーバ名()
                dispinfo.ServerName = Data
            Case 803 'グループID()
                dispinfo.GroupName = Data
            Case 804 '実行権限()
                dispinfo.RunPermission = CInt(Data)
            Case 805 '編集権限()
                dispinfo.EditPermission = CInt(Data)
            Case 806 '列幅詰め表示()
                dispinfo.ColSpaceDisp = CInt(Data)
            Case 807 'データリスト()
                dispinfo.DataList = Data
            Case 808 '項目ID()
                dispinfo.FieldID = Data
            Case 809 '定義備考()
                If Data.Length <> 0 Then
                    Data = Replace(Data, "*-/@*", Environment.NewLine, 1, -1, CompareMethod.Text) '<--文字列置換
                End If
                dispinfo.TeiComment = Data
            Case 810 '参照名()
                dispinfo.ReferenceName = Data
            Case 811 'EA行数()
                dispinfo.EaGyoSuu = CInt(Data)
            Case 812 'EA列数()
                dispinfo.EaRetuSuu = CInt(Data)
            Case 813 '行数
                dispinfo.RsGyoSuu = CInt(Data)
            Case 814 '列数
                dispinfo.RsRetuSuu = CInt(Data)
            Case 815 '連続データ数()
                dispinfo.CrsTotLow = CInt(Data)
            Case 816 '連続データ開始行()
                dispinfo.CrsObjLow = CInt(Data)
            Case 817 'テーブル更新時間()
                dispinfo.DRunTime = Data
            Case 818 'テーブル表示時間()
                dispinfo.DDispTime = Data
            Case 819 'テーブル構成時間()
                dispinfo.DMakeDate = Data
            Case 820 '特殊処理パターン()
                dispinfo.SpecialPattern = Data
            Case 821 'データリストデータシートグルーピング条件()
                dispinfo.DataGroup = Data
            Case 823 '拡張_項目名()
                dispinfo.ExtItemInfo = Data
            Case 824 '拡張_関連項目設計書()
                dispinfo.ExtPostInfo = Data
            Case 825 '一覧表参照設計書()
                dispinfo.ExtMasterSee = Data
            Case 826 '項目編集備考()
                If Data.Length <> 0 Then
                    Data = Replace(Data, "*-/@*", Environment.NewLine, 1, -1, CompareMethod.Text) '<--文字列置換
                End If
                dispinfo.ItemsComment = Data
            Case 828 '項目編集グループ用項目()
                dispinfo.ItemsGroupItem = Data
            Case 829 '項目編集グループ用値()
                dispinfo.ItemsGroupList = Data
            Case 830 '項目編集フィルター項目()
                dispinfo.FilterDetails = Data
            Case 831 '項目編集フィルターソート()
                dispinfo.FilterSortData = Data
            Case 832 '項目編集フィルターソートID()
                dispinfo.FilterSortId = CInt(Data)
            Case 833 'ファイル公開()
                dispinfo.FilePublic = CInt(Data)
            Case 834 '拡張_項目名()
                ' A value of zero or one character is stored as empty.
                If Data.Length <= 1 Then
                    Data = ""
                End If
                dispinfo.ExtSearchInfoWhere = Data
            Case 835 '拡張_関連項目設計書()
                dispinfo.ExtSearchInfoLink = Data
            Case 836 '拡張_関連項目設計書()
                dispinfo.ExtSearchSQL = Data
            Case 837 '右側結合
                dispinfo.ExtRightJoin = CInt(Data)
            Case 838 '拡張データエラー時処理
                dispinfo.ExtErrorAction = CInt(Data)
            Case 839 '再描画位置()
                dispinfo.DisplayRankingRow = Data
            Case 840 '再描画位置()
                dispinfo.DisplayRankingCol = Data
            Case 841 '再描画位置()
                dispinfo.SumSearchCal = Data
            Case 842 '再描画位置()
                dispinfo.SumConditionDisp = CBool(Data)
            Case 843 '再描画位置()
                dispinfo.SumCondSettingEx = Data
            Case 844 '再描画位置()
                dispinfo.SumConditionComment = Data
            Case 845 '拡張_関連項目設計書()
                dispinfo.MdiFirstSumMode = CInt(Data)
            Case 846 '拡張_関連項目設計書()
                dispinfo.MdiFirstSumSize = CInt(Data)
            Case 847 '拡張_関連項目設計書()
                dispinfo.MdiSortBase = CInt(Data)
            Case 848 '拡張_関連項目設計書()
                dispinfo.PostCalPatterInfo = Data
            Case 849 '拡張_関連項目設計書()
                dispinfo.SqlFunctionCustom = Data
            Case 850 '拡張_関連項目設計書()
                dispinfo.SqlFunctionPattern = Data
            Case 852 '拡張_関連項目設計書()
                dispinfo.MdiSortPositionData = Data
            Case 855 'テーブル合計表示位置
                dispinfo.TotalDispData = Data
            Case 856 'テーブル総合計表示位置
                dispinfo.GrundTotalDispData = Data
            Case 857 '帳票定義ファイル説明
                dispinfo.FormatFileDescription = Data
            Case 858 '帳票定義CSV用エンコードタイプ
                ' The CSV encode type is stored as an integer code; it is not mapped here.
                dispinfo.CsvEncodeType = CInt(Data)
            Case 859 '帳票定義ファイル作成日付
                dispinfo.FormatFileWriter = Data
            Case 860 '１アイテム項目選択処理
                dispinfo.NullDispReplace = Data
            Case 861 '計算リストを作成する方向(セル一覧表示順序)
                dispinfo.CalcDirection = CInt(Data)
            Case 862 '項目タイプ
                dispinfo.ItemAttribute = Data
            Case 863 'ドロスルータ先ドロソート項目列コード
                ' Writes DthSortInfo directly. If this item precedes item 716 and sets any value
                ' other than "0", item 716 will not replace it.
                throughinfo.DthSortInfo = Data
            Case 864 '条件一覧表示の更新
                dispinfo.RunConditionDisp = CBool(Data)
            Case 865 '各ファイルデフォルト設定_OS/言語ID(ファイル内部に設定する)
                ' Same tag-to-id mapping as item 735, stored in OSLcalId instead.
                Select Case Data
                    Case "ja"
                        dispinfo.OSLcalId = 1041
                    Case "en"
                        dispinfo.OSLcalId = 1033
                    Case "cn"
                        dispinfo.OSLcalId = 2052
                    Case "en-US"
                        dispinfo.OSLcalId = 1033
                    Case Else
                        dispinfo.OSLcalId = CInt(Data)
                End Select

            Case 900 '次元定義リレーション
                ' Unlike item 19, this always overwrites JigenRel and has no length guard. Empty
                ' entries again take TableName from item 17.
                splt = Split(Data, ",")
                For s = 0 To UBound(splt)
                    If splt(s).Length = 0 Then
                        splt(s) = dispinfo.TableName
                    End If
                    dispinfo.JigenRel(s) = splt(s)
                Next
            Case 901 '次元定義名
                ' Items 901 to 904 overwrite JigenKata, DJigenSuu, DJigen and DJigenId without the
                ' guards of items 25 and 38 to 40.
                splt = Split(Data, ",")
                For s = 0 To UBound(splt)
                    dispinfo.JigenKata(s) = splt(s)
                Next
            Case 902 'データ次元数
                dispinfo.DJigenSuu = CInt(Data)
            Case 903 'データ次元名
                splt = Split(Data, ",")
                For s = 0 To UBound(splt)
                    dispinfo.DJigen(s) = splt(s)
                Next
            Case 904 'データ次元コード
                splt = Split(Data, ",")
                For s = 0 To UBound(splt)
                    dispinfo.DJigenId(s) = CInt(splt(s))
                Next
            Case 990 'ファイルの最終実行失敗
                ' Stored in a Document field rather than in dispinfo.
                cmLinkFileJobStatus = Data
            Case 9999 'VIEW定義検索条件
                ' Item 9999 stores the view definition search conditions as raw text in Rsxml.
                dispinfo.Rsxml = Data
            Case 9998
                ' XMLMake parses the view parameter text and is disposed as soon as
                ' GetViewParameterData returns.
                Dim xMake As XMLMake = New XMLMake(AppClass)
                dispinfo.ViewParam = xMake.GetViewParameterData(0, Data)
                xMake.Dispose()
        End Select

        ' Format entries are addressed by item number: 70 to 449 in files before 3.3a, 1000 to
        ' 2299 otherwise. Neither range overlaps an item number in the Select above, so a record
        ' is handled either there or here.
        If dispinfo.ReadVersion.CompareTo("3.3a") < 0 Then
            UpAddressStart = 70 '書式定義データ開始アドレス
            UpAddressEnd = 450 '書式定義データ終了アドレス
        Else
            UpAddressStart = 1000
            UpAddressEnd = 2300
        End If

        '書式定義データのセット
        If no >= UpAddressStart And no < UpAddressEnd Then
            ' s is the FormSet slot. For example, item 1012 in a 3.50 file maps to slot 12.
            s = no - UpAddressStart
            'バージョンアップ対応
            If dispinfo.ReadVersion.CompareTo("3.3a") < 0 Then
                ' Files before 3.3a shift slots measured from JigenTotal + 6, the same way items
                ' 26 to 30 shift array entries. With JigenTotal = 10, slot 35 (in 32-47) moves to
                ' 83, and slot 50 (from 48 on) moves to 146.
                If s >= dispinfo.JigenTotal + 6 + 16 And s < dispinfo.JigenTotal + 6 + 32 Then
                    s = s + 48
                ElseIf s >= dispinfo.JigenTotal + 6 + 32 Then
                    s = s + 96
                End If
            ElseIf dispinfo.ReadVersion.CompareTo("3.3b") < 0 Then
                'バージョンアップ対応
                If s >= dispinfo.JigenTotal + 6 + 32 And s < dispinfo.JigenTotal + 6 + 64 Then
                    s = s + 32
                ElseIf s >= dispinfo.JigenTotal + 6 + 64 Then
                    s = s + 64
                End If
            End If
            'バージョンアップ対応
            If dispinfo.ReadVersion.CompareTo("3.50") < 0 Then
                '<<TT-0000112 KETA定義の見直し対応>>
                If s >= dispinfo.JigenTotal + 6 + 160 Then
                    s = s + 32
                End If
                '<<TT-0000112 KETA定義の見直し対応>>
            End If

            '見出し情報を配列の範囲内なら読み込む
            If s < dispinfo.JigenTotal + 6 + 192 + 32 - 1 Then
                splt = Split(Data, vbTab)
                ' At most 45 tab fields are accepted. Exactly 5 fields (UBound 4) is the short
                ' form, which holds number format, horizontal alignment and the three IP fields;
                ' any other count is read as the full form.
                If UBound(splt) < 45 Then
                    ' A missing field or a failed CInt or CBool in this block jumps to the Catch.
                    ' The Catch overwrites the whole slot with defaults, including fields already
                    ' copied from this record.
                    Try
                        If UBound(splt) <> 4 Then
                            ' Full form by position: 0 is the number format, 1-8 alignment, 9-18
                            ' font, 19-38 borders, 39-41 fill, and 42-44 the IP fill.
                            dispinfo.FormSet(s).TNumberFormatLocal = splt(0)
                            dispinfo.FormSet(s).HHorizontalAlignment = CInt(splt(1))
                            dispinfo.FormSet(s).HVerticalAlignment = CInt(splt(2))
                            dispinfo.FormSet(s).HWrapText = CBool(splt(3))
                            dispinfo.FormSet(s).HOrientation = CInt(splt(4))
                            dispinfo.FormSet(s).HAddIndent = CBool(splt(5))
                            dispinfo.FormSet(s).HIndentLevel = CInt(splt(6))
                            dispinfo.FormSet(s).HShrinkToFit = CBool(splt(7))
                            dispinfo.FormSet(s).HMergeCells = CBool(splt(8))
                            dispinfo.FormSet(s).Fname = splt(9)
                            dispinfo.FormSet(s).FFontStyle = splt(10)
                            dispinfo.FormSet(s).Fsize = CInt(splt(11))
                            dispinfo.FormSet(s).FStrikethrough = CBool(splt(12))
                            dispinfo.FormSet(s).FSuperscript = CBool(splt(13))
                            dispinfo.FormSet(s).FSubscript = CBool(splt(14))
                            dispinfo.FormSet(s).FOutlineFont = CBool(splt(15))
                            dispinfo.FormSet(s).FShadow = CBool(splt(16))
                            dispinfo.FormSet(s).FUnderline = CInt(splt(17))
                            dispinfo.FormSet(s).FColorIndex = CInt(splt(18))
                            dispinfo.FormSet(s).KDownLineStyle = CInt(splt(19))
                            dispinfo.FormSet(s).KUpLineStyle = CInt(splt(20))
                            dispinfo.FormSet(s).KTopLineStyle = CInt(splt(21))
                            dispinfo.FormSet(s).KTopWeight = CInt(splt(22))
                            dispinfo.FormSet(s).KTopColorIndex = CInt(splt(23))
                            dispinfo.FormSet(s).KBottomLineStyle = CInt(splt(24))
                            dispinfo.FormSet(s).KBottomWeight = CInt(splt(25))
                            dispinfo.FormSet(s).KBottomColorIndex = CInt(splt(26))
                            dispinfo.FormSet(s).KRightLineStyle = CInt(splt(27))
                            dispinfo.FormSet(s).KRightWeight = CInt(splt(28))
                            dispinfo.FormSet(s).KRightColorIndex = CInt(splt(29))
                            dispinfo.FormSet(s).KLeftLineStyle = CInt(splt(30))
                            dispinfo.FormSet(s).KLeftWeight = CInt(splt(31))
                            dispinfo.FormSet(s).KLeftColorIndex = CInt(splt(32))
                            dispinfo.FormSet(s).KVerticalLineStyle = CInt(splt(33))
                            dispinfo.FormSet(s).KVerticalWeight = CInt(splt(34))
                            dispinfo.FormSet(s).KVerticalColorIndex = CInt(splt(35))
                            dispinfo.FormSet(s).KHorizontalLineStyle = CInt(splt(36))
                            dispinfo.FormSet(s).KHorizontalWeight = CInt(splt(37))
                            dispinfo.FormSet(s).KHorizontalColorIndex = CInt(splt(38))
                            dispinfo.FormSet(s).PColorIndex = CInt(splt(39))
                            dispinfo.FormSet(s).PPattern = CInt(splt(40))
                            dispinfo.FormSet(s).PPatternColorIndex = CInt(splt(41))
                            'バージョンアップ対応
                            If dispinfo.ReadVersion.CompareTo("3.20") < 0 Then
                                Exit Try
                            Else
                                dispinfo.FormSet(s).IPColorIndex = CInt(splt(42))
                                dispinfo.FormSet(s).IPPattern = CInt(splt(43))
                                dispinfo.FormSet(s).IPPatternColorIndex = CInt(splt(44))
                            End If
                        Else
                            dispinfo.FormSet(s).TNumberFormatLocal = splt(0)
                            dispinfo.FormSet(s).HHorizontalAlignment = CInt(splt(1))
                            dispinfo.FormSet(s).IPColorIndex = CInt(splt(2))
                            dispinfo.FormSet(s).IPPattern = CInt(splt(3))
                            dispinfo.FormSet(s).IPPatternColorIndex = CInt(splt(4))
                        End If
                    Catch
                        '標準サイズで初期化する
                        '行番号単位にデータセット
                        With dispinfo.FormSet(s)
                            ' VB evaluates And before Or, so the test reads (s >= 2 And s <= 4) Or
                            ' s >= JigenTotal + 134. Those slots get the numeric format and
                            ' general alignment; all other slots get the system format and left
                            ' alignment.
                            If s >= 2 And s <= 4 Or s >= dispinfo.JigenTotal + 64 + 64 + 6 Then
                                .TNumberFormatLocal = "#,##0_ "
                            Else
                                'バージョンアップ対応(小数点処理対応
                                .TNumberFormatLocal = AppClass.cSub.GetSystemFormatLocal
                            End If
                            If s >= 2 And s <= 4 Or s >= dispinfo.JigenTotal + 64 + 64 + 6 Then
                                .HHorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignGeneral
                            Else
                                .HHorizontalAlignment = xlLeft
                            End If
                            .HVerticalAlignment = xlTop
                            .HWrapText = False
                            .HOrientation = 0
                            .HAddIndent = False
                            .HIndentLevel = 0
                            .HShrinkToFit = False
                            .HMergeCells = False
                            ' Font name and size come from the standard font settings of
                            ' AppClass.ThisApplication, and the font style comes from the system
                            ' format style.
                            .Fname = AppClass.ThisApplication.StandardFont
                            .FFontStyle = AppClass.cSub.GetSystemFormatStyle
                            .Fsize = CInt(AppClass.ThisApplication.StandardFontSize)
                            .FStrikethrough = False
                            .FSuperscript = False
                            .FSubscript = False
                            .FOutlineFont = False
                            .FShadow = False
                            .FUnderline = xlUnderlineStyleNone
                            .FColorIndex = xlColorIndexAutomatic
                            ' Diagonal lines are off, while all other borders default to thin
                            ' continuous lines in the automatic color.
                            .KDownLineStyle = xlLineStyleNone
                            .KUpLineStyle = xlLineStyleNone
                            .KTopLineStyle = xlContinuous
                            .KTopWeight = xlThin
                            .KTopColorIndex = xlColorIndexAutomatic
                            .KBottomLineStyle = xlContinuous
                            .KBottomWeight = xlThin
                            .KBottomColorIndex = xlColorIndexAutomatic
                            .KRightLineStyle = xlContinuous
                            .KRightWeight = xlThin
                            .KRightColorIndex = xlColorIndexAutomatic
                            .KLeftLineStyle = xlContinuous
                            .KLeftWeight = xlThin
                            .KLeftColorIndex = xlColorIndexAutomatic
                            .KVerticalLineStyle = xlContinuous
                            .KVerticalWeight = xlThin
                            .KVerticalColorIndex = xlColorIndexAutomatic
                            .KHorizontalLineStyle = xlContinuous
                            .KHorizontalWeight = xlThin
                            .KHorizontalColorIndex = xlColorIndexAutomatic
                            ' The main fill defaults to none.
                            .PColorIndex = xlColorIndexNone
                            .PPattern = Microsoft.Office.Interop.Excel.XlPattern.xlPatternNone
                            .PPatternColorIndex = xlColorIndexNone
                            ' Slot 4 and the slots from JigenTotal + 134 onward use IP color index
                            ' 48; every other slot uses 15.
                            .IPColorIndex = 15
                            If s = 4 Or s >= dispinfo.JigenTotal + 64 + 64 + 6 Then
                                .IPColorIndex = 48
                            End If
                            .IPPattern = xlSolid
                            .IPPatternColorIndex = xlColorIndexAutomatic
                        End With
                        ' Tells the caller that this format entry was replaced by defaults instead
                        ' of being read from the record.
                        ReadCount = 1
                    End Try
                End If
            End If
        End If

        Return ReadCount
    End Function


#End Region
End Class
