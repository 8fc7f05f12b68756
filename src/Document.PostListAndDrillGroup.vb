' These members keep part of the document's display state in `dispinfo`. They reset the
' placement-order sort settings when those settings point past the current layout. They keep a
' 32-slot post-calculation list, where each bracketed formula token is turned into a named
' placeholder and a generated script function. They also keep a 32-slot drill-group list, linked
' to dimension items through comma-separated group indexes. Those indexes are stored per item in
' `DrillId`, or for control ids of 2000 and above in one delimited `SqlDrillId` string. Most
' changing methods call `SetDocumentSavedEx(True)`. `SetPostListKaiten` and `SetPostScriptSet`
' rewrite or rebuild the stored formulas and scripts.
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports ClassLibrary1
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Partial Public Class Document
    Implements IDisposable

#Region "Bug#0003199対応"
    ''' <summary>
    ''' Ｇ，Ｒｃｔｌ情報取得（ｉｎｄｅｘ付き)
    ''' </summary>
    ''' <param name="id">データ項目id</param>
    ''' <param name="index">index</param>
    ''' <returns>Ｇ，Ｒｃｔｌ情報</returns>
    ''' <remarks></remarks>
    Public Function GetControlDataLast(ByVal id As Integer, ByVal index As Integer) As Integer
        ' -999 is returned when `index` is past the upper bound of the chosen array. The index
        ' counts back from the last element, so 0 reads the last entry and 1 the one before it.
        Dim ret As Integer = -999
        Dim ipos As Integer
        Dim dispdata As String
        Dim max As Integer
        If id = 1 Then
            ' Only digits and '-' characters are kept from the entry, in their order. For example
            ' "G-12a3" gives "-123", which is returned as -123.
            max = UBound(GCtlInfo)
            If index <= max Then    '次元数以下の場合
                dispdata = ""
                For ipos = 1 To GCtlInfo(max - index).Length
                    'データが数値の場合
                    If Mid$(GCtlInfo(max - index), ipos, 1).CompareTo("0") >= 0 And _
                       Mid$(GCtlInfo(max - index), ipos, 1).CompareTo("9") <= 0 Then
                        dispdata = dispdata & Mid$(GCtlInfo(max - index), ipos, 1)
                    End If
                    If Mid$(GCtlInfo(max - index), ipos, 1).Equals("-") Then
                        dispdata = dispdata & Mid$(GCtlInfo(max - index), ipos, 1)
                    End If
                Next ipos
                ' An entry with no digits or minus signs yields 0, which is different from the
                ' -999 out-of-range result.
                If dispdata.Length = 0 Then
                    ret = 0
                Else
                    ret = CInt(dispdata)
                End If
            End If
        Else
            ' This is the same extraction as the branch above, applied to `RCtlInfo` for any `id`
            ' other than 1.
            max = UBound(RCtlInfo)
            If index <= max Then    '次元数以下の場合
                dispdata = ""
                For ipos = 1 To RCtlInfo(max - index).Length
                    'データが数値の場合
                    If Mid$(RCtlInfo(max - index), ipos, 1).CompareTo("0") >= 0 And _
                       Mid$(RCtlInfo(max - index), ipos, 1).CompareTo("9") <= 0 Then
                        dispdata = dispdata & Mid$(RCtlInfo(max - index), ipos, 1)
                    End If
                    If Mid$(RCtlInfo(max - index), ipos, 1).Equals("-") Then
                        dispdata = dispdata & Mid$(RCtlInfo(max - index), ipos, 1)
                    End If
                Next ipos
                If dispdata.Length = 0 Then
                    ret = 0
                Else
                    ret = CInt(dispdata)
                End If
            End If
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Ｇ，Ｒｃｔｌｎフラグ取得
    ''' </summary>
    ''' <param name="id">データ項目id</param>
    ''' <param name="index">index</param>
    ''' <returns>Ｇ，Ｒｃｔｌフラグ</returns>
    ''' <remarks></remarks>
    Public Function GetControlDataStringLast(ByVal id As Integer, ByVal index As Integer) As String
        ' The raw entry is returned with no digit filtering. An empty string means `index` is past
        ' the upper bound, counting back from the last element.
        Dim ret As String = ""
        Dim max As Integer
        If id = 1 Then
            max = UBound(GCtlInfo)
            If index <= max Then    '次元数以下の場合
                ret = GCtlInfo(max - index)
            End If
        Else
            max = UBound(RCtlInfo)
            If index <= max Then    '次元数以下の場合
                ret = RCtlInfo(max - index)
            End If
        End If
        Return ret
    End Function
