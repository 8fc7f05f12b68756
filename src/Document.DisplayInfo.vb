' Keeps a document's display and output settings in the shared dispinfo structure and exposes them
' through get/set pairs; some setters then call SetDocumentSavedEx(True), while others only store
' the value. Beyond plain accessors, it packs lists into delimited strings. Data patterns are
' records joined by "*@/-*-*", with the fields of each record joined by "*@/-*". Filter patterns
' and filter data are a leading count followed by "*@/-*"-joined records whose fields are
' tab-separated. A filter pattern record links to filter data records through a key field, so
' adding, replacing or deleting a pattern also adds or deletes its data through AddFiliterData and
' DeleteFiliterData.
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop.Excel
Imports System.Windows.Forms

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports System.Collections

Partial Public Class Document
    Implements IDisposable

    '----Document情報獲得関数------------------------------------
    '	概要)	実行状態文字列を取得する
    '	備考)	
    '	履歴)	2011/01/08 印刷実行状態を追加)
    Public Function GetRunStatusString() As String

        Dim sts As String = ""

        ' Maps the stored status 0, 1 or 2 to message text looked up by key through
        ' AppClass.cSub.GetDrsumString; any other status leaves sts empty, so the caller gets an
        ' empty string.
        Select Case dispinfo.RunStatus
            Case 0              '未実行時
                sts = AppClass.cSub.GetDrsumString("MSG_186")
            Case 1              '実行中
                sts = AppClass.cSub.GetDrsumString("MSG_187")
            Case 2              '実行終了
                sts = AppClass.cSub.GetDrsumString("MSG_188")
        End Select
        GetRunStatusString = sts

    End Function
    ''' <summary>
    ''' Stores the code unchecked; GetRunStatusString only produces text for 0, 1 and 2.
    ''' </summary>
    Public Sub SetRunStatus(ByVal st As Integer)
        dispinfo.RunStatus = st
    End Sub

    ''' <summary>
    ''' Decodes the stored pattern code: "P01" gives 1, "P02" gives 2, and anything else, including
    ''' an empty code, gives 0.
    ''' </summary>
    Public Function GetSpecialPattern() As Integer
        Dim st As Integer = 0

        'Document預かっている情報から取り出す
        Select Case dispinfo.SpecialPattern
            Case "P01"
                st = 1
            Case "P02"
                st = 2
        End Select

        GetSpecialPattern = st
    End Function
    ''' <summary>
    ''' Inverse of GetSpecialPattern: 1 and 2 are stored as "P01" and "P02"; any other number stores
    ''' an empty code, which reads back as 0.
    ''' </summary>
    Public Sub SetSpecialPattern(ByVal ptn As Integer)
        Dim sptn As String = ""

        'Document預かっている情報に保存する
        Select Case ptn
            Case 1
                sptn = "P01"
            Case 2
                sptn = "P02"
        End Select
        dispinfo.SpecialPattern = sptn

    End Sub

    ''' <summary>
    ''' Returns the raw packed list (records joined by "*@/-*-*", fields by "*@/-*");
    ''' SetDataPatternList replaces it wholesale without calling SetDocumentSavedEx.
    ''' </summary>
    Public Function GetDataPatternList() As String
        GetDataPatternList = dispinfo.DataList
    End Function
    ''' <summary>
    ''' Builds the full pattern list used for saving: first the shared default patterns from
    ''' AppClass.cSub.ComDataList, one per line, then the document's own records from
    ''' dispinfo.DataList, in that order.
    ''' </summary>
    Public Function GetDataPatternListEx() As ArrayList
        'データパタンの保存為にデータパタン一覧を返す
        Dim lt As New ArrayList
        Dim ltk() As String
        Dim datak() As String
        Dim i As Integer

        'デフォルトを設定
        lt.Clear()
        ' Each nonempty default line must hold at least four "*@/-*" fields, since fields 0 to 3
        ' are read. The line is rebuilt with a trailing separator and a tab, and a third field of
        ' "1" is rewritten as "2": "A*@/-*B*@/-*1*@/-*C" becomes "A*@/-*B*@/-*2*@/-*C*@/-*"
        ' followed by a tab.
        datak = Split(AppClass.cSub.ComDataList, System.Environment.NewLine)
        For i = 0 To UBound(datak)
            If datak(i).Length Then
                ltk = Split(datak(i), "*@/-*")
                'EAグループ設定により項目選択の可不可を決定する (2010/04/27 EAグループ対応)
                If ltk(2).Equals("1") Then
                    lt.Add(ltk(0) & "*@/-*" & ltk(1) & "*@/-*2*@/-*" & ltk(3) & "*@/-*" & vbTab)
                Else
                    lt.Add(ltk(0) & "*@/-*" & ltk(1) & "*@/-*" & ltk(2) & "*@/-*" & ltk(3) & "*@/-*" & vbTab)
                End If
            End If
        Next

        ' Document records are split on the longer record separator "*@/-*-*" and added unchanged;
        ' splitting on "*@/-*" first would cut records at their boundaries and leave "-*"
        ' fragments. Empty pieces, such as the one from an empty list, are skipped.
        datak = Split(dispinfo.DataList, "*@/-*-*")
        For i = 0 To UBound(datak)
            If datak(i).Length Then
                lt.Add(datak(i))
            End If
        Next

        GetDataPatternListEx = lt
    End Function
    ''' <summary>
    ''' Returns the whole record whose first field equals PId, or an empty string when none does.
    ''' The loop does not stop at a match, so with duplicate IDs the last record wins.
    ''' </summary>
    Public Function GetDataPatternId(ByVal PId As String) As String
        Dim i As Integer
        Dim datak() As String
        Dim ltk() As String
        Dim Id As String

        Id = ""
        datak = Split(dispinfo.DataList, "*@/-*-*")
        For i = 0 To UBound(datak)
            ltk = Split(datak(i), "*@/-*")
            If ltk(0).Equals(PId) Then
                Id = datak(i)
            End If
        Next
        GetDataPatternId = Id

    End Function
    Public Sub SetDataPatternList(ByVal Data As String)
        dispinfo.DataList = Data
    End Sub
    ''' <summary>
    ''' Id 1 replaces every record whose first field equals PId with Data, or appends Data when none
    ''' matches; Id 2 removes only the first matching record. Any other Id changes no record but
    ''' still rebuilds the list and calls SetDocumentSavedEx.
    ''' </summary>
    Public Sub SetDataPatternListUpdate(ByVal Id As Integer, ByVal PId As String, ByVal Data As String)
        Dim i As Integer
        Dim datak() As String
        Dim ltk() As String
        Dim bFnd As Boolean

        bFnd = False
        datak = Split(dispinfo.DataList, "*@/-*-*")
        For i = 0 To UBound(datak)
            ltk = Split(datak(i), "*@/-*")
            If ltk(0).Equals(PId) Then
                Select Case Id
                    Case 1          'Update
                        datak(i) = Data
                        bFnd = True
                    Case 2          'Delete
                        datak(i) = ""
                        Exit For
                End Select
            End If
        Next

        ' Rejoins the surviving records and skips the emptied ones, so no doubled separators
        ' remain. Example: records "X", "Y", "Z" with "Y" deleted give "X*@/-*-*Z".
        Dim tdata As String = ""
        For i = 0 To UBound(datak)
            If datak(i).Length Then
                If tdata.Length Then
                    tdata = tdata & "*@/-*-*"
                End If
                tdata = tdata & datak(i)
            End If
        Next
        ' An update with no matching PId becomes an append: "X" plus new data D gives "X*@/-*-*D",
        ' and with an empty list D alone is stored.
        If Id = 1 Then
            If bFnd = False Then
                If tdata.Length Then
                    tdata = tdata & "*@/-*-*"
                End If
                tdata = tdata & Data
            End If
        End If
        dispinfo.DataList = tdata
        SetDocumentSavedEx(True)

    End Sub
    ''' <summary>
    ''' Counts entries flagged 1 in the sort arrays. id 1 reads SortId1 from index 0 for GJigenSuu
    ''' entries, and id 2 reads SortId1 from index 64 for RJigenSuu entries. Any other id reads
    ''' SortId2 from index 128 for SyuukeiSuu entries. The first two groups share SortId1 at these
    ''' fixed offsets.
    ''' </summary>
    Public Function GetJigenNoDispSuu(ByVal id As Integer) As Integer

        Dim suu As Integer
        Dim i As Integer

        suu = 0
        If id = 1 Then
            '時限の数をカウントする
            For i = 0 To dispinfo.GJigenSuu - 1
                If dispinfo.SortId1(i) = 1 Then
                    suu = suu + 1
                End If
            Next
        ElseIf id = 2 Then
            For i = 0 To dispinfo.RJigenSuu - 1
                If dispinfo.SortId1(64 + i) = 1 Then
                    suu = suu + 1
                End If
            Next
        Else
            For i = 0 To dispinfo.SyuukeiSuu - 1
                If dispinfo.SortId2(128 + i) = 1 Then
                    suu = suu + 1
                End If
            Next
        End If
        GetJigenNoDispSuu = suu

    End Function

    ''' <summary>
    ''' For ids 1 to 3, returns the number of entries not flagged 1, that is the total minus the
    ''' flagged count; ids 1 and 2 then add GetMdiMasterItemCount for the same id. Example:
    ''' GJigenSuu 5 with two flags set and 3 master items gives 5 - 2 + 3 = 6.
    ''' </summary>
    Public Function GetJigenJituDispSuu(ByVal id As Integer) As Integer

        Dim suu As Integer
        Dim i As Integer

        suu = 0
        If id = 1 Then
            '時限の数をカウントする
            For i = 0 To dispinfo.GJigenSuu - 1
                If dispinfo.SortId1(i) = 1 Then
                    suu = suu + 1
                End If
            Next
            suu = dispinfo.GJigenSuu - suu

            suu = suu + GetMdiMasterItemCount(1)
        ElseIf id = 2 Then
            For i = 0 To dispinfo.RJigenSuu - 1
                If dispinfo.SortId1(64 + i) = 1 Then
                    suu = suu + 1
                End If
            Next
            suu = dispinfo.RJigenSuu - suu

            suu = suu + GetMdiMasterItemCount(2)
        ElseIf id = 3 Then
            For i = 0 To dispinfo.SyuukeiSuu - 1
                If dispinfo.SortId2(128 + i) = 1 Then
                    suu = suu + 1
                End If
            Next
            suu = dispinfo.SyuukeiSuu - suu
        ElseIf id = 4 Then
            For i = 0 To dispinfo.SyuukeiSuu - 1
                If suu <= dispinfo.SyuukeiDX(i) Then
                    suu = dispinfo.SyuukeiDX(i) + 1
                End If
            Next
        Else
            For i = 0 To dispinfo.SyuukeiSuu - 1
                If suu <= dispinfo.SyuukeiDY(i) Then
                    suu = dispinfo.SyuukeiDY(i) + 1
                End If
            Next
        End If
        GetJigenJituDispSuu = suu

    End Function
    ''' <summary>
    ''' Returns the index of the last entry whose flag is 0, in the same SortId1 ranges as
    ''' GetJigenNoDispSuu (offset 64 for id 2). It returns 0 when no entry qualifies or when id is
    ''' neither 1 nor 2, and that result looks the same as a real index 0.
    ''' </summary>
    Public Function GetJigenJituDispIndex(ByVal id As Integer) As Integer

        Dim suu As Integer
        Dim i As Integer

        suu = 0
        If id = 1 Then
            '時限の数をカウントする
            For i = 0 To dispinfo.GJigenSuu - 1
                If dispinfo.SortId1(i) = 0 Then
                    suu = i
                End If
            Next

        ElseIf id = 2 Then
            For i = 0 To dispinfo.RJigenSuu - 1
                If dispinfo.SortId1(64 + i) = 0 Then
                    suu = i
                End If
            Next

        End If
        GetJigenJituDispIndex = suu

    End Function

    '集約区分の表示状態獲得
    Public Function GetSyuukeiKind() As Integer

        GetSyuukeiKind = dispinfo.SyuukeiKind

    End Function

    ''' <summary>
    ''' This setter calls SetDocumentSavedEx(True) after storing the value, as do the Bigen, Size,
    ''' Syoshiki, BaseEdit and filter data setters. The Dsp*, Crs*, time and name setters further
    ''' down store the value only.
    ''' </summary>
    Public Sub SetSyuukeiKind(ByVal kind As Integer)
        '集約区分の表示状態設定
        dispinfo.SyuukeiKind = kind

        SetDocumentSavedEx(True)

    End Sub

    Public Function GetBigenLow() As Integer

        '始点のX座標獲得
        GetBigenLow = dispinfo.BigenLow

    End Function
    Public Sub SetBigenLow(ByVal Low As Integer)

        '始点のX座標設定
        dispinfo.BigenLow = Low
        SetDocumentSavedEx(True)

    End Sub
    Public Function GetSizeLow() As Integer

        '表示される行数獲得
        GetSizeLow = dispinfo.SizeLow

    End Function
    ''' <summary>
    ''' SizeLow is also lowered by LimitRowColumn when the start position changes; this setter
    ''' applies no limit itself.
    ''' </summary>
    Public Sub SetSizeLow(ByVal Low As Integer)

        '表示される行数設定
        dispinfo.SizeLow = Low
        SetDocumentSavedEx(True)

    End Sub
    Public Function GetDSizeLow() As Integer

        '表示される行数獲得(上下スクロールバー)
        GetDSizeLow = dispinfo.DSizeLow

    End Function
    Public Sub SetDSizeLow(ByVal Low As Integer)

        '表示される行数設定(上下スクロールバー)
        dispinfo.DSizeLow = Low
        SetDocumentSavedEx(True)

    End Sub
    Public Function GetSizeColumn() As Integer
        '表示される列数獲得
        GetSizeColumn = dispinfo.SizeColumn
    End Function
    ''' <summary>
    ''' Like SizeLow, SizeColumn can later be lowered by LimitRowColumn; no bound is checked here.
    ''' </summary>
    Public Sub SetSizeColumn(ByVal Column As Integer)
        '表示される列数設定
        dispinfo.SizeColumn = Column
        SetDocumentSavedEx(True)
    End Sub
    Public Function GetDispBusy() As Boolean

        GetDispBusy = dispinfo.DBusy

    End Function

    ''' <summary>
    ''' Stores the busy flag and forwards it to ExcelModeChange on AppClass.cmdbarCtl when that
    ''' object exists; without it, only the flag changes.
    ''' </summary>
    Public Sub SetDispBusy(ByVal flg As Boolean)
        dispinfo.DBusy = flg

        If Not (AppClass.cmdbarCtl Is Nothing) Then
            AppClass.cmdbarCtl.ExcelModeChange(flg)
        End If

    End Sub
    Public Function GetStartkiten() As String

        '採番始点の位置を取得
        GetStartkiten = dispinfo.SKiten

    End Function

    ''' <summary>
    ''' Makes sure the stored position starts with "$" by adding one when it is missing, so "A1"
    ''' becomes "$A1" and "$A$1" stays as it is. The normalized value is then used to clamp the
    ''' visible row and column counts before SetDocumentSavedEx is called.
    ''' </summary>
    Public Sub SetStartkiten(ByVal Kiten As String)
        Dim kit As String
        Dim ks As String

        '採番始点の位置を設定
        kit = Kiten

        ks = VBStrings.Left(Kiten, 1)
        If ks.Equals("$") = False Then
            ks = "$" & kit
            kit = ks
        End If
        dispinfo.SKiten = kit
        LimitRowColumn(kit)
        SetDocumentSavedEx(True)

    End Sub

    ''' <summary>
    ''' Clamps SizeLow and SizeColumn to limits derived from the start position. Each limit starts
    ''' from the sheet maximum (RowCountMax plus 2, ColumnCountMax plus 1) and is passed with Kiten
    ''' to GetDispListIndexId; the value GyoSuu holds afterwards is the ceiling. Counts are only
    ''' lowered, never raised.
    ''' </summary>
    Public Sub LimitRowColumn(ByVal Kiten As String)
        Dim GyoSuu As Integer
        Try
            '2009/05/27 プレビューの行 列 の表示数途中バグ対応
            GyoSuu = AppClass.cSub.RowCountMax + 2
            AppClass.cSub.GetDispListIndexId(1, GyoSuu, Kiten)

            If dispinfo.SizeLow > GyoSuu Then
                dispinfo.SizeLow = GyoSuu
            End If

            GyoSuu = AppClass.cSub.ColumnCountMax + 1
            AppClass.cSub.GetDispListIndexId(2, GyoSuu, Kiten)
            If dispinfo.SizeColumn > GyoSuu Then
                dispinfo.SizeColumn = GyoSuu
            End If

        Catch ex As Exception
            ' Any exception ends the clamp without a report; if it happens in the column step, the
            ' row clamp already applied stays in place.
            Return
        End Try

    End Sub

    Public Function GetEndkiten() As String

        '採番終点の位置を取得
        GetEndkiten = dispinfo.EKiten

    End Function

    ''' <summary>
    ''' Unlike SetStartkiten, the end position and the timed output position are stored as given: no
    ''' "$" prefix, no clamping and no SetDocumentSavedEx call.
    ''' </summary>
    Public Sub SetEndkiten(ByVal Kiten As String)

        '採番終点の位置を設定
        dispinfo.EKiten = Kiten

    End Sub

    Public Function GetJigenkiten() As String

        '時限出力の始点位置を取得
        GetJigenkiten = dispinfo.JKiten

    End Function

    Public Sub SetJigenkiten(ByVal Kiten As String)

        '時限出力の始点位置を設定
        dispinfo.JKiten = Kiten

    End Sub

    Public Function GetJSyoshikiAll() As Boolean

        '時限別表示初期状態設定の取得(True...ALL ON False...ALL OFF)
        GetJSyoshikiAll = dispinfo.JSyoshikiAll

    End Function
    Public Sub SetJSyoshikiAll(ByVal Sall As Boolean)

        '時限別表示初期状態設定(True...ALL ON False...ALL OFF)
        dispinfo.JSyoshikiAll = Sall
        SetDocumentSavedEx(True)

    End Sub
    Public Function GetCSyoshikiAll() As Boolean

        '集計時表示初期状態設定の取得(True...ALL ON False...ALL OFF)
        GetCSyoshikiAll = dispinfo.CSyoshikiAll

    End Function
    Public Sub SetCSyoshikiAll(ByVal Sall As Boolean)

        '集計時表示初期状態設定(True...ALL ON False...ALL OFF)
        dispinfo.CSyoshikiAll = Sall
        SetDocumentSavedEx(True)

    End Sub
    Public Function GetSSyoshikiAll() As Boolean

        'サマリー部(集計時グループ表示)初期状態設定の取得(True...ALL ON False...ALL OFF)
        GetSSyoshikiAll = dispinfo.SSyoshikiAll
    End Function

    Public Sub SetSSyoshikiAll(ByVal Sall As Boolean)
        'サマリー部(集計時グループ表示)初期状態設定(True...ALL ON False...ALL OFF)
        dispinfo.SSyoshikiAll = Sall
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetGSyoshiki() As Boolean

        '時限別 集計時　初期状態設定の取得(True...ON False...ALL OFF)
        GetGSyoshiki = dispinfo.GSyoshiki

    End Function
    Public Sub SetGSyoshiki(ByVal Sall As Boolean)

        '時限別 集計時　初期状態設定(True...ON False...ALL OFF)
        dispinfo.GSyoshiki = Sall
        SetDocumentSavedEx(True)

    End Sub

    Public Function GetBaseEdit() As Boolean

        '基本情報エディットモードから作成されたのか
        GetBaseEdit = dispinfo.BaseEdit

    End Function

    Public Sub SetBaseEdit(ByVal flg As Boolean)

        '基本情報エディットモードから作成されたのか
        dispinfo.BaseEdit = flg
        SetDocumentSavedEx(True)

    End Sub
    Public Function GetGroupSup() As Boolean

        'グループ内非表示から作成されたフラグ
        GetGroupSup = dispinfo.GroupSup

    End Function
    ''' <summary>
    ''' Besides storing the flag, writes it as 1 or 0 into slot 4 through SetSortId, for every
    ''' GJigenSuu entry of group 1 and every RJigenSuu entry of group 2, so both groups follow the
    ''' flag together.
    ''' </summary>
    Public Sub SetGroupSup(ByVal flg As Boolean)

        'グループ内非表示から作成されたフラグ(全表示解除用)
        Dim sup As Integer
        Dim i As Integer

        'グループ内非表示から作成されたフラグ
        dispinfo.GroupSup = flg

        sup = 0
        If (flg) Then
            sup = 1
        End If

        '時限・区分 
        For i = 0 To dispinfo.GJigenSuu - 1
            SetSortId(1, 4, i, sup)
        Next
        '反応
        For i = 0 To dispinfo.RJigenSuu - 1
            SetSortId(2, 4, i, sup)
        Next

    End Sub

    '◇バージョン30◇
    Public Function GetDragCtl() As Boolean
        'ドラッグアンドドロップ
        GetDragCtl = dispinfo.DragCtl
    End Function
    Public Sub SetDragCtl(ByVal flg As Boolean)
        dispinfo.DragCtl = flg
    End Sub

    ''' <summary>
    ''' The EA, Rs, Gyo/Retu and Crs accessors from here on read and write dispinfo fields directly,
    ''' with no range check and no SetDocumentSavedEx call.
    ''' </summary>
    Public Function GetDspEaTGyoSuu() As Integer

        '表示されるEA(上下2段)の行数獲得
        GetDspEaTGyoSuu = dispinfo.EaTGyoSuu

    End Function

    Public Sub SetDspEaTGyoSuu(ByVal Gyo As Integer)

        '表示されるEA(上下2段)の行数設定
        dispinfo.EaTGyoSuu = Gyo

    End Sub

    Public Function GetDspEaTRetuSuu() As Integer

        '表示されるEA(上下2段)の列数獲得
        GetDspEaTRetuSuu = dispinfo.EaTRetuSuu

    End Function

    Public Sub SetDspEaTRetuSuu(ByVal Retu As Integer)

        '表示されるEA(上下2段)の列数設定
        dispinfo.EaTRetuSuu = Retu

    End Sub

    Public Function GetDspEaGyoSuu() As Integer

        '表示されるEAの行数獲得
        GetDspEaGyoSuu = dispinfo.EaGyoSuu

    End Function

    Public Sub SetDspEaGyoSuu(ByVal Gyo As Integer)

        '表示されるEAの行数設定
        dispinfo.EaGyoSuu = Gyo

    End Sub

    Public Function GetDspEaRetuSuu() As Integer

        '表示されるEAの列数獲得
        GetDspEaRetuSuu = dispinfo.EaRetuSuu

    End Function

    Public Sub SetDspEaRetuSuu(ByVal Gyo As Integer)

        '表示されるEAの列数設定
        dispinfo.EaRetuSuu = Gyo

    End Sub

    Public Function GetDspRsGyoSuu() As Integer

        '集約の表示開始行位置の獲得
        GetDspRsGyoSuu = dispinfo.RsGyoSuu

    End Function

    Public Sub SetDspRsGyoSuu(ByVal Data As Integer)

        '集約の表示開始行位置の設定
        dispinfo.RsGyoSuu = Data

    End Sub

    Public Function GetDspRsRetuSuu() As Integer

        '集約の表示開始列位置の獲得
        GetDspRsRetuSuu = dispinfo.RsRetuSuu

    End Function

    Public Sub SetDspRsRetuSuu(ByVal Data As Integer)

        '集約の表示開始列位置の設定
        dispinfo.RsRetuSuu = Data

    End Sub

    Public Function GetDspGyoSuu() As Integer

        '表示される行数獲得
        GetDspGyoSuu = dispinfo.GyoSuu

    End Function
    Public Sub SetDspGyoSuu(ByVal Gyo As Integer)

        '表示される行数設定
        dispinfo.GyoSuu = Gyo

    End Sub

    Public Function GetDspRetuSuu() As Integer
        '表示される列数獲得
        GetDspRetuSuu = dispinfo.RetuSuu

    End Function
    Public Sub SetDspRetuSuu(ByVal Retu As Integer)
        '表示される列数設定
        dispinfo.RetuSuu = Retu

    End Sub
    Public Function GetCrsTotLow() As Integer

        '集計時全体行表示開始行を獲得
        GetCrsTotLow = dispinfo.CrsTotLow

    End Function

    Public Sub SetCrsTotLow(ByVal Crst As Integer)

        '集計時全体開始行を設定
        dispinfo.CrsTotLow = Crst

    End Sub

    Public Function GetCrsObjLow() As Integer

        '集計時全体表示終了行を獲得
        GetCrsObjLow = dispinfo.CrsObjLow

    End Function

    Public Sub SetCrsObjLow(ByVal Crso As Integer)

        '集計時全体終了行を設定
        dispinfo.CrsObjLow = Crso

    End Sub
    ''' <summary>
    ''' Times and dates are kept as strings exactly as given; no format is checked or converted.
    ''' </summary>
    Public Function GetDRunTime() As String

        'プレビュー時間を獲得

        GetDRunTime = dispinfo.DRunTime

    End Function

    Public Sub SetDRunTime(ByVal tm As String)

        'プレビュー時間を設定
        dispinfo.DRunTime = tm

    End Sub
    Public Function GetDDispTime() As String

        '表示時間を獲得
        GetDDispTime = dispinfo.DDispTime

    End Function

    Public Sub SetDDispTime(ByVal tm As String)

        '表示時間を設定
        dispinfo.DDispTime = tm

    End Sub
    Public Function GetDMakeDate() As String

        '最終出力日時を獲得
        GetDMakeDate = dispinfo.DMakeDate
    End Function

    Public Sub SetDMakeDate(ByVal tm As String)

        '最終出力日時を設定
        dispinfo.DMakeDate = tm

    End Sub
    Public Function GetDRSRunTime() As String

        'プレビュー作成時間を獲得
        GetDRSRunTime = dispinfo.DRunRSTime

    End Function

    Public Sub SetDRSRunTime(ByVal tm As String)

        'プレビュー作成時間を設定
        dispinfo.DRunRSTime = tm

    End Sub

    Public Function GetDSoapTime() As String

        'プレビュー作成時間(SOP)を獲得
        GetDSoapTime = dispinfo.DSOAPTime

    End Function

    Public Sub SetDSoapTime(ByVal tm As String)

        'プレビュー作成時間(SOP)を設定
        dispinfo.DSOAPTime = tm

    End Sub
    Public Function GetSheetDispWaitGyo() As Integer

        '他のシートから表示時の行数を獲得
        GetSheetDispWaitGyo = dispinfo.SListtWait

    End Function
    Public Sub SetSheetDispWaitGyo(ByVal Data As Integer)

        '他のシートから表示時の行数を設定
        dispinfo.SListtWait = Data

    End Sub
    Public Function GetDspBookName() As String

        '表示対象ブック名を獲得
        GetDspBookName = dispinfo.BookName

    End Function

    Public Sub SetDspBookName(ByVal book As String)

        '表示対象ブック名を設定
        dispinfo.BookName = book

    End Sub

    Public Function GetDspSheetName() As String

        '表示対象シート名を獲得
        GetDspSheetName = dispinfo.SheetName

    End Function

    Public Sub SetDspSheetName(ByVal name As String)

        '表示対象シート名を設定
        dispinfo.SheetName = name

    End Sub

    Public Function GetDspWSheetName() As String

        '表示対象のシート名を獲得
        GetDspWSheetName = dispinfo.WSheetName

    End Function

    Public Sub SetDspWSheetName(ByVal name As String)

        '表示対象のシート名を設定
        dispinfo.WSheetName = name

    End Sub
    Public Sub SetDUpDownId(ByVal Id As Integer)

        '上下スクロールバー設定ID設定(非表示・表示中・表示済み)
        dispinfo.DUpDownId = Id

    End Sub

    Public Function GetDispFilter() As String

        'フィルター表示

        GetDispFilter = dispinfo.Filter

    End Function

    ''' <summary>
    ''' Stores the display filter text only; unlike SetFilterData and SetFilterPattern, this setter
    ''' does not call SetDocumentSavedEx.
    ''' </summary>
    Public Sub SetDispFilter(ByVal filter As String)

        'フィルター表示

        dispinfo.Filter = filter

        If (filter.Length) Then
        End If

    End Sub

    Public Function GetFilterData() As String
        'フィルター設定
        GetFilterData = dispinfo.FilterData

    End Function
    Public Sub SetFilterData(ByVal filter As String)
        'フィルター設定
        dispinfo.FilterData = filter
        SetDocumentSavedEx(True)

    End Sub

    Public Function GetFilterPattern() As String
        'フィルターパターン設定
        GetFilterPattern = dispinfo.FilterPattern

    End Function
    Public Sub SetFilterPattern(ByVal filter As String)
        'フィルターパターン設定
        dispinfo.FilterPattern = filter
        SetDocumentSavedEx(True)
    End Sub
    ''' <summary>
    ''' FilterPattern begins with its record count as the first "*@/-*" field; this returns that
    ''' field, converted implicitly to a number, or 0 when FilterPattern is empty. Example:
    ''' "2*@/-*r1*@/-*r2" gives 2.
    ''' </summary>
    Public Function GetFilterPatternCount() As Integer
        Dim k() As String
        Dim cnt As Integer
        '件数

        cnt = 0
        If (dispinfo.FilterPattern.Length) Then
            k = Split(dispinfo.FilterPattern, "*@/-*")
            cnt = k(0)
        End If
        GetFilterPatternCount = cnt

    End Function

    ''' <summary>
    ''' Returns three strings: the chosen pattern record and the two filter data records it links
    ''' to, each empty when not found. Field 3 of a pattern record holds two comma-separated keys,
    ''' which are matched against field 1 of the FilterData records.
    ''' </summary>
    Public Function GetFilterPatternData(ByVal PatternId As String) As ArrayList
        Dim key1 As String
        Dim lt As New ArrayList

        lt.Clear()
        Dim j As Integer
        Dim pId As String
        Dim levl1 As String
        Dim k() As String
        Dim kk() As String
        Dim sId As String

        sId = ""
        lt.Add(sId)
        lt.Add(sId)
        lt.Add(sId)

        pId = ""
        levl1 = ""
        If (dispinfo.FilterPattern.Length) Then
            kk = Split(dispinfo.FilterPattern, "*@/-*")
            If (CInt(kk(0))) Then
                For j = 1 To kk(0)
                    k = Split(kk(j), vbTab)
                    ' With a PatternId, the record whose field 0 equals that ID is chosen; without
                    ' one, the first record whose fields 2 and 8 are both "1" is chosen. In either
                    ' case, field 3 of the chosen record must contain a comma, because both key
                    ' parts are read.
                    If (PatternId.Length) Then
                        'PatternIdが指定された場合、そのパターンを探す
                        If (PatternId.Equals(k(0))) Then
                            'パターンがあった
                            sId = kk(j)
                            key1 = k(3)
                            k = Split(key1, ",")
                            pId = k(0)
                            levl1 = k(1)
                            Exit For
                        End If
                    Else
                        If (k(2).Equals("1") AndAlso k(8).Equals("1")) Then
                            sId = kk(j)
                            key1 = k(3)
                            k = Split(key1, ",")
                            pId = k(0)
                            levl1 = k(1)
                            Exit For
                        End If
                    End If
                Next
            End If
            ' The pattern record is stored in slot 0 either way, but the data slots are filled
            ' only when the FilterData count is nonzero. If no pattern matched, both keys are
            ' empty, so only data records with an empty field 1 can match.
            lt(0) = sId
            sId = ""
            key1 = ""
            'PId,Level1からデータを探し出す
            kk = Split(dispinfo.FilterData, "*@/-*")
            If (CInt(kk(0))) Then
                ' The scan does not stop early, so the last FilterData record that matches each
                ' key wins. Example: key field "PTN2_1,PTN2_2" fills slot 1 with the record whose
                ' field 1 is "PTN2_1" and slot 2 with the record whose field 1 is "PTN2_2".
                For j = 1 To kk(0)
                    k = Split(kk(j), vbTab)
                    If (pId.Equals(k(1))) Then
                        sId = kk(j)
                    End If
                    If (levl1.Equals(k(1))) Then
                        key1 = kk(j)
                    End If
                Next
                lt(1) = sId
                lt(2) = key1
            End If
        End If

        GetFilterPatternData = lt

    End Function

    ''' <summary>
    ''' Data holds three tab-separated records: item 0 is the pattern, and items 1 and 2 are its two
    ''' filter data records. A pattern whose ID field is filled replaces the stored record with that
    ''' ID; a pattern with an empty ID is added under a new PTN number. The returned list, which
    ''' also goes to AddFiliterData, holds the stored pattern and the two data records after their
    ''' names are filled in.
    ''' </summary>
    Public Function AddFilterPattern(ByVal Data As ArrayList) As ArrayList
        Dim i As Integer
        Dim k() As String
        Dim kk() As String
        Dim g() As String
        Dim ptn As String
        Dim nc As Boolean
        Dim sc As Integer
        Dim lt As New ArrayList

        lt.Clear()
        ptn = ""
        nc = False
        k = Split(Data(0), vbTab)
        If (k(0).Length) Then
            '登録
            kk = Split(dispinfo.FilterPattern, "*@/-*")
            If (CInt(kk(0))) Then
                For i = 1 To kk(0)
                    g = Split(kk(i), vbTab)
                    If (k(0).Equals(g(0))) Then
                        ' The old data linked through field 3 is deleted before the record is
                        ' replaced and relinked through MakeLinkFiliterData. If no record has the
                        ' ID, FilterPattern is left unchanged and the returned pattern is empty.
                        DeleteFiliterData(g(3))
                        kk(i) = Data(0)
                        kk(i) = MakeLinkFiliterData(kk(i), Data)
                        ptn = kk(i)
                        nc = True
                        Exit For
                    End If
                Next
                If (nc) Then dispinfo.FilterPattern = Join(kk, "*@/-*")
            End If
        Else
            'ファイルパターン追加
            kk = Split(dispinfo.FilterPattern, "*@/-*")
            ' A new ID takes the highest number after "PTN" among the existing IDs, plus one, so
            ' gaps are not reused: PTN1 and PTN3 give PTN4. Putting the ID in front of Data(0)
            ' fills its empty first field.
            If (CInt(kk(0)) > 0) Then
                sc = 0
                For i = 1 To kk(0)
                    g = Split(kk(i), vbTab)

                    If sc < CInt(VBStrings.Mid(g(0), "PTN".Length + 1)) Then
                        sc = VBStrings.Mid(g(0), "PTN".Length + 1)
                    End If
                Next

                ptn = ("PTN" & sc + 1) + Data(0)
                ptn = MakeLinkFiliterData(ptn, Data)

                If (CInt(kk(0)) = 0) Then
                    dispinfo.FilterPattern = "1" & "*@/-*" & ptn
                Else
                    ' Rebuilds the list with the count raised by one. kk(0) is incremented first,
                    ' so the loop over indexes 0 to the new count minus 1 copies the new count and
                    ' every old record, and the new record is added last. Example: "1*@/-*r1"
                    ' becomes "2*@/-*r1*@/-*" followed by the new record.
                    dispinfo.FilterPattern = ""
                    kk(0) = CInt(kk(0)) + 1
                    For i = 0 To CInt(kk(0)) - 1
                        If (dispinfo.FilterPattern.Length) Then
                            dispinfo.FilterPattern = dispinfo.FilterPattern & "*@/-*"
                        End If
                        dispinfo.FilterPattern = dispinfo.FilterPattern & kk(i)
                    Next
                    dispinfo.FilterPattern = dispinfo.FilterPattern & "*@/-*" & ptn
                End If
            Else
                ' With a count of 0, the new pattern is always PTN1 and the list restarts as "1"
                ' followed by it.
                ptn = "PTN1" + Data(0)
                ptn = MakeLinkFiliterData(ptn, Data)
                dispinfo.FilterPattern = "1" & "*@/-*" & ptn
            End If
        End If
        lt.Add(ptn)

        k = Split(ptn, vbTab)
        'フィルターデータの設定
        ptn = Data(1)
        If (ptn.Length) Then
            kk = Split(ptn, vbTab)
            If (kk(1).Length = 0) Then
                kk(1) = k(0) & "_1"
                ptn = Join(kk, vbTab)
            End If
        End If

        lt.Add(ptn)
        ptn = Data(2)
        If (ptn.Length) Then
            kk = Split(ptn, vbTab)
            If (kk(1).Length = 0) Then
                kk(1) = k(0) & "_2"
                ptn = Join(kk, vbTab)
            End If
        End If
        lt.Add(ptn)

        AddFiliterData(lt)

        ' Field 8 set to "1" marks the added or replaced pattern as selected; calling
        ' SelectFilterPattern with value 1 then clears field 8 of every other record. The UBound
        ' check avoids reading a ninth field that a short record lacks.
        k = Split(lt(0), vbTab)
        If (UBound(k) >= 8) AndAlso (k(8).Equals("1")) Then
            SelectFilterPattern(k(0), k(8))
        End If
        SetDocumentSavedEx(True)

        AddFilterPattern = lt

    End Function

    ''' <summary>
    ''' Removes the pattern with the given ID, or, when PatternId is empty, the first record whose
    ''' field 8 is "1", together with the filter data its field 3 links to. At most one record is
    ''' removed per call, and if nothing matches the list is rewritten with the same content.
    ''' </summary>
    Public Sub DeleteFilterPattern(ByVal PatternId As String)
        Dim i As Integer
        Dim k() As String
        Dim ptn() As String
        Dim ptn3 As String
        Dim bDel As Boolean = False

        'フィルター一覧よりファイルパターンを一つ削除する
        If (dispinfo.FilterPattern.Length) Then
            k = Split(dispinfo.FilterPattern, "*@/-*")
            If (CInt(k(0))) Then
                For i = 1 To k(0)
                    ptn = Split(k(i), vbTab)
                    If (PatternId.Length) Then
                        If (PatternId.Equals(ptn(0))) Then
                            k(i) = ""
                            bDel = True
                            DeleteFiliterData(ptn(3))
                            Exit For
                        End If
                    ElseIf (ptn(8).Equals("1")) Then
                        k(i) = ""
                        bDel = True
                        DeleteFiliterData(ptn(3))
                        Exit For
                    End If
                Next
                '書き直し
                ptn3 = ""
                For i = 1 To k(0)
                    If (k(i).Length) Then
                        If (ptn3.Length) Then ptn3 = ptn3 & "*@/-*"
                        ptn3 = ptn3 & k(i)
                    End If
                Next
                ' When an entry was removed, the count is lowered by one. The remaining entries
                ' are rejoined after it. Removing the only entry leaves just "0".
                If (bDel) Then k(0) = CInt(k(0)) - 1
                dispinfo.FilterPattern = k(0)
                If (ptn3.Length) Then dispinfo.FilterPattern = dispinfo.FilterPattern & "*@/-*" & ptn3
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets field 8 of the record with PatternId to Data. Every other record is reset to "0" when
    ''' Data is 1, which makes the selection exclusive, and also when PatternId is empty. Example:
    ''' Data 0 for PTN2 unselects only PTN2 and leaves the other selections alone.
    ''' </summary>
    Public Sub SelectFilterPattern(ByVal PatternId As String, ByVal Data As Integer)
        Dim i As Integer
        Dim k() As String
        Dim kk() As String

        'フィルター一覧の選択
        If (dispinfo.FilterPattern.Length) Then
            k = Split(dispinfo.FilterPattern, "*@/-*")
            If (CInt(k(0))) Then
                For i = 1 To k(0)
                    kk = Split(k(i), vbTab)
                    If (PatternId.Equals(kk(0))) Then
                        kk(8) = Data
                    ElseIf (PatternId.Length = 0) Or (Data = 1) Then
                        kk(8) = "0"
                    End If
                    k(i) = Join(kk, vbTab)
                Next
                dispinfo.FilterPattern = Join(k, "*@/-*")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Selects by 1-based position: the record at Index gets Data in field 8, and every other
    ''' record gets "0", whatever Data is. Index arrives as a string and is compared numerically
    ''' with the loop counter.
    ''' </summary>
    Public Sub SelectFilterPatternIndex(ByVal Index As String, ByVal Data As Integer)
        Dim i As Integer
        Dim k() As String
        Dim kk() As String

        'フィルター一覧の選択
        If (dispinfo.FilterPattern.Length) Then
            k = Split(dispinfo.FilterPattern, "*@/-*")
            If (CInt(k(0))) Then
                For i = 1 To k(0)
                    kk = Split(k(i), vbTab)
                    If (Index = i) Then
                        kk(8) = Data
                    Else
                        kk(8) = "0"
                    End If
                    k(i) = Join(kk, vbTab)
                Next
                dispinfo.FilterPattern = Join(k, "*@/-*")
            End If
        End If

    End Sub
End Class
