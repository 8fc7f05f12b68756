' Builds and edits the list views that show data patterns and data groups, checks proposed pattern
' IDs, fetches rows from a linked external database and allocates extension item IDs. Records come
' either from a DatalizerApi object that is created per call and disposed right after its query,
' or from methods on appclass.cNowDoc. Document records are separated by "*@/-*-*" and their
' fields by "*@/-*". The record separator begins with the field separator, so records must be
' split apart first. Each list item keeps its raw record in Tag, and the delete methods split that
' Tag again to get the ID in field 0.
Imports System
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports Microsoft.Office.Interop

Public Class DataPatternUtility

    ''' <summary>
    ''' Add-in object from the constructor; it gives access to cSub for localized text, cNowDoc for
    ''' the current document's lists, and frmUtility.
    ''' </summary>
    Private appclass As AddinDatalizerClass

    '<summary>
    '
    '</summary>
    '<param name="App"></param>
    '<remarks></remarks>
    Public Sub New(ByVal App As AddinDatalizerClass)

        appclass = App

    End Sub
    '<summary>
    'p^[Xg쐬
    '</summary>
    '<param name="lv">p^[tOӁX^lXg̃oChh</param>
    '<param name="check">X^lXgI𓮍쉷t</param>
    Public Sub CreateDataGroupList(ByVal lv As ListView, ByVal check As Boolean)

        Dim lvg As ListViewGroup
        Dim dsql As String
        Dim p() As String
        Dim w() As String
        Dim lvi As ListViewItem
        Dim wk As DatalizerApi
        Dim i As Integer

        ' BeginUpdate holds off redrawing until EndUpdate at the end; groups and items are
        ' cleared, so each call rebuilds the view from scratch.
        lv.BeginUpdate()
        lv.CheckBoxes = check
        lv.Groups.Clear()
        lv.Items.Clear()

        'Ɏext@Ҳݒ
        lvg = New ListViewGroup(appclass.cSub.GetDrsumString("Datalist_007"), HorizontalAlignment.Left)
        ' Groups are added in a fixed order, so lv.Groups(0) below is this first group and
        ' lv.Groups(1) is the second.
        lvg.Name = "lvg1"
        lv.Groups.Add(lvg)

        'extɒljf[^O[vݒ
        lvg = New ListViewGroup(appclass.cSub.GetDrsumString("Datalist_008"), HorizontalAlignment.Left)
        lvg.Name = "lvg2"
        lv.Groups.Add(lvg)

        'Ɏ
        wk = New DatalizerApi(appclass, appclass.cNowDoc)
        ' The API object is disposed as soon as its string comes back, and all later work uses the
        ' string alone. Its records are separated by new lines, unlike the document records
        ' handled further down.
        dsql = wk.RsDataPattern(DBdataMode.CondiEdit, "", 0, 0)
        wk.Dispose()

        If dsql.Length > 0 Then

            '۰
            p = Split(dsql, System.Environment.NewLine)

            For i = 0 To UBound(p)
                If p(i).Length < 1 Then
                    Continue For
                End If

                '*@/-**@/-*+٥+*@/-*\
                w = Split(p(i), "*@/-*")

                ' Field 1 is optional: fields "Sales", "East", "1" display as "Sales(East)", while
                ' an empty field 1 displays only "Sales".
                If w(1).Length < 1 Then
                    dsql = w(0)
                Else
                    dsql = w(0) & "(" & w(1) & ")"
                End If
                lvi = New ListViewItem(dsql)

                ' Field 2 picks the icon: "1" gives image 0, and any other value gives image 1.
                If w(2).Equals("1") = True Then
                    lvi.ImageIndex = 0
                Else
                    lvi.ImageIndex = 1
                End If

                lvi.Group = lv.Groups(0)

                ' The raw record, not the display text, goes into Tag so that DataGroupItemDel can
                ' recover the ID from field 0.
                lvi.Tag = p(i)
                lv.Items.Add(lvi)
            Next

        End If

        '擝𒊏oLݒ
        dsql = appclass.cNowDoc.GetDataGroup()
        If dsql.Length > 0 Then

            '۰
            p = Split(dsql, "*@/-*-*")

            For i = 0 To UBound(p)

                If p(i).Length < 1 Then
                    Continue For
                End If

                '*@/-**@/-*+٥+*@/-*\
                w = Split(p(i), "*@/-*")
                ' Records whose field 2 is "8" or "9" are not listed in this view.
                If w(2).Equals("8") Or w(2).Equals("9") Then
                    Continue For
                End If

                If w(1).Length < 1 Then
                    dsql = w(0)
                Else
                    dsql = w(0) & "(" & w(1) & ")"
                End If
                lvi = New ListViewItem(dsql)

                If w(2).Equals("1") Then
                    lvi.ImageIndex = 0
                Else
                    lvi.ImageIndex = 1
                End If

                lvi.Group = lv.Groups(1)

                lvi.Tag = p(i)

                lv.Items.Add(lvi)

            Next
        End If

        lv.EndUpdate()

    End Sub
    '<summary>
    'p^[Xg쐬
    '</summary>
    '<param name="lv">ID</param>
    '<remarks></remarks>
    Public Sub CreateDataPatternList(ByVal lv As ListView, ByVal check As Boolean)

        Dim txt As String = String.Empty
        Dim w() As String
        Dim v() As String

        Dim lvi As ListViewItem
        Dim dsql As String

        ' Only items are cleared; groups are left as they are, and the new items are given no
        ' group.
        lv.BeginUpdate()
        lv.CheckBoxes = check
        lv.Items.Clear()

        'Z
        dsql = appclass.cNowDoc.GetDataPatternList()

        If dsql.Length > 0 Then

            '۰
            Dim s() As String = Split(dsql, "*@/-*-*")

            For i As Integer = 0 To UBound(s)

                If s(i).Length < 1 Then
                    Continue For
                End If

                '*@/-**@/-*+٥+*@/-*\
                w = Split(s(i), "*@/-*" & vbTab)
                'w() = (ID[“+٥])
                v = Split(w(0), "*@/-*")
                'v() = (+٥)

                '
                If v(1).Length < 1 Then
                    dsql = v(0)
                Else
                    dsql = v(0) & "(" & v(1) & ")"
                End If

                'X^Xg쐬
                lvi = New ListViewItem(dsql)

                ' The state code sets both the icon and the status column: "0" and "8" use image
                ' 0, "1" and "9" use image 1, "8" and "9" share the COMMON_120 text, and "0" and
                ' "1" each have their own text.
                Select Case v(2)
                    Case "0"
                        lvi.ImageIndex = 0
                        txt = appclass.cSub.GetDrsumString("COMMON_118")
                    Case "1"
                        lvi.ImageIndex = 1
                        txt = appclass.cSub.GetDrsumString("COMMON_119")
                    Case "8"
                        lvi.ImageIndex = 0
                        txt = appclass.cSub.GetDrsumString("COMMON_120")
                    Case "9"
                        lvi.ImageIndex = 1
                        txt = appclass.cSub.GetDrsumString("COMMON_120")

                End Select

                lvi.SubItems.Add(txt)

                ' The whole record, including the part after the tab, is kept for
                ' DataPatternItemDel.
                lvi.Tag = s(i)
                lv.Items.Add(lvi)

            Next

        End If

        lv.EndUpdate()

    End Sub
    '<summary>
    'A
    '</summary>
    '<param name="lv">ID</param>
    '<remarks></remarks>
    Public Sub DataGroupItemDel(ByVal lv As ListView)

        Dim value As Integer
        Dim w() As String
        Dim lvi As ListViewItem

        ' With nothing selected there is nothing to delete; with several items selected, only the
        ' first is handled.
        If lv.SelectedItems.Count < 1 Then
            Exit Sub
        End If

        'X^X擾
        lvi = lv.SelectedItems.Item(0)

        'Xg馺̎擾
        w = Split(lvi.Tag, "*@/-*")

        'ID+٥
        value = MsgBox("'" & w(0) & "'" & appclass.cSub.GetDrsumString("MSG_056"), MsgBoxStyle.OkCancel Or MsgBoxStyle.Information Or MsgBoxStyle.DefaultButton2, appclass.cSub.GetDrsumString("MSG_000"))
        ' Cancel leaves both the document and the list untouched.
        If value = vbCancel Then
            Exit Sub
        End If

        'f
        Call appclass.cNowDoc.SetDataGroupUpdate(DBdataStatus.DEL_STATUS, w(0), "")

        'obt@̍폜
        lvi.Remove()

    End Sub
    '<summary>
    '@ɎX^lXg̍ڂ̍폜
    '</summary>
    '<param name="lv">ID</param>
    '<remarks></remarks>
    Public Sub DataPatternItemDel(ByVal lv As ListView)

        Dim value As Integer
        Dim w() As String
        Dim lvi As ListViewItem
        Dim msg As String = String.Empty
        Dim sumf As String = String.Empty

        ' With nothing selected there is nothing to delete; with several items selected, only the
        ' first is handled.
        If lv.SelectedItems.Count < 1 Then
            Exit Sub
        End If

        'X^X擾
        lvi = lv.SelectedItems.Item(0)

        'Xg馺̎擾
        w = Split(lvi.Tag, "*@/-*")

        ' ǂݏIm`Fbt
        sumf = appclass.cNowDoc.DataGroupInDataPatternCheck(DBdataStatus.GET_STATUS, w(0))
        ' Each check called with GET_STATUS returns the names that use this pattern, separated by
        ' "*@/-*", or an empty string. For example, "G1*@/-*G2" adds the line "  #<label>> G1, G2"
        ' to msg.
        If sumf.Length > 0 Then
            msg &= System.Environment.NewLine & "  #" & appclass.cSub.GetDrsumString("Datalist_001") & "> " & Replace(sumf, "*@/-*", ", ", 1, -1, CompareMethod.Text)
        End If
        ' ItemutBt
        sumf = appclass.cNowDoc.FilterInPatternCheck(DBdataStatus.GET_STATUS, w(0))
        If sumf.Length > 0 Then
            msg &= System.Environment.NewLine & "  #" & appclass.cSub.GetDrsumString("COMMON_097") & "> " & Replace(sumf, "*@/-*", ", ", 1, -1, CompareMethod.Text)
        End If
        ' ]gp`Fbt
        sumf = appclass.cNowDoc.DisplayRankingDataInPatternCheck(DBdataStatus.GET_STATUS, w(0))
        If sumf.Length > 0 Then
            msg &= System.Environment.NewLine & "  #" & appclass.cSub.GetDrsumString("COMMON_112") & "> " & Replace(sumf, "*@/-*", ", ", 1, -1, CompareMethod.Text)
        End If


        ' A non-empty msg means the pattern is still referenced, so the user sees every
        ' referencing list. On OK, the same three checks run again with DEL_STATUS to drop those
        ' references before the pattern itself is deleted.
        If msg.Length > 0 Then
            ' g݃XgɑݍXV>
            value = MsgBox("'" & w(0) & "' " & appclass.cSub.GetDrsumString("MSG_227") & System.Environment.NewLine & msg, MsgBoxStyle.OkCancel Or MsgBoxStyle.Information Or MsgBoxStyle.DefaultButton2, appclass.cSub.GetDrsumString("MSG_000"))
            ' Cancel returns before any reference or the pattern is removed.
            If value = vbCancel Then
                Exit Sub
            End If
            ' gݗp`폜
            Call appclass.cNowDoc.DataGroupInDataPatternCheck(DBdataStatus.DEL_STATUS, w(0))         ' ǂݏIm`폜
            Call appclass.cNowDoc.FilterInPatternCheck(DBdataStatus.DEL_STATUS, w(0))                ' ItemutBt폜
            Call appclass.cNowDoc.DisplayRankingDataInPatternCheck(DBdataStatus.DEL_STATUS, w(0))    ' ]gp`폜

            '۰폜f
            Call appclass.cNowDoc.SetDataPatternListUpdate(DBdataStatus.DEL_STATUS, w(0), "")

            '폜
            lvi.Remove()
        Else
            'ID+٥
            value = MsgBox("'" & w(0) & "'" & appclass.cSub.GetDrsumString("MSG_056"), MsgBoxStyle.OkCancel Or MsgBoxStyle.Information Or MsgBoxStyle.DefaultButton2, appclass.cSub.GetDrsumString("MSG_000"))
            ' For an unreferenced pattern there is a plain confirmation, followed by the same
            ' delete without the reference cleanup.
            If value = vbCancel Then
                Exit Sub
            End If

            '۰폜f
            Call appclass.cNowDoc.SetDataPatternListUpdate(DBdataStatus.DEL_STATUS, w(0), "")

            '폜
            lvi.Remove()
        End If

    End Sub

    '<summary>
    '\X郍烊Oʑɺ؂𐶐Ă܂.
    '</summary>
    '<param name="SVR"bvT[oID</param>
    '<param name="DB"bvf[^x[XID</param>
    '<param name="TBL"bvďo]tB[ĥ܂܂[jID</param>
    '<param name="ITEM">ID</param>
    '<param name="sortitem">̏キU[iUtB[_[wС̗飬̗񖼁bv܂Ƀ\[g͂܂jID</param>
    '<param name="SORT">̏キA[iA"Ab=グAºA"Db=~"AړlŎ擾Ɖ߲ݸށjID</param>
    '<param name="sql">[ꂽϾȸID</param>
    '<param name="cnt">|[gĂǂݏooQȸȤƂ0ȤIDؼKeyؼXgYNTCz</param>
    '<param name="exlike">ʑzꂽϾVGCau(_)v]tB[hw肵Ȃ enuCLikeNoNamegpAUWILDCARD(cnt)ѾȸID</param>
    '<param name="selectType"></param>
    '<returns>obt@֐U΂ʉꂽ񐶐Ԃ܂.</returns>
    '<remarks></remarks>
    Public Function GetDataLink(ByVal svr As String, _
                                ByVal db As String, _
                                ByVal tbl As String, _
                                ByVal item As String, _
                                ByVal sortitem As String, _
                                ByVal sort As String, _
                                ByVal sql As String, _
                                ByVal cnt As Integer, _
                                ByVal exlike As String, _
                                ByVal selectType As Integer) As String()


        Dim w() As String

        Dim ExInfo As CommonTypeDef.ExDBdataInfo
        Dim wk As DatalizerApi

        ' Fields named Ex* carry the query built from the arguments; Re* fields are reset here and
        ' read back after the call.
        ExInfo.ExMode = ""                      'Čޕ(ڍׁA担lʂ擾đI΍\)
        ExInfo.ExServer = svr                   '׳(vif)
        ExInfo.ExDataBaseName = db              'ް̎
        ExInfo.ExTableName = tbl                'able̎
        ExInfo.ExColumnName = item              '
        ExInfo.ExSortType = sort                '\[g@(A,ASC|D,DESC)
        ExInfo.ExSortField = sortitem           '\[g
        ExInfo.ExStartNo = 0                    'J菲ޯ̾
        ExInfo.ExRowCount = cnt                 '擾sޯ̾
        ExInfo.ExLIKE = exlike                  'LIKEvZߥ
        ExInfo.ExWHERE = sql                    '߰
        ExInfo.ReErrCode = ""                   '{N{@O\Ոł
        ExInfo.ReReadCount = 0                  'oޯ̾Ē
        ExInfo.ReRecordCount = 0                'lR[h
        ExInfo.ReTitle = ""                     '
        ExInfo.ReComment = ""                   'Rg
        ExInfo.ReData = ""                      '̫ϯoŵި
        ExInfo.SelectType = selectType          '^SELECTTPYE
        ExInfo.GetItem = ""                     '擾Aeȩ
        ExInfo.FilterItem = ""                  'P[V(obN̏Ȃ Ȃ)

        ' DBǂݏiڂ̎擾
        wk = New DatalizerApi(appclass, appclass.cNowDoc)
        ' The result is assigned back to ExInfo, and ReData is then read from that returned value.
        ExInfo = wk.RsExDBdata(ExInfo)
        wk.Dispose()

        ' ReData is split on new lines; for example, "A" + NewLine + "B" + NewLine gives {"A",
        ' "B", ""}.
        w = Split(ExInfo.ReData, System.Environment.NewLine)

        ' A single-element array is returned unchanged; otherwise the last element is dropped, so
        ' the example above becomes {"A", "B"}. This relies on ReData ending with a new line,
        ' because otherwise the last real row is lost.
        If w.Length = 1 Then
            ReDim Preserve w(w.Length - 1)
        Else
            ReDim Preserve w(w.Length - 2)
        End If

        Return w

    End Function
    '<summary>
    'ݓ͂`FbN
    '</summary>
    '<param name="id">recordidid̏ꍇ0Ԋ</param>
    '<param name="type">\id0=calType.common=z쐬 id0=calType.check=pXt[p^[</param>
    '<param name="str">͕</param>
    '<returns>obt@֐U΃[łΐ^Ԃ܂.</returns>
    '<remarks></remarks>
    Public Function DataPatternInputCheck(ByVal id As Integer, ByVal type As Integer, ByVal str As String) As Boolean

        Dim f As Boolean
        ' Characters refused in a pattern ID: square brackets, backslash, colon, single quote,
        ' double quote and space.
        Dim kWord() As String = {"[", "]", "\", ":", "'", """", " "}

        ' Returns True when the input is rejected and False when it passes. Messages appear only
        ' when id equals DBdataStatus.GET_MODE; any other id checks silently.
        If str.Length < 1 Then
            If id = DBdataStatus.GET_MODE Then
                ' type chooses the empty-input message: calType.common gives MSG_225, and anything
                ' else gives MSG_226.
                If type = calType.common Then
                    MsgBox(appclass.cSub.GetDrsumString("MSG_225"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Else
                    MsgBox(appclass.cSub.GetDrsumString("MSG_226"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                End If
            End If
            Return True
        End If

        ' The input is rejected when MultiSearchChr returns True for str against the kWord list.
        If appclass.frmUtility.MultiSearchChr(str, kWord) = True Then
            If id = DBdataStatus.GET_MODE Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_263"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
            End If
            Return True
        End If

        ' f is never assigned, so reaching this line returns False, which means the input is
        ' accepted.
        Return f

    End Function
    '<summary>
     'p^[dd`FbN
     '</summary>
     '<param name="id">͂p^[</param>
     '<returns>obt@֐U΃p^[͂̏̕ꍇPԋp.</returns>
     '<remarks></remarks>
    Public Function DataPatternRepetitionCheck(ByVal id As String) As Boolean

        Dim w() As String
        Dim f As Boolean
        Dim d() As String
        Dim wk As DatalizerApi
        Dim wChk As String

        'ɎX^lXgdd`FbN
        wk = New DatalizerApi(appclass, appclass.cNowDoc)
        wChk = wk.RsDataPattern(DBdataMode.Repeat, id, 0, 0)
        wk.Dispose()

        If wChk.Length > 0 Then
            f = True
        End If

        If f = False Then
            ' Pass 0 scans the document's pattern list and pass 1 its data groups. Field 0 of each
            ' record is compared with id through String.Equals, which is case-sensitive, so "abc"
            ' and "ABC" count as different IDs.
            For ck As Integer = 0 To 1
                If ck = 0 Then
                    'Ɏ
                    d = Split(appclass.cNowDoc.GetDataPatternList(), "*@/-*-*")
                Else
                    '展ڎ
                    d = Split(appclass.cNowDoc.GetDataGroup(), "*@/-*-*")
                End If
                For i As Integer = 0 To UBound(d)

                    If d(i).Length < 1 Then
                        Continue For
                    End If

                    '*@/-**@/-*+٥+*@/-*\
                    w = Split(d(i), "*@/-*")

                    If id.Equals(w(0)) Then
                        f = True
                        Exit For
                    End If
                Next

                ' A match in either pass shows the duplicate message once and leaves the outer
                ' loop.
                If f Then
                    MsgBox(appclass.cSub.GetDrsumString("MSG_223") & System.Environment.NewLine & _
                           appclass.cSub.GetDrsumString("MSG_224"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                    Exit For
                End If

            Next
        End If
        DataPatternRepetitionCheck = f

    End Function

    '<summary>
    'g@\QID폜
    '</summary>
    '<returns></returns>
    '<remarks></remarks>
    Public Function GetExpansionItemID() As Integer

        Dim p() As String
        Dim w() As String
        Dim dsql As String
        Dim f As Boolean

        Dim ID As Integer

        'gɱژ݂ID擾
        dsql = appclass.cNowDoc.GetExtItemInfo()

        '۰
        p = Split(dsql, "*@/-*")
        If p.Length < 1 Then
            ID = 2001
            Return ID
        End If

        '۰
        p = Split(dsql, "*@/-*")

        ' Returns the lowest number from 2001 to 2999 that is not the first tab-separated field of
        ' any record; existing IDs 2001, 2002 and 2004 give 2003. The records are rescanned for
        ' each candidate, and if all 999 numbers are taken, ID keeps its default of 0.
        For cnt As Integer = 2001 To 2999
            f = False
            For i As Integer = 0 To UBound(p)
                If p(i).Length < 1 Then
                    Continue For
                End If
                '*@/-*+*@/-*\
                w = Split(p(i), vbTab)
                ' Integer.Parse throws if a record's first field is not an integer.
                If Integer.Parse(w(0)) = cnt Then
                    f = True
                    Exit For
                End If
            Next
            If f = False Then
                ID = cnt
                Exit For
            End If
        Next

        Return ID

    End Function

End Class