#End Region

    ''' <summary>
    ''' 掲載順ソートフラグ取得
    ''' </summary>
    ''' <returns>掲載順ソートフラグ</returns>
    ''' <remarks></remarks>
    Public Function SSortCtlDataInfo() As Boolean
        ' `ssortid` is the flag set by `SSortCtlDataInfoSet` and cleared by both reset methods
        ' below.
        Return ssortid
    End Function
    ''' <summary>
    ''' 掲載順ソートフラグ設定
    ''' </summary>
    ''' <param name="Data">掲載順ソートフラグ</param>
    ''' <remarks></remarks>
    Public Sub SSortCtlDataInfoSet(ByVal Data As Boolean)
        ssortid = Data
    End Sub
    ''' <summary>
    ''' 掲載順ソートフラグのみリセットする
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SSortCtlDataReset()
        ' The sort settings are cleared only when they no longer fit the current layout. A
        ' position check applies only when `SSortCId3` is between 1 and 98. When `SSortCId1` is 1,
        ' that position is checked against the displayed count of dimension 2, and otherwise
        ' against dimension 1. For example, with `SSortCId1` = 1 and `GetJigenJituDispSuu(2)` = 3,
        ' values up to 2 are kept and 3 triggers a reset.
        Dim reset As Boolean = False
        If dispinfo.SSortCId3 > 0 And dispinfo.SSortCId3 < 99 Then
            If dispinfo.SSortCId1 = 1 Then
                If dispinfo.SSortCId3 > (GetJigenJituDispSuu(2) - 1) Then
                    reset = True
                End If
            Else
                If dispinfo.SSortCId3 > (GetJigenJituDispSuu(1) - 1) Then
                    reset = True
                End If
            End If
        End If
        ' The summary index in `SSortCId4` must stay below `SyuukeiSuu`. With 4 summary items, a
        ' value of 4 triggers a reset.
        If dispinfo.SSortCId4 > dispinfo.SyuukeiSuu - 1 Then
            reset = True
        End If
        '追加20070608:backup処理時に、すべてのＧ、Ｒ情報を削除している可能性があるため
        If dispinfo.SSortCId1 = 1 And dispinfo.GJigenSuu = 0 Then
            reset = True
        End If
        If dispinfo.SSortCId1 = 2 And dispinfo.RJigenSuu = 0 Then
            reset = True
        End If
        If reset Then
            ' These are the same default values that `SSortCtlInfoReset` writes unconditionally,
            ' with `SSortCId6` defaulting to 2 rather than 0.
            dispinfo.SSortCId1 = 0
            dispinfo.SSortCId2 = 0
            dispinfo.SSortCId3 = 0
            dispinfo.SSortCId4 = 0
            dispinfo.SSortCId5 = 0
            dispinfo.SSortCId6 = 2
            ssortid = False
        End If
    End Sub
    ''' <summary>
    ''' 掲載順ソート情報のリセット
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SSortCtlInfoReset()
        ' This resets the sort unconditionally, unlike `SSortCtlDataReset`. It does not mark the
        ' document through `SetDocumentSavedEx`.
        dispinfo.SSortCId1 = 0
        dispinfo.SSortCId2 = 0
        dispinfo.SSortCId3 = 0
        dispinfo.SSortCId4 = 0
        dispinfo.SSortCId5 = 0
        dispinfo.SSortCId6 = 2
        ssortid = False
    End Sub
    ''' <summary>
    ''' PostExpressList情報の件数を取得する
    ''' </summary>
    ''' <returns>Post計算の件数</returns>
    ''' <remarks></remarks>
    Public Function GetPostListCount() As Integer
        Return dispinfo.PostInfo.ListCount
    End Function
    ''' <summary>
    ''' PostExpressList情報の取得を行う
    ''' </summary>
    ''' <param name="pos">位置（index)</param>
    ''' <returns>Post計算情報</returns>
    ''' <remarks></remarks>
    Public Function GetPostListData(ByVal pos As Integer) As CommonTypeDef.PostExpressList
        Return dispinfo.PostInfo.PostList(pos)
    End Function
    ''' <summary>
    ''' PostExpressList情報の追加
    ''' </summary>
    ''' <param name="Data">Post計算情報</param>
    ''' <returns>結果（0:正常 1:エラー）</returns>
    ''' <remarks></remarks>
    Public Function AddPostListData(ByVal Data As CommonTypeDef.PostExpressList) As Integer
        ' The list holds at most 32 entries (slots 0 to 31). A full list returns 1 and leaves the
        ' data unchanged, yet `SetDocumentSavedEx(True)` is still called.
        Dim ret As Integer = 1
        Dim pos As Integer
        Dim id As Integer
        pos = dispinfo.PostInfo.ListCount
        If pos < 32 Then
            '2008/09/09 list id指定がある場合は、それを使用する
            If Data.ListId = 0 Then
                id = 1000
                If dispinfo.PostInfo.ListCount > 0 Then
                    id = dispinfo.PostInfo.PostList(pos - 1).ListId
                End If
                Data.ListId = id + 1
            End If
            dispinfo.PostInfo.PostList(pos) = Data
            pos = pos + 1
            dispinfo.PostInfo.ListCount = pos
            ret = 0
        End If
        SetDocumentSavedEx(True)
        Return ret
    End Function
    ''' <summary>
    ''' PostExpressList情報を削除する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClearPostListData()
        ' The count is zeroed and all 32 slots are blanked, including any beyond the old count.
        ' Unlike `AddPostListData`, this does not call `SetDocumentSavedEx`.
        Dim pos As Integer
        dispinfo.PostInfo.ListCount = 0
        For pos = 0 To 31
            dispinfo.PostInfo.PostList(pos).ListId = 0
            dispinfo.PostInfo.PostList(pos).ListName = ""
            dispinfo.PostInfo.PostList(pos).ListUseJId = ""
            dispinfo.PostInfo.PostList(pos).ListShiki = ""
            dispinfo.PostInfo.PostList(pos).ListCal = ""
            dispinfo.PostInfo.PostList(pos).ListScript = ""
        Next pos
    End Sub
    ''' <summary>
    ''' PostExpressList情報を更新する
    ''' </summary>
    ''' <param name="pos">位置(index)</param>
    ''' <param name="Data">PostExpressList情報</param>
    ''' <remarks></remarks>
    Public Sub UpdatePostListData(ByVal pos As Integer, ByVal Data As CommonTypeDef.PostExpressList)
        ' The slot is overwritten directly. `ListCount` is unchanged and the saved flag is not
        ' touched.
        dispinfo.PostInfo.PostList(pos) = Data
    End Sub
    ''' <summary>
    ''' PostExpressList情報を削除する
    ''' </summary>
    ''' <param name="pos">位置（index)</param>
    ''' <remarks></remarks>
    Public Sub DeletePostListData(ByVal pos As Integer)
        Dim cpos As Integer
        ' Later entries are shifted down one slot to close the gap. For example, with 4 entries
        ' and `pos` 1, slot 2 is copied to 1 and slot 3 to 2; the count becomes 3 and slot 3 is
        ' then blanked. When deleting the last entry, nothing is shifted.
        If pos <= (dispinfo.PostInfo.ListCount - 2) Then
            For cpos = pos To (dispinfo.PostInfo.ListCount - 2)
                dispinfo.PostInfo.PostList(cpos) = dispinfo.PostInfo.PostList(cpos + 1)
            Next cpos
        End If
        dispinfo.PostInfo.ListCount = dispinfo.PostInfo.ListCount - 1
        ' After the decrement, `ListCount` indexes the now-unused tail slot, which is cleared so
        ' that stale data does not stay past the count.
        cpos = dispinfo.PostInfo.ListCount
        dispinfo.PostInfo.PostList(cpos).ListId = 0
        dispinfo.PostInfo.PostList(cpos).ListName = ""
        dispinfo.PostInfo.PostList(cpos).ListUseJId = ""
        dispinfo.PostInfo.PostList(cpos).ListShiki = ""
        dispinfo.PostInfo.PostList(cpos).ListCal = ""
        dispinfo.PostInfo.PostList(cpos).ListScript = ""
        SetDocumentSavedEx(True)
    End Sub
    ''' <summary>
    ''' PostExpressList情報の計算式を必要な項目に変換する
    ''' </summary>
    ''' <param name="pos">index位置</param>
    ''' <param name="Data">PostExpressList情報</param>
    ''' <returns>PostExpressList情報（計算式のみ更新）</returns>
    ''' <remarks></remarks>
    Public Function GetMakePostShiki(ByVal pos As Integer, ByVal Data As CommonTypeDef.PostExpressList) As CommonTypeDef.PostExpressList
        Dim ret As CommonTypeDef.PostExpressList
        Dim pos1 As Integer
        Dim mark As Boolean
        Dim itemx As String
        Dim name As String
        Dim no As Integer = 0
        Dim posx As Integer
        Dim chrx As String
        Dim max As Integer

        'Post計算の計算式に定型の囲いがある場合
        If InStr(Data.ListShiki, "[D") <> 0 Then
            posx = InStr(Data.ListShiki, "[D")
            posx = posx + 1
            chrx = ""
            For pos1 = (posx + 1) To Data.ListShiki.Length
                If Mid$(Data.ListShiki, pos1, 1) = "]" Then
                    If chrx.Length = 0 Then
                        Exit For
                    Else
                        no = CInt(chrx) - 1
                        Exit For
                    End If
                End If
                chrx = chrx & Mid$(Data.ListShiki, pos1, 1)
            Next pos1
        End If
        '追加20070829：total値変換時にエラーになるので回避
        'Post計算の計算式からスクリプトへのデータ変換を行う
        ret = Data
        ret.ListCal = ""
        ret.ListScript = ""
        max = 0
        name = ""
        For pos1 = 1 To ret.ListShiki.Length
            ' Only the first character of the remaining text is used. Characters outside brackets
            ' are copied to `ListCal`, and characters inside are gathered into `name`.
            itemx = Mid$(ret.ListShiki, pos1)
            If mark Then
                ' At each closing ']', the token is numbered by `max`, which counts from 1 in
                ' formula order. The token is named "GetTotal" or "GetData" plus the slot `pos`
                ' and that count, depending on whether it contains 'T'. For example, at `pos` 0,
                ' "[D1]/[GT1]*100" becomes "[GetData01]/[GetTotal02]*100". One script function per
                ' token is appended.
                If Left$(itemx, 1) = "]" Then
                    max = max + 1
                    If InStr(name, "T") <> 0 Then
                        itemx = "GetTotal" & pos & max
                    Else
                        itemx = "GetData" & pos & max
                    End If
                    ret.ListCal = ret.ListCal & "[" & itemx & "]"
                    ret.ListScript = ret.ListScript & GetMakePostScript(itemx, name, no)
                    mark = False
                Else
                    name = name & Left$(itemx, 1)
                End If
            Else
                If Left$(itemx, 1) = "[" Then
                    name = ""
                    mark = True
                Else
                    ret.ListCal = ret.ListCal & Left$(itemx, 1)
                End If
            End If
        Next pos1
        Return ret
    End Function

    ''' <summary>
    ''' Post計算用のScript文の作成を行う
    ''' </summary>
    ''' <param name="name">関数名</param>
    ''' <param name="Data">実行ファンクション</param>
    ''' <returns>関数スクリプト</returns>
    ''' <remarks></remarks>
    Public Function GetMakePostScript(ByVal name As String, ByVal Data As String, ByVal no As Integer) As String
        Dim ret As String
        Dim pos As Integer
        Dim wpos As Integer
        Dim wsuu As String

        ret = ""
        'total系の関数タイプ処理
        If InStr(Data, "V") = 0 Then
            ret = "DOUBLE:" & name & System.Environment.NewLine
            ret = ret & "{" & System.Environment.NewLine
        End If
        If InStr(Data, "T") <> 0 Then
            ' For "GTn", the target level is `GJigenSuu` minus n, with a minimum of 1. A bare "GT"
            ' uses n = 1. For example, with `GJigenSuu` = 3, "GT1" emits "MoveRowTotal(2,1);".
            ' "RT" does the same with `RJigenSuu` and `MoveColTotal`.
            If InStr(Data, "GT") <> 0 Then      'MoveRowTotal(1)
                pos = InStr(Data, "GT")
                wpos = 1
                If Data.Length >= pos + 2 Then
                    wpos = CInt(Mid$(Data, pos + 2))
                End If
                wpos = dispinfo.GJigenSuu - wpos
                If wpos < 1 Then
                    wpos = 1
                End If
                ret = ret & "MoveRowTotal(" & wpos & ",1);" & System.Environment.NewLine
            ElseIf InStr(Data, "RT") <> 0 Then  'MoveColTotal(1)
                pos = InStr(Data, "RT")
                wpos = 1
                If Data.Length >= pos + 2 Then
                    wpos = CInt(Mid$(Data, pos + 2))
                End If
                wpos = dispinfo.RJigenSuu - wpos
                If wpos < 1 Then
                    wpos = 1
                End If
                ret = ret & "MoveColTotal(" & wpos & ",1);" & System.Environment.NewLine
            ElseIf InStr(Data, "GA") <> 0 Then  'MoveRowAllTotal()
                ret = ret & "MoveRowAllTotal();" & System.Environment.NewLine
            Else                                'MoveColAllTotal()
                ret = ret & "MoveColAllTotal();" & System.Environment.NewLine
            End If
            ' Every total variant reads the data item whose index was parsed from the formula's
            ' "[D" token.
            ret = ret & "R0=GetData(" & no & ");" & System.Environment.NewLine
        ElseIf InStr(Data, "S") <> 0 Then   'Sxx系
            ' The expected token form is G/R, then S, a sign, a count, '_' and a position. The
            ' number after the first '_' is the position, and the text between the sign and the
            ' next '_' is the move amount. For example, "GS+2_3" emits "MoveRow(3,2);" and
            ' "GS-1_2" emits "MoveRow(2,-1);".
            If InStr(Data, "GS") <> 0 Then  'S_xxの前／後移動
                pos = InStr(Data, "_")
                wpos = CInt(Mid$(Data, pos + 1)) - 1
                'total系のfunction作成
                If InStr(Data, "+") <> 0 Then
                    pos = InStr(Data, "+")
                    wsuu = Mid$(Data, pos + 1)
                    wsuu = Left$(wsuu, InStr(wsuu, "_") - 1)
                    ret = ret & "MoveRow(" & (wpos + 1) & "," & wsuu & ");" & System.Environment.NewLine
                Else
                    pos = InStr(Data, "-")
                    wsuu = Mid$(Data, pos + 1)
                    wsuu = Left$(wsuu, InStr(wsuu, "_") - 1)
                    ret = ret & "MoveRow(" & (wpos + 1) & ",-" & wsuu & ");" & System.Environment.NewLine
                End If
            ElseIf InStr(Data, "RS") <> 0 Then  'S_xxの前／後移動
                pos = InStr(Data, "_")
                wpos = CInt(Mid$(Data, pos + 1)) - 1
                'total系のfunction作成
                If InStr(Data, "+") <> 0 Then
                    pos = InStr(Data, "+")
                    wsuu = Mid$(Data, pos + 1)
                    wsuu = Left$(wsuu, InStr(wsuu, "_") - 1)
                    ret = ret & "MoveCol(" & (wpos + 1) & "," & wsuu & ");" & System.Environment.NewLine
                Else
                    pos = InStr(Data, "-")
                    wsuu = Mid$(Data, pos + 1)
                    wsuu = Left$(wsuu, InStr(wsuu, "_") - 1)
                    ret = ret & "MoveCol(" & (wpos + 1) & ",-" & wsuu & ");" & System.Environment.NewLine
                End If
            End If
            ' An 'S' token that contains neither "GS" nor "RS" gets only this `GetData` line, with
            ' no move.
            ret = ret & "R0=GetData(" & no & ");" & System.Environment.NewLine
        ElseIf InStr(Data, "V") <> 0 Then
            If InStr(Data, "GV") <> 0 Then      'V_xxの前／後移動
                ' For "GVn", `ret` is reassigned rather than appended, because no header was
                ' written for 'V' tokens. The return type comes from the n-th G dimension, or is
                ' CHAR when n exceeds `GJigenSuu`. The emitted index is zero-based, so "GV2" reads
                ' `GetRowData(1)`.
                pos = InStr(Data, "GV")
                wpos = CInt(Mid$(Data, pos + 2))
                'total系のfunction作成
                If wpos <= dispinfo.GJigenSuu Then
                    ret = GetKataConvert(1, wpos - 1) & ":" & name & System.Environment.NewLine
                Else
                    ret = "CHAR:" & name & System.Environment.NewLine
                End If
                ret = ret & "{" & System.Environment.NewLine
                ret = ret & "R0=GetRowData(" & (wpos - 1) & ");" & System.Environment.NewLine
            ElseIf InStr(Data, "RV") <> 0 Then  'V_xxの前／後移動
                ' This mirrors the G case using R dimensions, `RJigenSuu` and `GetColData`.
                pos = InStr(Data, "RV")
                wpos = CInt(Mid$(Data, pos + 2))
                'total系のfunction作成
                If wpos <= dispinfo.RJigenSuu Then
                    ret = GetKataConvert(2, wpos - 1) & ":" & name & System.Environment.NewLine
                Else
                    ret = "CHAR:" & name & System.Environment.NewLine
                End If
                ret = ret & "{" & System.Environment.NewLine
                ret = ret & "R0=GetColData(" & (wpos - 1) & ");" & System.Environment.NewLine
            End If
        Else                                'xxの定数系
            ' A constant token such as "D1" maps its number after the first character to a
            ' zero-based data index, so "D1" emits "R0=GetData(0);".
            wpos = CInt(Mid$(Data, 2)) - 1
            ret = ret & "R0=GetData(" & wpos & ");" & System.Environment.NewLine
        End If
        ' Every generated function ends by returning R0 and closing the brace opened in the
        ' header.
        ret = ret & "Return(R0);" & System.Environment.NewLine
        ret = ret & "}" & System.Environment.NewLine
        Return ret
    End Function

    ''' <summary>
    ''' 定型文字列の取得
    ''' </summary>
    ''' <param name="Id">項目id 1:Ｇ項目,2:Ｒ項目</param>
    ''' <param name="Pos">位置(index)</param>
    ''' <returns>定型文字列</returns>
    ''' <remarks></remarks>
    Private Function GetKataConvert(ByVal Id As Integer, ByVal Pos As Integer) As String
        Dim ret As String
        ' Column type names from `GetJigenKata` are folded into the script's type keywords.
        ' VARCHAR becomes CHAR, INT becomes INTEGER, and REAL and NUMERIC become DOUBLE. Any
        ' unlisted type falls back to CHAR.
        ret = GetJigenKata(Id, Pos)
        Select Case ret
            Case "CHAR", "VARCHAR"
                ret = "CHAR"
            Case "INTEGER", "INT"
                ret = "INTEGER"
            Case "DOUBLE", "REAL", "NUMERIC"
                ret = "DOUBLE"
            Case "DATE"
                ret = "DATE"
            Case "TIME"
                ret = "TIME"
            Case "TIMESTAMP"
                ret = "TIMESTAMP"
            Case "INTERVAL"
                ret = "INTERVAL"
            Case Else
                ret = "CHAR"
        End Select
        Return ret
    End Function
    ''' <summary>
    ''' Post計算のGetData項目を更新する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetUpDateSyuukeiId()
        Dim pos As Integer
        Dim s As Integer
        Dim sumstr() As String
        ' A summary item matches when the first tab-separated field of its `Syuukei` text equals
        ' the entry's `ListName`. If several post entries share a name, the later entry's `ListId`
        ' is the one left in `SyuukeiId`.
        For s = 0 To dispinfo.PostInfo.ListCount - 1
            For pos = 0 To dispinfo.SyuukeiSuu - 1
                sumstr = Split(dispinfo.Syuukei(pos), vbTab)
                If dispinfo.PostInfo.PostList(s).ListName = sumstr(0) Then
                    dispinfo.SyuukeiId(pos) = dispinfo.PostInfo.PostList(s).ListId
                End If
            Next pos
        Next s
    End Sub
    ''' <summary>
    ''' Post計算式の識別名を修正する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetPostListKaiten()
        Dim pos As Integer
        Dim s As Integer
        Dim wshiki As String
        Dim wshiki2 As String
        ' Only entries whose name matches a summary item are rewritten; the others keep their
        ' formulas unchanged.
        For s = 0 To dispinfo.PostInfo.ListCount - 1
            For pos = 0 To dispinfo.SyuukeiSuu - 1
                If dispinfo.PostInfo.PostList(s).ListName = Split(dispinfo.Syuukei(pos), vbTab)(0) Then
                    'cal変更
                    wshiki = dispinfo.PostInfo.PostList(s).ListShiki
                    ' G and R token prefixes are swapped using temporary tokens (AA, GG, SS, VV).
                    ' Replacing them directly would turn the just-converted tokens back. The
                    ' comparison is case-insensitive. For example, "[GT1]-[RS+1_2]" becomes
                    ' "[RT1]-[GS+1_2]", and "GA" ends as "RA" by way of "AA".
                    wshiki2 = Replace(wshiki, "GA", "AA", 1, -1, CompareMethod.Text)
                    wshiki = Replace(wshiki2, "GT", "GG", 1, -1, CompareMethod.Text)
                    wshiki2 = Replace(wshiki, "GS", "SS", 1, -1, CompareMethod.Text)
                    wshiki = Replace(wshiki2, "GV", "VV", 1, -1, CompareMethod.Text)
                    wshiki2 = Replace(wshiki, "RA", "GA", 1, -1, CompareMethod.Text)
                    wshiki = Replace(wshiki2, "RT", "GT", 1, -1, CompareMethod.Text)
                    wshiki2 = Replace(wshiki, "RS", "GS", 1, -1, CompareMethod.Text)
                    wshiki = Replace(wshiki2, "RV", "GV", 1, -1, CompareMethod.Text)
                    wshiki2 = Replace(wshiki, "AA", "RA", 1, -1, CompareMethod.Text)
                    wshiki = Replace(wshiki2, "GG", "RT", 1, -1, CompareMethod.Text)
                    wshiki2 = Replace(wshiki, "SS", "RS", 1, -1, CompareMethod.Text)
                    wshiki = Replace(wshiki2, "VV", "RV", 1, -1, CompareMethod.Text)
                    dispinfo.PostInfo.PostList(s).ListShiki = wshiki
                    'script変更
                    wshiki = dispinfo.PostInfo.PostList(s).ListScript
                    wshiki2 = Replace(wshiki, "Row", "ooo", 1, -1, CompareMethod.Text)
                    wshiki = Replace(wshiki2, "Col", "Row", 1, -1, CompareMethod.Text)
                    wshiki2 = Replace(wshiki, "ooo", "Col", 1, -1, CompareMethod.Text)
                    dispinfo.PostInfo.PostList(s).ListScript = wshiki2
                End If
            Next pos
        Next s
    End Sub

    ''' <summary>
    ''' Post計算のScript情報を再構築する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetPostScriptSet()
        Dim pos As Integer
        Dim temp As CommonTypeDef.PostExpressList
        ' Every entry is regenerated from its `ListShiki` using its current slot index.
        ' Placeholder names embed that index, so rebuilding after entries have moved gives names
        ' that match the current positions.
        For pos = 0 To dispinfo.PostInfo.ListCount - 1
            temp = dispinfo.PostInfo.PostList(pos)
            temp = GetMakePostShiki(pos, temp)
            dispinfo.PostInfo.PostList(pos) = temp
        Next pos
    End Sub
    ''' <summary>
    ''' ドリルグループの登録件数を返す
    ''' </summary>
    ''' <returns>ドリルグループ登録件数</returns>
    ''' <remarks></remarks>
    Public Function GetDrillGroupCount() As Integer
        Return dispinfo.drillinfo.GroupCount
    End Function
    ''' <summary>
    ''' ドリルグループリストデータを返す
    ''' </summary>
    ''' <param name="Pos">位置(index)</param>
    ''' <returns>ドリルグループリストデータ</returns>
    ''' <remarks></remarks>
    Public Function GetDrillGroupListData(ByVal Pos As Integer) As CommonTypeDef.DrillGroupList
        Return dispinfo.drillinfo.DrillList(Pos)
    End Function
    ''' <summary>
    ''' ドリルグループを追加する
    ''' </summary>
    ''' <param name="Data">ドリルグループリストデータ</param>
    ''' <returns>0:正常 1:エラー</returns>
    ''' <remarks></remarks>
    Public Function AddDrillGroupListData(ByVal Data As CommonTypeDef.DrillGroupList) As Integer
        ' This uses the same 32-slot limit and return codes as `AddPostListData`, with no id
        ' generation. The saved flag is set even when the list is full.
        Dim ret As Integer = 1
        Dim pos As Integer
        pos = dispinfo.drillinfo.GroupCount
        If pos < 32 Then
            dispinfo.drillinfo.DrillList(pos) = Data
            pos = pos + 1
            dispinfo.drillinfo.GroupCount = pos
            ret = 0
        End If
        SetDocumentSavedEx(True)
        Return ret
    End Function
    ''' <summary>
    ''' ドリルグループをクリアする
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClearDrillGroupListData()
        Dim pos As Integer
        ' Clearing the groups also blanks every item's drill-group index string and the whole
        ' `SqlDrillId` record string. Those strings hold indexes into the list being emptied.
        dispinfo.drillinfo.GroupCount = 0
        For pos = 0 To 31
            dispinfo.drillinfo.DrillList(pos).GroupName = ""
            dispinfo.drillinfo.DrillList(pos).GroupList = ""
            dispinfo.drillinfo.DrillList(pos).GroupListId = ""
        Next pos
        For pos = 0 To dispinfo.JigenTotal - 1
            dispinfo.DrillId(pos) = ""
        Next pos
        dispinfo.SqlDrillId = ""
        SetDocumentSavedEx(True)
    End Sub
    ''' <summary>
    ''' ドリルグループポインタ情報を更新する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DrillGroupIdUpdate()
        Dim pos As Integer
        Dim wpos As Integer
        Dim groupno As Integer
        Dim idstr As String
        Dim datastr() As String
        Dim posx As Integer
        If dispinfo.drillinfo.GroupCount <> 0 Then
            ' The scan covers the ordinary dimensions plus the custom and pattern SQL function
            ' items. A position whose `GetJigenIdEx` result is -1 is skipped.
            For pos = 0 To dispinfo.DJigenSuu + GetSqlFunctionCustomCount() + GetSqlFunctionPatternCount() - 1
                wpos = GetJigenIdEx(pos)
                If wpos <> -1 Then
                    'DrillGroupテーブル情報をセット
                    For groupno = 0 To dispinfo.drillinfo.GroupCount - 1
                        ' `GroupListId` is a comma-separated list of item ids. When the item's
                        ' `GetJigenId(0, pos)` id appears in it, the group's index is appended to
                        ' that item's drill string. For example, an item in groups 0 and 2 ends
                        ' with "0,2".
                        datastr = Split(dispinfo.drillinfo.DrillList(groupno).GroupListId, ",")
                        For posx = 0 To UBound(datastr)
                            If GetJigenId(0, pos) = CInt(datastr(posx)) Then
                                ' Existing values are appended to, not replaced, so earlier group
                                ' indexes for the item are kept ahead of the new ones.
                                idstr = GetDrillId(wpos)
                                If idstr.Length <> 0 Then
                                    idstr = idstr & ","
                                End If
                                idstr = idstr & groupno
                                SetDrillId(wpos, idstr)
                                Exit For
                            End If
                        Next posx
                    Next groupno
                End If
            Next pos
        End If
        SetDocumentSavedEx(True)
    End Sub


    ''' <summary>
    ''' 次元情報の取得(ドリルダウン属性)
    ''' </summary>
    ''' <param name="Id">1：Ｇ次元</param>
    ''' <param name="Pos">位置</param>
    ''' <returns>次元データ</returns>
    ''' <remarks></remarks>
    Public Function GetDrillDownJigenData(ByVal Id As Integer, ByVal Pos As Integer) As String
        Dim ret As String
        Dim datastr() As String
        Dim tiid As Integer
        Dim posx As Integer
        ' The item's stored group indexes are replaced by each group's `GroupList` text, joined
        ' with commas. For example, "0,2" becomes `GroupList(0)` & "," & `GroupList(2)`. An empty
        ' result means the item has no drill groups.
        ret = GetDrillId(GetJigenId(Id, Pos))
        If ret.Length <> 0 Then
            datastr = Split(ret, ",")
            ret = ""
            For posx = 0 To UBound(datastr)
                tiid = CInt(datastr(posx))
                If ret.Length <> 0 Then
                    ret = ret & ","
                End If
                ret = ret & dispinfo.drillinfo.DrillList(tiid).GroupList
            Next posx
        End If
        Return ret
    End Function

    ''' <summary>
    ''' 次元情報の取得(ドリルダウン属性)
    ''' </summary>
    ''' <param name="Id">1：Ｇ次元</param>
    ''' <param name="Pos">位置</param>
    ''' <returns>次元データidリスト</returns>
    ''' <remarks></remarks>
    Public Function GetDrillDownJigenId(ByVal Id As Integer, ByVal Pos As Integer) As String
        Dim ret As String
        Dim datastr() As String
        Dim tiid As Integer
        Dim posx As Integer
        ' This is the same lookup as `GetDrillDownJigenData`, but it joins each group's
        ' `GroupListId` instead of its `GroupList`.
        ret = GetDrillId(GetJigenId(Id, Pos))
        If ret.Length <> 0 Then
            datastr = Split(ret, ",")
            ret = ""
            For posx = 0 To UBound(datastr)
                tiid = CInt(datastr(posx))
                If ret.Length <> 0 Then
                    ret = ret & ","
                End If
                ret = ret & dispinfo.drillinfo.DrillList(tiid).GroupListId
            Next posx
        End If
        Return ret
    End Function

    ''' <summary>
    ''' ドリルダウン属性情報を返す
    ''' </summary>
    ''' <param name="Cid">controlId</param>
    ''' <returns>drillgroup情報リスト</returns>
    ''' <remarks></remarks>
    Public Function GetDrillId(ByVal Cid As Integer) As String
        Dim ret As String
        Dim miniData() As String
        Dim sqlfunList() As String
        Dim pos As Integer

        ret = ""
        ' Ids below 2000 index `DrillId` one-based, so `Cid` 1 reads element 0.
        If Cid < 2000 Then      'Ｇ、Ｒ項目の場合
            ret = dispinfo.DrillId(Cid - 1)
        Else                    'sql関数項目の場合
            ' `SqlDrillId` holds records separated by "*@/-*", each in the form "id*-/@*data". For
            ' example, looking up 2003 in "2001*-/@*0,1*@/-*2003*-/@*2" returns "2". An id with no
            ' record yields "", and with duplicate ids the last match wins.
            sqlfunList = Split(dispinfo.SqlDrillId, "*@/-*")
            For pos = 0 To UBound(sqlfunList)
                If sqlfunList(pos).Length <> 0 Then
                    miniData = Split(sqlfunList(pos), "*-/@*")
                    If Cid = CInt(miniData(0)) Then
                        ret = miniData(1)
                    End If
                End If
            Next pos
        End If
        Return ret
    End Function
    ''' <summary>
    ''' ドリルダウン属性情報を設定する
    ''' </summary>
    ''' <param name="Cid">control Id</param>
    ''' <param name="Data">ドリルグループ情報</param>
    ''' <remarks></remarks>
    Public Sub SetDrillId(ByVal Cid As Integer, ByVal Data As String)
        Dim sqlfunList() As String
        Dim miniData() As String
        Dim pos As Integer
        Dim chk As Boolean = False
        If Cid < 2000 Then      'Ｇ、Ｒ項目の場合
            dispinfo.DrillId(Cid - 1) = Data
        Else                    'sql関数項目の場合
            sqlfunList = Split(dispinfo.SqlDrillId, "*@/-*")
            For pos = 0 To UBound(sqlfunList)
                If sqlfunList(pos).Length <> 0 Then
                    miniData = Split(sqlfunList(pos), "*-/@*")
                    ' A matching record gets its data replaced. When `Data` is empty, the record
                    ' is marked for removal instead, and fields after the data are kept through
                    ' the `Join`.
                    If Cid = CInt(miniData(0)) Then
                        If Data.Length = 0 Then         '空文字の場合
                            sqlfunList(pos) = ""
                        Else                            '新規or更新
                            miniData(1) = Data
                            sqlfunList(pos) = Join(miniData, "*-/@*")
                        End If
                        chk = True
                    End If
                End If
            Next pos
            ' The string is rebuilt without empty records, so a removed record leaves no stray
            ' separator.
            If chk Then
                Dim data1 As String
                data1 = ""
                For pos = 0 To UBound(sqlfunList)
                    If sqlfunList(pos).Length <> 0 Then
                        If data1.Length <> 0 Then
                            data1 = data1 & "*@/-*"
                        End If
                        data1 = data1 & sqlfunList(pos)
                    End If
                Next pos
                dispinfo.SqlDrillId = data1
            Else
                ' When no record matched, a new "id*-/@*data" record is appended, with a separator
                ' only if other records already exist.
                If dispinfo.SqlDrillId.Length = 0 Then
                    dispinfo.SqlDrillId = Cid & "*-/@*" & Data
                Else
                    dispinfo.SqlDrillId = dispinfo.SqlDrillId & "*@/-*" & Cid & "*-/@*" & Data
                End If
            End If
        End If
        SetDocumentSavedEx(True)
    End Sub

