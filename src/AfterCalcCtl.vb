''' <summary>
''' Maintains the post-calculation item list of the current document (appclass.cNowDoc) and lets the
''' user add, edit and delete items through dialogs. CalcItemRatio1, CalcItemRatio2,
''' CalcItemManualInput, CalcItemEdit and DeleteCalcItem follow the same pattern: load a working
''' copy into postdata through AfterCalcInit, change it (through a dialog, except on delete), then
''' push the copy back through CalcAnapplication. The scrpara properties carry state across each
''' dialog round trip. The ratio paths build a numerator*100/denominator expression. DisplayToShiki
''' and ShikiToDisplay convert its bracketed display segments to and from token form.
''' PostCalcNameCheck tests a name against the document's list and a tab-separated pattern string.
''' </summary>
Public Class AfterCalcCtl

    ''' <summary>
    ''' Status code for the ratio and edit flows. Before a ratio dialog opens, it is -1 when both
    ''' inputs were found. Otherwise it is 1 for a missing numerator, plus 4 (Ratio1 paths) or 2
    ''' (Ratio2 paths) for a missing denominator. CalcItemEdit stores the matching list index here
    ''' instead.
    ''' </summary>
    Private pascrpara1 As Integer
    Public Property scrpara1() As Integer
        Get
            Return pascrpara1
        End Get
        Set(ByVal Value As Integer)
            pascrpara1 = Value
        End Set
    End Property
    ''' <summary>
    ''' Numerator text of the ratio expression. It is filled from the resource string only when
    ''' dimension 3 has exactly one entry; otherwise it stays empty.
    ''' </summary>
    Private pascrpara2 As String
    Public Property scrpara2() As String
        Get
            Return pascrpara2
        End Get
        Set(ByVal Value As String)
            pascrpara2 = Value
        End Set
    End Property
    ''' <summary>
    ''' Denominator text. It is filled when the counts of dimensions 1 and 2 sum to exactly one, and
    ''' the resource chosen depends on which of the two holds that entry.
    ''' </summary>
    Private pascrpara3 As String
    Public Property scrpara3() As String
        Get
            Return pascrpara3
        End Get
        Set(ByVal Value As String)
            pascrpara3 = Value
        End Set
    End Property
    ''' <summary>
    ''' Cleared before each ratio dialog and copied into ListName of the entry that CalcItemRatio1
    ''' and CalcItemRatio2 append.
    ''' </summary>
    Private pascrpara4 As String
    Public Property scrpara4() As String
        Get
            Return pascrpara4
        End Get
        Set(ByVal Value As String)
            pascrpara4 = Value
        End Set
    End Property
    ''' <summary>
    ''' Set to 1 together with scrpara2 when the numerator was found, else reset to 0.
    ''' </summary>
    Private pascrpara5 As Integer
    Public Property scrpara5() As Integer
        Get
            Return pascrpara5
        End Get
        Set(ByVal Value As Integer)
            pascrpara5 = Value
        End Set
    End Property
    ''' <summary>
    ''' Used by the Ratio2 paths only: 1 when the denominator came from dimension 1, 2 when it came
    ''' from dimension 2, 0 when neither. The Ratio1 paths leave it untouched.
    ''' </summary>
    Private pascrpara6 As Integer
    Public Property scrpara6() As Integer
        Get
            Return pascrpara6
        End Get
        Set(ByVal Value As Integer)
            pascrpara6 = Value
        End Set
    End Property
    ''' <summary>
    ''' Used by the Ratio1 paths only: 1 when a denominator was found, else 0. The Ratio2 paths
    ''' leave it untouched.
    ''' </summary>
    Private pascrpara7 As Integer
    Public Property scrpara7() As Integer
        Get
            Return pascrpara7
        End Get
        Set(ByVal Value As Integer)
            pascrpara7 = Value
        End Set
    End Property

    ''' <summary>
    ''' Working copy of the document's post-calculation list. The public accessors index into it
    ''' directly, and edits made here reach the document only through CalcAnapplication.
    ''' </summary>
    Private postdata As CommonTypeDef.PostExpressInfo
    Private appclass As AddinDatalizerClass

    ''' <summary>
    ''' Keeps the application object; every document read and write and every resource string in
    ''' this class goes through it.
    ''' </summary>
    Public Sub New(ByVal app As AddinDatalizerClass)
        appclass = app
    End Sub

    '比率計算用
    '実測値÷理論値*100
    Public Sub CalcItemRatio1()

        ' Returns before any state is touched when CheckCalcShow blocks; the user has already been
        ' shown a message.
        If CheckCalcShow() = True Then
            Exit Sub
        End If

        ' Loads postdata so that PostListDataAdd below appends after the document's existing
        ' entries.
        Call AfterCalcInit()

        scrpara1 = 0
        scrpara2 = ""
        scrpara3 = ""
        scrpara4 = ""
        scrpara5 = 0
        scrpara7 = 0

        ' Numerator check: exactly one entry in dimension 3 supplies the resource text, and any
        ' other count adds 1 to scrpara1.
        If appclass.cNowDoc.GetJigenSuu(3) = 1 Then
            'E項目がデータとして選択されている
            scrpara2 = appclass.cSub.GetDrsumString("SCRIPTM_029")
            scrpara5 = 1
        Else
            scrpara1 = 1
        End If

        ' Denominator check: the counts of dimensions 1 and 2 must sum to exactly 1. Example:
        ' counts 0 and 1 pick SCRIPTM_034. Counts 1 and 1 sum to 2, so 4 is added; with a missing
        ' numerator as well, scrpara1 becomes 5.
        If appclass.cNowDoc.GetJigenSuu(1) + appclass.cNowDoc.GetJigenSuu(2) = 1 Then
            Dim tmp As String
            'C　項目がデータとして選択されている
            If appclass.cNowDoc.GetJigenSuu(1) = 1 Then
                tmp = appclass.cSub.GetDrsumString("SCRIPTM_033") '在庫数変動
            Else
                tmp = appclass.cSub.GetDrsumString("SCRIPTM_034") '在庫数異動
            End If
            scrpara3 = tmp
            scrpara7 = 1
        Else
            scrpara1 = scrpara1 + 4
        End If

        ' Both inputs found: -1 records this and keeps 0 free as the value tested after the
        ' dialog.
        If scrpara1 = 0 Then
            scrpara1 = -1
        End If

        Dim frm As AfterCaclRatioDialog

        frm = New AfterCaclRatioDialog(appclass)
        frm.Text = appclass.cSub.GetDrsumString("SCRIPTP_004") '実測値÷理論値（％）
        frm.TextBox_ItemName.Text = appclass.cSub.GetDrsumString("SCRIPTM_032") '実在庫量変動率（％）
        frm.Label3.Text = appclass.cSub.GetDrsumString("SCRIPTP_005") '理論値
        ' The Ratio1 paths pass comType 1 and the Ratio2 paths pass 0 to the same dialog class.
        frm.comType = 1
        Try
            frm.ShowDialog()
        Finally
            If Not frm Is Nothing Then
                frm.Dispose()
            End If
        End Try

        ' Only 0 adds an entry. Because scrpara1 is -1 or positive when the dialog opens, an entry
        ' is added only if the value became 0 while the dialog was showing. Example: scrpara2 "A"
        ' and scrpara3 "B" give "A*100/B" before token conversion.
        If scrpara1 = 0 Then
            Dim tmp As String
            Dim tmp2 As String
            tmp = scrpara2
            tmp2 = scrpara3
            tmp = tmp & "*100/" & tmp2

            Dim data As CommonTypeDef.PostExpressList
            ' The entry is appended with ListId 0 and empty ListCal and ListScript.
            ' CalcAnapplication later passes it through GetMakePostShiki and stores whatever that
            ' returns.
            data.ListId = 0
            data.ListName = scrpara4
            data.ListUseJId = ""
            ' Only bracketed segments of the text are turned into tokens; everything else,
            ' including "*100/", is copied as is.
            data.ListShiki = DisplayToShiki(tmp)
            data.ListCal = ""
            data.ListScript = ""
            Call PostListDataAdd(data)
        End If

        ' Runs whether or not an entry was added, so the document's list is rebuilt from postdata
        ' after every dialog.
        Call CalcAnapplication()
    End Sub

    '比率計算用
    '実測値÷理論値*100
    Public Function CalcItemRatio1_1() As String

        ' Performs the same checks and shows the same dialog as CalcItemRatio1, but returns the
        ' expression in display form, without DisplayToShiki. Nothing is appended and
        ' CalcAnapplication is not called. It returns "" when CheckCalcShow blocks or when
        ' scrpara1 is not 0 after the dialog.
        CalcItemRatio1_1 = ""

        If CheckCalcShow() = True Then
            Exit Function
        End If

        Call AfterCalcInit()

        scrpara1 = 0
        scrpara2 = ""
        scrpara3 = ""
        scrpara4 = ""
        scrpara5 = 0
        scrpara7 = 0

        If appclass.cNowDoc.GetJigenSuu(3) = 1 Then
            'E項目がデータとして選択されている
            CalcItemRatio1_1 = appclass.cSub.GetDrsumString("SCRIPTM_029")
            ' The result assigned just above is only a staging value; it is reset to "" after the
            ' dialog and rebuilt from scrpara2 only on success.
            scrpara2 = CalcItemRatio1_1
            scrpara5 = 1
        Else
            scrpara1 = 1
        End If

        If appclass.cNowDoc.GetJigenSuu(1) + appclass.cNowDoc.GetJigenSuu(2) = 1 Then
            Dim tmp As String
            'C　項目がデータとして選択されている
            If appclass.cNowDoc.GetJigenSuu(1) = 1 Then
                tmp = appclass.cSub.GetDrsumString("SCRIPTM_033") '在庫数変動
            Else
                tmp = appclass.cSub.GetDrsumString("SCRIPTM_034") '在庫数異動
            End If
            scrpara3 = tmp
            scrpara7 = 1
        Else
            scrpara1 = scrpara1 + 4
        End If

        If scrpara1 = 0 Then
            scrpara1 = -1
        End If

        Dim frm As AfterCaclRatioDialog

        frm = New AfterCaclRatioDialog(appclass)
        frm.Text = appclass.cSub.GetDrsumString("SCRIPTP_004") '実測値÷理論値（％）
        frm.TextBox_ItemName.Text = appclass.cSub.GetDrsumString("SCRIPTM_032") '実在庫量変動率（％）
        frm.Label3.Text = appclass.cSub.GetDrsumString("SCRIPTP_005") '理論値
        frm.comType = 1
        Try
            frm.ShowDialog()
        Finally
            If Not frm Is Nothing Then
                frm.Dispose()
            End If
        End Try

        CalcItemRatio1_1 = ""

        ' Example: scrpara2 "A" and scrpara3 "B" return "A*100/B".
        If scrpara1 = 0 Then
            Dim tmp2 As String
            CalcItemRatio1_1 = scrpara2
            tmp2 = scrpara3
            CalcItemRatio1_1 = CalcItemRatio1_1 & "*100/" & tmp2
        End If

    End Function

    '比率計算用
    '理論値÷実測値*100
    Public Sub CalcItemRatio2()

        If CheckCalcShow() = True Then
            Exit Sub
        End If

        Call AfterCalcInit()

        ' Unlike the Ratio1 paths, this resets scrpara6 rather than scrpara7.
        scrpara1 = 0
        scrpara2 = ""
        scrpara3 = ""
        scrpara4 = ""
        scrpara5 = 0
        scrpara6 = 0

        If appclass.cNowDoc.GetJigenSuu(3) = 1 Then
            'E項目がデータとして選択されている
            scrpara2 = appclass.cSub.GetDrsumString("SCRIPTM_029")
            scrpara5 = 1
        Else
            scrpara1 = 1
        End If

        ' The denominator rule matches CalcItemRatio1, but the resource strings differ, scrpara6
        ' records the source dimension, and a miss adds 2, so a miss on both inputs leaves
        ' scrpara1 at 3.
        If appclass.cNowDoc.GetJigenSuu(1) + appclass.cNowDoc.GetJigenSuu(2) = 1 Then

            Dim tmp As String
            'C　項目がデータとして選択されている
            If appclass.cNowDoc.GetJigenSuu(1) = 1 Then
                tmp = appclass.cSub.GetDrsumString("SCRIPTM_030") '仕込量
                scrpara6 = 1
            Else
                tmp = appclass.cSub.GetDrsumString("SCRIPTM_031") '出荷量
                scrpara6 = 2
            End If
            scrpara3 = tmp
        Else
            scrpara1 = scrpara1 + 2
        End If

        If scrpara1 = 0 Then
            scrpara1 = -1
        End If

        Dim frm As AfterCaclRatioDialog

        frm = New AfterCaclRatioDialog(appclass)
        frm.Text = appclass.cSub.GetDrsumString("SCRIPTP_002") '理論値÷実測値（％）
        frm.TextBox_ItemName.Text = appclass.cSub.GetDrsumString("SCRIPTM_028") '歩留（％）
        frm.Label3.Text = appclass.cSub.GetDrsumString("SCRIPTP_003") '実測値
        frm.comType = 0
        Try
            frm.ShowDialog()
        Finally
            If Not frm Is Nothing Then
                frm.Dispose()
            End If
        End Try

        ' Same success condition and numerator*100/denominator layout as CalcItemRatio1; only the
        ' denominator resource and the dialog labels differ.
        If scrpara1 = 0 Then
            Dim tmp As String
            Dim tmp2 As String
            tmp = scrpara2
            tmp2 = scrpara3
            tmp = tmp & "*100/" & tmp2

            Dim data As CommonTypeDef.PostExpressList
            data.ListId = 0
            data.ListName = scrpara4
            data.ListUseJId = ""
            data.ListShiki = DisplayToShiki(tmp)
            data.ListCal = ""
            data.ListScript = ""
            Call PostListDataAdd(data)

        End If
        Call CalcAnapplication()
    End Sub

    '比率計算用
    '理論値÷実測値*100 文字のみ返す場合
    Public Function CalcItemRatio2_1() As String

        ' Returns the display-form expression as CalcItemRatio1_1 does. No AfterCalcInit call
        ' comes before this dialog, so postdata holds whatever an earlier load left in it.
        CalcItemRatio2_1 = ""


        If CheckCalcShow() = True Then
            Exit Function
        End If

        scrpara1 = 0
        scrpara2 = ""
        scrpara3 = ""
        scrpara4 = ""
        scrpara5 = 0
        scrpara6 = 0


        If appclass.cNowDoc.GetJigenSuu(3) = 1 Then
            'E項目がデータとして選択されている
            CalcItemRatio2_1 = appclass.cSub.GetDrsumString("SCRIPTM_029")
            scrpara2 = CalcItemRatio2_1
            scrpara5 = 1
        Else
            scrpara1 = 1
        End If

        If appclass.cNowDoc.GetJigenSuu(1) + appclass.cNowDoc.GetJigenSuu(2) = 1 Then

            Dim tmp As String
            'C　項目がデータとして選択されている
            If appclass.cNowDoc.GetJigenSuu(1) = 1 Then
                tmp = appclass.cSub.GetDrsumString("SCRIPTM_030") '仕込量
                scrpara6 = 1
            Else
                tmp = appclass.cSub.GetDrsumString("SCRIPTM_031") '出荷量
                scrpara6 = 2
            End If
            scrpara3 = tmp
        Else
            scrpara1 = scrpara1 + 2
        End If

        If scrpara1 = 0 Then
            scrpara1 = -1
        End If

        Dim frm As AfterCaclRatioDialog

        frm = New AfterCaclRatioDialog(appclass)
        frm.Text = appclass.cSub.GetDrsumString("SCRIPTP_002") '理論値÷実測値（％）
        frm.TextBox_ItemName.Text = appclass.cSub.GetDrsumString("SCRIPTM_028") '歩留（％）
        frm.Label3.Text = appclass.cSub.GetDrsumString("SCRIPTP_003") '実測値
        frm.comType = 0
        Try
            frm.ShowDialog()
        Finally
            If Not frm Is Nothing Then
                frm.Dispose()
            End If
        End Try

        CalcItemRatio2_1 = ""
        If scrpara1 = 0 Then
            Dim tmp2 As String
            CalcItemRatio2_1 = scrpara2
            tmp2 = scrpara3
            CalcItemRatio2_1 = CalcItemRatio2_1 & "*100/" & tmp2
        End If

    End Function

    '計算項目手入力用
    Public Sub CalcItemManualInput()

        If CheckCalcShow() = True Then
            Exit Sub
        End If


        Call AfterCalcInit()

        Dim frm As AfterCalcManualDialog

        frm = New AfterCalcManualDialog(appclass)
        ' Set to -1 before the dialog. CalcAnapplication below runs regardless of the value it has
        ' afterwards.
        scrpara1 = -1
        Try
            frm.ShowDialog()
        Finally
            If Not frm Is Nothing Then
                frm.Dispose()
            End If
        End Try

        Call CalcAnapplication()
    End Sub

    '計算項目ダブルクリック時
    Public Sub CalcItemEdit(ByVal ItemId As Integer)

        If CheckCalcShow() = True Then
            Exit Sub
        End If

        ' Only ids 1001 through 1099 are handled; 1000 and 1100 both return without action.
        If ItemId <= 1000 Then
            Exit Sub
        End If
        If ItemId >= 1100 Then
            Exit Sub
        End If

        Dim tmp As Integer

        Call AfterCalcInit()

        ' Stores the postdata index whose ListId equals ItemId, or -1 if none. The loop does not
        ' stop at a match, so with duplicate ids the last match wins. Example: ids 1001, 1002,
        ' 1003 and ItemId 1002 give 1.
        scrpara1 = -1
        For tmp = 0 To postdata.ListCount - 1

            If postdata.PostList(tmp).ListId = ItemId Then
                scrpara1 = tmp
            End If

        Next

        Dim frm As AfterCalcManualDialog

        frm = New AfterCalcManualDialog(appclass)
        Try
            frm.ShowDialog()
        Finally
            If Not frm Is Nothing Then
                frm.Dispose()
            End If
        End Try

        ' Writes back only when scrpara1 is 1 after the dialog. A match at index 1 already leaves
        ' it at 1 before the dialog opens.
        If scrpara1 = 1 Then
            Call CalcAnapplication()
        End If


    End Sub

    '計算項目削除 ItemIDは再表示した時の項目ID
    Public Sub DeleteCalcItem(ByVal ItemId As Integer)
        Dim tmp As Integer

        Call AfterCalcInit()
        Dim pIndex As Integer
        ' Item ids map to positions as id minus 1001, so id 1003 is index 2.
        pIndex = ItemId - 1001
        ' Shifts later entries down one place. Example: with a count of 4 and id 1002, the index
        ' is 1, and entries 2 and 3 move to 1 and 2.
        For tmp = pIndex To postdata.ListCount - 2
            postdata.PostList(tmp) = postdata.PostList(tmp + 1)
        Next

        ' After the shift, the last used slot still duplicates its neighbour, so it is blanked
        ' once the count is reduced.
        postdata.ListCount = postdata.ListCount - 1
        postdata.PostList(postdata.ListCount).ListId = 0
        postdata.PostList(postdata.ListCount).ListName = ""
        postdata.PostList(postdata.ListCount).ListUseJId = ""
        postdata.PostList(postdata.ListCount).ListShiki = ""
        postdata.PostList(postdata.ListCount).ListCal = ""
        postdata.PostList(postdata.ListCount).ListScript = ""

        Call CalcAnapplication()

    End Sub

    '計算の内容を置き換える関数
    Public Sub PostListDataSet(ByVal index As Integer, ByVal Data As CommonTypeDef.PostExpressList)
        ' Overwrites in place; ListCount is unchanged.
        postdata.PostList(index) = Data
    End Sub

    Public Sub PostListDataAdd(ByVal Data As CommonTypeDef.PostExpressList)
        ' Appends at ListCount, then increments it. After AfterCalcInit the array has slots 0 to
        ' 32.
        postdata.PostList(postdata.ListCount) = Data
        postdata.ListCount = postdata.ListCount + 1
    End Sub

    '計算項目の件数を返す
    Public Function PostListCounrGet() As Integer
        Return postdata.ListCount
    End Function

    '指定indexの計算データを返す
    Public Function PostListDataGet(ByVal index As Integer) As CommonTypeDef.PostExpressList
        Return postdata.PostList(index)
    End Function

    '指定indexの計算データの名称を返す
    Public Function PostListNameGet(ByVal index As Integer) As String
        Return postdata.PostList(index).ListName
    End Function

    '画面表示文字を数式形式に変換
    Public Function DisplayToShiki(ByVal Data As String) As String
        Dim tmp1 As String
        Dim tmp2 As String
        Dim tmp3 As Integer
        Dim tmp4 As String
        Dim InShikiFlg As Boolean

        DisplayToShiki = ""
        tmp1 = ""
        tmp2 = ""
        InShikiFlg = False

        ' Walks Data one character at a time (Mid then Left(…,1) yields the character at position
        ' tmp3). Text outside square brackets, and the brackets themselves, are copied unchanged.
        ' The text between a "[" and the next "]" is replaced by what DisplayToShikiData returns
        ' for it. Example: "x[abc]*100" gives "x[", the converted "abc", then "]*100". An empty
        ' string gives ""; text after an unclosed "[" is dropped.
        For tmp3 = 1 To Data.Length
            tmp4 = Mid(Data, tmp3)
            If InShikiFlg = True Then
                If Left(tmp4, 1).Equals("]") = True Then
                    tmp2 = tmp2 & DisplayToShikiData(tmp1)
                    tmp2 = tmp2 & Left(tmp4, 1)
                    InShikiFlg = False
                Else
                    ' A "[" inside a segment is not special here and becomes part of the segment
                    ' text.
                    tmp1 = tmp1 & Left(tmp4, 1)
                End If
            Else
                If Left(tmp4, 1).Equals("[") = True Then
                    tmp1 = ""
                    tmp2 = tmp2 & Left(tmp4, 1)
                    InShikiFlg = True
                Else
                    tmp2 = tmp2 & Left(tmp4, 1)
                End If
            End If
        Next
        DisplayToShiki = tmp2
    End Function

    '数式形式を画面表示文字に変換
    Public Function ShikiToDisplay(ByVal Data As String) As String
        Dim tmp1 As String
        Dim tmp2 As String
        Dim tmp3 As Integer
        Dim tmp4 As String
        Dim InShikiFlg As Boolean

        ShikiToDisplay = ""
        tmp1 = ""
        tmp2 = ""
        InShikiFlg = False

        ' Same bracket walk as DisplayToShiki, converting each segment with ShikiToDisplayData
        ' instead, so text outside brackets survives the round trip.
        For tmp3 = 1 To Data.Length
            tmp4 = Mid(Data, tmp3)
            If InShikiFlg = True Then
                If Left(tmp4, 1).Equals("]") = True Then
                    tmp2 = tmp2 & ShikiToDisplayData(tmp1)
                    tmp2 = tmp2 & Left(tmp4, 1)
                    InShikiFlg = False
                Else
                    tmp1 = tmp1 & Left(tmp4, 1)
                End If
            Else
                If Left(tmp4, 1).Equals("[") = True Then
                    tmp1 = ""
                    tmp2 = tmp2 & Left(tmp4, 1)
                    InShikiFlg = True
                Else
                    tmp2 = tmp2 & Left(tmp4, 1)
                End If
            End If
        Next
        ShikiToDisplay = tmp2

    End Function

    '計算名称が重複しているかをチェックする関数
    Public Function PostCalcNameCheck(ByVal Id As Integer, ByVal name As String, _
       ByVal index As Integer, ByVal Cid As Integer) As Boolean

        Dim check As Boolean
        Dim tmps() As String
        Dim fcopy() As String

        Dim tmpf As Integer
        Dim data As CommonTypeDef.PostExpressList


        ' Returns True when name is already in use. The first pass scans the document's list, not
        ' postdata, and skips position index so an item does not clash with itself; an index
        ' outside the list checks every entry. String.Equals makes the match case-sensitive.
        check = False
        For tmpf = 0 To appclass.cNowDoc.GetPostListCount - 1
            data = appclass.cNowDoc.GetPostListData(tmpf)
            If tmpf <> index Then
                If name.Equals(data.ListName) Then
                    check = True
                    ' Id 1 also shows a warning; any other Id checks silently.
                    If Id = 1 Then
                        MsgBox(appclass.cSub.GetDrsumString("MSG_078") & name & appclass.cSub.GetDrsumString("MSG_082"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                    End If
                    Exit For
                End If
            End If
        Next

        If check = False Then
            ' Second pass, run only if no clash was found yet. The pattern string is split on
            ' "*@/-*": the first piece is a record count, and each following piece is
            ' tab-separated, with an id in field 0 and a name in field 1. Records whose id equals
            ' Cid are skipped. Example: "2*@/-*5<tab>A*@/-*7<tab>B" with Cid 5 tests only "B".
            fcopy = Split(appclass.cNowDoc.GetPostCalPatterInfo, "*@/-*")

            For tmpf = 0 To CInt(fcopy(0)) - 1
                tmps = Split(fcopy(tmpf + 1), vbTab)
                If Cid <> CInt(tmps(0)) Then
                    If name.Equals(tmps(1)) Then
                        check = True
                        If Id = 1 Then
                            MsgBox(appclass.cSub.GetDrsumString("MSG_078") & name & appclass.cSub.GetDrsumString("MSG_082"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                        End If
                        Exit For
                    End If
                End If
            Next
        End If

        PostCalcNameCheck = check
    End Function

    ''' <summary>
    ''' This must run before anything reads postdata. The Ratio1, Ratio2, Edit, Manual and Delete
    ''' paths call it first.
    ''' </summary>
    Private Sub AfterCalcInit()

        postdata.ListCount = 0
        ' ReDim with upper bound 32 yields 33 slots, 0 to 32; the loop below blanks slots 0 to 31.
        ReDim postdata.PostList(32)

        Dim tmp As Integer

        For tmp = 0 To 31
            postdata.PostList(tmp).ListId = 0
            postdata.PostList(tmp).ListName = ""
            postdata.PostList(tmp).ListUseJId = ""
            postdata.PostList(tmp).ListShiki = ""
            postdata.PostList(tmp).ListCal = ""
            postdata.PostList(tmp).ListScript = ""
        Next

        ' The document's count is copied first and drives the copy loop, so entries 0 to count
        ' minus one overwrite the blanks.
        postdata.ListCount = appclass.cNowDoc.GetPostListCount

        For tmp = 0 To postdata.ListCount - 1
            postdata.PostList(tmp) = appclass.cNowDoc.GetPostListData(tmp)
        Next


    End Sub
    ''' <summary>
    ''' Returns True after an information message to block the caller. It returns False when
    ''' RunCheck(0) gives 1 or when the document already has at least one post-calculation item; the
    ''' second condition overrides the first.
    ''' </summary>
    Private Function CheckCalcShow() As Boolean

        Dim check As Integer

        check = appclass.cNowDoc.RunCheck(0)

        If appclass.cNowDoc.GetPostListCount <> 0 Then
            check = 1
        End If

        If check <> 1 Then
            CheckCalcShow = True
            MsgBox(appclass.cSub.GetDrsumString("MSG_136"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
        End If

    End Function


    '数式⇒表現
    Private Function ShikiToDisplayData(ByVal Data As String) As String

        ' The checks run in order and the first hit returns. A token that starts with "D" is read
        ' as a D token; the other checks are substring matches. Unmatched tokens return "".
        Dim tmp1 As String
        Dim tmp2 As String
        Dim poss As Integer

        ShikiToDisplayData = ""

        '全データ
        If Left(Data, 1) = "D" Then
            ' Example: "D12" gives the SCRIPTM_001 text followed by "12".
            poss = InStr(Data, "D")
            tmp1 = Mid(Data, poss + 1)
            ShikiToDisplayData = appclass.cSub.GetDrsumString("SCRIPTM_001")
            ShikiToDisplayData = ShikiToDisplayData & tmp1
            Exit Function
        End If

        '項目合計
        '全データ-前処理
        If InStr(Data, "GT") Then
            ' The text after "GT" is framed by two resource strings. Example: "GT4" gives
            ' SCRIPTM_002, "4", then SCRIPTM_003.
            poss = InStr(Data, "GT")
            tmp1 = Mid(Data, poss + 2)
            ShikiToDisplayData = appclass.cSub.GetDrsumString("SCRIPTM_002")
            ShikiToDisplayData = ShikiToDisplayData & tmp1
            ShikiToDisplayData = ShikiToDisplayData & appclass.cSub.GetDrsumString("SCRIPTM_003")
            Exit Function
        End If

        '項目合計
        '後処理付データ
        If InStr(Data, "RT") Then
            poss = InStr(Data, "RT")
            tmp1 = Mid(Data, poss + 2)
            ShikiToDisplayData = appclass.cSub.GetDrsumString("SCRIPTM_004")
            ShikiToDisplayData = ShikiToDisplayData & tmp1
            ShikiToDisplayData = ShikiToDisplayData & appclass.cSub.GetDrsumString("SCRIPTM_005")
            Exit Function
        End If

        '個別項目データ
        '前処理付データ加算
        If InStr(Data, "GS") Then
            ' Reads the layout DisplayToShikiData writes: "GS", sign, value, "_", tail. The tail
            ' is everything after the first "_". The value starts three characters after "GS",
            ' past the sign, and ends before the next "_". Example: "GS+5_ab" gives SCRIPTM_006,
            ' "ab", SCRIPTM_007, then "+5". The sign shown is "+" whenever Data contains "+"
            ' anywhere, else "-".
            poss = InStr(Data, "_")
            tmp1 = Mid(Data, poss + 1)
            ShikiToDisplayData = appclass.cSub.GetDrsumString("SCRIPTM_006")
            ShikiToDisplayData = ShikiToDisplayData & tmp1
            ShikiToDisplayData = ShikiToDisplayData & appclass.cSub.GetDrsumString("SCRIPTM_007")
            poss = InStr(Data, "GS")
            tmp2 = Mid(Data, poss + 3)
            tmp2 = Left(tmp2, InStr(tmp2, "_") - 1)
            If InStr(Data, "+") Then
                ShikiToDisplayData = ShikiToDisplayData & "+"
            Else
                ShikiToDisplayData = ShikiToDisplayData & "-"
            End If
            ShikiToDisplayData = ShikiToDisplayData & tmp2
            Exit Function
        End If

        '個別項目データ
        '後処理付データ加算
        If InStr(Data, "RS") Then
            ' Same layout and parsing as the GS case, using the RS resource strings.
            poss = InStr(Data, "_")
            tmp1 = Mid(Data, poss + 1)
            ShikiToDisplayData = appclass.cSub.GetDrsumString("SCRIPTM_008")
            ShikiToDisplayData = ShikiToDisplayData & tmp1
            ShikiToDisplayData = ShikiToDisplayData & appclass.cSub.GetDrsumString("SCRIPTM_009")
            poss = InStr(Data, "RS")
            tmp2 = Mid(Data, poss + 3)
            tmp2 = Left(tmp2, InStr(tmp2, "_") - 1)
            If InStr(Data, "+") Then
                ShikiToDisplayData = ShikiToDisplayData & "+"
            Else
                ShikiToDisplayData = ShikiToDisplayData & "-"
            End If
            ShikiToDisplayData = ShikiToDisplayData & tmp2
            Exit Function
        End If

        '画面項目全体合計
        If InStr(Data, "GAT") Then
            ' GAT and RAT carry no payload and map to fixed strings.
            ShikiToDisplayData = appclass.cSub.GetDrsumString("SCRIPTM_010")
            Exit Function
        End If

        '2測定後処理分類後全体合計
        If InStr(Data, "RAT") Then
            ShikiToDisplayData = appclass.cSub.GetDrsumString("SCRIPTM_011")
            Exit Function
        End If

        '個別項目データ
        '後処理後データ加算
        If InStr(Data, "GV") Then
            ' GV and RV follow the GT pattern: the text after the two-letter tag is framed by a
            ' pair of resource strings.
            poss = InStr(Data, "GV")
            tmp1 = Mid(Data, poss + 2)
            ShikiToDisplayData = appclass.cSub.GetDrsumString("SCRIPTM_012")
            ShikiToDisplayData = ShikiToDisplayData & tmp1
            ShikiToDisplayData = ShikiToDisplayData & appclass.cSub.GetDrsumString("SCRIPTM_013")
            Exit Function
        End If

        '項目合計
        '後処理１後データ加算
        If InStr(Data, "RV") Then
            poss = InStr(Data, "RV")
            tmp1 = Mid(Data, poss + 2)
            ShikiToDisplayData = appclass.cSub.GetDrsumString("SCRIPTM_014")
            ShikiToDisplayData = ShikiToDisplayData & tmp1
            ShikiToDisplayData = ShikiToDisplayData & appclass.cSub.GetDrsumString("SCRIPTM_015")
            Exit Function
        End If


    End Function

    '表現⇒数式
    Private Function DisplayToShikiData(ByVal Data As String) As String


        Dim tmp1 As String
        Dim tmp2 As String
        Dim tmp3 As String
        Dim poss As Integer

        ' Reverses ShikiToDisplayData by looking for marker strings from the resource table in the
        ' display text. The first group whose marker is found decides the result, and "" is
        ' returned when none match. The SCRIPTO_ resources hold numbers that are added to a
        ' marker's 1-based position to find where the payload starts; CInt throws if one is not
        ' numeric.
        DisplayToShikiData = ""

        If InStr(Data, appclass.cSub.GetDrsumString("SCRIPTM_016")) Then
            poss = InStr(Data, appclass.cSub.GetDrsumString("SCRIPTM_016"))
            ' The text before the SCRIPTM_016 marker is searched for SCRIPTM_017 or SCRIPTM_018.
            ' With SCRIPTO_Edit "1", the cut is made at the first "-" instead, or at the first "+"
            ' when there is no "-".
            tmp2 = Left(Data, poss - 1)
            If appclass.cSub.GetDrsumString("SCRIPTO_Edit") = "1" Then
                poss = InStr(Data, "-")
                If poss = 0 Then
                    poss = InStr(Data, "+")
                End If
                tmp2 = Left(Data, poss - 1)
            End If
            If InStr(tmp2, appclass.cSub.GetDrsumString("SCRIPTM_017")) Then
                poss = InStr(tmp2, appclass.cSub.GetDrsumString("SCRIPTM_017"))
                ' Example: the marker at position 4 with SCRIPTO_ValueR 3 takes tmp2 from position
                ' 7 to its end.
                tmp1 = Mid(tmp2, poss + CInt(appclass.cSub.GetDrsumString("SCRIPTO_ValueR")))
                DisplayToShikiData = "GS"
                ' Builds "GS", the sign, everything after the first "+" (or first "-") in Data,
                ' "_", then tmp1, which is the layout ShikiToDisplayData splits on "_". If neither
                ' marker is in tmp2, the result stays "".
                If InStr(Data, "+") Then
                    DisplayToShikiData = DisplayToShikiData & "+"
                    poss = InStr(Data, "+")
                    tmp3 = Mid(Data, poss + 1)
                    DisplayToShikiData = DisplayToShikiData & tmp3
                    DisplayToShikiData = DisplayToShikiData & "_"

                Else
                    DisplayToShikiData = DisplayToShikiData & "-"
                    poss = InStr(Data, "-")
                    tmp3 = Mid(Data, poss + 1)
                    DisplayToShikiData = DisplayToShikiData & tmp3
                    DisplayToShikiData = DisplayToShikiData & "_"

                End If
                DisplayToShikiData = DisplayToShikiData & tmp1
            ElseIf InStr(tmp2, appclass.cSub.GetDrsumString("SCRIPTM_018")) Then
                poss = InStr(tmp2, appclass.cSub.GetDrsumString("SCRIPTM_018"))
                tmp1 = Mid(tmp2, poss + CInt(appclass.cSub.GetDrsumString("SCRIPTO_ValueC")))
                DisplayToShikiData = "RS"
                If InStr(Data, "+") Then
                    DisplayToShikiData = DisplayToShikiData & "+"
                    poss = InStr(Data, "+")
                    tmp3 = Mid(Data, poss + 1)
                    DisplayToShikiData = DisplayToShikiData & tmp3
                    DisplayToShikiData = DisplayToShikiData & "_"

                Else
                    DisplayToShikiData = DisplayToShikiData & "-"
                    poss = InStr(Data, "-")
                    tmp3 = Mid(Data, poss + 1)
                    DisplayToShikiData = DisplayToShikiData & tmp3
                    DisplayToShikiData = DisplayToShikiData & "_"

                End If
                DisplayToShikiData = DisplayToShikiData & tmp1
            End If
            Exit Function

        End If

        '全体データ集計
        If InStr(Data, appclass.cSub.GetDrsumString("SCRIPTM_023")) Then
            ' Text holding SCRIPTM_023 becomes "GAT" even when markers of the later groups are
            ' also present.
            DisplayToShikiData = "GAT"
            Exit Function
        End If

        If InStr(Data, appclass.cSub.GetDrsumString("SCRIPTM_024")) Then
            DisplayToShikiData = "RAT"
            Exit Function
        End If


        If InStr(Data, appclass.cSub.GetDrsumString("SCRIPTM_019")) Then
            poss = InStr(Data, appclass.cSub.GetDrsumString("SCRIPTM_019"))
            ' With SCRIPTO_Edit "1", the whole text is searched rather than only the part before
            ' the marker.
            tmp2 = Left(Data, poss - 1)
            If appclass.cSub.GetDrsumString("SCRIPTO_Edit") = "1" Then
                tmp2 = Data
            End If
            If InStr(tmp2, appclass.cSub.GetDrsumString("SCRIPTM_020")) Then
                poss = InStr(tmp2, appclass.cSub.GetDrsumString("SCRIPTM_020"))
                tmp1 = Mid(tmp2, poss + CInt(appclass.cSub.GetDrsumString("SCRIPTO_TotalR")))

                DisplayToShikiData = "GT"
                DisplayToShikiData = DisplayToShikiData & tmp1
            ElseIf InStr(tmp2, appclass.cSub.GetDrsumString("SCRIPTM_021")) Then
                poss = InStr(tmp2, appclass.cSub.GetDrsumString("SCRIPTM_021"))
                tmp1 = Mid(tmp2, poss + CInt(appclass.cSub.GetDrsumString("SCRIPTO_TotalC")))

                DisplayToShikiData = "RT"
                DisplayToShikiData = DisplayToShikiData & tmp1
            End If
            Exit Function
        End If

        If InStr(Data, appclass.cSub.GetDrsumString("SCRIPTM_022")) Then
            poss = InStr(Data, appclass.cSub.GetDrsumString("SCRIPTM_022"))
            ' Gives "D" plus the text from the SCRIPTO_Value offset onward, which is the form
            ' ShikiToDisplayData recognises by its leading "D".
            tmp1 = Mid(Data, poss + CInt(appclass.cSub.GetDrsumString("SCRIPTO_Value")))
            DisplayToShikiData = "D"
            DisplayToShikiData = DisplayToShikiData & tmp1
            Exit Function
        End If


        If InStr(Data, appclass.cSub.GetDrsumString("SCRIPTM_025")) Then
            poss = InStr(Data, appclass.cSub.GetDrsumString("SCRIPTM_025"))
            ' Same structure as the SCRIPTM_019 group, producing GV or RV with the SCRIPTO_DataR
            ' and SCRIPTO_DataC offsets.
            tmp2 = Left(Data, poss - 1)
            If appclass.cSub.GetDrsumString("SCRIPTO_Edit") = "1" Then
                tmp2 = Data
            End If
            If InStr(tmp2, appclass.cSub.GetDrsumString("SCRIPTM_026")) Then
                poss = InStr(tmp2, appclass.cSub.GetDrsumString("SCRIPTM_026"))
                tmp1 = Mid(tmp2, poss + CInt(appclass.cSub.GetDrsumString("SCRIPTO_DataR")))

                DisplayToShikiData = "GV"
                DisplayToShikiData = DisplayToShikiData & tmp1
            ElseIf InStr(tmp2, appclass.cSub.GetDrsumString("SCRIPTM_027")) Then
                poss = InStr(tmp2, appclass.cSub.GetDrsumString("SCRIPTM_027"))
                tmp1 = Mid(tmp2, poss + CInt(appclass.cSub.GetDrsumString("SCRIPTO_DataC")))

                DisplayToShikiData = "RV"
                DisplayToShikiData = DisplayToShikiData & tmp1
            End If
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Writes postdata back to the document. The document's list is cleared, then each entry, in
    ''' index order, is passed with its index to GetMakePostShiki; the returned entry replaces the
    ''' one in postdata and is added to the document. SetUpDateSyuukeiId runs once, after the whole
    ''' list is rebuilt.
    ''' </summary>
    Private Sub CalcAnapplication()

        Dim tmp As Integer

        appclass.cNowDoc.ClearPostListData()

        For tmp = 0 To postdata.ListCount - 1
            postdata.PostList(tmp) = appclass.cNowDoc.GetMakePostShiki(tmp, postdata.PostList(tmp))
            appclass.cNowDoc.AddPostListData(postdata.PostList(tmp))
        Next

        appclass.cNowDoc.SetUpDateSyuukeiId()

    End Sub


End Class