#Region "BugNo.0001979対応"
    ''' <summary>
    ''' Excel Analyzeバージョンの取得
    ''' </summary>
    ''' <returns>バージョンの文字列</returns>
    ''' <remarks></remarks>
    Public Function GetEAVersion() As String
        ' This is a plain accessor for the stored version text, with no formatting or validation.
        Return dispinfo.EAVersion
    End Function
    ''' <summary>
    ''' Excel Analyzeバージョンのセット
    ''' </summary>
    ''' <param name="ver">バージョンの文字列</param>
    ''' <remarks></remarks>
    Public Sub SetEAVersion(ByVal ver As String)
        ' The version is stored as given, and the document is not marked through
        ' `SetDocumentSavedEx`.
        dispinfo.EAVersion = ver
    End Sub

    ''' <summary>
    ''' 結果DB(Result.mdby)バージョンの取得
    ''' </summary>
    ''' <returns>バージョンの文字列</returns>
    ''' <remarks></remarks>
    Public Function GetResDBVersion() As String
        Return dispinfo.ResDBVersion
    End Function
    ''' <summary>
    ''' 結果DB(Result.mdby)バージョンのセット
    ''' </summary>
    ''' <param name="ver">バージョンの文字列</param>
    ''' <remarks></remarks>
    Public Sub SetResDBVersion(ByVal ver As String)
        ' Like `SetEAVersion`, this stores the text as is without calling `SetDocumentSavedEx`.
        dispinfo.ResDBVersion = ver
    End Sub
#End Region
End Class
